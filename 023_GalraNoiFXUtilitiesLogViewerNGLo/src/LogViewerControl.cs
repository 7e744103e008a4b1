using System.IO;
using System.Windows.Forms;
using GalraNo.iFX.Utilities.LogViewer.NGLogViewer;

namespace GalraNo.iFX.Utilities.LogViewer
{
    /// <summary>
    /// The log viewer a host places on its trace window: NGLogViewerBase showing one log file,
    /// with a message line above the grid while Message holds text.
    /// </summary>
    public class LogViewerControl : NGLogViewerBase
    {
        private readonly Label messageLabel = new Label { Dock = DockStyle.Top, Height = 20, TextAlign = System.Drawing.ContentAlignment.MiddleLeft, Visible = false };

        public LogViewerControl()
        {
            Controls.Add(messageLabel);
        }

        public string ArchivePath
        {
            get { return Ulv_ArchivePath; }
            set { Ulv_ArchivePath = value; }
        }

        public string ArchiveFolderName
        {
            get { return Ulv_ArchiveFolderName; }
            set { Ulv_ArchiveFolderName = value; }
        }

        public string Message
        {
            get { return messageLabel.Text; }
            set
            {
                messageLabel.Text = value;
                messageLabel.Visible = !string.IsNullOrEmpty(value);
            }
        }

        /// <summary>
        /// Loads the log file into the grid in single-file mode. A backslash path is read with the
        /// platform's separator, as the log writer writes it.
        /// </summary>
        public void DisplayData(string path)
        {
            Ulv_loadExternalFile(path.Replace('\\', Path.DirectorySeparatorChar), true);
        }
    }
}
