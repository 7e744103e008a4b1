/*
 * A BindingList that supports sorting on any property: ApplySortCore sorts the underlying List<T>
 * in place with PropertyComparer, then raises a Reset so bound controls redraw every row.
 * IsSortedCore reports the outcome of the last sort.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace GalraNo.Controls.Grids
{
    public class SortableBindingList<T> : BindingList<T>
    {
        private bool _isSorted;

        protected override bool SupportsSortingCore
        {
            get
            {
                return true;
            }
        }

        protected override void ApplySortCore(
            PropertyDescriptor property,
            ListSortDirection direction)
        {
            List<T> itemsList = (this.Items as List<T>);
            // Items are sorted only when they are held in a List<T>; otherwise the list is marked
            // unsorted and left unchanged.
            if (itemsList != null)
            {
                PropertyComparer<T> PropComparer =
                    new PropertyComparer<T>(property, direction);
                itemsList.Sort(PropComparer);
                _isSorted = true;
                this.OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
            }
            else
            {
                _isSorted = false;
            }
        }

        protected override bool IsSortedCore
        {
            get { return _isSorted; }
        }

        protected override void RemoveSortCore()
        {
            // Only the flag is cleared; the items keep their sorted order.
            _isSorted = false;
        }
    }
}
