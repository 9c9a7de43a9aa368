/*
 * Keeps a list seeded with two entries from the resource string table. At construction it records
 * the result of bp in isAvailable, after both entries have been added.
 */
using System;
using System.Collections;

public sealed partial class ItemWatcher
{
    private EventHandler<ChangeEventArgs> changedHandler;

    private EventHandler<PathFoundEventArgs> pathFoundHandler;

    private bool isAvailable;

    public bool IsVerbose;

    private int count;

    private ArrayList items = new ArrayList();

    public ItemWatcher()
    {
        this.items.Add(ResourceStrings.oi(19099568));
        this.items.Add(ResourceStrings.oi(19099559));
        this.isAvailable = this.bp();
    }
}
