using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    /// <summary>
    /// Shows a cell's whole text, read-only, in a resizable window.
    /// </summary>
    public class CellData : Form
    {
        public CellData(string cellText)
        {
            TextBox textBox = new TextBox
            {
                Multiline = true,
                ReadOnly = true,
                ScrollBars = ScrollBars.Both,
                WordWrap = true,
                Dock = DockStyle.Fill,
                BackColor = SystemColors.Window,
                Text = cellText
            };
            textBox.Select(0, 0);

            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            ClientSize = new Size(640, 400);
            Controls.Add(textBox);
        }
    }
}
