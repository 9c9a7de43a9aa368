using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Snippets.System.Utils
{
    /// <summary>
    /// Contains some useful ListView static methods
    /// </summary>
    public class ListViewMoveToNext
    {
        
        /// <summary>
        /// Deletes selected item from given ListView component.
        /// Additionally, sets the cursor to the next item:
        /// if no items, no selection;
        /// if deleted item was latest in the list, sets selection to the first item in list;
        /// else sets selection to the item next to deleted item, so that Delete key press will delete next item
        /// </summary>
        /// <param name="ListViewName">
        /// The ListView component, where the deletion and a selection change will happen
        /// </param>
        public static void DeleteMoveToNext(ListView ListViewName)
        {
            // only works if there is a selected list item
            if (ListViewName.SelectedItems.Count > 0)
            {
                
                // Gets index of the selected item and saves it.
                // Beacause of SelectedItems collection can be multi-select 
                // just gets first item's index if multiselection enabled
                int CurrentIndex = ListViewName.SelectedItems[0].Index;

                // now removes all the selected items from the list
                foreach (ListViewItem singleItem in ListViewName.SelectedItems) singleItem.Remove();
                

                // if there are still items left
                if (ListViewName.Items.Count > 0)
                {

                    // and if this wasn't the last item
                    if (CurrentIndex != ListViewName.Items.Count)
                    {
                        // selects the next item
                        ListViewName.Items[CurrentIndex].EnsureVisible();
                        // Removal shifts later items down, so the saved index now holds the item
                        // that followed the first removed one. Example: removing index 2 of 5
                        // leaves 4 items and selects the former index 3.
                        ListViewName.Items[CurrentIndex].Selected = true;
                    }else
                        // before that: was the last item: selects the first item
                    {
                        // The removed item was at the end, so selection wraps to the top. Example:
                        // removing index 4 of 5 leaves 4 items and selects index 0.
                        ListViewName.Items[0].EnsureVisible();
                        ListViewName.Items[0].Selected = true;
                    }
                }


                // sets focus on the ListView component
                ListViewName.Focus();    
            }   
            
        }
    }
}
