using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using GalraNo.Util;
using Win32 = Microsoft.Win32;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.Controls.Grids
{
    public partial class NG_OLDataGridView : UserControl
    {
        // Local instance variables
        private NG_OLDataGridViewDataStore _store = new NG_OLDataGridViewDataStore();
        
        private Color _AlternateBackColor = SystemColors.Window;
        private bool _bAlertnateRowColors = true;
        /// <summary>
        /// Row height is this count times the height of one text line.
        /// </summary>
        private int _iTextLinesInRow = 2;
        private Bitmap _blankImage;
        private Font _font;
        /// <summary>
        /// This maps a row index to the embedded control shown in that row.
        /// </summary>
        private SortedList<int, Control> controlArray = new SortedList<int, Control>();
        private ImageList _imageList;
        private Image _iconPointer;
        private Color _multiLineFontColor = Color.DarkGray;

        // Events
        public event SelectedItemChangedEventHandler SelectedItemChangedEvent;
        public event ItemDoubleClickedEventHandler ItemDoubleClickedEvent;

        // Public delegates
        public delegate void SelectedItemChangedEventHandler(object sender, NG_OLDataGridViewData item);
        public delegate void ItemDoubleClickedEventHandler(object sender, NG_OLDataGridViewData item);

        // Event handlers
        /// <summary>
        /// Initializes all the components, sets any properties that could not be set through the Designer properties and
        /// sets up any event handlers.
        /// </summary>
        public NG_OLDataGridView()
        {
            // This must run first because the grid and the binding source are created there.
            InitializeComponent();

            // Events
            this.dataGridView1.DataError += new DataGridViewDataErrorEventHandler(DataGridView1_DataError);
            dataGridView1.CellDoubleClick += new DataGridViewCellEventHandler(DataGridView1_CellDoubleClick);
            
            // Setup data
            Data = null;
        }

        /// <summary>
        /// Handles the double click event for the grid and raises the ItemDoubleClickedEvent event.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DataGridView1_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            try
            {
                // A double-click on the column header gives RowIndex -1. The indexer then throws,
                // the catch swallows it, and no event is raised.
                if (messageBS == null || _store == null || _store.Data == null || _store.Data.Length == 0) { return; }
                // Subscribers get null when the row item is not an NG_OLDataGridViewData.
                if (this.ItemDoubleClickedEvent != null) { this.ItemDoubleClickedEvent(this, messageBS[e.RowIndex] as NG_OLDataGridViewData); }
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Supresses the data error messages.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DataGridView1_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // Having any handler attached stops the grid from showing its default data error
            // dialog; returning without setting ThrowException drops the error.
            return;
        }

        /// <summary>
        /// Gets the font for the control, sets it up for rendering, and gets the font for the column header.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void MessageList_Load(object sender, EventArgs e)
        {
            // Create the blank image
            _blankImage = new Bitmap(16, 16);
            // A blank 16×16 image gives the image column something to draw for rows without an
            // image.
            _blankImage.MakeTransparent(Color.FromArgb(238, 238, 238));

            // Set the font
            SetFont();

            // Hook the event
            Win32.SystemEvents.UserPreferenceChanged += new Win32.UserPreferenceChangedEventHandler(this.SystemEvents_UserPreferenceChanged);

            // Alternate Colors
            if (this.DisplayAlternatingRowColors) { dataGridView1.AlternatingRowsDefaultCellStyle.BackColor = this.AlternatingRowColor; }
        }

        /// <summary>
        /// Tells the system to re-set the font for all the rendering and stuff when the system user preferences change.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SystemEvents_UserPreferenceChanged(object sender, Microsoft.Win32.UserPreferenceChangedEventArgs e)
        {
            // Set the font
            SetFont();
        }

        /// <summary>
        /// Sets what columns provide the data for each cell.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dataGridView1_CellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            try
            {
                // Only the first item's type is checked as representative of the list.
                if (this.messageBS == null || messageBS.Count == 0 || !(messageBS[0] is NG_OLDataGridViewData)) { return; }
                // Which cell
                if (e.ColumnIndex == 0)
                {
                    // Image cell
                    if (_imageList == null && (messageBS[e.RowIndex] as NG_OLDataGridViewData).Image == null) { e.Value = _blankImage; }
                    else { e.Value = (messageBS[e.RowIndex] as NG_OLDataGridViewData).Image; }
                }
            }
            catch (System.Exception) {}
        }

        /// <summary>
        /// Shows only the time in the date column for items from today.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dataGridView1_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            try
            {
                if (this.messageBS == null || messageBS.Count == 0 || !(messageBS[0] is NG_OLDataGridViewData)) { return; }
                // Which cell
                if (e.ColumnIndex == 2)
                {
                    // A value that is not a DateTime makes the cast throw; the catch then leaves
                    // the default formatting.
                    DateTime d1 = (DateTime)e.Value;
                    DateTime d2 = DateTime.Now;
                    if (d1.Day == d2.Day && d1.Month == d2.Month && d1.Year == d2.Year)
                    {
                        // "t" is the short time pattern of the cell's en-US format provider. Items
                        // from other days keep the default format.
                        e.CellStyle.Format = "t";
                    }
                }
            }
            catch (System.Exception) {}
        }

        /// <summary>
        /// Used to paint cells that aren't currently displaying edit controls over top of themselves, which gives it a 
        /// seamless scrolling.  The first two sections of the method are setting the style and color parameters
        /// specific to the cell and/or system.  The second part groups like controls into the appropriate methods to 
        /// prepare for rendering.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dataGridView1_CellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            try
            {
                // Control visibility
                foreach (int index in controlArray.Keys)
                {
                    // Embedded controls are shown only while their row is on screen. The inner try
                    // keeps one stale row index, such as a removed row, from stopping the rest of
                    // the loop.
                    try
                    {
                        // The exception handling is required because this method gets called when other things are updating.
                        controlArray[index].Visible = dataGridView1.Rows[index].Displayed;
                    }
                    catch (Exception) { }
                }

                // We only actually want to paint cells
                if (e.RowIndex < 0 || e.ColumnIndex < 0) { return; }

                // Data
                NG_OLDataGridViewData bindRowData = (NG_OLDataGridViewData)messageBS[e.RowIndex];

                // Determine how to paint the cell
                DataGridViewCellStyle cellStyle = (bindRowData != null && bindRowData.DefaultCellStyle != null) ? bindRowData.DefaultCellStyle : e.CellStyle;
                // Selection is taken from the paint state of this cell, not from the binding
                // source position.
                bool bSelected = (e.State & DataGridViewElementStates.Selected) == DataGridViewElementStates.Selected;
                Color fcolor = bSelected ? cellStyle.SelectionForeColor : cellStyle.ForeColor;
                Color bcolor = bSelected ? cellStyle.SelectionBackColor : ((DisplayAlternatingRowColors && e.RowIndex % 2 == 0) ? AlternatingRowColor : cellStyle.BackColor);

                // Rendering decision branching, depending on what cell we're rendering
                if (e.ColumnIndex == 1 && e.RowIndex >= 0) { RenderEditControl(e, bindRowData, cellStyle, bSelected, fcolor); }
                else if (e.ColumnIndex == 0 && e.RowIndex >= 0) { RenderImageControl(e, bindRowData, bSelected, cellStyle); } // The picture
                else if (e.ColumnIndex > 2 && e.RowIndex >= 0 && dataGridView1.Columns[e.ColumnIndex].DataPropertyName == string.Empty) // Additional columns, but we have to check to see whether it's an additional column, and doing it this way is far easier than specifying what "additional" means.
                {
                    // Extra columns map to AdditionalColumns by offset: grid column 3 reads
                    // AdditionalColumns[0], column 4 reads [1], and so on.
                    RenderAdditionalColumnControl(e, bindRowData, cellStyle, bSelected, fcolor);
                }
            }
            catch (Exception e2) { e2.ToString(); }
        }

        /// <summary>
        /// Paints a bounding box around a selected row.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dataGridView1_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            // The binding source's current row gets a focus rectangle and every other row gets a
            // light grey border. Position is -1 on an empty list, so no row matches then.
            if (e.RowIndex == messageBS.Position)
            {
                e.DrawFocus(e.RowBounds, true);
                return;
            }

            using (Pen p = new Pen(Color.LightGray)) { e.Graphics.DrawRectangle(p, e.RowBounds); }
        }

        /// <summary>
        /// Raises the SelectedItemChanged event when the selected item is changed.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void messageBS_PositionChanged(object sender, EventArgs e)
        {
            // The store is updated before the event is raised, so handlers that read the store see
            // the new item. Current is null when the list is empty.
            _store.SelectedItem = messageBS.Current as NG_OLDataGridViewData;
            if (this.SelectedItemChangedEvent != null) { this.SelectedItemChangedEvent(this, messageBS.Current as NG_OLDataGridViewData); }
        }

        // Properties
        public NG_OLDataGridViewData[] Data
        {
            // Data: Get
            get
            {
                // Both a null and an empty array come back as null, so callers never receive an
                // empty array.
                if (_store.Data == null || _store.Data.Length == 0) { return null; }
                return _store.Data;
            }
            // Data: Set
            set
            {
                _store.Data = value;
                // The grid is rebound to the store's binding list, so Items and the grid share one
                // list.
                messageBS.DataSource = _store.BindingData;

                try
                {
                    // This only ever raises the line count to 3. Assigning data whose first item
                    // has an empty Description2 leaves the previous value. An empty list makes the
                    // indexer throw, and the catch keeps the current count.
                    if (messageBS != null && (messageBS[0] as NG_OLDataGridViewData).Description2 != string.Empty)
                    {
                        _iTextLinesInRow = 3;
                    }
                }
                catch (Exception) { }
            }
        }

        /// <summary>
        /// Gets or sets whether the control should alternate row colors.  This increases legibility at the cost of pretty.
        /// </summary>
        public Boolean DisplayAlternatingRowColors
        {
            // DisplayAlternatingRowColors: Get
            get { return _bAlertnateRowColors; }
            // DisplayAlternatingRowColors: Set
            set {
                // Set the property
                _bAlertnateRowColors = value;

                // Assign or remove the alternate row color depending on the value
                if (this._bAlertnateRowColors) { dataGridView1.AlternatingRowsDefaultCellStyle.BackColor = this.AlternatingRowColor; }
                else { dataGridView1.AlternatingRowsDefaultCellStyle.BackColor = dataGridView1.BackgroundColor; }
            }
        }

        /// <summary>
        /// Gets or sets the alternate row color used for rendering.
        /// </summary>
        public Color AlternatingRowColor {
            // AlternatingRowColor: Get
            get { return _AlternateBackColor; }
            // AlternatingRowColor: Set
            set {
                // Set the property
                _AlternateBackColor = value;

                // Assign it if the control is set to display the alternate color rows
                if (_bAlertnateRowColors) { dataGridView1.AlternatingRowsDefaultCellStyle.BackColor = this.AlternatingRowColor; }
                   
                // Remove the alternate color assignment if the control is not set to display the alternate color rows
                else { dataGridView1.AlternatingRowsDefaultCellStyle.BackColor = dataGridView1.BackgroundColor; }
            }
        }

        /// <summary>
        /// Gets or sets the header text for the title column.
        /// </summary>
        public String TitleColumnHeaderText { get { return this.descriptionDataGridViewTextBoxColumn.HeaderText; } set { this.descriptionDataGridViewTextBoxColumn.HeaderText = value; } }
        
        /// <summary>
        /// Gets or sets the header text for the date column.
        /// </summary>
        public string DateColumnHeaderText { get { return this.dateTimeDataGridViewTextBoxColumn.HeaderText; } set { this.dateTimeDataGridViewTextBoxColumn.HeaderText = value; } }

        /// <summary>
        /// Gets or sets the visibility of the date/time column.
        /// </summary>
        public bool DateColumnVisible { get { return this.dateTimeDataGridViewTextBoxColumn.Visible; } set { this.dateTimeDataGridViewTextBoxColumn.Visible = value; } }

        /// <summary>
        /// Sets the selected row index.
        /// </summary>
        public int SelectRow {
            // SelectRow: Set
            set {
                // Make sure the row exists first
                if (value < 0 || value >= dataGridView1.Rows.Count) return;

                // Set the row index
                dataGridView1.Rows[value].Selected = true;
            }
        }

        /// <summary>
        /// Gets the underlying grid view of the control.
        /// </summary>
        public DataGridView DataGridView { get { return this.dataGridView1; } }

        /// <summary>
        /// Gets the currently selected NG_OLDataGridViewData item.
        /// </summary>
        public NG_OLDataGridViewData SelectedItem { get { return messageBS.Current as NG_OLDataGridViewData; } }

        /// <summary>
        /// Gets a list of selected NG_OLDataGridViewData items in the view.
        /// </summary>
        public List<NG_OLDataGridViewData> SelectedItems 
        {  
            // SelectedItems: Get
            get 
            {
                List<NG_OLDataGridViewData> selecteditems = new List<NG_OLDataGridViewData>();
                // Items follow the order of the grid's SelectedRows collection, which need not be
                // row order.
                foreach (DataGridViewRow r in dataGridView1.SelectedRows) { selecteditems.Add(messageBS[r.Index] as NG_OLDataGridViewData); }
                return selecteditems;
            } 
        }
        
        /// <summary>
        /// Gets all the items in the view.
        /// </summary>
        public BindingList<NG_OLDataGridViewData> Items { get { return this._store.BindingData; } }
        
        /// <summary>
        /// Gets the GalraNo.Util.Troubleshoot.ValidatedBindingSource in the view.
        /// </summary>
        public GalraNo.Util.Troubleshoot.ValidatedBindingSource BindingData { get { return this.messageBS; } }

        /// <summary>
        /// Gets or sets the number of text lines shown in a row.
        /// </summary>
        public int TextLinesInRow
        {
            // TextLinesInRow: Get
            get { return _iTextLinesInRow; }
            // TextLinesInRow: Set
            set
            {
                _iTextLinesInRow = value;
                SetFont();
            }
        }
        
        // Methods
        /// <summary>
        /// Deletes the selected rows from the control.
        /// </summary>
        public void DeleteSelectedRows()
        {
            // The selected rows are copied into an array first because removing a row changes the
            // SelectedRows collection, which would break enumerating that collection directly.
            int iCount = dataGridView1.SelectedRows.Count;
            DataGridViewRow[] rows = new DataGridViewRow[iCount];
            this.dataGridView1.SelectedRows.CopyTo(rows, 0);
            for (int i = 0; i < iCount; i++)
            {
                this.dataGridView1.Rows.Remove(rows[i]);
            }
        }

        /// <summary>
        /// Gets or sets an icon to indicate the selected item.
        /// </summary>
        [Category("Appearance")]
        public Image PointerIcon { get { return _iconPointer; } set { _iconPointer = value; } }
        
        /// <summary>
        /// Gets or sets the color of the second-to-n lines of a described item.
        /// </summary>
        [Category("Appearance")]
        public Color MultiLineFontColor { get { return _multiLineFontColor; } set { _multiLineFontColor = value; } }
        
        /// <summary>
        /// Gets or sets the background color for the right column.
        /// </summary>
        [Category("Appearance")]
        public Color RightColumnBackColor { get; set; }

        /// <summary>
        /// Gets or sets the font color for the right column.
        /// </summary>
        [Category("Appearance")]
        public Color RightColumnForeColor { get; set; }

        // Methods
        /// <summary>
        /// Performs the actual setting of the control's font.
        /// </summary>
        private void SetFont()
        {
            // Set font handler
            _font = SystemFonts.IconTitleFont;
            // Font equality compares the font's properties, so the row template height is only
            // recomputed when the system icon title font actually differs from the control's font.
            if (this.Font != _font)
            {
                this.Font = _font;
                // The template height is one measured "I" line times the line count; for example,
                // 13 px × 2 lines gives 26 px. It applies to rows created after this point.
                this.dataGridView1.RowTemplate.Height = TextRenderer.MeasureText("I", _font).Height * _iTextLinesInRow;
            }
        }

        /// <summary>
        /// Performs the actual rendering of the image column when a row is visible.
        /// </summary>
        /// <param name="e">The cell paint event.</param>
        /// <param name="bindRowData">The data associated with the row.</param>
        /// <param name="bSelected">Whether the cell is selected.</param>
        /// <param name="cellStyle">The cell style.</param>
        private void RenderImageControl(DataGridViewCellPaintingEventArgs e, NG_OLDataGridViewData bindRowData, bool bSelected, DataGridViewCellStyle cellStyle)
        {
            // Which image are we going to use?
            Image image = bindRowData.Image == null ? _blankImage : bindRowData.Image;
            // When a pointer icon is set, it replaces the row's own image on selected rows.
            image = (bSelected && PointerIcon != null) ? PointerIcon : image;

            // Do we have text?
			if (bindRowData.ImageText != null && bindRowData.ImageText.Length > 0)
			{
                int height = e.CellBounds.Height;
                int width = e.CellBounds.Width;
                Bitmap imageWithText = new Bitmap(width, height);
                Graphics drawing = Graphics.FromImage(imageWithText);
                // The bitmap covers the whole cell, so the image is drawn at the padding offset
                // inside it and the bitmap itself is placed at the cell origin.
                drawing.Clear((bSelected) ? cellStyle.SelectionBackColor : cellStyle.BackColor); // Smoothing for the text
                drawing.DrawImage(image, cellStyle.Padding.Left, cellStyle.Padding.Top);
				// ImageTextSize is taken in points, the default unit of this Font constructor.
				Font bFont = new Font(cellStyle.Font.FontFamily, bindRowData.ImageTextSize, FontStyle.Bold);
                Color clr = (bSelected) ? cellStyle.SelectionForeColor : cellStyle.ForeColor;
                // Unselected rows use the item's ImageTextColor rather than the style's fore
                // colour.
                if (!bSelected) {clr = bindRowData.ImageTextColor;}
				SolidBrush b = new SolidBrush(clr);
				StringFormat sf = new StringFormat();
				sf.Alignment = StringAlignment.Center;
				// The text is centred across the whole cell on one line and is not trimmed.
				sf.FormatFlags = StringFormatFlags.NoWrap;
				sf.LineAlignment = StringAlignment.Center;
				sf.Trimming = StringTrimming.None;
                RectangleF r = new RectangleF(0, 0, imageWithText.Width, imageWithText.Height);
                drawing.DrawString(bindRowData.ImageText, bFont, b, r, sf);
                e.Graphics.DrawImage(imageWithText, e.CellBounds.Left, e.CellBounds.Top);
				bFont.Dispose();
				b.Dispose();
                drawing.Dispose();
                imageWithText.Dispose();
                sf.Dispose();
			}
            else
            {
                #region Render normal
                // Actual x and y
                int x = e.CellBounds.Left + cellStyle.Padding.Left;
                // With the designer padding of 4, 4, 2, 2, the image is drawn 4 px right of and 4
                // px below the cell's top-left corner.
                int y = e.CellBounds.Top + cellStyle.Padding.Top;

                // Assign/Remove background color
                using (SolidBrush bBrush = new SolidBrush(bSelected ? cellStyle.SelectionBackColor : cellStyle.BackColor))
                { e.Graphics.FillRectangle(bBrush, e.CellBounds); }

                // Actual drawing
                e.Graphics.DrawImage(image, new Point(x, y));
                #endregion
            }

            // Done
            e.Handled = true;
        }

        /// <summary>
        /// Performs the actual rendering of the edit control column rows on the screen (the from, subject and mail content).
        /// </summary>
        /// <param name="e">The cell paint event.</param>
        /// <param name="bindRowData">The data associated with the row.</param>
        /// <param name="bSelected">Whether the cell is selected.</param>
        /// <param name="cellStyle">The cell style.</param>
        private void RenderEditControl(DataGridViewCellPaintingEventArgs e, NG_OLDataGridViewData bindRowData, DataGridViewCellStyle cellStyle, Boolean bSelected, Color fcolor)
        {
            // Edit control, if it's got one, first
            try
            {
                // The control
                Control control = bindRowData.EditControl;
                if (control != null)
                {
                    if (control.IsDisposed)
                    {
                        // Throwing sends the disposed control to HandleException, and painting
                        // then falls through to the plain text rendering below.
                        throw new Exception("Control is disposed.");
                    }

                    // Add the control to the list
                    if (!this.dataGridView1.Controls.Contains(control))
                    {
                        // Row height
                        if (bindRowData.EditControlHeight != 0)
                        {
                            // The row height comes from EditControlHeight only when the control is
                            // first added to the grid; a height of 0 keeps the current row height.
                            this.dataGridView1.Rows[e.RowIndex].Height = bindRowData.EditControlHeight;
                            this.ScrollControlIntoView(control);
                        }
                        
                        // Add the control
                        this.dataGridView1.Controls.Add(control);
                        // One control per row index: any earlier entry for this row is replaced so
                        // that CellPainting toggles only the latest control.
                        if (this.controlArray.ContainsKey(e.RowIndex))
                        {
                            Control oldControl = this.controlArray[e.RowIndex];
                            if (!oldControl.IsDisposed) { oldControl.Visible = false; }
                            this.dataGridView1.Controls.Remove(oldControl);
                            this.controlArray.Remove(e.RowIndex);
                        }
                        this.controlArray.Add(e.RowIndex, control);
                    }

                    // Vertical and horizontal sizing
                    control.Height = e.CellBounds.Height - 1;
                    // With the height one pixel short and the location one pixel down, the control
                    // leaves the top pixel row of the cell uncovered.
                    control.Width = e.CellBounds.Width;
                    
                    // Set location
                    control.Location = new Point(e.CellBounds.Location.X, e.CellBounds.Location.Y + 1);
                    
                    // Update it
                    control.Visible = true;
                    // Refresh repaints the control at once at its new location after the grid has
                    // moved the cell.
                    control.Refresh();

                    // Done
                    e.Handled = true;

                    // End
                    return;
                }
            }
            catch (Exception eh) { ExceptionHandler.HandleException(eh); }

            // Otherwise we just render the canned text data, since we can't just assume that everything
            // will always be done with a control
            try
            {
                // Variables
                int iRowHeight = 0;
                // This is the minimum row height, the same line-times-count value used for the row
                // template.
                int singleLineHeight = TextRenderer.MeasureText("I", _font).Height * _iTextLinesInRow;

                Graphics graphics = e.Graphics;
                
                // Assign/Remove background color
                if (this.RightColumnBackColor != Color.Empty)
                {
                    // A non-empty RightColumnBackColor is used for selected rows too, so the
                    // selection background is not shown in this column when it is set.
                    using (SolidBrush bBrush = new SolidBrush(this.RightColumnBackColor))
                    { graphics.FillRectangle(bBrush, e.CellBounds); }
                }
                else
                {
                    using (SolidBrush bBrush = new SolidBrush(bSelected ? cellStyle.SelectionBackColor : cellStyle.BackColor))
                    { graphics.FillRectangle(bBrush, e.CellBounds); }
                }
                
                // Setup
                NG_OLDataGridView.EditControlParameters parms = new EditControlParameters(e, bindRowData, cellStyle);

                // Single-line format flag
                bool bUseSingleLineFormat = this._iTextLinesInRow == 1 ? true : false;
                
                // Draws the text
                SetEditControl(parms, fcolor, bSelected, bUseSingleLineFormat, ref iRowHeight);

                // Dispose
                parms.BoldFont?.Dispose();
                // Both fonts are created per paint in EditControlParameters and must be disposed
                // here. CellFont belongs to the cell style and is left alone.
                parms.ItalicFont?.Dispose();

                // Done
                e.Handled = true;

                // Take the recently determined actual height of the row's text and set it in the control
                if (iRowHeight < singleLineHeight) { iRowHeight = singleLineHeight; }
                // The row takes the measured text height, but never less than the minimum computed
                // above.
                dataGridView1.Rows[e.RowIndex].Height = iRowHeight;
            }
            catch (Exception eh) { ExceptionHandler.HandleException(eh); }
        }

        /// <summary>
        /// Renders text at the x-y coordinates given.  Returns the total height of the rendered text upon the completion of the rendering.
        /// </summary>
        /// <param name="parms">The object containing data required for the method.</param>
        /// <param name="s">The string to render.</param>
        /// <param name="f">The font to use for rendering.</param>
        /// <param name="x">The x pixel coordinate at which to render the string.</param>
        /// <param name="y">The y pixel coordinate at which to render the string.</param>
        /// <returns>The total height of the rendered string.</returns>
        private int RenderTextInRectangle(EditControlParameters parms, string s, Font f, int x, int y, Color fcolor)
        {
            int iWidth = parms.GetWidthForStringAndFont(s, f);
            // The rectangle is a quarter wider than the measured text, for example 120 px measured
            // gives 120 + 30 = 150 px. The graphics clipping is kept, so anything past the cell
            // edge is still clipped.
            int iWidthAddon = iWidth / 4;
            int iHeight = parms.GetHeightForStringAndFont(s, f);
            Rectangle r = new Rectangle(x, y, iWidth + iWidthAddon, iHeight);
            TextRenderer.DrawText(parms.CellPaintingArgs.Graphics, s, f, r, fcolor,
                TextFormatFlags.PreserveGraphicsClipping |
                TextFormatFlags.EndEllipsis |
                TextFormatFlags.NoPrefix);
            // The returned height includes the cell style's top and bottom padding, so callers
            // that stack lines advance by text height plus padding.
            return iHeight;
        }

        /// <summary>
        /// Sets the edit controls (the text that renders in the column) for the grid cell.
        /// </summary>
        /// <param name="parms">The object containing data required for the method.</param>
        /// <param name="bSelected">Whether the row is selected.</param>
        /// <param name="bUseSingleLineFormat">Whether the control is to display a single-line row.</param>
        /// <param name="rowHeight">The height of the row based on the text rendering.</param>
        private void SetEditControl(NG_OLDataGridView.EditControlParameters parms, Color fcolor, bool bSelected, bool bUseSingleLineFormat, ref int rowHeight)
        {
            Font font = parms.BoldFont;
            rowHeight += RenderTextInRectangle(parms, parms.FromClause, font, parms.X, parms.Y, this.RightColumnForeColor == Color.Empty ? fcolor : this.RightColumnForeColor);
            // From the second line on, unselected rows use MultiLineFontColor. A non-empty
            // RightColumnForeColor overrides both this and the selection colour.
            if (!bSelected) {fcolor = this.MultiLineFontColor;}

            int originY = parms.Y;
            int originX = parms.X;
            string padding = "";
            if (bUseSingleLineFormat)
            {
                // In single-line mode the next text starts just after the title's measured width
                // (which includes horizontal padding), one pixel back. It is also prefixed with
                // five spaces, so all lines share one row.
                originX += parms.GetWidthForStringAndFont(parms.FromClause, font) - 1;
                padding = "     ";
            }
            else
            {
                // In multi-line mode each line starts one pixel above the bottom of the previous
                // line. With a 13 px line and no padding, the title sits at Y, the next line at
                // Y+12 and the third at Y+24.
                originY += (parms.GetHeightForStringAndFont(parms.FromClause, font) - 1);
            }

            font = parms.CellFont;
            // The second line is drawn even when only Description2 is set, so that text stays on
            // the third line rather than moving up.
            if (parms.Subject != string.Empty || parms.Description != string.Empty)
            {
                int height = RenderTextInRectangle(parms, padding + parms.Subject, font, originX, originY, this.RightColumnForeColor == Color.Empty ? fcolor : this.RightColumnForeColor);
                // Heights only add up in multi-line mode; in single-line mode the title's height
                // alone sets the row.
                if (!bUseSingleLineFormat) { rowHeight += height; }
            }

            if (parms.Description != string.Empty)
            {
                padding = "";
                if (bUseSingleLineFormat)
                {
                    originX += (parms.GetWidthForStringAndFont(parms.Subject, font) - 1);
                    padding = "     ";
                }
                else
                {
                    originY += (parms.GetHeightForStringAndFont(parms.Subject, font) - 1);
                }

                font = parms.ItalicFont;
                int height = RenderTextInRectangle(parms, padding + parms.Description, font, originX, originY, this.RightColumnForeColor == Color.Empty ? fcolor : this.RightColumnForeColor);
                if (!bUseSingleLineFormat) { rowHeight += height; }
            }

            // Single-line rows get a fixed 4 px on top of the title height.
            if (bUseSingleLineFormat) { rowHeight += 4; }
        }

        /// <summary>
        /// Handles the rendering of additional columns holding text or images.
        /// </summary>
        /// <param name="e">The cell paint event.</param>
        /// <param name="bindRowData">The data associated with the row.</param>
        /// <param name="bSelected">Whether the cell is selected.</param>
        /// <param name="cellStyle">The cell style.</param>
        private void RenderAdditionalColumnControl(DataGridViewCellPaintingEventArgs e, NG_OLDataGridViewData bindRowData, DataGridViewCellStyle cellStyle, Boolean bSelected, Color fcolor)
        {
            // Additional columns, currently not providing dynamic coloring

            // Make sure it's a string
            if (bindRowData.AdditionalColumns[e.ColumnIndex - 3] is String)
            {
                // The string
                string stringToRender = bindRowData.AdditionalColumns[e.ColumnIndex - 3].ToString();
                
                // The font
                Font stringFont = cellStyle.Font;

                // Gets the size of the string we're going to render
                Size stringSize = TextRenderer.MeasureText(e.Graphics, stringToRender, stringFont);

                // The actual top and left for the string, based on the design padding
                int x = e.CellBounds.Left + cellStyle.Padding.Left;
                int y = e.CellBounds.Top + cellStyle.Padding.Top;

                // The actual width and height for the string, adjusted based on the design padding
                int width = e.CellBounds.Width - (cellStyle.Padding.Left + cellStyle.Padding.Right);
                // The height covers one measured line plus vertical padding; longer text is cut
                // off with an ellipsis.
                int height = stringSize.Height + (cellStyle.Padding.Top + cellStyle.Padding.Bottom);


                // Assign/Remove background color
                Brush backBrush = new SolidBrush(bSelected ? cellStyle.SelectionBackColor : cellStyle.BackColor);
                e.Graphics.FillRectangle(backBrush, e.CellBounds);
                
                // Dispose of the brush
                backBrush.Dispose();

                // Draw the text
                TextRenderer.DrawText(
                    e.Graphics,
                    stringToRender,
                    stringFont,
                    new Rectangle(x, y, width, height),
                    fcolor,
                    TextFormatFlags.PreserveGraphicsClipping |
                    TextFormatFlags.EndEllipsis);
                
                // Done
                e.Handled = true;
            }
            // If it's an image, prepare to render it like we would the standard images in column #1
            else if (bindRowData.AdditionalColumns[e.ColumnIndex - 3] is Image)
            {
                // Get the image
                Image imageToRender = bindRowData.AdditionalColumns[e.ColumnIndex - 3] as Image;
                // Values of any other type leave Handled false, so the grid paints the cell with
                // its default rendering.
                if (imageToRender != null)
                {
                    // Actual x and y
                    int x = e.CellBounds.Left + cellStyle.Padding.Left;
                    int y = e.CellBounds.Top + cellStyle.Padding.Top;

                    // Assign/Remove background color
                    using (SolidBrush bBrush = new SolidBrush(bSelected ? cellStyle.SelectionBackColor : cellStyle.BackColor))
                    { e.Graphics.FillRectangle(bBrush, e.CellBounds); }

                    // Actual drawing
                    e.Graphics.DrawImage(imageToRender, new Point(x, y));

                    // Done
                    e.Handled = true;

                    // End
                    return;
                }
            }
            else { e.Handled = false; }
        }

        /// <summary>
        /// Removes the system event hook-up.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnHandleDestroyed(EventArgs e)
        {
            // SystemEvents is static and holds a reference to this handler. Without unhooking, the
            // control stays reachable and keeps reacting to preference changes after its handle is
            // gone.
            Win32.SystemEvents.UserPreferenceChanged -= new Win32.UserPreferenceChangedEventHandler(this.SystemEvents_UserPreferenceChanged);
            base.OnHandleDestroyed(e);
        }

        /// <summary>
        /// Disposal method.
        /// </summary>
        private void DisposeLocal()
        {
            // Standard dispose template stuff
            if (this.IsDisposed) { return; }

            // Release events
            this.UnwireEvents();

            // Store
            if (_store?.Data != null)
            {
                // Items assigned through Data are disposed with the control, so callers must not
                // reuse them afterwards.
                foreach (NG_OLDataGridViewData r in _store?.Data) { r?.Dispose(); }
            }
            _store = null;

            // Blank image column 0
            _blankImage?.Dispose();
            _blankImage = null;

            // Binding data, the list of NG_OLDataGridViewDatas stored in the grid
            messageBS?.Dispose();
            messageBS = null;

            // Font
            _font?.Dispose();
            _font = null;

            // Controls used for rendering for alignment in edit columns
            controlArray.Clear();
            controlArray = null;

            // Pointer Icon
            _iconPointer?.Dispose();
            // An image assigned to PointerIcon is disposed with the control.
            _iconPointer = null;

            // Image list
            if (_imageList != null)
            {
                foreach (Image i in _imageList.Images) { i?.Dispose(); }
                _imageList.Dispose();
            }
        }

        /// <summary>
        /// Removes all subscribers from the control's events and unhooks the system event.
        /// </summary>
        private void UnwireEvents()
        {
            // Selected item changed subscribers
            if (this.SelectedItemChangedEvent != null)
            {
                // Each subscriber is removed before the field is cleared so that no delegate keeps
                // a reference to its subscriber.
                foreach (Delegate d in this.SelectedItemChangedEvent.GetInvocationList()) { this.SelectedItemChangedEvent -= d as SelectedItemChangedEventHandler; }
                this.SelectedItemChangedEvent = null;
            }

            // Item double clicked subscribers
            if (this.ItemDoubleClickedEvent != null)
            {
                foreach (Delegate d in this.ItemDoubleClickedEvent.GetInvocationList()) { this.ItemDoubleClickedEvent -= d as ItemDoubleClickedEventHandler; }
                this.ItemDoubleClickedEvent = null;
            }

            // System preferences
            Win32.SystemEvents.UserPreferenceChanged -= new Win32.UserPreferenceChangedEventHandler(this.SystemEvents_UserPreferenceChanged);
        }

        // A few little classes to make passing this insanely large amount of parameters a little cleaner
        /// <summary>
        /// Stores objects used for rendering across the inheritance chain.
        /// </summary>
        private class EditControlParameters
        {
            public DataGridViewCellPaintingEventArgs CellPaintingArgs { get; private set; }
            public NG_OLDataGridViewData GridData { get; private set; }
            public Font CellFont { get; private set; }
            public Font BoldFont { get; private set; }
            public Font ItalicFont { get; private set; }
            public DataGridViewCellStyle CellStyle { get; private set; }

            // These are for conveniently accessing the row data
            public string FromClause { get { return GridData.Title; } }
            public string Subject { get { return GridData.Description; } }
            public string Description { get { return GridData.Description2; } }

            /// <summary>
            /// Gets the font size for the specified string's font.
            /// </summary>
            /// <param name="s">The string to get the size for.</param>
            /// <param name="f">The font for the string.</param>
            /// <returns>A size, in pixels, for the string-font combination.</returns>
            private Size GetSizeForStringAndFont(string s, Font f) { return TextRenderer.MeasureText(this.CellPaintingArgs.Graphics, s, f); }

            // These are the actual rendering dimensions, used to saving if statements in the rendering context
            public int X { get { return CellPaintingArgs.CellBounds.Left + CellStyle.Padding.Left; } }
            public int Y { get { return CellPaintingArgs.CellBounds.Top + CellStyle.Padding.Top; } }
            /// <summary>
            /// X, Y and Width are the cell bounds shrunk by the cell style's padding.
            /// </summary>
            public int Width { get { return CellPaintingArgs.CellBounds.Width - (CellStyle.Padding.Left + CellStyle.Padding.Right); } }

            /// <summary>
            /// Get the height of the specified string-font combination, for the given cell style padding.
            /// </summary>
            /// <param name="s">The string for the height to get.</param>
            /// <param name="f">The font for the string.</param>
            /// <returns></returns>
            public int GetHeightForStringAndFont(string s, Font f) { return this.GetSizeForStringAndFont(s, f).Height + (CellStyle.Padding.Top + CellStyle.Padding.Bottom); }

            /// <summary>
            /// Get the width of the specified string-font combination, for the given cell style padding.
            /// </summary>
            /// <param name="s">The string for the widht to get.</param>
            /// <param name="f">The font for the string.</param>
            /// <returns></returns>
            public int GetWidthForStringAndFont(string s, Font f) { return this.GetSizeForStringAndFont(s, f).Width + (CellStyle.Padding.Left + CellStyle.Padding.Right); }

            public EditControlParameters(DataGridViewCellPaintingEventArgs e, NG_OLDataGridViewData bindRowData, DataGridViewCellStyle cellStyle)
            {
                this.CellPaintingArgs = e;
                this.GridData = bindRowData;
                this.CellStyle = cellStyle;
                this.CellFont = this.CellStyle.Font;
                // A new bold and italic font is created on every construction; the caller owns and
                // disposes them.
                this.BoldFont = new Font(this.CellFont, FontStyle.Bold);
                this.ItalicFont = new Font(this.CellFont, FontStyle.Italic);
            }
        }
    }
}
