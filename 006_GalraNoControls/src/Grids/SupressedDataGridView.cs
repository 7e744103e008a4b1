using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    public class SupressedDataGridView : DataGridView
    {
       // Overridden to supress Enter key's behavior to select the next column/row.
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // The KeyCode mask drops modifiers, so Shift+Enter and Ctrl+Enter are swallowed too.
            Keys key = (keyData & Keys.KeyCode);
            if (key == Keys.Enter)
            {
                // Generally we want to supress the Enter key's behavior
                // to automatically select the next column/row.
                // Return False to supress it.
                return false;
            }
            else return base.ProcessDialogKey(keyData);
        }

        /// <summary>
        /// The grid's own key handling also moves on Enter, so false here stops that path as well.
        /// </summary>
        protected override bool ProcessDataGridViewKey(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                return false;
            }
            else return base.ProcessDataGridViewKey(e);
        }
    }
}
