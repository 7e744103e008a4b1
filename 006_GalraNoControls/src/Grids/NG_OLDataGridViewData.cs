/*
 * Holds the values shown for one grid row, such as title, three description lines, source, dates,
 * image and an optional edit control, and reports changes to bound listeners. Most setters store
 * the value and then raise PropertyChanged with the property name; ImageText, ImageTextSize,
 * ImageTextColor and AdditionalColumns raise nothing. The event is backed by a private delegate so
 * disposal can strip every listener. Disposing releases the image and edit control the instance
 * holds.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;

namespace GalraNo.Controls.Grids
{
   public class NG_OLDataGridViewData : INotifyPropertyChanged, IDisposable
   {
      /// <summary>
      /// Private delegate behind PropertyChanged; OnPropertyChanged raises it and UnwireEvents
      /// empties it.
      /// </summary>
      private event PropertyChangedEventHandler _changed;

        int _imageIndex;

        private string _title = string.Empty;
        private string _description = string.Empty;
        private string _description2 = string.Empty;
        private string _description3 = string.Empty;
        private string _source = string.Empty;
        /// <summary>
        /// Both dates stay at DateTime.MinValue until assigned.
        /// </summary>
        private DateTime _dateTime = DateTime.MinValue;
        private DateTime _lastFillDate = DateTime.MinValue;
        private string _entityName = string.Empty;
        private Image _image;
        private object _tag;
        
        Control _editControl;
        int _editControlHeight;
        
        object[] _additionalColumns;
        public NG_OLDataGridViewData()
        {
            // These three auto-properties get their defaults here because they have no backing
            // fields and raise no change notification.
            ImageText = string.Empty;
            ImageTextSize = 9f;
            ImageTextColor = Color.Black;
        }

        public Image Image
        {
            get
            {
                return _image;
            }
            set
            {
                _image = value;
                OnPropertyChanged("Image");
            }
        }
        public int ImageSortOrder
        {
            get { return _imageIndex; }
            set { _imageIndex = value; OnPropertyChanged("ImageSortOrder"); }
        }
        public string ImageText { get; set; }
        public float ImageTextSize { get; set; }
        public System.Drawing.Color ImageTextColor { get; set; }
        public string Title
        {
            get { return _title; }
            set
            {
                _title = value;
                OnPropertyChanged("Title");
            }
        }

        public string Description
        {
            get { return _description; }
            set
            {
                _description = value;
                OnPropertyChanged("Description");
            }
        }

        public string Description2
        {
            get { return _description2; }
            set
            {
                _description2 = value;
                OnPropertyChanged("Description2");
            }
        }

        public string Description3
        {
            get { return _description3; }
            set
            {
                _description3 = value;
                OnPropertyChanged("Description3");
            }
        }

        public string Source
        {
            get { return _source; }
            set
            {
                _source = value;
                OnPropertyChanged("Source");
            }
        }

        public DateTime DateTime
        {
            get { return _dateTime; }
            set
            {
                _dateTime = value;
                OnPropertyChanged("DateTime");
            }
        }

        public DateTime LastFillDate
        {
            get { return _lastFillDate; }
            set
            {
                _lastFillDate = value;
                OnPropertyChanged("LastFillDate");
            }
        }

        public string EntityName
        {
            get { return _entityName; }
            set
            {
                _entityName = value;
                OnPropertyChanged("EntityName");
            }
        }

        public object Tag
        {
            get { return _tag; }
            set
            {
                _tag = value;
                OnPropertyChanged("Tag");
            }
        }

        public Control EditControl
        {
            get { return _editControl; }
            set { _editControl = value; OnPropertyChanged("EditControl"); }
        }

        public int EditControlHeight
        {
            get { return _editControlHeight; }
            set { _editControlHeight = value; OnPropertyChanged("EditControlHeight"); }
        }

        public object[] AdditionalColumns
        {
            get { return _additionalColumns; }
            // Unlike the other setters, this one raises no PropertyChanged, so bound views are not
            // told when the array is replaced.
            set { _additionalColumns = value; }
        }

        private DataGridViewCellStyle _defaultCellStyle;

        public DataGridViewCellStyle DefaultCellStyle
        {
            get { return _defaultCellStyle; }
            set { _defaultCellStyle = value; OnPropertyChanged("DefaultCellStyle"); }
        }

        protected void OnPropertyChanged(string property)
        {
            // The null check skips raising when nobody has subscribed, since invoking a null
            // delegate would throw.
            if (_changed != null)
            {
                _changed(this, new PropertyChangedEventArgs(property));
            }
        }

        #region INotifyPropertyChanged Members

        public event PropertyChangedEventHandler PropertyChanged
        {
            // Explicit add and remove route subscriptions into _changed, which the class can then
            // clear itself during disposal.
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

        #region IDisposable Members

        public void Dispose()
        {
            this.Dispose(true);
            // SuppressFinalize stops the finalizer from running Dispose(false) on an object
            // already disposed.
            GC.SuppressFinalize(this);
        }

        private void UnwireEvents()
        {
            if (_changed != null)
            {
                // After the removal loop and the null assignment _changed is empty, so later
                // OnPropertyChanged calls raise nothing.
                foreach (Delegate handler in _changed.GetInvocationList())
                    _changed -= handler as PropertyChangedEventHandler;
                _changed = null;
            }
        }

        private bool _disposed;

        internal void Dispose(bool dispose)
        {
            // The flag makes repeated calls do nothing; only the managed path, with dispose true,
            // releases anything.
            if (!_disposed)
            {
                if (dispose)
                {
                    // These setters run before UnwireEvents, so DefaultCellStyle, EditControl and
                    // Tag still raise PropertyChanged with null values to current listeners;
                    // AdditionalColumns raises nothing.
                    AdditionalColumns = null;
                    DefaultCellStyle = null;
                    if (this.EditControl != null)
                        this.EditControl.Dispose();
                    this.EditControl = null;
                    this.Tag = null;
                    UnwireEvents();

                    // The image is disposed here, so a caller must not keep using an Image it
                    // assigned once this object is disposed.
                    if (_image != null) _image.Dispose();
                    _image = null;

                    if (_editControl != null) _editControl.Dispose();
                }
            }
            _disposed = true;
        }

        ~NG_OLDataGridViewData()
        {
            // The finalizer passes false, which only sets the disposed flag and touches no other
            // objects.
            Dispose(false);
        }

        #endregion
    }
}
