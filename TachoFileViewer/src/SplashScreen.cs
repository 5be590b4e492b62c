using System;
using System.Drawing;
using System.Windows.Forms;
using TachoFileViewer.ObveRix.Utilities;

namespace TachoFileViewer
{
  public partial class SplashScreen : Form
  {
    public SplashScreen()
    {
      InitializeComponent();

      Icon = Properties.Resources.App;

      //Setup the splash text
      Font font = (Font)applicationTitle.Font.Clone();
      // The title's font is cloned first and put back after the standard font is applied to the
      // controls, so the title keeps its designer font.
      FontHelper.UseStandardFont(Controls);
      applicationTitle.Font = font;
      applicationTitle.Text = ApplicationInfo.Title;
      version.Text = string.Format(version.Text, ApplicationInfo.Version.Major, ApplicationInfo.Version.Minor, ApplicationInfo.Version.Build, ApplicationInfo.Version.Revision);
      copyright.Text = ApplicationInfo.Copyright;
    }
  }
}
