/*
 * Defines a single untyped, read-write Values property for implementing forms.
 */
using System.Windows.Forms;

namespace GalraNo.Controls.PropertyGridControls
{
    public interface ICustomForm
    {
        object Values { get; set; }
    }
}
