/*
 * Tab control that paints its own headers as gradient-filled shapes with rounded top corners. It
 * puts an x close glyph on the selected header, and on a trailing blank-titled tab an icon shown
 * while hovered, then raises events when those glyphs or headers are clicked. Painting records the
 * glyph rectangles in _xIconRect and _xNewIconRect; WndProc tests the cursor against them to set
 * hover flags and repaint the glyph, and OnMouseClick uses the same flags and rectangles to pick
 * the event. For reordering, OnMouseDown stores a drag threshold box, OnMouseMove starts a drag of
 * the header under the pointer once it leaves that box, and OnDragEnter and OnDragDrop accept the
 * drag over a header and move the page.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Resources;
using System.Globalization;

namespace GalraNo.Controls
{
    /// <summary>
    /// Summary description for NGTabControl.
    /// </summary>
    public class NGTabControl : TabControl
    {
        public delegate void TabClosedButtonClickedEventHandler( object sender, TabPage tabPage, MouseEventArgs e );
        /// <summary>
        /// Raised from OnMouseClick when the click falls in the close glyph of an already selected
        /// tab; the page passed is SelectedTab, and closing it is left to the handler.
        /// </summary>
        public event TabClosedButtonClickedEventHandler TabClosedButtonClickedEvent;

        public delegate void TabHeaderMouseClickedEventHandler( object sender, TabPage tabPage, MouseEventArgs e );
        /// <summary>
        /// Raised for the first header whose rectangle contains the click point, after any glyph
        /// event, so a click on a glyph also raises this one.
        /// </summary>
        public event TabHeaderMouseClickedEventHandler TabHeaderMouseClickEvent;

        public delegate void TabNewButtonClickedEventHandler( object sender, TabPage tabPage, MouseEventArgs e );
        /// <summary>
        /// Raised when a click lands in _xNewIconRect while a hover flag is set; the page argument
        /// is SelectedTab.
        /// </summary>
        public event TabNewButtonClickedEventHandler TabNewButtonClickedEvent;

        public delegate void TabDragReorderedEventHandler( object sender, TabPage tabPage );
        /// <summary>
        /// Raised after a drop has moved a page and selected it; the page argument is the moved
        /// page at its new index.
        /// </summary>
        public event TabDragReorderedEventHandler TabDragReorderedEvent;

        #region Private Range
        /// <summary>
        /// Hover flags for the close glyph and the new-tab area, updated only in WndProc and read
        /// both when drawing the glyph highlight and when routing clicks.
        /// </summary>
        private bool _bInBox = false;
        private bool _bInNewBox = false;
        /// <summary>
        /// Close glyph bounds from the last RenderTabCloseButton call; OnDrawItem resets it to
        /// Empty before each selected-tab draw, so when no glyph is drawn it contains no point and
        /// cannot be hit.
        /// </summary>
        private Rectangle _xIconRect = Rectangle.Empty;
        /// <summary>
        /// Set only by RenderNewTabIcon to the whole header of the last tab, shrunk by 2 pixels per
        /// side while hovered; it stays Empty until such a tab has been painted.
        /// </summary>
        private Rectangle _xNewIconRect = Rectangle.Empty;
        /// <summary>
        /// Arms the close glyph: cleared on every selection change and set at the end of every
        /// click, so the click that selects a tab cannot close it and only a later click on the
        /// same selection can.
        /// </summary>
        private bool _bRecievedFirstClick;
        private bool _bRenderCloseButton = true;
        private bool _bUseNewTab = true;
        private bool _bAllowTabReorder;
        /// <summary>
        /// Index of the tab that shows no close glyph when selected; its default of 0 means the
        /// first tab starts out without one.
        /// </summary>
        private int _iNoCloseTabIndex;
        /// <summary>
        /// Background gradient ends; a value of Color.Transparent is replaced by the parent's
        /// BackColor the first time the background is painted.
        /// </summary>
        private Color _backEndColor = ProfessionalColors.ToolStripGradientEnd;
        private Color _backBeginColor = ProfessionalColors.ToolStripGradientBegin;
        /// <summary>
        /// Gradient ends for the selected header; the end colour also gives the border pen,
        /// darkened and drawn at alpha 80.
        /// </summary>
        private Color _tabSelectedEndColor = ProfessionalColors.ToolStripGradientEnd;
        private Color _tabSelectedBeginColor = Color.White;
        /// <summary>
        /// Gradient ends for unselected headers, running from the toolstrip gradient end tone at
        /// the top to white at the bottom.
        /// </summary>
        private Color _tabEndColor = Color.White;
        private Color _tabBeginColor = ProfessionalColors.ToolStripGradientEnd;
        /// <summary>
        /// A rectangle of where the mouse was pushed down.
        /// If the mouse is dragged outside this range, the drag and drop operation will occur.
        /// </summary>
        private Rectangle _rectDragBoxFromMouseDown = Rectangle.Empty;
        #endregion

        #region Constructor / Destructor Range
        /// <summary>
        /// Switches to owner-drawn fixed-size headers with UserPaint and double buffering so the
        /// overrides below paint everything, enables dropping for tab reordering and loads the
        /// resource set holding the new-tab icon; any failure is rethrown wrapped.
        /// </summary>
        public NGTabControl()
            : base()
        {
            try
            {
                InitializeComponent();

                this.DrawMode = TabDrawMode.OwnerDrawFixed;

                // With UserPaint set the headers are not drawn natively, which is why OnPaint
                // invokes OnDrawItem itself.
                SetStyle( ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor |
                          ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer |
                          ControlStyles.OptimizedDoubleBuffer, true );

                _resourceManager = new System.Resources.ResourceManager( "GalraNo.Controls.NGTabControl", typeof( NGTabControl ).Assembly );
                this.AllowDrop = true;
            }
            catch ( Exception xException )
            {
                throw new Exception( "Fail to construct an instance of NGTabControl", xException );
            }
        }
        #endregion

        #region Overridable Events Range
        /// <summary>
        /// Paints through one synthetic DrawItem call for the selected index; OnDrawItem draws
        /// every header in a single pass, so one call per paint covers the whole strip.
        /// </summary>
        protected override void OnPaint( PaintEventArgs e )
        {
            try
            {
                base.OnPaint( e );
                // With no pages SelectedIndex is -1 and SelectedTab is null, so nothing beyond the
                // base paint happens.
                if ( this.TabCount > 0 )
                {
                    Rectangle xTabRect = GetTabRect( this.SelectedIndex );
                    // The bounds passed are the selected header's rectangle, which OnDrawItem uses
                    // for the selected gradient and the narrowed text area.
                    DrawItemEventArgs xArgs = new DrawItemEventArgs( e.Graphics, SelectedTab.Font, xTabRect, SelectedIndex, DrawItemState.Selected );
                    this.OnDrawItem( xArgs );
                }
            }
            catch ( Exception )
            {
                // A failure anywhere in the custom drawing falls back to a second base paint over
                // the same Graphics.
                base.OnPaint( e );
            }
        }

        /// <summary>
        /// Draws all headers regardless of e.Index, which only identifies the selected one:
        /// unselected headers get their gradient and centred text, the selected header gets its own
        /// gradient and possibly a close glyph, each gets a border, and a blank-titled last tab
        /// then gets its new-tab hit area and icon. Smoothing is raised to high quality and
        /// restored at the end; an exception instead hands off to the base implementation.
        /// </summary>
        protected override void OnDrawItem( DrawItemEventArgs e )
        {
            try
            {
                Font xTabFont = e.Font;
                SmoothingMode xOriginalMode = e.Graphics.SmoothingMode;
                e.Graphics.SmoothingMode = SmoothingMode.HighQuality;

                using ( Pen xBorderPen = new Pen( Color.FromArgb( 80, ControlPaint.Dark( this._tabSelectedEndColor ) ) ) )
                {
                    xBorderPen.Width = 1.0f;

                    for ( int i = 0; i < TabCount; i++ )
                    {
                        TabPage xTabPage = TabPages[i];
                        Rectangle xTabRectangle = GetTabRect( i );

                        // Rounded top corners only, 5 by 5, leaving the bottom square; the same
                        // shape is rebuilt below for the border.
                        using ( GraphicsPath xPath = GetRoundedRectanglarPath( xTabRectangle, new Size( 5, 5 ), true ) )
                        {
                            if ( xTabPage != SelectedTab )
                            {
                                using ( LinearGradientBrush xBrush = new LinearGradientBrush( xTabRectangle, _tabBeginColor, _tabEndColor, LinearGradientMode.Vertical ) )
                                {
                                    e.Graphics.FillPath( xBrush, xPath );
                                }

                                TextRenderer.DrawText( e.Graphics, xTabPage.Text, xTabFont, xTabRectangle, Color.Black,
                                    TextFormatFlags.PreserveGraphicsClipping | TextFormatFlags.EndEllipsis | TextFormatFlags.VerticalCenter | TextFormatFlags.HorizontalCenter );
                            }
                            else
                            {
                                // e.Bounds is used here instead of xTabRectangle; for the call
                                // from OnPaint both are GetTabRect(SelectedIndex).
                                using ( LinearGradientBrush xBrush = new LinearGradientBrush( e.Bounds, _tabSelectedBeginColor, _tabSelectedEndColor, LinearGradientMode.Vertical ) )
                                {
                                    e.Graphics.FillPath( xBrush, xPath );
                                }

                                // Cleared first so a close rectangle from an earlier paint is not
                                // hit-tested when this pass draws no glyph.
                                _xIconRect = Rectangle.Empty;
                                // Example with UseNewTab on: pages "Doc" and "" give TabCount 2
                                // with a blank last title, so the selected tab shows no glyph;
                                // with three pages only the NoCloseTabIndex rule applies, so
                                // selecting index 0 hides the glyph by default and selecting index
                                // 1 shows it.
                                bool bRenderCloseButton = true;

                                //the case with 1 page opened and we use not closable new page tab
                                if ( _bUseNewTab && TabCount == 1 )
                                {
                                    bRenderCloseButton = false;
                                }
                                //the case with 2 pages and one of them is not closable
                                else if ( _bUseNewTab && TabCount == 2 && TabPages[TabCount - 1].Text == string.Empty )
                                {
                                    bRenderCloseButton = false;
                                }
                                else if ( NoCloseTabIndex == e.Index )
                                {
                                    bRenderCloseButton = false;
                                }

                                // Both the control-wide RenderCloseButton switch and the per-tab
                                // decision above must allow the glyph.
                                if ( _bRenderCloseButton && bRenderCloseButton )
                                {
                                    // The text area loses 20 pixels on the right, room for the
                                    // 16-pixel glyph that RenderTabCloseButton places 19 pixels in
                                    // from the right edge.
                                    Rectangle textRectangle = new Rectangle( e.Bounds.X, e.Bounds.Y, e.Bounds.Width - 20, e.Bounds.Height );
                                    TextRenderer.DrawText( e.Graphics, TabPages[e.Index].Text, xTabFont, textRectangle, Color.Black,
                                        TextFormatFlags.PreserveGraphicsClipping | TextFormatFlags.EndEllipsis | TextFormatFlags.VerticalCenter | TextFormatFlags.HorizontalCenter );

                                    //draw only close button on every tab except new tab
                                    if ( TabPages[e.Index].Text != string.Empty )
                                    {
                                        // A selected blank-titled tab still gets the narrowed text
                                        // area but no glyph, so _xIconRect stays Empty.
                                        RenderTabCloseButton( e.Graphics, e.Index );
                                    }
                                }
                                else
                                {
                                    TextRenderer.DrawText( e.Graphics, TabPages[e.Index].Text, xTabFont, xTabRectangle, Color.Black,
                                        TextFormatFlags.PreserveGraphicsClipping | TextFormatFlags.EndEllipsis | TextFormatFlags.VerticalCenter | TextFormatFlags.HorizontalCenter );
                                }
                            }

                            using ( GraphicsPath borderPath = GetRoundedRectanglarPath( xTabRectangle, new Size( 5, 5 ), true ) )
                            {
                                // The border is drawn after the fill so it stays on top, using the
                                // shared semi-transparent pen.
                                e.Graphics.DrawPath( xBorderPen, borderPath );
                            }
                        }
                    }
                }

                // The last tab counts as the new-tab tab only when its title is empty; the call
                // runs on every paint even when not hovered, because it also records _xNewIconRect
                // for WndProc. With no pages the index is -1, the lookup throws and the catch
                // below takes over.
                if ( _bUseNewTab && TabPages[TabCount - 1].Text == string.Empty )
                {
                    RenderNewTabIcon( e.Graphics, this.TabCount - 1 );
                }

                e.Graphics.SmoothingMode = xOriginalMode;
            }
            catch ( Exception )
            {
                base.OnDrawItem( e );
            }
        }

        /// <summary>
        /// Fills the whole client area with the vertical background gradient on top of the base
        /// background.
        /// </summary>
        protected override void OnPaintBackground( PaintEventArgs e )
        {
            try
            {
                base.OnPaintBackground( e );

                // The field itself is overwritten, so the substitution happens once and
                // BackBeginColor then reports the parent's colour; without a parent the access
                // throws and only the base background is painted.
                if ( this._backBeginColor == Color.Transparent )
                    this._backBeginColor = Parent.BackColor;

                if ( this._backEndColor == Color.Transparent )
                    this._backEndColor = Parent.BackColor;

                using ( LinearGradientBrush xBrush = new LinearGradientBrush( ClientRectangle,
                    _backBeginColor, _backEndColor, LinearGradientMode.Vertical ) )
                {
                    e.Graphics.FillRectangle( xBrush, ClientRectangle );
                }
            }
            catch ( Exception )
            {
                base.OnPaintBackground( e );
            }
        }
        #endregion

        /// <summary>
        /// Tracks hover over the two glyph areas: the flags are snapshotted, updated for mouse-move
        /// and mouse-leave messages, and only the glyph rectangle whose flag flipped is
        /// invalidated, so the highlight repaints without redrawing the whole strip.
        /// </summary>
        protected override void WndProc( ref Message m )
        {
            bool bDispatched = false;
            try
            {
                bool bOldInBox = _bInBox;
                bool bOldNewTabInBox = _bInNewBox;

                const int WM_MOUSEMOVE = 0x200;
                const int WM_MOUSELEAVE = 0x2A3;

                switch ( m.Msg )
                {
                    case WM_MOUSEMOVE:
                        {
                            // The cursor position is read from Cursor.Position and converted to
                            // client coordinates, not taken from the message parameters.
                            _bInBox = _xIconRect.Contains( this.PointToClient( Cursor.Position ) );
                            _bInNewBox = _xNewIconRect.Contains( this.PointToClient( Cursor.Position ) );

                            break;
                        }
                    case WM_MOUSELEAVE:
                        {
                            _bInBox = false;
                            _bInNewBox = false;

                            break;
                        }
                }

                if ( _bInBox != bOldInBox )
                    this.Invalidate( _xIconRect );

                if ( _bInNewBox != bOldNewTabInBox )
                    this.Invalidate( _xNewIconRect );

                // bDispatched separates failures: an error in the hover code still lets the
                // message reach base.WndProc once, while an error from base.WndProc itself is
                // rethrown instead of dispatching the message a second time.
                bDispatched = true;
                base.WndProc( ref m );
            }
            catch ( Exception )
            {
                if ( bDispatched )
                    throw;
                base.WndProc( ref m );
            }
        }

        #region Overrides Range

        /// <summary>
        /// Disarms the close glyph so the click that changed the selection is not also taken as a
        /// close request.
        /// </summary>
        protected override void OnSelectedIndexChanged( EventArgs e )
        {
            try
            {
                _bRecievedFirstClick = false;
                base.OnSelectedIndexChanged( e );
            }
            catch ( Exception )
            {
                throw;
            }
        }

        /// <summary>
        /// Routes a click: the new-tab area is checked before the close glyph, both only while
        /// WndProc reports hover, then the header under the point raises the header event.
        /// </summary>
        protected override void OnMouseClick( MouseEventArgs e )
        {
            try
            {
                base.OnMouseClick( e );

                if ( _bInBox || _bInNewBox )
                {
                    // Example: clicking an unselected header changes the selection and clears the
                    // arming flag, so nothing closes; a second click on the now visible glyph
                    // finds the flag set and raises the close event.
                    if ( _xNewIconRect.Contains( e.Location ) )
                    {
                        if ( TabNewButtonClickedEvent != null )
                            TabNewButtonClickedEvent.Invoke( this, SelectedTab, e );
                    }
                    else if ( _xIconRect.Contains( e.Location ) && _bRecievedFirstClick )
                    {
                        if ( TabClosedButtonClickedEvent != null )
                            TabClosedButtonClickedEvent.Invoke( this, SelectedTab, e );
                    }
                }

                // Set after the checks, so it only affects the next click.
                _bRecievedFirstClick = true;

                for ( int i = 0; i < TabCount; i++ )
                {
                    TabPage xTabPage = TabPages[i];
                    if ( GetTabRect( i ).Contains( e.Location ) )
                    {
                        if ( TabHeaderMouseClickEvent != null )
                        {
                            TabHeaderMouseClickEvent.Invoke( this, xTabPage, e );
                        }
                        break;
                    }
                }
            }
            catch ( Exception )
            {
                throw;
            }
        }
        #endregion

        #region Public Properties Range

        /// <summary>
        /// Each appearance setter below invalidates so the change shows on the next paint.
        /// </summary>
        public bool RenderCloseButton
        {
            get { return _bRenderCloseButton; }
            set
            {
                _bRenderCloseButton = value;
                this.Invalidate();
            }
        }

        public Color BackBeginColor
        {
            get
            {
                return _backBeginColor;
            }
            set
            {
                _backBeginColor = value;
                this.Invalidate();
            }
        }

        public Color BackEndColor
        {
            get
            {
                return _backEndColor;
            }
            set
            {
                _backEndColor = value;
                this.Invalidate();
            }
        }

        public Color TabBeginColor
        {
            get
            {
                return _tabBeginColor;
            }
            set
            {
                _tabBeginColor = value;
                this.Invalidate();
            }
        }

        public Color TabEndColor
        {
            get
            {
                return _tabEndColor;
            }
            set
            {
                _tabEndColor = value;
                this.Invalidate();
            }
        }

        public Color TabSelectedEndColor
        {
            get
            {
                return _tabSelectedEndColor;
            }
            set
            {
                _tabSelectedEndColor = value;
                this.Invalidate();
            }
        }

        public Color TabSelectedBeginColor
        {
            get
            {
                return _tabSelectedBeginColor;
            }
            set
            {
                _tabSelectedBeginColor = value;
                this.Invalidate();
            }
        }

        public bool UseNewTab
        {
            get { return _bUseNewTab; }
            set
            {
                _bUseNewTab = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Compared with the selected index in OnDrawItem; a value outside the tab range hides no
        /// glyph, leaving only the other rules.
        /// </summary>
        public int NoCloseTabIndex
        {
            get { return _iNoCloseTabIndex; }
            set
            {
                _iNoCloseTabIndex = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Read only when a drag would start in OnMouseMove, so no repaint is needed when it
        /// changes.
        /// </summary>
        public bool AllowTabReorder
        {
            get
            {
                return _bAllowTabReorder;
            }
            set
            {
                _bAllowTabReorder = value;
            }
        }
        #endregion

        #region Private Helper Methods Range
        /// <summary>
        /// Creates a rounded rectanglar of a rectange with the size of the given rounded edges
        /// </summary>
        private GraphicsPath GetRoundedRectanglarPath( Rectangle aoRectangle, Size aoSize, bool bRoundTopOnly )
        {
            // The caller owns and must dispose the returned path; the local is set to null before
            // returning so the finally block disposes it only when building fails.
            GraphicsPath xGraphicsPath = null;
            GraphicsPath returnPath = null;

            try
            {
                xGraphicsPath = new GraphicsPath();

                // Full rounding: arcs at 270, 0, 90 and 180 degrees form the top-right,
                // bottom-right, bottom-left and top-left corners, and GraphicsPath joins each
                // segment to the next with a straight line. For a 16 by 16 box at (0, 0) with 6 by
                // 6 corners, the top line runs from x 3 to 13.
                if ( !bRoundTopOnly )
                {
                    xGraphicsPath.AddLine( aoRectangle.Left + ( aoSize.Height / 2 ), aoRectangle.Top, aoRectangle.Right - ( aoSize.Height / 2 ), aoRectangle.Top );
                    xGraphicsPath.AddArc( aoRectangle.Right - aoSize.Width, aoRectangle.Top, aoSize.Width, aoSize.Height, 270, 90 );
                    xGraphicsPath.AddLine( aoRectangle.Right, aoRectangle.Top + ( aoSize.Height ), aoRectangle.Right, aoRectangle.Bottom - ( aoSize.Height / 2 ) );
                    xGraphicsPath.AddArc( aoRectangle.Right - aoSize.Width, aoRectangle.Bottom - aoSize.Height, aoSize.Width, aoSize.Height, 0, 90 );
                    xGraphicsPath.AddLine( aoRectangle.Right - ( aoSize.Width / 2 ), aoRectangle.Bottom, aoRectangle.Left + ( aoSize.Width / 2 ), aoRectangle.Bottom );
                    xGraphicsPath.AddArc( aoRectangle.Left, aoRectangle.Bottom - aoSize.Height, aoSize.Width, aoSize.Height, 90, 90 );
                    xGraphicsPath.AddLine( aoRectangle.Left, aoRectangle.Bottom - ( aoSize.Height / 2 ), aoRectangle.Left, aoRectangle.Top + ( aoSize.Height / 2 ) );
                    xGraphicsPath.AddArc( aoRectangle.Left, aoRectangle.Top, aoSize.Width, aoSize.Height, 180, 90 );
                    returnPath = xGraphicsPath;
                    xGraphicsPath = null;

                    return returnPath;
                }

                // Top-only rounding: the right side runs straight to the bottom and the bottom
                // edge straight to the left; the last arc ends at Left plus half the corner width
                // on the top edge, which for square corner sizes is where the first line began, so
                // the outline meets up.
                xGraphicsPath.AddLine( aoRectangle.Left + ( aoSize.Height / 2 ), aoRectangle.Top, aoRectangle.Right - ( aoSize.Height / 2 ), aoRectangle.Top );
                xGraphicsPath.AddArc( aoRectangle.Right - aoSize.Width, aoRectangle.Top, aoSize.Width, aoSize.Height, 270, 90 );
                xGraphicsPath.AddLine( aoRectangle.Right, aoRectangle.Top + aoSize.Height, aoRectangle.Right, aoRectangle.Bottom );
                xGraphicsPath.AddLine( aoRectangle.Right - aoSize.Width, aoRectangle.Bottom, aoRectangle.Left, aoRectangle.Bottom );
                xGraphicsPath.AddLine( aoRectangle.Left, aoRectangle.Bottom - aoSize.Height, aoRectangle.Left, aoRectangle.Top + aoSize.Height );
                xGraphicsPath.AddArc( aoRectangle.Left, aoRectangle.Top, aoSize.Width, aoSize.Height, 180, 90 );

                returnPath = xGraphicsPath;
                xGraphicsPath = null;
                
                return returnPath;

            }
            catch ( Exception xException )
            {
                throw new Exception( "Fail to get curved rectanglar graphics path.", xException );
            }
            finally
            {
                if ( xGraphicsPath != null )
                {
                    xGraphicsPath.Dispose();
                }
            }
        }

        /// <summary>
        /// Renders the close button on the tabPage at the given index
        /// </summary>
        private void RenderTabCloseButton( Graphics g, int iTabIndex )
        {
            // Lays out a 16 by 16 glyph box 19 pixels in from the header's right edge and
            // vertically centred, stores it in _xIconRect for hit testing, draws a rounded
            // highlight behind it while hovered and then an x in dark red when hovered or gray
            // otherwise. Example: header (100, 2, 80, 20) gives a box at (161, 4), ending 3 pixels
            // short of the right edge at 180.
            try
            {
                SmoothingMode xOriginalMode = g.SmoothingMode;

                Rectangle xTabRectangle = GetTabRect( iTabIndex );
                Rectangle xButtonRectangle = Rectangle.Empty;

                xButtonRectangle.X = xTabRectangle.X + xTabRectangle.Width - 19;
                xButtonRectangle.Y = xTabRectangle.Y + ( xTabRectangle.Height / 2 ) - 8;
                xButtonRectangle.Width = 16;
                xButtonRectangle.Height = 16;

                _xIconRect = xButtonRectangle;

                if ( _bInBox )
                {
                    using ( LinearGradientBrush xBrush = new LinearGradientBrush( xButtonRectangle, Color.White, Color.LightGray, LinearGradientMode.Vertical ) )
                    {
                        using ( GraphicsPath xPath = GetRoundedRectanglarPath( xButtonRectangle, new Size( 6, 6 ), false ) )
                        {
                            // Anti-aliasing is set only around the highlight and restored straight
                            // after.
                            g.SmoothingMode = SmoothingMode.AntiAlias;
                            g.FillPath( xBrush, xPath );
                            g.DrawPath( Pens.Gray, xPath );
                            g.SmoothingMode = xOriginalMode;
                        }
                    }
                }

                Brush whatBrush = _bInBox ? Brushes.DarkRed : Brushes.Gray;

                Rectangle offsetButtonRect = _xIconRect;
                offsetButtonRect.Offset( 1, -1 );

                using ( Font xFont = new Font( "Tahoma", 12.5f, FontStyle.Bold ) )
                {
                    using ( StringFormat stringFormat = new StringFormat() )
                    {
                        stringFormat.Alignment = StringAlignment.Center;
                        stringFormat.LineAlignment = StringAlignment.Center;
                        stringFormat.FormatFlags = StringFormatFlags.NoWrap;

                        g.DrawString( "x", xFont, whatBrush, offsetButtonRect, stringFormat );
                    }
                }
            }
            catch ( Exception xException )
            {
                throw new Exception( "Fail to render tab close button", xException );
            }
        }

        /// <summary>
        /// Renders the new tab icon on the tabPage at the given index
        /// </summary>
        private void RenderNewTabIcon( Graphics g, int iTabIndex )
        {
            // Records the last header as the new-tab hit area and draws the icon from resources
            // only while hovered. The icon box is 16 by 16 and centred: header (200, 2, 40, 20)
            // gives (212, 4). While hovered the hit area shrinks by 2 pixels per side, so (200, 2,
            // 40, 20) becomes (202, 4, 36, 16) until the next paint resets it.
            try
            {
                Rectangle xTabRectangle = GetTabRect( iTabIndex );

                Rectangle xButtonRectangle = new Rectangle( 0, 0, 0, 0 );
                xButtonRectangle.X = xTabRectangle.X + ( xTabRectangle.Width / 2 ) - 8;
                xButtonRectangle.Y = xTabRectangle.Y + ( xTabRectangle.Height / 2 ) - 8;
                xButtonRectangle.Width = 16;
                xButtonRectangle.Height = 16;

                _xNewIconRect = xTabRectangle;

                if ( _bInNewBox )
                {
                    _xNewIconRect.Inflate( new Size( -2, -2 ) );

                    // The resource object is cast to Icon and disposed right after drawing, so
                    // each hovered paint loads a fresh one.
                    Icon icon = ( Icon )( _resourceManager.GetObject( "new tab", CultureInfo.CurrentCulture ) );

                    g.DrawIcon( icon, xButtonRectangle );

                    icon.Dispose();
                }
            }
            catch ( Exception xException )
            {
                throw new Exception( "Fail to render new tab icon button", xException );
            }
        }

        /// <summary>
        /// Starts a reorder drag when the left button is held, reordering is allowed, a threshold
        /// box exists and the pointer has left it; the page dragged is the one whose header
        /// contains the current pointer, not the press point, and nothing starts when the pointer
        /// is off every header.
        /// </summary>
        protected override void OnMouseMove( MouseEventArgs e )
        {
            try
            {
                base.OnMouseMove( e );

                if ( ( e.Button == MouseButtons.Left ) && this._bAllowTabReorder )
                {
                    if ( ( this._rectDragBoxFromMouseDown != Rectangle.Empty ) && !this._rectDragBoxFromMouseDown.Contains( e.X, e.Y ) )
                    {
                        TabPage dragTabPage = null;
                        int dragTabPageIndex = 0;

                        //Determine if the cursor is over the tabheader, if it is then start the drag and drop operation
                        for ( int i = 0; i < TabCount; i++ )
                        {
                            TabPage xTabPage = TabPages[i];
                            Rectangle xRect = GetTabRect( i );

                            //Found the tab that the mouse is over
                            if ( xRect.Contains( e.Location ) )
                            {
                                dragTabPage = xTabPage;
                                dragTabPageIndex = i;
                                break;
                            }
                        }

                        if ( dragTabPage != null )
                        {
                            // The page travels under the "Tab Page" format that OnDragEnter and
                            // OnDragDrop look for, with its index alongside under "Tab Index".
                            DataObject dataObj = new DataObject( "Tab Page", dragTabPage );
                            dataObj.SetData( "Tab Index", dragTabPageIndex );

                            // DoDragDrop does not return until the drag ends, so when the drop
                            // lands on this control OnDragDrop has already run by then.
                            DoDragDrop( dataObj, DragDropEffects.Move );
                        }
                    }
                }
            }
            catch ( Exception )
            {
                throw;
            }
        }

        /// <summary>
        /// Every press resets the threshold box around the press point, whichever button is used.
        /// </summary>
        protected override void OnMouseDown( MouseEventArgs e )
        {
            try
            {
                base.OnMouseDown( e );

                CalcRectDragBox( e.X, e.Y );
            }
            catch ( Exception )
            {
                throw;
            }
        }

        /// <summary>
        /// Decides on entry whether a drag may move: only data in the "Tab Page" format over some
        /// header gets Move added to the effect; anything else gets None.
        /// </summary>
        protected override void OnDragEnter( DragEventArgs drgevent )
        {
            try
            {
                base.OnDragEnter( drgevent );

                if ( drgevent.Data.GetDataPresent( "Tab Page" ) )
                {
                    Point xDropTarget = new Point( drgevent.X, drgevent.Y ); //screen cordinates
                    xDropTarget = PointToClient( xDropTarget ); //convert to client coordinates

                    //If the drag and drop is over the tabpage header range, then allow this operation
                    bool bWithinTabsRect = false;
                    for ( int i = 0; i < TabCount; i++ )
                    {
                        TabPage xTabPage = TabPages[i];
                        Rectangle xTabHeaderRect = GetTabRect( i );

                        if ( xTabHeaderRect.Contains( xDropTarget ) )
                        {
                            bWithinTabsRect = true;
                            break;
                        }
                    }

                    if ( bWithinTabsRect )
                    {
                        drgevent.Effect = drgevent.Effect | DragDropEffects.Move;
                    }
                    else
                    {
                        drgevent.Effect = DragDropEffects.None;
                    }
                }
                else
                {
                    drgevent.Effect = DragDropEffects.None;
                }
            }
            catch ( Exception )
            {
                base.OnDragEnter( drgevent );
            }
        }

        /// <summary>
        /// Moves the dragged page to the index of the header under the cursor by removing then
        /// inserting it. Example: pages A, B, C with A dropped on C (index 2) give B, C, A; C
        /// dropped on A (index 0) gives C, A, B. Dropping on the dragged page's own header or
        /// outside the headers changes nothing.
        /// </summary>
        protected override void OnDragDrop( DragEventArgs drgevent )
        {
            try
            {
                base.OnDragDrop( drgevent );

                TabPage xDraggedTab = ( TabPage )drgevent.Data.GetData( "Tab Page" );
                // Data without a "Tab Page" entry yields null and the drop is ignored.
                if ( xDraggedTab == null )
                {
                    return;
                }

                TabPage xDestinationTab = null;

                // The drop point comes from Cursor.Position rather than the event's coordinates.
                Point dropTarget = PointToClient( Cursor.Position );
                int iDestinationTabIndex = 0;

                for ( int i = 0; i < TabCount; i++ )
                {
                    TabPage xTabPage = TabPages[i];
                    Rectangle xTabHeaderRect = GetTabRect( i );

                    if ( xTabHeaderRect.Contains( dropTarget ) )
                    {
                        if ( !xTabPage.Equals( xDraggedTab ) )
                        {
                            xDestinationTab = xTabPage;
                            iDestinationTabIndex = i;
                            break;
                        }
                    }
                }

                if ( xDestinationTab != null )
                {
                    TabPages.Remove( xDraggedTab );
                    TabPages.Insert( iDestinationTabIndex, xDraggedTab );

                    // Selecting the moved page also disarms the close glyph through
                    // OnSelectedIndexChanged.
                    SelectedTab = xDraggedTab;

                    if ( TabDragReorderedEvent != null )
                    {
                        TabDragReorderedEvent.Invoke( this, xDraggedTab );
                    }
                }
            }
            catch ( Exception )
            {
                base.OnDragDrop( drgevent );
            }
        }

        /// <summary>
        /// Centres a system drag-size box on the given point. Example: with a 4 by 4 DragSize, a
        /// press at (50, 10) gives (48, 8, 4, 4); since Contains excludes the right edge, reaching
        /// x 52 leaves the box and starts the drag.
        /// </summary>
        protected void CalcRectDragBox( int x, int y )
        {
            try
            {
                Size dragSize = SystemInformation.DragSize;
                _rectDragBoxFromMouseDown = new Rectangle( new Point( x - dragSize.Width / 2, y - dragSize.Height / 2 ), dragSize );
            }
            catch ( Exception )
            { }
        }

        /// <summary>
        /// Disposes the designer components container only on an explicit dispose, then defers to
        /// the base class.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if ( disposing )
            {
                if ( this.components != null )
                {
                    this.components.Dispose();
                }
            }

            base.Dispose( disposing );
        }

        #region Component Designer generated code
        /// <summary>
        /// Created in the constructor for the NGTabControl resource set; RenderNewTabIcon reads the
        /// "new tab" object from it.
        /// </summary>
        private ResourceManager _resourceManager;

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // NGTabControl
            // 
            this.ResumeLayout( false );
        }

        #endregion Component Designer generated code
        #endregion
    }
}
