using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using Newtonsoft.Json;

namespace TachoFileViewer
{
    /// <summary>
    /// Licence describes the licence to use the digiDevice card reader software.
    /// </summary>
    internal partial class Licence : Form
    {
        #region Constructors

        /// <summary>
        /// Constructor.
        /// </summary>
        public Licence()
        {
            // Initialise components.
            InitializeComponent();

            // Display information about the licence.
            this.DisplayLicenceInfo();

            // Set the application icon.
            this.Icon = Properties.Resources.App;

            // Set the page font.
            ObveRix.Utilities.FontHelper.UseStandardFont(this.Controls);
            // This is applied after the standard font, so it is the last font setting made on the
            // licence textbox.
            ObveRix.Utilities.FontHelper.UseMonospacedFont(this.textBoxLicence);
        }

        #endregion Constructors

        #region Event Handlers

        /// <summary>
        /// Event raised when the Upgrade button is selected.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void toolStripButtonUpgrade_Click(object sender, EventArgs e)
        {
            // Display the Open File dialog, with no default file selected.
            this.openFileDialog.FileName = null;
            // Clearing FileName opens the dialog with an empty name field. If the dialog is
            // cancelled, nothing is read and the licence is unchanged.
            if (this.openFileDialog.ShowDialog() == DialogResult.OK)
            {
                // Read the entire content of the file.
                string licenceXml;
                // FileShare.Read lets other programs read the file while it is open here, and the
                // content is decoded as UTF-8.
                using (FileStream stream = new FileStream(this.openFileDialog.FileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                using (StreamReader reader = new StreamReader(stream, Encoding.UTF8))
                {
                    // The whole file text is passed to UpgradeLicence unchanged.
                    licenceXml = reader.ReadToEnd();
                }

                // The display is refreshed only after UpgradeLicence returns; if it throws, the
                // form keeps showing the previous licence.
                try
                {
                    // Upgrade the licence (which checks for potential errors).
                    LicenceInfo.UpgradeLicence(licenceXml);

                    // Update the display.
                    this.DisplayLicenceInfo();
                }
                catch (Exception ex)
                {
                    // Any failure in the upgrade or the refresh is reported to the user and the
                    // form stays open.
                    ObveRix.Utilities.ExceptionHelper.ShowException(ex);
                }
            }
        }

        #endregion Event Handlers

        #region Private Methods

        /// <summary>
        /// Display licence information.
        /// </summary>
        private void DisplayLicenceInfo()
        {
            // Check whether the licence dongle was found.
            if (string.IsNullOrEmpty(LicenceInfo.SerialNumber))
            {
                // Display the message which explains this.
                this.textBoxLicence.Text = Properties.Resources.LicenceDongleNotFound;

                // Hide all of the toolstrip buttons.
                foreach (ToolStripItem item in this.toolStrip.Items)
                {
                    // This also hides the Upgrade button, so no licence file can be loaded while
                    // the dongle is absent.
                    item.Visible = false;
                }
            }
            else
            {
                // Add licensing information to the title.
                this.toolStripLabelSerialNumber.Text = string.Format(this.toolStripLabelSerialNumber.Text, LicenceInfo.SerialNumber);

                // Check the licence is present.
                if (string.IsNullOrEmpty(LicenceInfo.LicenceText))
                {
                    // Display the message to indicate the licence is invalid.
                    this.textBoxLicence.Text = Properties.Resources.LicenceDongleLicenceMissing;
                }
                else
                {
                    // Hide the textbox.
                    this.textBoxLicence.Visible = false;
                    // This method runs again after an upgrade, so the old rows are cleared first
                    // to avoid listing the licence twice.
                    this.listViewLicence.Items.Clear();

                    // The text is parsed without a type, so it must be a JSON object with
                    // SerialNumber, ApplicationTitle and Level properties whose values are
                    // strings. If a property is missing, its member is null and reading Value
                    // throws; a non-string value fails the conversion into the string array.
                    dynamic licence = JsonConvert.DeserializeObject(LicenceInfo.LicenceText);

                    this.listViewLicence.Items.Add(new ListViewItem(new string[] { Properties.Resources.LicenceSerialNumber, licence.SerialNumber.Value }));

                    this.listViewLicence.Items.Add(new ListViewItem(new string[] { Properties.Resources.LicenceApplicationTitle, licence.ApplicationTitle.Value }));

                    this.listViewLicence.Items.Add(new ListViewItem(new string[] { Properties.Resources.LicenceLevel, licence.Level.Value }));

                    // Width -1 sizes the first column to its longest item text.
                    this.listViewLicence.Columns[0].Width = -1;
                    // Width -2 on the last column makes it fill the rest of the list view's width.
                    this.listViewLicence.Columns[1].Width = -2;
                }
            }

            // Place the caret at the end of the textbox text.
            this.textBoxLicence.SelectionStart = this.textBoxLicence.Text.Length;
            // This leaves nothing selected, so the message is not shown highlighted.
            this.textBoxLicence.SelectionLength = 0;
        }

        #endregion Private Methods
    }

    /// <summary>
    /// Licence information exceptions.
    /// </summary>
    public class LicenceInfoException : Exception
    {
        /// <summary>
        /// Initialises a new instance of the System.Exception class.
        /// </summary>
        public LicenceInfoException()
            : base()
        {
        }

        /// <summary>
        /// Initialises a new instance of the System.Exception class with a specified error message.
        /// </summary>
        /// <param name="message">The message that describes the error.</param>
        public LicenceInfoException(string message)
            : base(message)
        {
        }

        /// <summary>
        /// Initialises a new instance of the System.Exception class with a specified error message
        /// and a reference to the inner exception that is the cause of this exception.
        /// </summary>
        /// <param name="message">The error message that explains the reason for the exception.</param>
        /// <param name="innerException">The exception that is the cause of the current exception.
        /// If the innerException parameter is not null, the current exception is raised in a catch
        /// block that handles the inner exception.</param>
        public LicenceInfoException(string message, Exception innerException)
            : base(message, innerException)
        {
        }
    }

    /// <summary>
    /// Licence dongle missing exception.
    /// </summary>
    public class LicenceDongleMissingException : LicenceInfoException
    {
        /// <summary>
        /// Constructor.
        /// </summary>
        public LicenceDongleMissingException()
            : base(Properties.Resources.LicenceDongleLicenceMissing)
        {
        }
    }

    /// <summary>
    /// The serial number used to access the protected block does not match that of the
    /// licence dongle.
    /// </summary>
    public class LicenceDongleSerialNumberMismatchException : LicenceInfoException
    {
        /// <summary>
        /// Constructor.
        /// </summary>
        public LicenceDongleSerialNumberMismatchException()
            : base(Properties.Resources.LicenceDongleSerialNumberMismatch)
        {
        }
    }

    /// <summary>
    /// The licence dongle serial number doesn't match the expected format.
    /// </summary>
    public class LicenceDongleSerialNumberInvalidException : LicenceInfoException
    {
        /// <summary>
        /// Constructor.
        /// </summary>
        public LicenceDongleSerialNumberInvalidException()
            : base(Properties.Resources.LicenceDongleSerialNumberInvalid)
        {
        }
    }

    /// <summary>
    /// The licence information has a signature which isn't valid.
    /// </summary>
    public class LicenceSignatureInvalidException : LicenceInfoException
    {
        /// <summary>
        /// Constructor.
        /// </summary>
        public LicenceSignatureInvalidException()
            : base(Properties.Resources.LicenceSignatureInvalid)
        {
        }
    }
}
