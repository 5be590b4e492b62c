using System;
using Valnenix.ExceptionMessageBox;
using System.Threading;
using ProSys.Utilities;

namespace TachoFileViewer
{
  static class SoftwareUpgradeInfo
  {
    #region Construction

    /// <summary>
    /// Fires first after 5 seconds and then every second, on a thread-pool thread. Each tick only
    /// compares the clock with NextCheckForUpdates, so that property sets the daily pace, not the
    /// timer period.
    /// </summary>
    static Timer timer = new Timer(new TimerCallback(CheckForUpdates), null, 5000, 1000);

    static SoftwareUpgradeInfo()
    {
      // The stored setting is read only here, at type initialisation. Later changes to the setting
      // take effect at the next start.
      NextCheckForUpdates = Properties.ApplicationSettings.Default.NextCheckForUpdates;
    }

    #endregion

    #region Properties

    static public DateTime NextCheckForUpdates { get; set; }

    static public string ApplicationTitle { get; set; }

    static public Version ApplicationVersion { get; set; }

    #endregion

    #region Public methods

    /// <summary>
    /// Starts a check the user asked for. It runs on the next timer tick, and any error from that
    /// check is shown.
    /// </summary>
    static public void CheckForUpdates()
    {
      // Forget any version the user chose not to be asked about again.
      Properties.ApplicationSettings.Default.DoNotAskVersion = new Version(0, 0);
      Properties.ApplicationSettings.SaveSettings();

      // Show exceptions that occur while checking for updates.
      showUpdatesException = true;

      // Make sure the timer event is executed.
      NextCheckForUpdates = DateTime.UtcNow;
    }

    #endregion

    #region Private methods

    static int isInEvent = 0;

    static bool showUpdatesException = false;

    static private void CheckForUpdates(object stateInfo)
    {
      // Ticks keep arriving every second while the upgrade box is open. Returning here keeps a
      // second box from opening. Ticks run on thread-pool threads, so the flag is taken in one step.
      if (Interlocked.Exchange(ref isInEvent, 1) == 1)
        return;
      try
      {
        try
        {
          // Time to do something?
          if (SoftwareUpgradeInfo.NextCheckForUpdates < DateTime.UtcNow)
          {
            // Spawn a webservice object.
            digiCentral.Website.ServiceSoapClient soap = new digiCentral.Website.ServiceSoapClient();

            // Check if upgrades are available.
            if (soap.IsApplicationUpgradeAvailable(SoftwareUpgradeInfo.ApplicationTitle, (byte)SoftwareUpgradeInfo.ApplicationVersion.Major, (byte)SoftwareUpgradeInfo.ApplicationVersion.Minor))
            {
              // The (byte) casts above keep only the low 8 bits, so a version component above 255
              // wraps.
              byte major;
              byte minor;
              string url = soap.GetApplicationUpgrade(SoftwareUpgradeInfo.ApplicationTitle, (byte)SoftwareUpgradeInfo.ApplicationVersion.Major, (byte)SoftwareUpgradeInfo.ApplicationVersion.Minor, out major, out minor);
              // With major 3 and minor 5 the text is the title followed by "3.05".
              string message = string.Format("{2} {0}.{1:00}", major, minor, SoftwareUpgradeInfo.ApplicationTitle);

              // Should we bother the user?
              if (Properties.ApplicationSettings.Default.DoNotAskVersion != new Version(major, minor))
              {
                ApplicationUpgradeBox box = new ApplicationUpgradeBox(null, string.Format(Properties.Resources.SoftwareUpgradeAvailable, message), Properties.Resources.SoftwareUpgradeTitle);
                box.FooterText = Properties.Resources.SoftwareUpgradeDontAskAgain;
                box.DownloadText = Properties.Resources.SoftwareUpgradeDownload;
                box.RemindText = Properties.Resources.SoftwareUpgradeRemind;

                switch (box.Show())
                {
                  case ApplicationUpgradeBoxResult.Download:
                    try
                    {
                      System.Diagnostics.Process.Start(url);
                    }
                    catch (System.Exception ex)
                    {
                      ExceptionHelper.ShowException(ex);
                    }
                    break;
                  case ApplicationUpgradeBoxResult.Remind:
                    // The next midnight UTC is stored. Only the static constructor reads it, at
                    // the next start.
                    Properties.ApplicationSettings.Default.NextCheckForUpdates = DateTime.UtcNow.AddDays(1).Date;
                    Properties.ApplicationSettings.SaveSettings();
                    break;
                  case ApplicationUpgradeBoxResult.DoNotAskAgain:
                    // Only this exact major.minor is suppressed. A later version offered by the
                    // service asks again.
                    Properties.ApplicationSettings.Default.DoNotAskVersion = new Version(major, minor);
                    Properties.ApplicationSettings.SaveSettings();
                    break;
                }
              }
            }

            // Make sure the next check is in one day.
            SoftwareUpgradeInfo.NextCheckForUpdates = DateTime.UtcNow.AddDays(1);
          }
        }
        catch (Exception ex)
        {
          // Execute the next check one day later.
          SoftwareUpgradeInfo.NextCheckForUpdates = DateTime.UtcNow.AddDays(1);

          // True only for a check started through the public CheckForUpdates(). Timer-driven
          // failures stay silent.
          if (showUpdatesException)
          {
            ExceptionHelper.ShowExceptionInfo(ex);
          }
        }
      }
      finally
      {
        // Both flags are cleared even on failure. The error display then covers a single tick, and
        // later ticks are not blocked forever.
        showUpdatesException = false;
        Interlocked.Exchange(ref isInEvent, 0);
      }
    }

    #endregion
  }
}
