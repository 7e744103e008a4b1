/*
 * Defines a comparable, cloneable group contract tied to a DataGridView column, with text, value,
 * collapse flag, item count and height.
 */
using System;
using System.Windows.Forms;


namespace GalraNo.Controls.Grids
{
    public interface IOutlookGridGroup : IComparable, ICloneable
    {
        string Text { get; set; }
        object Value { get; set; }
        bool Collapsed { get; set; }

        DataGridViewColumn Column { get; set; }
        int ItemCount { get; set; }
        int Height { get; set; }
        bool UseColumnHeaderInGroup { get; set; }
    }
}
