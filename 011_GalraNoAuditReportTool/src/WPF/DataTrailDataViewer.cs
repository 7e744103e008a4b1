using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.WPF
{
    /// <summary>
    /// Shows one data trail value (old value, new value or description) in full.
    /// </summary>
    public class DataTrailDataViewer : Form
    {
        private readonly Label _dataLabel = new Label();
        private readonly TextBox _dataValue = new TextBox();

        public DataTrailDataViewer()
        {
            Text = "Data Trail";
            ClientSize = new Size(500, 320);
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            ShowInTaskbar = false;

            _dataLabel.Dock = DockStyle.Top;
            _dataLabel.Height = 24;
            _dataLabel.Font = new Font(Font, FontStyle.Bold);
            _dataValue.Dock = DockStyle.Fill;
            _dataValue.Multiline = true;
            _dataValue.ReadOnly = true;
            _dataValue.ScrollBars = ScrollBars.Both;
            Button closeButton = new Button { Text = "Close", Dock = DockStyle.Bottom, DialogResult = DialogResult.Cancel };
            CancelButton = closeButton;

            Controls.Add(_dataValue);
            Controls.Add(closeButton);
            Controls.Add(_dataLabel);
        }

        public void setDataLabel(string label)
        {
            _dataLabel.Text = label;
        }

        public void setDataValue(string value)
        {
            _dataValue.Text = value;
            _dataValue.Select(0, 0);
        }
    }
}
