/*
 * Tree node standing for one loaded tachograph file, taking its icon key and caption from the
 * file's type.
 */
using System;
using System.Text;
using System.Windows.Forms;
using Valnenix.Files;

namespace TachoFileViewer
{
  class RootNode : TreeNode
  {
    public RootNode(TachographFile tachographFile)
    {
      this.FileType = tachographFile.Type;
      // Indexed by (int)FileType, so this order must follow Types; a value above 3 throws.
      this.ImageKey = new string[] { "unknown", "driver_card", "workshop_card", "vehicle_unit" }[(int)this.FileType];
      this.SelectedImageKey = this.ImageKey;
      this.Text = Properties.Resources.ResourceManager.GetString(string.Format("Type_{0}", FileType.ToString()));
    }

    public Types FileType { get; private set; }
  }
}
