// Stand-in for the licence dongle, a device that can't be had here. No dongle is attached unless a
// test attaches one, and it refuses every licence it is asked to store: only the maker can sign one.
namespace LicenceDongle
{
    public static class Dongle
    {
        private static string serialNumber;
        private static string licence;

        /// <summary>Attaches a dongle with this serial number and stored licence; for tests only.</summary>
        internal static void Attach(string serialNumber, string licence)
        {
            Dongle.serialNumber = serialNumber;
            Dongle.licence = licence;
        }

        internal static void Detach() => Attach(null, null);

        public static bool IsAttached => serialNumber != null;

        public static string SerialNumber => serialNumber;

        /// <summary>The stored licence, or null if the dongle holds none.</summary>
        public static string ReadLicence() => licence;

        /// <summary>False: the dongle stores only a licence signed by the maker.</summary>
        public static bool StoreLicence(string licence) => false;
    }
}
