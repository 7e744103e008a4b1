/*
 * Declares two boolean switches that a tree node implements for right-side images.
 */
using System.Windows.Forms;

namespace GalraNo.Controls.Treeview
{
    public interface ITreeViewIWithRightImageNode
    {
        bool DisplayRightImage { get; set; }
        bool DisplayAlternateRightImage { get; set; }
    }
}
