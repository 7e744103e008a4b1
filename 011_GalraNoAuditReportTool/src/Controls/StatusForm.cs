using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Controls
{
    /// <summary>
    /// A small wait window with a message, an optional running progress bar and a cancel button.
    /// </summary>
    public class StatusForm : Form
    {
        private readonly Label _messageLabel = new Label();
        private readonly ProgressBar _progressBar = new ProgressBar();

        public StatusForm(string message, bool showProgressBar)
        {
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ControlBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(300, 100);
            Text = Application.ProductName;

            _messageLabel.Text = message;
            _messageLabel.SetBounds(10, 10, 280, 20);
            _progressBar.Style = ProgressBarStyle.Marquee;
            _progressBar.SetBounds(10, 36, 280, 18);
            _progressBar.Visible = showProgressBar;
            CancelButton = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            CancelButton.SetBounds(113, 64, 75, 24);

            Controls.AddRange(new Control[] { _messageLabel, _progressBar, CancelButton });
        }

        public new Button CancelButton { get; }

        public string Message
        {
            get { return _messageLabel.Text; }
            set { _messageLabel.Text = value; }
        }
    }
}
