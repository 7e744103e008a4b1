using System.Windows.Forms;

namespace GalraNo.Controls
{
}
