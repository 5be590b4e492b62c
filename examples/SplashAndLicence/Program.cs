using System;
using System.Threading;
using System.Windows.Forms;

namespace TachoFileViewer.Example
{
    /// <summary>
    /// Shows the splash screen for two seconds, then the Licence dialog until it is closed.
    /// </summary>
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            using (SplashScreen splash = new SplashScreen())
            {
                splash.Show();
                for (DateTime end = DateTime.Now.AddSeconds(2); DateTime.Now < end; Thread.Sleep(50))
                    Application.DoEvents();
            }
            using (Licence licence = new Licence())
                licence.ShowDialog();
        }
    }
}
