/*
 * Draws a panel background as a solid fill or a gradient, with an optional border. Appearance
 * settings live in one DrawGradient object. Each public property reads from or writes to that
 * object and then invalidates the control. On each paint, OnPaint compares the two gradient
 * colours to pick a drawing path. Exceptions thrown while painting are wrapped by CatchHandler and
 * thrown again with the function name added to the message.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using GalraNo.Controls.Drawing;


namespace GalraNo.Controls
{
    public class GradientPanel : System.Windows.Forms.Panel
    {  
        #region Member variables
        /// <summary>
        /// Single source of truth for appearance: every property below forwards here, and OnPaint
        /// reads it to choose the paint path or hands it the paint arguments.
        /// </summary>
        protected DrawGradient	m_DrawGrad = new DrawGradient();

        protected float [] m_testArray2 = new float[3] {1.0f, 2.0f, 3.0f};
        protected float [] m_FloatArray = new float[3];

        protected System.Collections.ArrayList m_array = new System.Collections.ArrayList();

        private string [] data = { "a", "b", "c", "d", "e"};

        protected string m_sTestString = "This is a test";

        protected string [] m_TestStringArray = new string[] {"a", "b"};

        #endregion

        #region Constructor
        public GradientPanel()
        {
            // UserPaint with AllPaintingInWmPaint makes OnPaint draw the whole surface, including
            // the background, with no separate erase pass. DoubleBuffer draws into an off-screen
            // buffer first, which cuts flicker when the gradient is redrawn on resize.
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);
        }

        #endregion

        #region Public Properties
        /// <summary>
        /// Every property in this region uses the same pattern: the value is stored in m_DrawGrad,
        /// and the setter calls Invalidate so the change shows on the next paint. Any range check
        /// on the value happens in DrawGradient, not here.
        /// </summary>
        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Relative gradient intensities.  Valid range is from 0 to 1")]
        public string	SpectRelIntensities 
        {
            get { return ( m_DrawGrad.SpectRelIntensities );}
            set
            {
                m_DrawGrad.SpectRelIntensities = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Relative gradient positions.  Valid range is from 0 to 1")]
        public string	SpectRelPositions 
        {
            get { return ( m_DrawGrad.SpectRelPositions );}
            set
            {
                m_DrawGrad.SpectRelPositions = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Begining color of the linear gradient")]
        public Color	ColorBegin 
        {
            get { return ( m_DrawGrad.ColorBegin );}
            set
            {
                m_DrawGrad.ColorBegin = value ;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Ending color of the linear gradient")]
        public Color	ColorEnd 
        {
            get { return ( m_DrawGrad.ColorEnd );}
            set
            {
                m_DrawGrad.ColorEnd = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Type of gradient - Horizontal, Vertical, etc.")]
        public LinearGradientMode	GradientMode 
        {
            get { return ( m_DrawGrad.GradientMode );}
            set {
                m_DrawGrad.GradientMode = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Use the parent rect as the rect for the gradient")]
        public bool		MatchParentSize 
        {
            get { return ( m_DrawGrad.MatchParentSize );}
            set {
                m_DrawGrad.MatchParentSize = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// DefaultValue only tells the designer which value not to serialize. It does not assign
        /// SpectrumTypes.Custom; the starting value comes from DrawGradient.
        /// </summary>
        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Choose intensities from a list of hardcoded values or Custom to set manually")]
        [DefaultValue(SpectrumTypes.Custom)]
        public SpectrumTypes	SpectrumCentering 
        {
            get { return ( m_DrawGrad.SpectrumCentering );}
            set {
                m_DrawGrad.SpectrumCentering = value;
                this.Invalidate();
            }
        }


        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Set the side of the rounded edges.  0 for square edges.")]
        public int RoundedEdgeRadius 
        {
            get { return ( m_DrawGrad.RoundedEdgeRadius );}
            set
            {
                m_DrawGrad.RoundedEdgeRadius = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// As with SpectrumCentering, this DefaultValue only affects designer serialization, not
        /// the starting border style.
        /// </summary>
        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Set a border.")]
        [DefaultValue(NGBorderStyles.None)]
        public NGBorderStyles	NGBorder
        {
            get { return ( m_DrawGrad.NGBorder );}
            set
            {
                m_DrawGrad.NGBorder = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Set the width of the border.")]
        public int	NGBorderWidth
        {
            get { return ( m_DrawGrad.NGBorderWidth );}
            set
            {
                m_DrawGrad.NGBorderWidth = value;
                this.Invalidate();
            }
        }

        [Bindable(true)]
        [Category("Custom Options")]
        [Description("Set the color of the border.")]
        public Color	NGBorderBeginColor
        {
            get { return ( m_DrawGrad.NGBorderBeginColor);}
            set
            {
                m_DrawGrad.NGBorderBeginColor = value;
                this.Invalidate();
            }
        }
        #endregion

        #region Event Handlers

        /// <summary>
        /// The gradient and border depend on the client size, so the whole control is invalidated
        /// after the base resize logic runs. Without this, Windows Forms may repaint only the newly
        /// exposed strip, leaving a stretched or stale gradient.
        /// </summary>
        protected override void OnResize(EventArgs eventargs)
        {
            try
            {
                base.OnResize(eventargs);
                this.Invalidate();
            }
            catch (Exception)
            {
                base.OnResize(eventargs);
            }
        }

        /// <summary>
        /// Picks one of three paint paths by comparing ColorBegin and ColorEnd. If both are Empty,
        /// it fills with BackColor. If they are equal, it fills with that one colour. Anything else
        /// goes to DrawGradient. The first two paths draw any border here.
        /// </summary>
        protected override void OnPaint( System.Windows.Forms.PaintEventArgs e)
        {
            try
            {
                // Both colours Empty means no gradient is configured. For example, with BackColor
                // Control, the whole client rectangle is filled with Control.
                if (m_DrawGrad.ColorBegin == Color.Empty && m_DrawGrad.ColorEnd == Color.Empty)
                {
                    using(Brush faceBrush = new SolidBrush(this.BackColor))
                    {
                        e.Graphics.FillRectangle(faceBrush,this.ClientRectangle);
                    }


                    if (m_DrawGrad.NGBorder != NGBorderStyles.None)
                    {
                        using(Pen pen = new Pen(m_DrawGrad.NGBorderBeginColor, m_DrawGrad.NGBorderWidth))
                        {
                            Rectangle r=this.ClientRectangle;
                            // Shrinking by one pixel on each side keeps the pen inside the
                            // control. A 100x50 client rectangle becomes (1,1,98,48).
                            r.Inflate(-1, -1);

                            //draw the border rectangle
                            e.Graphics.DrawRectangle(pen, r);
                        }                
                    }

                }
                else if (m_DrawGrad.ColorBegin == m_DrawGrad.ColorEnd)
                {
                    // Equal colours, for example both Red, give a plain solid fill. If only one
                    // colour is Empty, the colours are not equal, so that case skips this branch
                    // and reaches the gradient path.
                    using(Brush faceBrush = new SolidBrush(m_DrawGrad.ColorBegin))
                    {
                        e.Graphics.FillRectangle(faceBrush,this.ClientRectangle);
                    }


                    if (m_DrawGrad.NGBorder != NGBorderStyles.None)
                    {
                        using (Pen pen = new Pen(m_DrawGrad.NGBorderBeginColor, m_DrawGrad.NGBorderWidth))
                        {
                            Rectangle r = this.ClientRectangle;
                            r.Inflate(-1, -1);

                            //draw the border rectangle
                            e.Graphics.DrawRectangle(pen, r);
                        }                
                    }

    
                }


                else
                {
                    // Every remaining case, including one Empty colour, is painted by m_DrawGrad
                    // with this control and the paint arguments. The border in this path is drawn
                    // there, not here.
                    m_DrawGrad.PaintGradientBack ( this, e );
                }

            }
            catch(System.Exception eEx)
            {
                // CatchHandler always throws, so any paint error surfaces to the caller with
                // "GradientPanel_Paint()" in its message.
                CatchHandler ( eEx, "GradientPanel_Paint()" );
            }
      

        }

        private void GradientPanel_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {

        }
        #endregion

        #region Helper Functions
        /// <summary>
        /// Never returns normally. A null exception yields "&lt;function&gt;: No Message".
        /// Otherwise the new message is "GradientPanel::&lt;function&gt;", a newline, then
        /// eEx.Message. Only the message text of eEx is carried into the new exception.
        /// </summary>
        private void CatchHandler ( Exception eEx, string sFunction )
        {
            if ( eEx == null )
            {
                throw new System.Exception (sFunction + ": No Message" );
            }
            else
            {
                string sMsg;


                sMsg = eEx.Message;

                throw new System.Exception ( "GradientPanel::" + sFunction + "\n" + sMsg );

            }

        }


        private void OnResize(object sender, EventArgs e)
        {

		
        }



        #endregion

    }


}
