using System.Windows.Forms;
using System.Drawing.Drawing2D;
using GalraNo.Util.Troubleshoot;

namespace GalraNo.Controls.GroupBox
{
}
