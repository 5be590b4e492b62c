/*
 * Menu items for the recent-files list and for switching between open child forms, each keeping
 * the file name or form it stands for.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Drawing;

namespace TachoFileViewer
{
  class ToolStripRecentMenuItem : ToolStripMenuItem
  {
    public ToolStripRecentMenuItem(string filename)
    {
      // ModifyString makes MeasureText write the path ellipsis into the string itself, so a copy
      // is measured and the caller's filename stays untouched. The shortened text ends at a null
      // character.
      string text = string.Copy(filename);
      TextRenderer.MeasureText(text, Font, new Size(500, Height), TextFormatFlags.ModifyString | TextFormatFlags.PathEllipsis);
      this.Text = TrimFromNullChar(text);

      Filename = filename;
    }

    public string Filename { get; private set; }

    private string TrimFromNullChar(string text)
    {
      int index = text.IndexOf('\0');
      if (index >= 0)
        return text.Substring(0, index);
      else
        return text;
    }
  }

  class ToolStripSwitchMenuItem : ToolStripMenuItem
  {
    public ToolStripSwitchMenuItem(ChildForm form)
    {
      this.Text = Path.GetFileName(form.Filename);
      this.Form = form;
    }

    public ChildForm Form { get; private set; }
  }
}
