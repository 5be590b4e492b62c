/*
 * Sorts list view items so that any item whose text begins with the application's assembly name or
 * company name comes before all others.
 */
using System;
using System.Collections;
using System.Windows.Forms;

using TachoFileViewer.ObveRix.Utilities;

namespace TachoFileViewer
{
    class ListViewAssemblyComparer : IComparer
    {
        public int Compare(object x, object y)
        {
            ListViewItem itemX = (ListViewItem)x;
            bool xIsThis = (itemX.Text.StartsWith(ApplicationInfo.AssemblyName) || itemX.Text.StartsWith(ApplicationInfo.CompanyName));
            
            ListViewItem itemY = (ListViewItem)y;
            bool yIsThis = (itemY.Text.StartsWith(ApplicationInfo.AssemblyName) || itemY.Text.StartsWith(ApplicationInfo.CompanyName));
           
            // When both items match or neither does, string.Compare decides, so each group stays
            // in alphabetical order.
            if(xIsThis && !yIsThis)
                return -1;
            else if(!xIsThis && yIsThis)
                return 1;
            else
                return string.Compare(itemX.Text, itemY.Text);
        }
    }
}
