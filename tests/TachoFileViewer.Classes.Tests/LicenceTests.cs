/*
 * Checks the Licence form and LicenceInfo against the Dongle's static state, first with no dongle
 * and then with one attached through its test-only Attach. Every test shares that state, so the
 * assembly turns off parallel runs. xUnit makes a new instance for each test and disposes it
 * afterwards, so Dispose detaches the dongle after every test.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using LicenceDongle;
using Xunit;
using Resources = TachoFileViewer.Properties.Resources;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace TachoFileViewer.Classes.Tests
{
    /// <summary>The Licence screen and LicenceInfo, with and without a test-attached dongle.</summary>
    public sealed class LicenceTests : IDisposable
    {
        /// <summary>
        /// The licence used by the tests. Its serial number, 12345678, matches the dongle attached
        /// in the tests that should get past the serial number check.
        /// </summary>
        private const string Stored = "{\"SerialNumber\":\"12345678\",\"ApplicationTitle\":\"TachoFileViewer\",\"Level\":\"Full\"}";

        public void Dispose() => Dongle.Detach();

        [Fact]
        public void WithoutDongleTheScreenSaysSoAndHidesTheToolbar()
        {
            using (var form = new Licence())
            {
                form.Show();
                Assert.Equal(Resources.LicenceDongleNotFound, form.Controls["textBoxLicence"].Text);
                Assert.All(((ToolStrip)form.Controls["toolStrip"]).Items.Cast<ToolStripItem>(), item => Assert.False(item.Available));
            }
        }

        [Fact]
        public void WithDongleAndLicenceTheScreenListsItsThreeRows()
        {
            Dongle.Attach("12345678", Stored);
            using (var form = new Licence())
            {
                form.Show();
                var rows = ((ListView)form.Controls["listViewLicence"]).Items.Cast<ListViewItem>()
                    .Select(row => row.Text + "=" + row.SubItems[1].Text);
                Assert.Equal(new[] { Resources.LicenceSerialNumber + "=12345678", Resources.LicenceApplicationTitle + "=TachoFileViewer", Resources.LicenceLevel + "=Full" }, rows);
                Assert.False(form.Controls["textBoxLicence"].Visible);
            }
        }

        /// <summary>
        /// Each row gets one check further through UpgradeLicence. Null attaches nothing, so it is
        /// refused as missing. "1234567X" fails the eight-digit pattern. "87654321" passes the
        /// pattern but differs from the licence's serial number. "12345678" passes every check and
        /// is refused only because StoreLicence returns false.
        /// </summary>
        [Theory]
        [InlineData(null, typeof(LicenceDongleMissingException))]
        [InlineData("1234567X", typeof(LicenceDongleSerialNumberInvalidException))]
        [InlineData("87654321", typeof(LicenceDongleSerialNumberMismatchException))]
        [InlineData("12345678", typeof(LicenceSignatureInvalidException))]
        public void UpgradeLicenceRefuses(string serialNumber, Type refusal)
        {
            if (serialNumber != null)
                Dongle.Attach(serialNumber, null);
            Assert.Throws(refusal, () => LicenceInfo.UpgradeLicence(Stored));
            // A refused upgrade leaves nothing readable. With no dongle, LicenceText is empty;
            // with one attached holding a null licence, the null becomes empty.
            Assert.Equal(string.Empty, LicenceInfo.LicenceText);
        }
    }
}
