using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// Holds the grid items in a sortable binding list, plus counters and the current selection,
    /// and announces each change through PropertyChanged.
    /// </summary>
    public class NG_OLDataGridViewDataStore : INotifyPropertyChanged
    {
        BindingList<NG_OLDataGridViewData> _data;
        int _unreadCount;
        NG_OLDataGridViewData _selectedItem;
        event PropertyChangedEventHandler _changed;

        public NG_OLDataGridViewDataStore()
        {
            _data = new SortableBindingList<NG_OLDataGridViewData>();
        }
        private int _previous;

        /// <summary>
        /// The getter returns a snapshot array, so editing it leaves the store unchanged; use
        /// BindingData for live changes.
        /// </summary>
        public NG_OLDataGridViewData[] Data
        {
            get
            {
                NG_OLDataGridViewData[] data = new NG_OLDataGridViewData[_data.Count];
                _data.CopyTo(data,0);
                return data;
            }
            set
            {
                // The list is cleared before the null check, so assigning null empties it but
                // leaves UnreadCount and SelectedItem unchanged.
                _data.Clear();
                if (value != null)
                {
                    foreach (NG_OLDataGridViewData dg in value)
                    {
                        this._data.Add(dg);

                    }
                    
                    // Every loaded item counts as unread; the first item becomes selected, or null
                    // when the list is empty.
                    this.UnreadCount = this._data.Count;
                    this.SelectedItem = this._data.Count > 0 ? this._data[0] : null;

                }
            }
        }

        public NG_OLDataGridViewData SelectedItem
        {
            get { return _selectedItem; }
            set
            {
                if (this._selectedItem != value)
                {

                    // IndexOf gives -1 for null or for an item not in the list.
                    int index = this._data.IndexOf(value);
                    if (_previous != index)
                    {
                        _previous = index;
                    }
                    _selectedItem = value;
                    OnPropertyChanged("SelectedItem");
                }
            }
        }

        public int UnreadCount
        {
            get { return _unreadCount; }
            set
            {
                _unreadCount = value;
                OnPropertyChanged("UnreadCount");
            }
        }
        int _deletedCount = 16;
        public int DeletedCount
        {
            get { return _deletedCount; }
            set
            {
                _deletedCount = value;
                OnPropertyChanged("DeletedCount");
            }
        }

        int _draftsCount = 3;
        public int DraftsCount
        {
            get { return _draftsCount; }
            set
            {
                _draftsCount = value;
                OnPropertyChanged("DraftsCount");
            }
        }

        public BindingList<NG_OLDataGridViewData> BindingData
        {
            get { return this._data; }
        }

        public void Reset()
        {
            // A null property name tells listeners that all properties changed.
            OnPropertyChanged(null);
        }

        protected void OnPropertyChanged(string prop)
        {
            if (_changed != null)
            {
                _changed(this, new PropertyChangedEventArgs(prop));
            }
        }
        #region INotifyPropertyChanged Members

        public event PropertyChangedEventHandler PropertyChanged
        {
            add
            {
                _changed += value;
            }
            remove
            {
                _changed -= value;
            }
        }

        #endregion
    }
}
