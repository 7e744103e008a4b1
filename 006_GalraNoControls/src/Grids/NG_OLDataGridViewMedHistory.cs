namespace GalraNo.Controls.Grids
{
  using System;
  using System.Collections.Generic;
  using System.ComponentModel;
  using System.Drawing;
  using System.Linq;
  using System.Windows.Forms;
  using Microsoft.Win32;
  using GalraNo.Util.Troubleshoot;

  /// <summary>
  /// Provides a specialized list for system messages.
  /// </summary>
  public partial class NG_OLDataGridViewMedHistory : UserControl
  {
    #region Class Definitions

    private class EditControlParameters
    {
      #region Constructors
      /// <summary>
      /// Creates a bold and an italic copy of the cell font. Whoever creates this object must
      /// dispose BoldFont and ItalicFont. CellFont is borrowed and must not be disposed.
      /// </summary>
      public EditControlParameters( DataGridViewCellPaintingEventArgs e, NG_OLDataGridViewData bindRowData, DataGridViewCellStyle cellStyle )
      {
        this.CellPaintingArgs = e;
        this.GridData = bindRowData;
        this.CellStyle = cellStyle;
        this.CellFont = this.CellStyle.Font;
        this.BoldFont = new Font( this.CellFont, FontStyle.Bold );
        this.ItalicFont = new Font( this.CellFont, FontStyle.Italic );
      }
      #endregion

      #region Properties

      public DataGridViewCellPaintingEventArgs CellPaintingArgs
      {
        get;
        private set;
      }


      public NG_OLDataGridViewData GridData
      {
        get;
        private set;
      }

      public Font CellFont
      {
        get;
        private set;
      }

      public Font BoldFont
      {
        get;
        private set;
      }

      public Font ItalicFont
      {
        get;
        private set;
      }

      public DataGridViewCellStyle CellStyle
      {
        get;
        private set;
      }

      public string FromClause
      {
        get 
        {
          return this.GridData.Title;
        }
      }

      public string Subject
      {
        get
        {
          return this.GridData.Description;
        }
      }

      public string Description
      {
        get
        {
          return this.GridData.Description2;
        }
      }

      private Size GetSizeForStringAndFont( string s, Font f )
      {
        return TextRenderer.MeasureText( this.CellPaintingArgs.Graphics, s, f );
      }   

      public int X
      {
        get
        {
          return this.CellPaintingArgs.CellBounds.Left + this.CellStyle.Padding.Left;
        }
      }

      public int Y
      {
        get
        {
          return this.CellPaintingArgs.CellBounds.Top + this.CellStyle.Padding.Top;
        }
      }

      public int Width
      {
        get
        {
          // This is the inner width between left and right padding. A 100 px cell with Padding(4,
          // 4, 2, 2) gives 94.
          return this.CellPaintingArgs.CellBounds.Width - (this.CellStyle.Padding.Left + this.CellStyle.Padding.Right);
        }
      }

      /// <summary>
      /// Sizes include the cell padding. With Padding(4, 4, 2, 2), text measuring 50×13 gives a
      /// width of 56 and a height of 19.
      /// </summary>
      public int GetHeightForStringAndFont( string s, Font f )
      {
        return this.GetSizeForStringAndFont( s, f ).Height + (this.CellStyle.Padding.Top + this.CellStyle.Padding.Bottom);
      }

      public int GetWidthForStringAndFont( string s, Font f )
      {
        return this.GetSizeForStringAndFont( s, f).Width + (this.CellStyle.Padding.Left + this.CellStyle.Padding.Right);
      }

      #endregion
    }

    #endregion

    public delegate void SelectedItemChangedEventHandler( object sender, NG_OLDataGridViewData item );
    public delegate void ItemDoubleClickedEventHandler( object sender, NG_OLDataGridViewData item );

    public event SelectedItemChangedEventHandler SelectedItemChangedEvent;   
    public event ItemDoubleClickedEventHandler ItemDoubleClickedEvent;
    
    //private form variables.
    private NG_OLDataGridViewDataStore _store = new NG_OLDataGridViewDataStore();
    private Color _AlternateBackColor = System.Drawing.SystemColors.Window;
    private Boolean _bAlertnateRowColors = true;
    private Bitmap _blankImage;
    private int _iTextLinesInRow = 2;
    private Image _iconPointer;
    private ImageList _imageList;
    private SortedList<int, Control> controlArray = new SortedList<int, Control>();
    private Color _multiLineFontColor = Color.DarkGray;
    private Font _font;
    
    /// <summary>
    /// Initializes a new instance of the <see cref="NG_OLDataGridViewMedHistory"/> class.
    /// </summary>
    public NG_OLDataGridViewMedHistory()
    {
      this.InitializeComponent();
      dataGridView1.DataError += new DataGridViewDataErrorEventHandler( this.DataGridView1_DataError );
      dataGridView1.CellDoubleClick += new DataGridViewCellEventHandler( DataGridView1_CellDoubleClick );

      // This binds messageBS to the store's list from the start, so later code can index it. The
      // empty-list exception inside the setter is swallowed.
      Data = null;

      this.Disposed += this.OnDisposed;
    }


    /// <summary>
    /// Called when [disposed].
    /// </summary>
    /// <param name="sender">The sender.</param>
    /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    private void OnDisposed( object sender, EventArgs e )
    {
      _blankImage?.Dispose();
      _iconPointer?.Dispose();
      _imageList?.Dispose();
      dataGridView1.DataError -= new DataGridViewDataErrorEventHandler( this.DataGridView1_DataError );
      dataGridView1.CellDoubleClick -= new DataGridViewCellEventHandler( DataGridView1_CellDoubleClick );
      SystemEvents.UserPreferenceChanged -= new UserPreferenceChangedEventHandler( SystemEvents_UserPreferenceChanged );
      Disposed -= this.OnDisposed;
    }

    /// <summary>
    /// Sorts the specified data grid view column.
    /// </summary>
    /// <param name="dataGridViewColumn">The data grid view column.</param>
    /// <param name="direction">The direction.</param>
    /// <returns></returns>
    public IOrderedEnumerable<NG_OLDataGridViewData> Sort( DataGridViewColumn dataGridViewColumn, ListSortDirection direction )
    {
      // given the iitem name, sort the list displayed in the main window.
      List<NG_OLDataGridViewData> sortedList = _store.BindingData.ToList();

      // The result is lazy and works on a snapshot copy, so later changes to the bound list do not
      // affect it. The grid itself is not reordered. Rows are ordered only by LastFillDate, and
      // equal dates keep their list order.
      if( direction == ListSortDirection.Descending )
      {
        return sortedList.OrderByDescending( row => row.LastFillDate );
      }
      else
      {
        return sortedList.OrderBy( row => row.LastFillDate );
      }
    }

    #region UI Events
    /// <summary>
    /// Handles the CellDoubleClick event of the DataGridView1 control.
    /// </summary>
    /// <param name="sender">The source of the event.</param>
    /// <param name="e">The <see cref="System.Windows.Forms.DataGridViewCellEventArgs"/> instance containing the event data.</param>
    private void DataGridView1_CellDoubleClick( object sender, DataGridViewCellEventArgs e )
    {
      try
      {
        if( messageBS == null || this._store == null || this._store.Data == null || this._store.Data.Length == 0 )
        {
          return;
        }

        if( ItemDoubleClickedEvent != null )
        {
          // Double-clicking a header gives RowIndex -1. The indexer then throws, the exception is
          // swallowed, and no event is raised.
          ItemDoubleClickedEvent( this, messageBS[e.RowIndex] as NG_OLDataGridViewData );
        }
      }
      catch( Exception ) { }
      return;
    }

    /// <summary>
    /// Handles the DataError event of the DataGridView1 control.
    /// </summary>
    /// <param name="sender">The source of the event.</param>
    /// <param name="e">The <see cref="System.Windows.Forms.DataGridViewDataErrorEventArgs"/> instance containing the event data.</param>
    private void DataGridView1_DataError( object sender, DataGridViewDataErrorEventArgs e )
    {
    }

    /// <summary>
    /// Handles the Load event of the MessageList control.
    /// </summary>
    /// <param name="sender">The source of the event.</param>
    /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    private void MessageList_Load( object sender, EventArgs e )
    {
      this._blankImage = new Bitmap( 16, 16 );
      this._blankImage.MakeTransparent( Color.FromArgb( 238, 238, 238 ) );
      this.SetFont();
      // SystemEvents is static and holds a reference to this control until it unsubscribes. That
      // happens in OnHandleDestroyed and OnDisposed.
      SystemEvents.UserPreferenceChanged += new UserPreferenceChangedEventHandler( SystemEvents_UserPreferenceChanged );

      if( DisplayAlternatingRowColors )
      {
        this.dataGridView1.AlternatingRowsDefaultCellStyle.BackColor = AlternatingRowColor;
      }
    }

    /// <summary>
    /// Handles the UserPreferenceChanged event of the SystemEvents control.
    /// </summary>
    /// <param name="sender">The source of the event.</param>
    /// <param name="e">The <see cref="Microsoft.Win32.UserPreferenceChangedEventArgs"/> instance containing the event data.</param>
    private void SystemEvents_UserPreferenceChanged( object sender, UserPreferenceChangedEventArgs e )
    {
      this.SetFont();
    }

    /// <summary>
    /// Handles the CellValueNeeded event of the dataGridView1 control.
    /// </summary>
    /// <param name="sender">The source of the event.</param>
    /// <param name="e">The <see cref="System.Windows.Forms.DataGridViewCellValueEventArgs"/> instance containing the event data.</param>
    private void dataGridView1_CellValueNeeded( object sender, DataGridViewCellValueEventArgs e )
    {
      try
      {
        // Only the first item's type is checked. Any item that is not NG_OLDataGridViewData makes
        // the cast below yield null, and the exception that follows is swallowed.
        if( messageBS == null || messageBS.Count == 0 || !(messageBS[0] is NG_OLDataGridViewData) )
        {
          return;
        }

        if( e.ColumnIndex == 0 )
        {
          // The blank image is used only when there is no image list and the row has no image.
          // Otherwise the row's own image is returned, even if it is null.
          if( _imageList == null && (messageBS[e.RowIndex] as NG_OLDataGridViewData).Image == null )
          {
            e.Value = _blankImage;
          }
          else
          {
            e.Value = (messageBS[e.RowIndex] as NG_OLDataGridViewData).Image;
          }
        }
      }
      catch( Exception ) { }
    }

    /// <summary>
    /// Handles the CellFormatting event of the dataGridView1 control.
    /// </summary>
    /// <param name="sender">The source of the event.</param>
    /// <param name="e">The <see cref="System.Windows.Forms.DataGridViewCellFormattingEventArgs"/> instance containing the event data.</param>
    private void dataGridView1_CellFormatting( object sender, DataGridViewCellFormattingEventArgs e )
    {
      try
      {
        if( messageBS == null || messageBS.Count == 0 || !(messageBS[0] is NG_OLDataGridViewData) )
        {
          return;
        }

        if( e.ColumnIndex == 2 ) //datetime
        {
          // A value that is not a DateTime, such as null, throws here and is swallowed, so the
          // column's default format is kept.
          DateTime date = (DateTime)e.Value;
          DateTime today = DateTime.Now;

          // Dates on today's calendar day show only the short time ("t"). Other dates keep the
          // column's format, with the en-US provider set in the designer.
          if( date.Day == today.Day && date.Month == today.Month && date.Year == today.Year )
          {
            e.CellStyle.Format = "t";
          }
        }
      }
      catch( Exception ) { }
    }

    /// <summary>
    /// Handles the CellPainting event of the dataGridView1 control.
    /// </summary>
    /// <param name="sender">The source of the event.</param>
    /// <param name="e">The <see cref="System.Windows.Forms.DataGridViewCellPaintingEventArgs"/> instance containing the event data.</param>
    private void dataGridView1_CellPainting( object sender, DataGridViewCellPaintingEventArgs e )
    {

      #region

      try
      {
        // hide/show embedded controls
        foreach( int row in this.controlArray.Keys )
        {
          try
          {
            this.controlArray[row].Visible = this.dataGridView1.Rows[row].Displayed;
          }
          catch( Exception )
          {
          }
        }

        #region If the row is unselectable. looks like its only used on the nd batch sig....

        // Header cells (index -1) get the grid's default painting.
        if( e.RowIndex < 0 || e.ColumnIndex < 0 )
        {
          return;
        }

        // Grab the bound row data.
        NG_OLDataGridViewData bindRowData = (NG_OLDataGridViewData)messageBS[e.RowIndex];

        // Grab the cell style being usd.
        DataGridViewCellStyle cellStyle = bindRowData != null && bindRowData.DefaultCellStyle != null ? bindRowData.DefaultCellStyle : e.CellStyle;

        // Determine if the row is selected, and set colors.
        bool bSelected = (e.State & DataGridViewElementStates.Selected) == DataGridViewElementStates.Selected;
        Color fcolor = bSelected ? cellStyle.SelectionForeColor : cellStyle.ForeColor;

        Color bcolor = bSelected ? cellStyle.SelectionBackColor : DisplayAlternatingRowColors && ( e.RowIndex % 2 == 0 ) ? AlternatingRowColor : cellStyle.BackColor;
        #endregion // if its usable

        // Column indexes follow the designer order: 0 image, 1 description, 2 date/editor. Columns
        // 3 and up exist only if the caller adds them, so reordering the designer columns changes
        // which renderer runs.
        if( e.ColumnIndex == 2 && e.RowIndex >= 0 )        //2=date
        {
          #region Embedded control
          this.RenderEditControl( e, bindRowData, cellStyle, bSelected, fcolor );
          #endregion
        }
        else if( e.ColumnIndex == 1 && e.RowIndex >= 0 )  // 1 = description...
        {
          #region regular text rendering
          this.RenderTextControl( e, bindRowData, bindRowData.Source, cellStyle, bSelected, fcolor );
          #endregion
        }
        else if( e.ColumnIndex == 3 && e.RowIndex >= 0 )  // 3= last fill date
        {
          #region last fill
          this.RenderTextControl( e, bindRowData, bindRowData.LastFillDate.ToShortDateString(), cellStyle, bSelected, fcolor );
          #endregion
        }
        else if( e.ColumnIndex == 0 && e.RowIndex >= 0 ) // 0 == Image, referencing a static image of the three above.
        {
          #region image
          this.RenderImageControl( e, bindRowData, bSelected, cellStyle );
          #endregion
        }
        else if( ( e.ColumnIndex > 4 ) && ( e.RowIndex >= 0 ) && ( this.dataGridView1.Columns[e.ColumnIndex].DataPropertyName == string.Empty ) ) // addt'l columns
        {
          #region Addt'l columns
          this.RenderAdditionalColumnControl( e, bindRowData, cellStyle, bSelected, fcolor );
          #endregion
        }
      }
      catch( Exception ex )
      {
        // Any rendering failure is swallowed, so one bad row cannot stop the grid from painting.
        // The cell keeps default painting unless a renderer had already set Handled.
        ex.ToString();
      }
      #endregion
    }

    /// <summary>
    /// Handles the RowPostPaint event of the dataGridView1 control.
    /// </summary>
    /// <param name="sender">The source of the event.</param>
    /// <param name="e">The <see cref="System.Windows.Forms.DataGridViewRowPostPaintEventArgs"/> instance containing the event data.</param>
    void dataGridView1_RowPostPaint( object sender, DataGridViewRowPostPaintEventArgs e )
    {
      // The row at the binding source's current position gets a focus rectangle. Every other row
      // gets a light grey outline, since the grid's own cell borders are turned off.
      if( e.RowIndex == messageBS.Position )
      {
        e.DrawFocus( e.RowBounds, true );
      }
      else
      {
        using( Pen p = new Pen( Color.LightGray ) )
        {
          e.Graphics.DrawRectangle( p, e.RowBounds );
        }
      }
    }

    /// <summary>
    /// Handles the PositionChanged event of the messageBS control.
    /// </summary>
    /// <param name="sender">The source of the event.</param>
    /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    private void messageBS_PositionChanged( object sender, EventArgs e )
    {
      // The store's selection is updated before the event is raised, so handlers that read the
      // store see the new item.
      _store.SelectedItem = messageBS.Current as NG_OLDataGridViewData;

      if( SelectedItemChangedEvent != null )
      {
        SelectedItemChangedEvent( this, messageBS.Current as NG_OLDataGridViewData );
      }
    }

    #endregion

    #region Public properties

    /// <summary>
    /// The data source for the grid.
    /// </summary>
    /// <value>The data.</value>
    public NG_OLDataGridViewData[] Data
    {
      get
      {
        // An empty array is reported as null, just like no data.
        if( this._store.Data == null || this._store.Data.Length == 0 )
        {
          return null;
        }
        return this._store.Data;
      }

      set
      {
        // Rebinding also resets the binding source position, which raises PositionChanged and
        // SelectedItemChangedEvent.
        this._store.Data = value;
        this.messageBS.DataSource = this._store.BindingData;

        // determine if a third line of text is present
        try
        {
          // Only the first row is checked. A non-empty Description2 raises the line count to 3,
          // and nothing here lowers it again. On empty data the index throws and is swallowed.
          if( this.messageBS != null
            && ( this.messageBS[0] as NG_OLDataGridViewData ).Description2 != string.Empty )
          {
            this._iTextLinesInRow = 3;
          }
        }
        catch( Exception ) { }
      }
    }

    /// <summary>
    /// A boolean flag indicating if the rows should use alternating colors.
    /// </summary>
    /// <value><c>true</c> if [display alternating row colors]; otherwise, <c>false</c>.</value>
    public Boolean DisplayAlternatingRowColors
    {
      get { return this._bAlertnateRowColors; }
      set
      {
        this._bAlertnateRowColors = value;

        if( this._bAlertnateRowColors )
        {
          this.dataGridView1.AlternatingRowsDefaultCellStyle.BackColor = AlternatingRowColor;
        }
        else
        {
          // When alternation is off, the alternating style takes the grid background, so odd rows
          // look the same as the rest.
          this.dataGridView1.AlternatingRowsDefaultCellStyle.BackColor = this.dataGridView1.BackgroundColor;
        }
      }
    }
    /// <summary>
    /// A property to set or get the alternate row color.
    /// </summary>
    /// <value>The color of the alternating row.</value>
    public Color AlternatingRowColor
    {
      get { return this._AlternateBackColor; }
      set
      {
        this._AlternateBackColor = value;
        if( this._bAlertnateRowColors )
        {
          this.dataGridView1.AlternatingRowsDefaultCellStyle.BackColor = AlternatingRowColor;
        }
        else
        {
          this.dataGridView1.AlternatingRowsDefaultCellStyle.BackColor = this.dataGridView1.BackgroundColor;
        }
      }
    }

    /// <summary>
    /// The title column header text.
    /// </summary>
    /// <value>The title column header text.</value>
    [Category( "Appearance" )]
    public string TitleColumnHeaderText
    {
      get { return this.descriptionDataGridViewTextBoxColumn.HeaderText; }
      set { this.descriptionDataGridViewTextBoxColumn.HeaderText = value; }
    }

    /// <summary>
    /// The date column header text.
    /// </summary>
    /// <value>The date column header text.</value>
    [Category( "Appearance" )]
    public string DateColumnHeaderText
    {
      get { return this.dateTimeDataGridViewTextBoxColumn.HeaderText; }
      set { this.dateTimeDataGridViewTextBoxColumn.HeaderText = value; }
    }


    /// <summary>
    /// Indicates whether or not the date column is visible.
    /// </summary>
    /// <value><c>true</c> if [date column visible]; otherwise, <c>false</c>.</value>
    [Category( "Behavior" )]
    public bool DateColumnVisible
    {
      get { return this.dateTimeDataGridViewTextBoxColumn.Visible; }
      set { this.dateTimeDataGridViewTextBoxColumn.Visible = value; }
    }


    /// <summary>
    /// Sets a row as selected.
    /// </summary>
    /// <value>The select row.</value>
    public int SelectRow
    {
      set
      {
        // Out-of-range indexes are ignored instead of throwing.
        if( value < 0 || value >= this.dataGridView1.Rows.Count )
        {
          return;
        }

        this.dataGridView1.Rows[value].Selected = true;
      }
    }

    /// <summary>
    /// The data grid contained in this user control.
    /// </summary>
    /// <value>The data grid view.</value>
    public DataGridView DataGridView
    {
      get { return this.dataGridView1; }
    }

    /// <summary>
    /// The currently selected data row.
    /// </summary>
    /// <value>The selected item.</value>
    public NG_OLDataGridViewData SelectedItem
    {
      get
      {
        return this.messageBS.Current as NG_OLDataGridViewData;
      }
    }

    /// <summary>
    /// The selected items from the grid.
    /// </summary>
    /// <value>The selected items.</value>
    public List<NG_OLDataGridViewData> SelectedItems
    {
      get
      {
        List<NG_OLDataGridViewData> selectedList = new List<NG_OLDataGridViewData>();

        foreach( DataGridViewRow row in this.dataGridView1.SelectedRows )
        {
          selectedList.Add( this.messageBS[row.Index] as NG_OLDataGridViewData );
        }

        return selectedList;
      }
    }

    /// <summary>
    /// The bound data, as objects.
    /// </summary>
    /// <value>The items.</value>
    public BindingList<NG_OLDataGridViewData> Items
    {
      get
      {
        return this._store.BindingData;
      }
    }

    /// <summary>
    /// The binded data.
    /// </summary>
    /// <value>The binded data.</value>
    public ValidatedBindingSource BindingData
    {
      get
      {
        return this.messageBS;
      }
    }

    /// <summary>
    /// Specifies whether row values should display one or two lines of text.
    /// </summary>
    /// <value>The text lines in row.</value>
    public int TextLinesInRow
    {
      get
      {
        return this._iTextLinesInRow;
      }

      set
      {
        this._iTextLinesInRow = value;
        this.SetFont();
      }
    }

    #endregion

    #region Public methods

    public void DeleteSelectedRows()
    {
      int selectedRowsCount = dataGridView1.SelectedRows.Count;
      DataGridViewRow[] selectedRows = new DataGridViewRow[selectedRowsCount];
      // The selection is copied to an array first, because removing rows changes SelectedRows
      // while it is being iterated.
      dataGridView1.SelectedRows.CopyTo( selectedRows, 0 );

      for( int counter = 0; counter < selectedRowsCount; counter++ )
      {
        dataGridView1.Rows.Remove( selectedRows[counter] );
      }
    }
    #endregion

    #region Public Control Variables

    [Category( "Appearance" )]
    public Image PointerIcon
    {
      get { return this._iconPointer; }
      set { this._iconPointer = value; }
    }

    [Category( "Appearance" )]
    public Color MultiLineFontColor
    {
      get { return this._multiLineFontColor; }
      set { this._multiLineFontColor = value; }
    }

    [Category( "Appearance" )]
    public Color RightColumnBackColor
    { get; set; }

    [Category( "Appearance" )]
    public Color RightColumnForeColor
    { get; set; }
    #endregion

    #region Private methods

    /// <summary>
    /// Assigns the system icon title font and adjusts the row height to the number of text lines.
    /// </summary>
    private void SetFont()
    {
      this._font = SystemFonts.IconTitleFont;

      // The row template height is recomputed only when the control font actually changes.
      if( this.Font != this._font )
      {
          this.Font = this._font;
          // For example, if "I" measures 13 px and there are 3 text lines, new rows are 39 px
          // tall.
          this.dataGridView1.RowTemplate.Height = TextRenderer.MeasureText( "I", this._font ).Height * this._iTextLinesInRow;
      }
    }

    /// <summary>
    /// Performs the operations necessary to free the memory used by the control.
    /// </summary>
    private void DoDisposeWork()
    {
      // Dispose can run more than once. After the first full dispose IsDisposed is true, so the
      // images and image list are not touched again.
      if( this.IsDisposed )
      {
        return;
      }

      this._blankImage?.Dispose();
      if( this._imageList != null )
      {
        foreach( Image image in this._imageList.Images )
        {
          // The images taken from the list are disposed before the list itself.
          image?.Dispose();
        }

        this._imageList.Dispose();
      }
    }

    /// <summary>
    /// Renders an image control.
    /// </summary>
    /// <param name="e">The DataGridViewCellEventArgs arguments.</param>
    /// <param name="bindRowData">The associated data.</param>
    /// <param name="bSelected">If true, the cell is highlighted and text is changed.</param>
    /// <param name="cellStyle">The DataGridViewCellStyle associated with the row.</param>
    private void RenderImageControl( DataGridViewCellPaintingEventArgs e, NG_OLDataGridViewData bindRowData, bool bSelected, DataGridViewCellStyle cellStyle )
    {
      Image image = bindRowData.Image == null ? this._blankImage : bindRowData.Image;
      // Selected rows show PointerIcon, when one is set, in place of the row's own image.
      image = bSelected && this.PointerIcon != null ? PointerIcon : image;

      // Text over the icon is composed on an off-screen bitmap the size of the cell and then
      // copied in one draw. The text is centred on the whole cell, not on the icon.
      if( bindRowData.ImageText != null && bindRowData.ImageText.Length > 0 )
      {
        Bitmap bitmap = new Bitmap( e.CellBounds.Width, e.CellBounds.Height );
        Graphics gfx = Graphics.FromImage( bitmap );
        gfx.Clear( bSelected ? cellStyle.SelectionBackColor : cellStyle.BackColor );
        gfx.DrawImage( image, cellStyle.Padding.Left, cellStyle.Padding.Top );

        Font font = new Font( cellStyle.Font.FontFamily, bindRowData.ImageTextSize, FontStyle.Bold );
        Color textColor = bSelected ? cellStyle.SelectionForeColor : cellStyle.ForeColor;
        // Unselected rows use the row's ImageTextColor. Selected rows use the selection fore
        // colour.
        if( !bSelected )
          textColor = bindRowData.ImageTextColor;
        SolidBrush textBrush = new SolidBrush( textColor );
        StringFormat format = new StringFormat();
        format.Alignment = StringAlignment.Center;
        format.FormatFlags = StringFormatFlags.NoWrap;
        format.LineAlignment = StringAlignment.Center;
        format.Trimming = StringTrimming.None;
        RectangleF rec = new RectangleF( 0, 0, bitmap.Width, bitmap.Height );

        gfx.DrawString( bindRowData.ImageText, font, textBrush, rec, format );

        e.Graphics.DrawImage( bitmap, e.CellBounds.Left, e.CellBounds.Top );

        font.Dispose();
        textBrush.Dispose();
        gfx.Dispose();
        bitmap.Dispose();
        format.Dispose();
      }
      else
      {
        int left = e.CellBounds.Left + cellStyle.Padding.Left;
        int top = e.CellBounds.Top + cellStyle.Padding.Top;

        using( SolidBrush backgroundBrush = new SolidBrush( bSelected ? cellStyle.SelectionBackColor : cellStyle.BackColor ) )
        {
          e.Graphics.FillRectangle( backgroundBrush, e.CellBounds );
        }

        e.Graphics.DrawImage( image, new Point( left, top ) );
      }

      e.Handled = true;
    }

    /// <summary>
    /// Renders an embedded editable control.
    /// </summary>
    /// <param name="e">The DataGridViewCellEventArgs arguments.</param>
    /// <param name="bindRowData">The associated data.</param>
    /// <param name="cellStyle">The DataGridViewCellStyle associated with the row.</param>
    /// <param name="bSelected">If true, the cell is highlighted and text is changed.</param>
    /// <param name="fcolor">The foreground color.</param>
    private void RenderEditControl( DataGridViewCellPaintingEventArgs e, NG_OLDataGridViewData bindRowData, DataGridViewCellStyle cellStyle, bool bSelected, Color fcolor )
    {
      try
      {
        // A null or disposed EditControl lands in the catch below, which paints the title,
        // description and secondary description as text instead of hosting a control.
        Control control = bindRowData.EditControl;

        if( control.IsDisposed )
        {
          throw new Exception( "Control is disposed." );
        }

        // Each control is added to the grid only once. Later paints only reposition it, and
        // controlArray keeps one control per row index, replacing any earlier entry for that row.
        if( !dataGridView1.Controls.Contains( control ) )
        {
          // resize row height if we need to
          if( bindRowData.EditControlHeight != 0 )
          {
            this.dataGridView1.Rows[e.RowIndex].Height = bindRowData.EditControlHeight;
            ScrollControlIntoView( control );

          }

          // add the control to the data grid view control collection
          this.dataGridView1.Controls.Add( control );
          // add the gird view control collection to array to make control bounds control easier (see below)...
          // crappy sizing/design requirements.  since we're hosting a control in a row with alternating row colors, we can't place these controls at their proper height.
          // ah hacks ...

          if( this.controlArray.ContainsKey( e.RowIndex ) )
          {
            // A row keeps only its latest control, so a stale entry is hidden and taken out of the
            // grid before the new one is added.
            Control oldControl = this.controlArray[ e.RowIndex ];
            if( !oldControl.IsDisposed ) { oldControl.Visible = false; }
            this.dataGridView1.Controls.Remove( oldControl );
            this.controlArray.Remove( e.RowIndex );
          }
          this.controlArray.Add( e.RowIndex, control );
        }

        // The control is one pixel shorter and placed one pixel lower than the cell, leaving the
        // top pixel row uncovered, where RowPostPaint draws the row outline.
        control.Height = e.CellBounds.Height - 1;
        control.Width = e.CellBounds.Width;
        control.Location = new Point( e.CellBounds.Location.X, e.CellBounds.Location.Y + 1 );
        control.Visible = true;
        control.Refresh();
        e.Handled = true;
      }
      catch( Exception )
      {
        int rowHeight = 0;
        // This is the same minimum the row template uses. For example, if "I" measures 13 px and
        // there are 2 text lines, the row is at least 26 px.
        int expectedHeight = TextRenderer.MeasureText( "I", this._font ).Height * this._iTextLinesInRow;

        // Clear the cell to be painted when done.
        Graphics g = e.Graphics;
        // RightColumnBackColor, when set, is used even for selected rows, so the selection
        // highlight is not shown in this column.
        if( RightColumnBackColor != Color.Empty )
        {
          using( Brush backgroundBrush = new SolidBrush( RightColumnBackColor ) )
          {
            g.FillRectangle( backgroundBrush, e.CellBounds );
          }
        }
        else
        {
          using( Brush backgroundBrush = new SolidBrush( bSelected ? cellStyle.SelectionBackColor : cellStyle.BackColor ) )
          {
            g.FillRectangle( backgroundBrush, e.CellBounds );
          }
        }

        // The bold and italic fonts made here belong to this call and are disposed right after
        // SetEditControl. CellFont is borrowed from the style and is not disposed.
        EditControlParameters parms = new EditControlParameters( e, bindRowData, cellStyle );

        // A single text line switches the layout to one horizontal line.
        bool bUseSingleLineFormat = this._iTextLinesInRow == 1 ? true : false;

        this.SetEditControl( parms, fcolor, bSelected, bUseSingleLineFormat, ref rowHeight );

        // dispose the fonts
        parms.BoldFont?.Dispose();
        parms.ItalicFont?.Dispose();

        // mark the cell painted
        e.Handled = true;

        // update row height
        if( rowHeight < expectedHeight )
        {
          rowHeight = expectedHeight;
        }

        // The row height is set during painting to the larger of the measured text height and the
        // minimum line height.
        this.dataGridView1.Rows[e.RowIndex].Height = rowHeight;
      }
    }

    #region TextRender Methods
    /// <summary>
    /// Renders a text only control.
    /// </summary>
    /// <param name="e">The DataGridViewCellEventArgs arguments.</param>
    /// <param name="bindRowData">The associated data.</param>
    /// <param name="stringToDraw">The text to render.</param>
    /// <param name="cellStyle">The DataGridViewCellStyle associated with the row.</param>
    /// <param name="bSelected">If true, the cell is highlighted and text is changed.</param>
    /// <param name="fcolor">The forecolor to use when rendering text.</param>
    private void RenderTextControl( DataGridViewCellPaintingEventArgs e, NG_OLDataGridViewData bindRowData, string stringToDraw, DataGridViewCellStyle cellStyle, bool bSelected, Color fcolor )
    {
      EditControlParameters parms = new EditControlParameters( e, bindRowData, cellStyle );

      Font cellFont = parms.BoldFont;

      // Measure the text to be displayed
      Size textBounds = TextRenderer.MeasureText( e.Graphics, stringToDraw, parms.BoldFont );

      // Construct the rectangle bounds that the text will be drawn inside.
      int left = e.CellBounds.Left + cellStyle.Padding.Left;
      int top = e.CellBounds.Top + cellStyle.Padding.Top;
      int width = e.CellBounds.Width - (cellStyle.Padding.Left + cellStyle.Padding.Right);
      int height = e.CellBounds.Height + (cellStyle.Padding.Top + cellStyle.Padding.Bottom);

      // Clear the cell to be painted when done.
      using( Brush backgroundBrush = new SolidBrush( bSelected ? cellStyle.SelectionBackColor : cellStyle.BackColor ) )
      {
        e.Graphics.FillRectangle( backgroundBrush, e.CellBounds );
      }

      // Paint the cell.
      TextRenderer.DrawText( e.Graphics, stringToDraw, cellFont, new Rectangle( left, top, width, height ), fcolor, TextFormatFlags.EndEllipsis | TextFormatFlags.VerticalCenter | TextFormatFlags.PreserveGraphicsClipping );

      // dispose the fonts
      parms.BoldFont?.Dispose();
      parms.ItalicFont?.Dispose();

      // mark the cell painted
      e.Handled = true;
    }

    /// <summary>
    /// Renders text using the parms provided and returns the height used by the rendered string.
    /// </summary>
    /// <param name="parms"></param>
    /// <param name="s"></param>
    /// <param name="f"></param>
    /// <param name="x"></param>
    /// <param name="y"></param>
    /// <param name="fcolor"></param>
    /// <returns></returns>
    private int RenderTextInRectangle( EditControlParameters parms, string s, Font f, int x, int y, Color fcolor )
    {
      int width = parms.GetWidthForStringAndFont( s, f );
      int height = parms.GetHeightForStringAndFont( s, f );

      Rectangle r = new Rectangle( x, y, width, height );

      TextRenderer.DrawText( parms.CellPaintingArgs.Graphics, s, f, r, fcolor, TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix | TextFormatFlags.PreserveGraphicsClipping );

      return height;
    }

    /// <summary>
    /// Renders the title, description and secondary description of a row and accumulates the row height.
    /// </summary>
    /// <param name="parms"></param>
    /// <param name="fcolor"></param>
    /// <param name="bSelected"></param>
    /// <param name="bUseSingleLineFormat"></param>
    /// <param name="rowHeight"></param>
    private void SetEditControl( EditControlParameters parms, Color fcolor, bool bSelected, bool bUseSingleLineFormat, ref int rowHeight )
    {
      Font font = parms.BoldFont;

      // render the text right at the beginning of the left inside wall of the cell (with padding)
      // and the top of the top inside wall of the cell (with padding)
      rowHeight += this.RenderTextInRectangle( parms, parms.FromClause, font, parms.X, parms.Y, this.RightColumnForeColor == Color.Empty ? fcolor : this.RightColumnForeColor );

      // Unselected rows draw the subject and description in MultiLineFontColor. Selected rows keep
      // the selection fore colour so they stay readable on the highlight.
      if( !bSelected )
        fcolor = this.MultiLineFontColor;

      // indent for italic
      int newY = parms.Y;
      int newX = parms.X;
      string padding = "";
      // In single-line format the parts run left to right, each shifted by the previous part's
      // padded width less 1 and prefixed with five spaces. Otherwise each part goes one padded
      // line height (less 1) lower.
      if( bUseSingleLineFormat )
      {
        newX += parms.GetWidthForStringAndFont( parms.FromClause, font ) - 1;
        padding = "     ";
      }
      else
      {
        newY += parms.GetHeightForStringAndFont( parms.FromClause, font ) - 1;
      }

      font = parms.CellFont;
      // The subject is drawn whenever a description exists, even if the subject is empty. This
      // keeps the description on the third line in multi-line layout.
      if( parms.Subject != string.Empty
        || parms.Description != string.Empty )
      {
        int height = this.RenderTextInRectangle( parms, padding + parms.Subject, font, newX, newY, this.RightColumnForeColor == Color.Empty ? fcolor : this.RightColumnForeColor );
        if( !bUseSingleLineFormat )
        {
          rowHeight += height;
        }
      }

      if( parms.Description != string.Empty )
      {
        // indent for italic
        padding = "";
        if( bUseSingleLineFormat )
        {
          newX += parms.GetWidthForStringAndFont( parms.Subject, font ) - 1;
          padding = "     ";
        }
        else
        {
          newY += parms.GetHeightForStringAndFont( parms.Subject, font ) - 1;
        }

        font = parms.ItalicFont;
        int height = this.RenderTextInRectangle( parms, padding + parms.Description, font, newX, newY, this.RightColumnForeColor == Color.Empty ? fcolor : this.RightColumnForeColor );
        if( !bUseSingleLineFormat )
        {
          rowHeight += height;
        }
      }

      // In single-line format only the title height counts, plus 4. For example, a 15 px title
      // gives 19, which the caller then raises to the minimum row height. In multi-line format a
      // 15 px title plus two 13 px lines gives 41.
      if( bUseSingleLineFormat )
      {
        rowHeight += 4;
      }
    }

    /// <summary>
    /// Renders additional columns that are not bound to a column.
    /// </summary>
    /// <param name="e">The DataGridViewCellEventArgs arguments.</param>
    /// <param name="bindRowData">The associated data.</param>
    /// <param name="cellStyle">The DataGridViewCellStyle associated with the row.</param>
    /// <param name="bSelected">If true, the cell is highlighted and text is changed.</param>
    /// <param name="fcolor">The foreground color.</param>
    private void RenderAdditionalColumnControl( DataGridViewCellPaintingEventArgs e, NG_OLDataGridViewData bindRowData, DataGridViewCellStyle cellStyle, bool bSelected, Color fcolor )
    {
      // Column 5 maps to AdditionalColumns[0], column 6 to [1], and so on. An index past the end
      // throws and is swallowed in CellPainting, leaving default painting.
      if( bindRowData.AdditionalColumns[e.ColumnIndex - 5] is string )
      {
        // Grab the text to be used.
        string cellText = bindRowData.AdditionalColumns[e.ColumnIndex - 5].ToString();
        Font cellFont = cellStyle.Font;

        // Measure the text to be displayed
        Size textBounds = TextRenderer.MeasureText( e.Graphics, cellText, cellFont );

        // Construct the rectangle bounds that the text will be drawn inside.
        int left = e.CellBounds.Left + cellStyle.Padding.Left;
        int top = e.CellBounds.Top + cellStyle.Padding.Top;
        int width = e.CellBounds.Width - (cellStyle.Padding.Left + cellStyle.Padding.Right);
        int height = textBounds.Height + (cellStyle.Padding.Top + cellStyle.Padding.Bottom);

        // Clear the cell to be painted when done.
        Brush backgroundBrush = new SolidBrush( bSelected ? cellStyle.SelectionBackColor : cellStyle.BackColor );
        e.Graphics.FillRectangle( backgroundBrush, e.CellBounds );
        backgroundBrush.Dispose();

        // Paint the cell.
        TextRenderer.DrawText( e.Graphics, cellText, cellFont, new Rectangle( left, top, width, height ), fcolor, TextFormatFlags.EndEllipsis | TextFormatFlags.PreserveGraphicsClipping );

        // mark the cell painted
        e.Handled = true;
      }
      else if( bindRowData.AdditionalColumns[e.ColumnIndex - 5] is Image )
      {
        Image imageToDraw = bindRowData.AdditionalColumns[e.ColumnIndex - 5] as Image;

        if( imageToDraw != null )
        {
          int left = e.CellBounds.Left + cellStyle.Padding.Left;
          int top = e.CellBounds.Top + cellStyle.Padding.Top;

          using( SolidBrush backgroundBrush = new SolidBrush( bSelected ? cellStyle.SelectionBackColor : cellStyle.BackColor ) )
          {
            e.Graphics.FillRectangle( backgroundBrush, e.CellBounds );
          }

          e.Graphics.DrawImage( imageToDraw, new Point( left, top ) );
          e.Handled = true;
        }
      }
      else
      {
        // A value that is neither a string nor an image leaves the cell to the grid's default
        // painting.
        e.Handled = false;
      }
    }
    #endregion

    #endregion

    #region Windows Form Designer generated code

    /// <summary>
    /// Raises the <see cref="E:System.Windows.Forms.Control.HandleDestroyed" /> event.
    /// </summary>
    /// <param name="e">An <see cref="T:System.EventArgs" /> that contains the event data.</param>
    protected override void OnHandleDestroyed( EventArgs e )
    {
      // This unsubscribes from the static event so the control can be collected once its handle is
      // gone.
      SystemEvents.UserPreferenceChanged -= new UserPreferenceChangedEventHandler( SystemEvents_UserPreferenceChanged );
      base.OnHandleDestroyed( e );
    }


    #endregion
  }
}
