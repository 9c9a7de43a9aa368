using System;
using System.Collections;

// Token: 0x0200002C RID: 44
public sealed partial class ItemWatcher
{
    // Token: 0x040000C3 RID: 195
    private EventHandler<ChangeEventArgs> changedHandler;

    // Token: 0x040000C4 RID: 196
    private EventHandler<PathFoundEventArgs> pathFoundHandler;

    // Token: 0x040000C5 RID: 197
    private bool isAvailable;

    // Token: 0x040000C6 RID: 198
    public bool IsVerbose;

    // Token: 0x040000C7 RID: 199
    private int count;

    // Token: 0x040000C8 RID: 200
    private ArrayList items = new ArrayList();

    /// <summary>
    /// The two entries go into the list before bp runs, so isAvailable is worked out with the list
    /// already filled.
    /// </summary>
    public ItemWatcher()
    {
        this.items.Add(ResourceStrings.oi(19099568));
        this.items.Add(ResourceStrings.oi(19099559));
        this.isAvailable = this.bp();
    }
}
