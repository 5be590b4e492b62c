using System.Text.RegularExpressions;
using LicenceDongle;
using Newtonsoft.Json.Linq;

namespace TachoFileViewer
{
    /// <summary>
    /// The licence held on the licence dongle.
    /// </summary>
    internal static class LicenceInfo
    {
        /// <summary>
        /// The dongle's serial number; empty when no dongle is attached.
        /// </summary>
        public static string SerialNumber => Dongle.IsAttached ? Dongle.SerialNumber : string.Empty;

        /// <summary>
        /// The licence stored on the dongle; empty when no dongle is attached or it holds none.
        /// </summary>
        public static string LicenceText => (Dongle.IsAttached ? Dongle.ReadLicence() : null) ?? string.Empty;

        /// <summary>
        /// Stores a new licence, JSON with SerialNumber, ApplicationTitle and Level, on the dongle.
        /// </summary>
        public static void UpgradeLicence(string licenceText)
        {
            if (!Dongle.IsAttached)
                throw new LicenceDongleMissingException();
            if (!Regex.IsMatch(Dongle.SerialNumber, @"\A[0-9]{8}\z"))
                throw new LicenceDongleSerialNumberInvalidException();
            if (JObject.Parse(licenceText).Value<string>("SerialNumber") != Dongle.SerialNumber)
                throw new LicenceDongleSerialNumberMismatchException();
            if (!Dongle.StoreLicence(licenceText))
                throw new LicenceSignatureInvalidException();
        }
    }
}
