using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool
{
    /// <summary>
    /// The release information dialog.
    /// </summary>
    public class AboutForm : Form
    {
        public AboutForm(string releaseVersion)
        {
            Text = "About " + Application.ProductName;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(360, 140);

            Label productLabel = new Label { Text = Properties.Resources.AuditReportingTool, Font = new Font(Font, FontStyle.Bold), AutoSize = true, Location = new Point(12, 15) };
            Label releaseLabel = new Label { Text = "Release: " + releaseVersion, AutoSize = true, Location = new Point(12, 45) };
            Label versionLabel = new Label { Text = "Version: " + Application.ProductVersion, AutoSize = true, Location = new Point(12, 70) };
            Button okButton = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(273, 105) };
            AcceptButton = okButton;

            Controls.AddRange(new Control[] { productLabel, releaseLabel, versionLabel, okButton });
        }
    }
}
