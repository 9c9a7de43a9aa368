/*
 * Removes every selected item, then selects and scrolls to the item now at the first removed
 * item's position, or to the first item when that position is past the new end; with no selection
 * it does nothing.
 */
using System;
using System.Windows.Forms;

public sealed class ListViewHelper
{

    public static void RemoveSelectedItems(ListView lw)
    {
        if (lw.SelectedItems.Count > 0)
        {
            int index = lw.SelectedItems[0].Index;
            foreach (ListViewItem listViewItem in lw.SelectedItems)
            {
                listViewItem.Remove();
            }
            if (lw.Items.Count > 0)
            {
                if (index != lw.Items.Count)
                {
                    lw.Items[index].EnsureVisible();
                    lw.Items[index].Selected = true;
                }
                else
                {
                    lw.Items[0].EnsureVisible();
                    lw.Items[0].Selected = true;
                }
            }
            lw.Focus();
        }
    }
}
