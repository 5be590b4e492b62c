// Stand-in for the Valnenix.MessageBox library, which can't be had here: a plain Windows Forms
// dialog that shows an exception's message and its details, with the members the viewer calls.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Valnenix.MessageBox
{
    public enum ExceptionMessageBoxButtons { OK, AbortIgnore }

    public enum ExceptionMessageBoxSymbol { Error, Information }

    /// <summary>Values match System.Windows.Forms.DialogResult.</summary>
    public enum ExceptionMessageBoxDialogResult { None = 0, OK = 1, Abort = 3, Ignore = 5 }

    public class ExceptionMessageBox
    {
        private readonly Exception exception;
        private readonly ExceptionMessageBoxButtons buttons;

        public ExceptionMessageBox(Exception exception) : this(exception, ExceptionMessageBoxButtons.OK) { }

        public ExceptionMessageBox(Exception exception, ExceptionMessageBoxButtons buttons)
        {
            this.exception = exception;
            this.buttons = buttons;
            Caption = Application.ProductName;
        }

        public string Caption { get; set; }

        public ExceptionMessageBoxSymbol Symbol { get; set; }

        public ExceptionMessageBoxDialogResult Show() => Show(null);

        public ExceptionMessageBoxDialogResult Show(IWin32Window owner)
        {
            using (Form form = Build())
                return (ExceptionMessageBoxDialogResult)form.ShowDialog(owner);
        }

        /// <summary>The dialog: symbol, message, details, and the buttons asked for.</summary>
        internal Form Build()
        {
            var form = new Form
            {
                Text = Caption, ClientSize = new Size(480, 260), StartPosition = FormStartPosition.CenterParent,
                FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false
            };
            var icon = new PictureBox
            {
                Image = (Symbol == ExceptionMessageBoxSymbol.Information ? SystemIcons.Information : SystemIcons.Error).ToBitmap(),
                Location = new Point(12, 12), Size = new Size(32, 32)
            };
            var message = new Label { Name = "Message", Text = exception.Message, Location = new Point(56, 12), Size = new Size(412, 56) };
            var details = new TextBox
            {
                Name = "Details", Text = exception.ToString(), Multiline = true, ReadOnly = true,
                ScrollBars = ScrollBars.Both, WordWrap = false, Location = new Point(12, 76), Size = new Size(456, 136)
            };
            form.Controls.AddRange(new Control[] { icon, message, details });
            var results = buttons == ExceptionMessageBoxButtons.AbortIgnore
                ? new[] { DialogResult.Abort, DialogResult.Ignore }
                : new[] { DialogResult.OK };
            int left = form.ClientSize.Width - 12 - results.Length * 87;
            foreach (DialogResult result in results)
            {
                var button = new Button { Name = result.ToString(), Text = result.ToString(), DialogResult = result, Location = new Point(left, 224), Size = new Size(75, 24) };
                form.Controls.Add(button);
                if (form.AcceptButton == null) form.AcceptButton = button;
                left += 87;
            }
            form.CancelButton = (IButtonControl)form.Controls[form.Controls.Count - 1];
            return form;
        }
    }
}
