/*
 * Extends the Windows Forms splitter with a gradient or solid painted background and mouse-over
 * hot tracking. Appearance is held in one DrawGradient object, and OnPaintBackground uses the same
 * three-way colour test as GradientPanel. WndProc passes each message to ProcessWinMessage before
 * base handling. On the first WM_MOUSEMOVE it calls HotTrackEnter, which saves the current colours
 * and border and swaps in the hot-track values. WM_MOUSELEAVE calls HotTrackExit, which restores
 * them. The ReadOnly flag turns off both hot tracking and click handling.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;

using GalraNo.Controls.Drawing;


namespace GalraNo.Controls
{
    public class NGSplitter : System.Windows.Forms.Splitter
    {
        #region Member variables
        /// <summary>
        /// Standard Win32 message identifiers for mouse movement and mouse leaving the client area,
        /// matched against Message.Msg in ProcessWinMessage.
        /// </summary>
        private const int WM_MOUSEMOVE = 0x0200;
        private const int WM_MOUSELEAVE = 0x02A3;

        /// <summary>
        /// Hot-track values set through the HotTrack* properties. Color.Empty here means "do not
        /// change this on hover".
        /// </summary>
        private Color					_hBackColor			= Color.Empty;
        private Color					_hColorBegin		= Color.Empty;
        private Color					_hColorEnd			= Color.Empty;

        /// <summary>
        /// Values in effect before hovering. HotTrackEnter saves them and HotTrackExit writes them
        /// back.
        /// </summary>
        private Color					_cColorBegin		= Color.Empty;
        private Color					_cColorEnd			= Color.Empty;
        private Color					_cBackColor			= Color.Empty;

        /// <summary>
        /// Hot-track border. It is applied only when _hBorderStyle is not None. _hBorderColor is
        /// applied only when it is also not Empty.
        /// </summary>
        private Color					_hBorderColor		= Color.Empty;
        private int						_hBorderSize		= 1;
        private NGBorderStyles			_hBorderStyle		= NGBorderStyles.None;

        /// <summary>
        /// Saved border state restored by HotTrackExit.
        /// </summary>
        private Color					_cBorderColor		= Color.Empty;
        private int						_cBorderSize		= 1;
        private NGBorderStyles			_cBorderStyle		= NGBorderStyles.None;


        /// <summary>
        /// True between the hover enter and the hover exit. It makes HotTrackEnter run once per
        /// hover instead of on every WM_MOUSEMOVE, so the saved colours are not overwritten with
        /// hot-track values.
        /// </summary>
        private bool					_bMouseEntered;

        /// <summary>
        /// When true, hot tracking and clicks are ignored.
        /// </summary>
        private bool			_bReadOnly=false;

        /// <summary>
        /// Holds the active appearance. Hot tracking mutates it directly, and OnPaintBackground
        /// reads it.
        /// </summary>
        private DrawGradient	_gradientObj	= new DrawGradient();

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        #endregion

        #region Constructor

        /// <summary>
        /// The saved-state fields are seeded from the gradient object's starting values, so a hover
        /// exit before any explicit save restores sensible values. The gradient colours are then
        /// cleared, so that OnPaintBackground takes the plain BackColor path.
        /// </summary>
        public NGSplitter()
        {
            // default colors for gradients
            _cColorBegin = _gradientObj.ColorBegin;
            _cColorEnd = _gradientObj.ColorEnd;

            // default colors for backcolor
            _cBackColor	= base.BackColor;

            // default colors for border
            _cBorderColor = _gradientObj.NGBorderBeginColor;
            _cBorderSize = _gradientObj.NGBorderWidth;
            _cBorderStyle = _gradientObj.NGBorder;

			//Set to Empty to eliminate any painting overhead in OnPaintBackground
            ColorBegin		= Color.Empty;
            ColorEnd		= Color.Empty;

            // Default hot tracking leaves the back colour and border alone. HotTrackBorderStyle
            // None skips the border swap entirely, even though the border colour is Black.
            HotTrackBackColor		= Color.Empty;
            HotTrackBorderColor		= Color.Black;
            HotTrackBorderSize		= 1;
            HotTrackBorderStyle		= NGBorderStyles.None;

            // Both hot colours are Highlight and non-Empty, so hovering sets ColorBegin and
            // ColorEnd to Highlight. They are then equal, so OnPaintBackground fills with solid
            // Highlight.
            HotTrackColorBegin	= SystemColors.Highlight;
            HotTrackColorEnd	= SystemColors.Highlight;

        }

        #endregion

        #region Public static Functions
        /// <summary>
        /// Keeps the low 16 bits. For example, 0x00140032 gives 0x0032 (50), which is where Win32
        /// packs the x coordinate in a mouse-message lParam.
        /// </summary>
        public static ushort LowWord(uint value) 
        {
            return unchecked ((ushort)(value & 0xFFFFu));
        }

        /// <summary>
        /// Keeps the high 16 bits. For example, 0x00140032 gives 0x0014 (20), the y coordinate in a
        /// mouse-message lParam.
        /// </summary>
        public static ushort HighWord(uint value) 
        {
            return unchecked ( (ushort)(value >> 16));
        }
        #endregion

        #region HotTrack Functions
        /// <summary>
        /// Saves each current value just before replacing it, so HotTrackExit can undo exactly what
        /// was changed. It returns without changes when ReadOnly is set.
        /// </summary>
        private void HotTrackEnter()
        {
            if ( ReadOnly)	return;

            if ( _hBackColor != Color.Empty)
            {
                _cBackColor = base.BackColor;
                base.BackColor = _hBackColor;
            }

            // A hot gradient needs both colours. If only one is set, this branch is skipped and
            // the back-colour fallback below may apply instead.
            if ( _hColorBegin != Color.Empty && _hColorEnd != Color.Empty)
            {
                
                _cColorBegin = _gradientObj.ColorBegin;
                _gradientObj.ColorBegin = _hColorBegin;

                _cColorEnd = _gradientObj.ColorEnd;
                _gradientObj.ColorEnd = _hColorEnd;


            }
            else if ( _hBackColor != Color.Empty)
            {
                
                // With no complete hot gradient but a hot back colour, both gradient ends become
                // that colour. The equal-colours path then paints a solid fill in _hBackColor.
                _cColorBegin = _gradientObj.ColorBegin;
                _gradientObj.ColorBegin = _hBackColor;

                _cColorEnd = _gradientObj.ColorEnd;
                _gradientObj.ColorEnd = _hBackColor;


            }

// border
            if ( _hBorderStyle != NGBorderStyles.None)
            {
                // The border width and style are swapped together, because the style alone decides
                // whether any border is drawn.
                _cBorderSize = _gradientObj.NGBorderWidth;
                _gradientObj.NGBorderWidth = _hBorderSize;

                _cBorderStyle = _gradientObj.NGBorder;
                _gradientObj.NGBorder = _hBorderStyle;

                // An Empty hot border colour keeps the current border colour, so only width and
                // style change.
                if ( _hBorderColor != Color.Empty)
                {
                    _cBorderColor = _gradientObj.NGBorderBeginColor;
                    _gradientObj.NGBorderBeginColor = _hBorderColor;
                }
            }

            // Repaints so the hot appearance shows at once, not only after some other
            // invalidation.
            Invalidate();
            
        }

        /// <summary>
        /// Tests the same conditions as HotTrackEnter against the current hot-track fields. If
        /// those fields change while the mouse is over the control, a different set of values may
        /// be restored. It also returns early when ReadOnly is set, so values applied on enter stay
        /// until an exit runs with ReadOnly false.
        /// </summary>
        private void HotTrackExit()
        {
            if ( ReadOnly)	return;

            if ( _hBackColor != Color.Empty)
            {
                base.BackColor = _cBackColor;
            }

            // Restores both gradient colours from the values saved on enter.
            if ( _hColorBegin != Color.Empty && _hColorEnd != Color.Empty)
            {
                _gradientObj.ColorBegin = _cColorBegin;
                _gradientObj.ColorEnd = _cColorEnd;
            }
            else if ( _hBackColor != Color.Empty)
            {
                _gradientObj.ColorBegin = _cColorBegin;
                _gradientObj.ColorEnd = _cColorEnd;
            }

            if ( _hBorderStyle != NGBorderStyles.None)
            {
                _gradientObj.NGBorderWidth = _cBorderSize;
                
                _gradientObj.NGBorder = _cBorderStyle;

                if ( _hBorderColor != Color.Empty)
                {
                    _gradientObj.NGBorderBeginColor = _cBorderColor;
                }

            }

            Invalidate();
        }
        #endregion

        #region Event Handlers
        /// <summary>
        /// Skipping base.OnClick when ReadOnly means Click event handlers are not raised.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            if ( ReadOnly)	return;

            base.OnClick (e);
        }

        /// <summary>
        /// The message is inspected first, so hot-track state is updated before the base splitter
        /// handles the same mouse message.
        /// </summary>
        protected override void WndProc( ref System.Windows.Forms.Message m )
        {
            try
            {
                ProcessWinMessage(m);
                base.WndProc (ref m);
            }
            catch (Exception )
            {
                base.WndProc (ref m );
            }
        }

        /// <summary>
        /// Receives the message by value and only reads Msg. Mouse-move and mouse-leave drive the
        /// hover state; all other messages are ignored here.
        /// </summary>
        public void ProcessWinMessage ( Message m)
        {
            try
            {
                switch(m.Msg)
                {
                    case WM_MOUSEMOVE :
                        // Only the first move of a hover triggers the enter logic. Later moves
                        // find the flag already set.
                        if ( ! _bMouseEntered )
                        {
                            HotTrackEnter();
                            _bMouseEntered = true;
                        }
                        break;


                    case WM_MOUSELEAVE   :
                        if ( _bMouseEntered )
                        {
                            // The flag is cleared before restoring, so the next WM_MOUSEMOVE
                            // starts a new hover.
                            _bMouseEntered = false;
                            HotTrackExit();
                        }
                        break;


                }
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// Background painting uses the same three cases as GradientPanel.OnPaint. Both colours
        /// Empty fills with BackColor, equal colours fill solid, and anything else goes to the
        /// gradient object.
        /// </summary>
        protected override void OnPaintBackground(PaintEventArgs pevent)
        {
            // The base implementation runs first, so the fills below draw over the default
            // background.
            base.OnPaintBackground(pevent);

            if (_gradientObj.ColorBegin == Color.Empty && _gradientObj.ColorEnd == Color.Empty)
            {
                using(Brush faceBrush = new SolidBrush(this.BackColor))
                {
                    // Filling only the clip rectangle repaints just the invalidated area, not the
                    // whole splitter.
                    pevent.Graphics.FillRectangle(faceBrush,pevent.ClipRectangle);
                }


                if (_gradientObj.NGBorder != NGBorderStyles.None)
                {
                    using(Pen pen = new Pen(_gradientObj.NGBorderBeginColor, _gradientObj.NGBorderWidth))
                    {
                        // The width and height are reduced by one because DrawRectangle covers x
                        // through x+width. A 6x200 splitter gives (0,0,5,199), so the right and
                        // bottom edges land on the last visible pixels.
                        pevent.Graphics.DrawRectangle(pen, 0, 0, this.ClientSize.Width - 1, this.ClientSize.Height - 1);
                    }                
                }

            }
            else if (_gradientObj.ColorBegin == _gradientObj.ColorEnd)
            {
                // Equal colours, including the hover case where both are set to one hot colour,
                // are filled solid.
                using(Brush faceBrush = new SolidBrush(_gradientObj.ColorBegin))
                {
                    pevent.Graphics.FillRectangle(faceBrush,pevent.ClipRectangle);
                }


                if (_gradientObj.NGBorder != NGBorderStyles.None)
                {
                    using (Pen pen = new Pen(_gradientObj.NGBorderBeginColor, _gradientObj.NGBorderWidth))
                    {
                        pevent.Graphics.DrawRectangle(pen, 0, 0, this.ClientSize.Width - 1, this.ClientSize.Height - 1);
                    }                
                }

    
            }


            else
            {
                // Differing colours, including one Empty, are painted by the gradient object along
                // with any border.
                _gradientObj.PaintGradientBack ( this, pevent );
            }

        }

        #endregion

        #region Public Properties

        /// <summary>
        /// The hot-track setters store the value without invalidating. New values take effect at
        /// the next HotTrackEnter.
        /// </summary>
        [Bindable(true)]
        [Category("Hot Tracking")]
        [Description("Background color of the hot tracking control")]
        public Color HotTrackBackColor
        {
            get { return ( _hBackColor ); }
            set
            {
                _hBackColor = value;
            }
        }

        [Bindable(true)]
        [Category("Hot Tracking")]
        [Description("Beginning color of the hot tracking linear gradient")]
        public Color HotTrackColorBegin
        {
            get { return ( _hColorBegin ); }
            set
            {
                _hColorBegin = value;
            }
        }

        [Bindable(true)]
        [Category("Hot Tracking")]
        [Description("Ending color of the hot tracking linear gradient")]
        public Color HotTrackColorEnd
        {
            get { return ( _hColorEnd ); }
            set
            {
                _hColorEnd = value;
            }
        }

        [Bindable(true)]
        [Category("Hot Tracking")]
        [Description("Set a hot tracking border.")]
        [DefaultValue(NGBorderStyles.None)]
        public NGBorderStyles	HotTrackBorderStyle
        {
            get { return ( _hBorderStyle );}
            set
            {
                _hBorderStyle = value;
            }
        }

        [Bindable(true)]
        [Category("Hot Tracking")]
        [Description("Set the size of the hot tracking border.")]
        public int	HotTrackBorderSize
        {
            get { return ( _hBorderSize );}
            set
            {
                // Values below 1 throw, so a hot border is always at least one pixel wide; 0 and
                // negatives are rejected.
                if ( value < 1)	throw new Exception ("Invalid border size value.");
                _hBorderSize = value;
            }
        }
        
        [Bindable(true)]
        [Category("Hot Tracking")]
        [Description("Set the color of the hot tracking border.")]
        public Color	HotTrackBorderColor
        {
            get { return ( _hBorderColor);}
            set
            {
                _hBorderColor = value;
            }
        }

        /// <summary>
        /// Checked by HotTrackEnter, HotTrackExit and OnClick. Setting it does not repaint or undo
        /// a hover that is already applied.
        /// </summary>
        public bool		ReadOnly
        {
            get
            {
                return ( _bReadOnly );
            }
            set
            {
                _bReadOnly=value;
            }
        }

        /// <summary>
        /// This property and the ones after it forward to _gradientObj and invalidate, like the
        /// matching properties on GradientPanel. Changing ColorBegin or ColorEnd during a hover
        /// changes the live colours; HotTrackExit then overwrites them with the saved ones when the
        /// hover colours were applied.
        /// </summary>
        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Relative gradient intensities.  Valid range is from 0 to 1")]
        public string	SpectRelIntensities 
        {
            get { return ( _gradientObj.SpectRelIntensities );}
            set
            {
                _gradientObj.SpectRelIntensities = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Relative gradient positions.  Valid range is from 0 to 1")]
        public string	SpectRelPositions 
        {
            get { return ( _gradientObj.SpectRelPositions );}
            set
            {
                _gradientObj.SpectRelPositions = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Begining color of the linear gradient")]
        public Color	ColorBegin 
        {
            get { return ( _gradientObj.ColorBegin );}
            set
            {
                _gradientObj.ColorBegin = value ;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Ending color of the linear gradient")]
        public Color	ColorEnd 
        {
            get { return ( _gradientObj.ColorEnd );}
            set
            {
                _gradientObj.ColorEnd = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Type of gradient - Horizontal, Vertical, etc.")]
        public LinearGradientMode	GradientMode 
        {
            get { return ( _gradientObj.GradientMode );}
            set {
                _gradientObj.GradientMode = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Use the parent rect as the rect for the gradient")]
        public bool		MatchParentSize 
        {
            get { return ( _gradientObj.MatchParentSize );}
            set {
                _gradientObj.MatchParentSize = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Choose intensities from a list of hardcoded values or Custom to set manually")]
        [DefaultValue(SpectrumTypes.Custom)]
        public SpectrumTypes	SpectrumCentering 
        {
            get { return ( _gradientObj.SpectrumCentering );}
            set {
                _gradientObj.SpectrumCentering = value;
                this.Invalidate();
            }
        }


        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Set the side of the rounded edges.  0 for square edges.")]
        public int RoundedEdgeRadius 
        {
            get { return ( _gradientObj.RoundedEdgeRadius );}
            set
            {
                _gradientObj.RoundedEdgeRadius = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Set a border.")]
        [DefaultValue(NGBorderStyles.None)]
        public NGBorderStyles	NGBorder
        {
            get { return ( _gradientObj.NGBorder );}
            set
            {
                _gradientObj.NGBorder = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Set the width of the border.")]
        public int	NGBorderWidth
        {
            get { return ( _gradientObj.NGBorderWidth );}
            set
            {
                _gradientObj.NGBorderWidth = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Set the color of the border.")]
        public Color	NGBorderBeginColor
        {
            get { return ( _gradientObj.NGBorderBeginColor);}
            set
            {
                _gradientObj.NGBorderBeginColor = value;
                this.Invalidate();
            }
        }
        #endregion

        #region Component Designer generated code

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // components is disposed only when disposing is true and the container exists. The
            // base splitter is always disposed afterward.
            if( disposing && components != null)
                components.Dispose();
            base.Dispose( disposing );
        }

        #endregion

        #region Designer generated code
		/// <summary>
		/// Creates the container that Dispose releases when it is present.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}

        #endregion


    }
}
