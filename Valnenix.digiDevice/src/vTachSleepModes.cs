namespace Valnenix.digiDevice
{
    #region Enum's

    /// <summary>
    /// Schlafmodes eines Valnenix Gerätes
    /// </summary>
    public enum vTachSleepModes
    {
        /// <summary>
        /// Schlafmodus ist deaktiviert
        /// </summary>
        Off = 0,

        /// <summary>
        /// Der Schlafmodus startet nach Zündung Aus
        /// </summary>
        WithIgnition = 1,

        /// <summary>
        /// Der Schlafmodus startet manuell per Routine / Timer
        /// </summary>
        ManualWakeup = 2
    }
    #endregion
}
