using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    /// <summary>
    /// A small wait window with a message, an optional progress bar and a cancel button.
    /// </summary>
    public class StatusForm : Form
    {
        private readonly Label messageLabel = new Label();

        public StatusForm(string message, bool showProgressBar)
        {
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ControlBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(300, 100);

            messageLabel.Text = message;
            messageLabel.SetBounds(10, 10, 280, 20);
            ProgressBar = new ProgressBar { Style = ProgressBarStyle.Marquee, Visible = showProgressBar };
            ProgressBar.SetBounds(10, 36, 280, 18);
            CancelButton = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            CancelButton.SetBounds(113, 64, 75, 24);

            Controls.AddRange(new Control[] { messageLabel, ProgressBar, CancelButton });
        }

        public ProgressBar ProgressBar { get; }

        public new Button CancelButton { get; }
    }
}
