/*
 * Removes a ListView's selected rows, then selects, shows and focuses the row now at the first
 * removed index; with no selection nothing changes.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

public sealed class ListViewSelection
{
    public static void RemoveSelectedItems(ListView listView)
    {
        if (listView.SelectedItems.Count > 0)
        {
            int index = listView.SelectedItems[0].Index;
            foreach (ListViewItem item in listView.SelectedItems)
            {
                item.Remove();
            }
            if (listView.Items.Count > 0)
            {
                // Example: rows 0 to 4 with 3 and 4 selected leaves 3 rows and index 3, so row 0
                // is selected.
                if (index != listView.Items.Count)
                {
                    listView.Items[index].EnsureVisible();
                    listView.Items[index].Selected = true;
                }
                else
                {
                    listView.Items[0].EnsureVisible();
                    listView.Items[0].Selected = true;
                }
            }
            listView.Focus();
        }
    }
}
