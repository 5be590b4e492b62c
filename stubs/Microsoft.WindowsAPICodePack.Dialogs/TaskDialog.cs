// Stand-in for Microsoft.WindowsAPICodePack's TaskDialog, which no registry here serves for net48
// under Mono: a plain Windows Forms dialog with an instruction, a text and OK and Cancel buttons.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Microsoft.WindowsAPICodePack.Dialogs
{
    /// <summary>
    /// The library's TaskDialogStandardButtons also has Yes, No, Retry and Close; this enum keeps
    /// only Ok and Cancel.
    /// </summary>
    [Flags]
    public enum TaskDialogStandardButtons { None = 0, Ok = 1, Cancel = 8 }

    public enum TaskDialogStandardIcon { None = 0, Warning = 65535 }

    public enum TaskDialogResult { None = 0, Ok = 1, Cancel = 2 }

    public class TaskDialog : IDisposable
    {
        /// <summary>
        /// Always true here, whereas the library reports false on Windows versions older than
        /// Vista, where task dialogs are not available.
        /// </summary>
        public static bool IsPlatformSupported => true;

        public IntPtr OwnerWindowHandle { get; set; }
        public string InstructionText { get; set; }
        public string Text { get; set; }
        public string Caption { get; set; }
        public bool Cancelable { get; set; }
        public TaskDialogStandardButtons StandardButtons { get; set; }
        public TaskDialogStandardIcon Icon { get; set; }

        public TaskDialogResult Show()
        {
            using (var form = new Form
            {
                Text = Caption, ClientSize = new Size(400, 150), StartPosition = FormStartPosition.CenterParent,
                FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false,
                ShowInTaskbar = false, ControlBox = Cancelable
            })
            {
                var instruction = new Label { Name = "Instruction", Text = InstructionText, Location = new Point(56, 12), Size = new Size(332, 32) };
                instruction.Font = new Font(instruction.Font, FontStyle.Bold);
                var text = new Label { Name = "Content", Text = Text, Location = new Point(56, 48), Size = new Size(332, 56) };
                form.Controls.AddRange(new Control[] { instruction, text });
                if (Icon == TaskDialogStandardIcon.Warning)
                    form.Controls.Add(new PictureBox { Image = SystemIcons.Warning.ToBitmap(), Location = new Point(12, 12), Size = new Size(32, 32) });
                int left = 388;
                foreach (var pair in new[] { (TaskDialogStandardButtons.Cancel, DialogResult.Cancel), (TaskDialogStandardButtons.Ok, DialogResult.OK) })
                {
                    if ((StandardButtons & pair.Item1) == 0) continue;
                    left -= 87;
                    var button = new Button { Name = pair.Item1.ToString(), Text = pair.Item1.ToString(), DialogResult = pair.Item2, Location = new Point(left, 114), Size = new Size(75, 24) };
                    form.Controls.Add(button);
                    if (pair.Item2 == DialogResult.OK) form.AcceptButton = button; else form.CancelButton = button;
                }
                IWin32Window owner = OwnerWindowHandle == IntPtr.Zero ? null : Control.FromHandle(OwnerWindowHandle);
                return form.ShowDialog(owner) == DialogResult.OK ? TaskDialogResult.Ok : TaskDialogResult.Cancel;
            }
        }

        // Show keeps no window once it returns, so there is nothing left to release.
        public void Dispose() { }
    }
}
