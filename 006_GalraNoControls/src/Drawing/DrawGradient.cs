/*
 * Paints a control's background as a linear gradient, with optional rounded corners and a border,
 * using settings that the property grid edits as one expandable object. Blend spectra are stored
 * as five-value strings that the setters parse into float arrays. At paint time,
 * HandleBlendAndGamma asks GetIntensitiesAndPositions for either the stored custom arrays or a
 * hardcoded spectrum and applies them to the brushes. PaintGradientBack also stores
 * m_gpEraseBackPath and, for one control type, rgnClippingRegion, so GetBackGroundRegion and that
 * field only hold data after a rounded-corner paint has run. The static PermitGradients flag is
 * read once from application configuration; when it is false, every instance paints a solid
 * average colour instead of a gradient.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using GalraNo.Core.Configuration;
using System.Diagnostics;
using System.ComponentModel;
using System.Globalization;

namespace GalraNo.Controls.Drawing
{
    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class DrawGradient
    {

        #region public declarations
        public DrawGradient()
        {
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string SpectRelIntensities
        {
            get
            {
                // Returns the string exactly as last assigned. It is stored even when
                // GetFloatArrayFromString rejected it and left the float array unchanged.
                return m_sRelativeIntensities;
            }
            set
            {
                // Parsing runs before the string is stored, so if a value is not a number the
                // exception leaves the previous string in place.
                GetFloatArrayFromString(value, ref m_fRelativeIntensities);
                m_sRelativeIntensities = value;
            }
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public string SpectRelPositions
        {
            get
            {
                return m_sRelativePositions;
            }
            set
            {
                GetFloatArrayFromString(value, ref m_fRelativePositions);
                // Enforce the constraint that the first and last Elements on this guy must be 0 and 1 resp.
                if (m_fRelativePositions.Length != 0)
                {
                    // A Blend needs positions that start at 0 and end at 1, so both ends are
                    // forced whatever was typed. For example, "0.2, 0.4, 0.5, 0.6, 0.8" yields {0,
                    // 0.4, 0.5, 0.6, 1}, while the getter still returns the typed string.
                    m_fRelativePositions[0] = 0;
                    m_fRelativePositions[m_nNumElements - 1] = 1;
                }
                m_sRelativePositions = value;
            }
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        protected void GetFloatArrayFromString(string sString, ref float[] fFloat)
        {
            string[] sArray;
            // Splitting is capped at m_nNumElements pieces, so extra commas stay in the last
            // piece. For example, "0,0.1,0.2,0.3,0.4,1" gives a fifth piece of "0.4,1", which then
            // fails to parse and throws.
            sArray = sString.Split(",".ToCharArray(), m_nNumElements);
            // With fewer than five values, the method returns and the target array is left
            // untouched.
            if (sArray.Length != m_nNumElements)
                return;
            // The target array must already have exactly m_nNumElements slots, because values are
            // written in place and no new array is made.
            if (fFloat.Length != m_nNumElements)
                return;
            for (int i = 0; i < sArray.Length; i++)
            {
                // Values are parsed with the invariant culture, so a dot is always the decimal
                // separator. A non-number throws,
                // and the setter does not catch it.
                float a = (float)Convert.ToDecimal(sArray[i], CultureInfo.InvariantCulture);
                // A value outside 0..1 stops the loop. Earlier elements have already been written,
                // so the array can end up partly updated.
                if (a > 1.0 || a < 0.0)
                    return;
                fFloat[i] = a;
            }
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public SpectrumTypes SpectrumCentering
        {
            get
            {
                return m_Spectrum;
            }
            set
            {
                m_Spectrum = value;

                if (m_Spectrum != SpectrumTypes.Custom)
                {
                    // Fetch hardcoded stuff for relative intensities and positions
                    float[] t1 = null;
                    float[] t2 = null;
                    // The results go only into locals. The stored custom arrays keep their values,
                    // and painting looks the spectrum up again by m_Spectrum through
                    // HandleBlendAndGamma.
                    GetIntensitiesAndPositions(ref t1, ref t2);
                }
            }
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Color ColorBegin
        {
            get { return m_cLeft; }
            set { m_cLeft = value; }
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Color ColorEnd
        {
            get { return m_cRight; }
            set { m_cRight = value; }
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public LinearGradientMode GradientMode
        {
            get { return m_gmMode; }
            set { m_gmMode = value; }
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public bool MatchParentSize
        {
            get { return m_bMatchParent; }
            set { m_bMatchParent = value; }
        }

        /// <summary>
        /// A radius of 0 selects the square-cornered drawing branch, and anything above 0 selects
        /// the rounded-path branch. This property carries no designer attributes.
        /// </summary>
        public int RoundedEdgeRadius
        {
            get { return m_nRoundEdgeRadius; }
            set { m_nRoundEdgeRadius = value; }
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public NGBorderStyles NGBorder
        {
            get { return m_NGBorderStyle; }
            set { m_NGBorderStyle = value; }
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public int NGBorderWidth
        {
            // The border width is the number of pixels the inner rectangle is shrunk by on each
            // side, and the painted border ring has this thickness.
            get { return m_nBorderWidth; }
            set { m_nBorderWidth = value; }
        }

        [Bindable(true)]
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Color NGBorderBeginColor
        {
            get { return m_cBorderLeft; }
            set { m_cBorderLeft = value; }
        }

        public void PaintGradientBack(System.Windows.Forms.Control ctlThis, PaintEventArgs e)
        {
            // An empty rectangle tells the overload below to work out the area from the control
            // itself, or from its parent when MatchParentSize is set.
            PaintGradientBack(ctlThis, e, new Rectangle(0, 0, 0, 0));
        }

        public void PaintGradientBack(System.Windows.Forms.Control ctlThis, PaintEventArgs e, Rectangle area)
        {
            int pTracing = 0;

            System.Drawing.Brush wide_brush = null;
            System.Drawing.Brush narrow_brush = null;
            System.Drawing.SolidBrush sbLineBrush = null;
            try
            {
                // A zero-size control returns before any brush is created. The finally block still
                // runs and finds only null brushes.
                if (ctlThis.Width == 0 || ctlThis.Height == 0)
                {
                    return;
                }

                Rectangle rcWork = Rectangle.Empty;
                if (area.Width == 0 || area.Height == 0)
                {
                    if (m_bMatchParent == false)
                        rcWork = new Rectangle(0, 0, ctlThis.Width, ctlThis.Height);
                    else
                    {
                        // The rectangle is placed at minus the control's location, so in control
                        // coordinates it starts at the parent's origin. The width works out to -X
                        // + parentWidth + X = parentWidth. For example, a control at (10,20) in a
                        // 200x100 parent gets (-10,-20,200,100), and the control shows only its
                        // own slice of the parent-wide gradient. This branch needs a non-null
                        // Parent.
                        Point ptLocation = new Point(-ctlThis.Location.X, -ctlThis.Location.Y);
                        Size szSize = new Size(-ctlThis.Location.X + ctlThis.Parent.Width - ptLocation.X, -ctlThis.Location.Y + ctlThis.Parent.Height - ptLocation.Y);
                        rcWork = new Rectangle(ptLocation, szSize);
                    }
                }
                else
                {
                    rcWork = area;
                }

                // The area is enlarged to at least two radii plus 2 so that the corner arcs fit.
                // For example, a radius of 5 forces a width and height of at least 12.
                if (rcWork.Width < (m_nRoundEdgeRadius * 2 + 2))
                    rcWork.Width = m_nRoundEdgeRadius * 2 + 2;

                if (rcWork.Height < (m_nRoundEdgeRadius * 2 + 2))
                    rcWork.Height = m_nRoundEdgeRadius * 2 + 2;

                // The new m_bMatchParent will rely on the location, and the size.

                if (PermitGradients)
                {
                    wide_brush = new LinearGradientBrush(rcWork, m_cLeft, m_cRight, m_gmMode);
                    // The narrow brush swaps the two colours. It is used only to paint the border
                    // when the style is ReverseGradient.
                    narrow_brush = new LinearGradientBrush(rcWork, m_cRight, m_cLeft, m_gmMode);

                    // One Blend object is shared by both brushes. HandleBlendAndGamma sets the
                    // same factors and positions on it for each brush.
                    Blend bHandlePaint = new Blend();
                    HandleBlendAndGamma(bHandlePaint, (LinearGradientBrush)wide_brush);
                    HandleBlendAndGamma(bHandlePaint, (LinearGradientBrush)narrow_brush);
                }
                else
                {
                    // When gradients are off, each channel is the integer average of the two
                    // colours. For example, White and (192,211,243) give (223,233,249) with alpha
                    // 255.
                    int avgA = (m_cLeft.A + m_cRight.A) / 2;
                    int avgR = (m_cLeft.R + m_cRight.R) / 2;
                    int avgG = (m_cLeft.G + m_cRight.G) / 2;
                    int avgB = (m_cLeft.B + m_cRight.B) / 2;
                    Color avgColor = Color.FromArgb(avgA, avgR, avgG, avgB);

                    wide_brush = new SolidBrush(avgColor);
                    narrow_brush = new SolidBrush(avgColor);
                }
                // The border brush uses only the begin border colour.
                sbLineBrush = new SolidBrush(m_cBorderLeft);

                if (m_nRoundEdgeRadius > 0)
                {

                    GraphicsPath gpMiddle = null;
                    GraphicsPath gpInner = null;
                    GraphicsPath gpCorners = null;

                    try
                    {
                        // Create a new rectangle that is smaller than rcWork based on m_nBorderWidth
                        Rectangle innerRect = new Rectangle(rcWork.X, rcWork.Y, rcWork.Width, rcWork.Height);
                        // The inner rectangle loses the border width on every side. For example,
                        // (0,0,100,50) with width 3 becomes (3,3,94,44).
                        innerRect.Inflate(m_nBorderWidth * -1, m_nBorderWidth * -1);

                        // Check if rectangle dimensions are valid
                        if (!IsValidRectangle(rcWork) || !IsValidRectangle(innerRect))
                        {
                            // This exception, like the others thrown in this block, is caught by
                            // the inner catch below, so the rounded branch draws nothing and does
                            // not rethrow.
                            throw new ArgumentException("Invalid rectangle dimensions.");
                        }

                        // Create outer and inner rounded rectangle paths
                        CreateRoundedRectPath(ref gpMiddle, rcWork, m_nRoundEdgeRadius);
                        // The inner outline uses the same corner radius as the outer one, not one
                        // reduced by the border width.
                        CreateRoundedRectPath(ref gpInner, innerRect, m_nRoundEdgeRadius);

                        // Check if GraphicsPath objects are valid
                        if (gpMiddle.PointCount == 0 || gpInner.PointCount == 0)
                        {
                            throw new InvalidOperationException("GraphicsPath objects must contain points.");
                        }

                        // With bRounded false, this builds four border-width strips along the
                        // edges, leaving out the corner squares of the radius size.
                        CreateRoundedRectCorners(ref gpCorners, rcWork, m_nRoundEdgeRadius, false);
                        // The path is rebuilt on every rounded paint from the full rectangle, the
                        // inner outline and the edge strips. Because a new GraphicsPath uses the
                        // alternate fill mode, areas covered by an even number of these figures
                        // are left unfilled. GetBackGroundRegion builds its region from this path.
                        m_gpEraseBackPath = new GraphicsPath();
                        m_gpEraseBackPath.AddRectangle(rcWork);
                        m_gpEraseBackPath.AddPath(gpInner, true);
                        m_gpEraseBackPath.AddPath(gpCorners, true);
                        // With no border style or a width below 1, the whole rounded outline is
                        // filled with the gradient and the inner path is not drawn.
                        if (m_NGBorderStyle == NGBorderStyles.None || m_nBorderWidth < 1)
                        {
                            e.Graphics.FillPath(wide_brush, gpMiddle);
                        }
                        else
                        {
                            using (GraphicsPath gpPaintPath = new GraphicsPath())
                            {
                                // The outer and inner outlines are put in one path, so the
                                // alternate fill mode paints only the ring between them.
                                gpPaintPath.AddPath(gpMiddle, true);
                                gpPaintPath.AddPath(gpInner, true);
                                if (gpInner.PointCount > 0 && gpPaintPath.PointCount > 0) // Check if gpPaintPath is not empty
                                {
                                    // The interior is filled first and the ring is drawn after it,
                                    // so the border sits on top at the edge.
                                    e.Graphics.FillPath(wide_brush, gpInner);
                                    if (m_NGBorderStyle == NGBorderStyles.ReverseGradient)
                                    {
                                        e.Graphics.FillPath(narrow_brush, gpPaintPath);
                                    }
                                    else
                                    {
                                        e.Graphics.FillPath(sbLineBrush, gpPaintPath);
                                    }
                                }
                                else
                                {
                                    throw new InvalidOperationException("The GraphicsPath object contains no points.");
                                }
                            }
                        }

                        // Adding in exception cases for GradientPanel
                        Type ctlType = ctlThis.GetType();
                        // The type is matched by its full name as a string, so only that exact
                        // class gets a clipping region, not its subclasses.
                        if (ctlType.ToString() == "GalraNo.Controls.GradientPanel")
                        {
                            Region xorRegion = new Region(rcWork);
                            using (Region gpMiddleRegion = new Region(gpMiddle))
                            {
                                // XOR of the bounding rectangle and the rounded outline leaves the
                                // four corner areas outside the rounding.
                                xorRegion.Xor(gpMiddleRegion); // Perform XOR
                            }
                            // This public field is replaced on each rounded paint of that type.
                            // Otherwise it keeps whatever value it had before.
                            rgnClippingRegion = xorRegion;
                        }
                    }
                    catch (Exception ex)
                    {
                        // Inner failures, including exceptions rethrown by the path helpers, are
                        // only written to the console and do not reach the outer handler.
                        Console.WriteLine("An error occurred: " + ex.Message);
                    }
                    finally
                    {
                        // Make sure to dispose GraphicsPath objects at the end to release resources
                        if (gpMiddle != null) { gpMiddle.Dispose(); }
                        if (gpInner != null) { gpInner.Dispose(); }
                        if (gpCorners != null) { gpCorners.Dispose(); }
                    }
                }

                else
                {
                    // This is the square-corner branch, used when the radius is 0 or less.
                    if (m_NGBorderStyle == NGBorderStyles.None)
                    {

                        // Check if the rectangle dimensions are valid
                        // This ensures that the Width and Height properties of the rectangle are greater than zero, 
                        // preventing errors caused by invalid rectangle dimensions.
                        if (rcWork.Width > 0 && rcWork.Height > 0)
                        {
                            // Proceed with filling the rectangle using the specified brush
                            e.Graphics.FillRectangle(wide_brush, rcWork);
                        }
                        else
                        {
                            // Handle the case where the rectangle dimensions are invalid.
                            throw new InvalidOperationException("Invalid dimensions for the rectangle. Width and Height must be greater than zero.");
                            
                        }

                    }
                    else
                    {
                        // Draw the outer border
                        Rectangle rcFull = rcWork;
                        Rectangle rcInner = rcWork;
                        // Two nested rectangles in one alternate-fill path form the border ring.
                        // For example, (0,0,100,50) with width 2 paints a ring that is 2 pixels
                        // thick.
                        rcInner.Inflate(m_nBorderWidth * -1, m_nBorderWidth * -1);
                        using (GraphicsPath gp = new GraphicsPath())
                        {
                            gp.AddRectangle(rcFull);
                            gp.AddRectangle(rcInner);
                            if (m_NGBorderStyle == NGBorderStyles.ReverseGradient) { e.Graphics.FillPath(narrow_brush, gp); }
                            else { e.Graphics.FillPath(sbLineBrush, gp); }

                            // Draw the main gradient rectangle
                            
                            if (rcWork.Width > 0 && rcWork.Height > 0)
                            {
                                // The gradient fills only the inner rectangle, so it does not
                                // overpaint the ring.
                                e.Graphics.FillRectangle(wide_brush, rcInner);
                            }
                            else
                            {
                                throw new InvalidOperationException("Invalid dimensions for the rectangle. Width and Height must be greater than zero.");
                            }
                        }
                    }
                }
            }

            catch (Exception eEx)
            {
                // write some information to the debug output
                System.Diagnostics.Trace.WriteLine("Tracing " + pTracing.ToString());
                // CatchHandler always rethrows as a new Exception tagged with the method name, so
                // paint errors still reach the caller. The finally block disposes the brushes
                // first.
                CatchHandler(eEx, "PaintGradientBack()");
            }
            finally
            {
                if (wide_brush != null)
                    wide_brush.Dispose();

                if (narrow_brush != null)
                    narrow_brush.Dispose();

                if (sbLineBrush != null)
                    sbLineBrush.Dispose();
            }
        }

        // Basic validation logic for a Rectangle
        private bool IsValidRectangle(Rectangle rect) { return rect.Width > 0 && rect.Height > 0; }

        /// <summary>
        /// Sets the current spectrum and gamma correction on one brush. It is called once for each
        /// gradient brush, with the same Blend object.
        /// </summary>
        protected void HandleBlendAndGamma(Blend blend, LinearGradientBrush gBrush)
        {
            try
            {
                float[] fRelIntensities = null;
                float[] fRelPositions = null;
                // For Custom, the arrays are the stored fields themselves, not copies, so the
                // Blend refers to the same arrays the setters write into.
                GetIntensitiesAndPositions(ref fRelIntensities, ref fRelPositions);
                // To be safe, check before assigning.
                if (fRelIntensities.Length == fRelPositions.Length)
                {
                    blend.Factors = fRelIntensities;
                    blend.Positions = fRelPositions;
                }
                gBrush.Blend = blend;
                // Gamma correction is enabled on every gradient brush this method touches.
                gBrush.GammaCorrection = true;
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "HandleBlendAndGamma");
            }
        }

        /// <summary>
        /// Returns null until a paint with a corner radius has built the erase path. Otherwise each
        /// call creates a new Region, which the caller must dispose.
        /// </summary>
        public void GetBackGroundRegion(ref Region rgnBack)
        {
            if (m_gpEraseBackPath == null)
            {
                rgnBack = null;
            }
            else
            {
                rgnBack = new Region(m_gpEraseBackPath);
            }
        }
        #endregion

        #region private declarations

        protected void GetIntensitiesAndPositions(ref float[] fRelativeIntensities, ref float[] fRelativePositions)
        {
            try
            {
                // Custom uses the arrays parsed from the two string properties. Every other type
                // gets freshly allocated hardcoded arrays.
                if (m_Spectrum == SpectrumTypes.Custom)
                {
                    fRelativeIntensities = m_fRelativeIntensities;
                    fRelativePositions = m_fRelativePositions;
                }
                else
                {
                    GetHardcodedSpectrum(m_Spectrum, ref fRelativeIntensities, ref fRelativePositions);
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "GetIntensitiesAndPositions");
            }
        }

        protected void GetHardcodedSpectrum(SpectrumTypes SpecType, ref float[] fRelativeIntensities, ref float[] fRelativePositions)
        {
            try
            {
                if (SpecType == SpectrumTypes.Graduated)
                {
                    // In Blend factors, 0 means the begin colour and 1 means the end colour. Here
                    // the factors equal the positions, so the blend is a straight ramp.
                    fRelativeIntensities = new float[] { 0.0f, 0.4f, 0.5f, 0.6f, 1.0f };
                    fRelativePositions = new float[] { 0.0f, 0.4f, 0.5f, 0.6f, 1.0f };
                }
                else if (SpecType == SpectrumTypes.Centered)
                {
                    // The colour runs from the begin colour at both edges to the full end colour
                    // at the midpoint.
                    fRelativeIntensities = new float[] { 0.0f, 0.9f, 1.0f, 0.9f, 0.0f };
                    fRelativePositions = new float[] { 0.0f, 0.4f, 0.5f, 0.6f, 1.0f };
                }
                else if (SpecType == SpectrumTypes.CenterReverse)
                {
                    // This is the mirror of Centered: the end colour is at the edges and the begin
                    // colour is at the centre.
                    fRelativeIntensities = new float[] { 1.0f, 0.1f, 0.0f, 0.1f, 1.0f };
                    fRelativePositions = new float[] { 0.0f, 0.4f, 0.5f, 0.6f, 1.0f };
                }
                else if (SpecType == SpectrumTypes.CenterWide)
                {
                    fRelativeIntensities = new float[] { 0.0f, 0.9f, 1.0f, 0.9f, 0.0f };
                    // This uses the same factors as Centered, but the positions reach 90 percent
                    // by 0.1 and hold it until 0.9, giving a wide flat middle.
                    fRelativePositions = new float[] { 0.0f, 0.1f, 0.5f, 0.9f, 1.0f };
                }
                else if (SpecType == SpectrumTypes.Custom)
                {
                    // code should not be here
                }
                else
                {
                    // Any other type gets five zero factors at five zero positions.
                    fRelativeIntensities = new float[5] { 0.0f, 0.0f, 0.0f, 0.0f, 0.0f };
                    fRelativePositions = new float[5] { 0.0f, 0.0f, 0.0f, 0.0f, 0.0f };
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "GetHardcodedSpectrum");
            }
        }

        /// <summary>
        /// Any path passed in is disposed and replaced, so the caller owns the new path and must
        /// dispose it. Straight edges and quarter arcs are added in clockwise order, and
        /// GraphicsPath joins each segment to the next. For example, (0,0,100,50) with radius 5
        /// puts the top-right arc in box (90,0,10,10).
        /// </summary>
        public static void CreateRoundedRectPath(ref GraphicsPath gpPath, Rectangle rcRect, float radius)
        {
            try
            {
                float x = rcRect.X;
                float y = rcRect.Y;
                float width = rcRect.Width;
                float height = rcRect.Height;
                if (gpPath != null)
                {
                    gpPath.Dispose();
                }
                gpPath = new GraphicsPath();

                // Top Line
                gpPath.AddLine(x + radius, y, x + width - (radius * 2), y);
                // Top-Right
                gpPath.AddArc(x + width - (radius * 2), y, radius * 2, radius * 2, 270, 90);
                // Right-Side Line
                gpPath.AddLine(x + width, y + radius, x + width, y + height - (radius * 2));
                // Bottom-Right
                gpPath.AddArc(x + width - (radius * 2), y + height - (radius * 2), radius * 2, radius * 2, 0, 90);
                // Bottom Line
                gpPath.AddLine(x + width - (radius * 2), y + height, x + radius, y + height);
                // Bottom-Left
                gpPath.AddArc(x, y + height - (radius * 2), radius * 2, radius * 2, 90, 90);
                // Left-Side Line
                gpPath.AddLine(x, y + height - (radius * 2), x, y + radius);
                // Top-Left
                gpPath.AddArc(x, y, radius * 2, radius * 2, 180, 90);
                // Close
                gpPath.CloseFigure();
            }
            catch (Exception eEx)
            {
                // Static helpers cannot call the instance handler, so they use this copy, which
                // also rethrows.
                CatchHandlerStatic(eEx, "CreateRoundedRectPath");
            }
        }

        /// <summary>
        /// This method takes both its radius argument and the instance fields m_nRoundEdgeRadius
        /// and m_nBorderWidth: the rounded branch uses the argument, while the strip branch reads
        /// the two fields.
        /// </summary>
        private void CreateRoundedRectCorners(ref GraphicsPath gpPath, Rectangle rcRect, float radius, bool bRounded)
        {
            try
            {
                int x = rcRect.X;
                int y = rcRect.Y;
                int width = rcRect.Width;
                int height = rcRect.Height;
                if (gpPath != null)
                {
                    gpPath.Dispose();
                }
                gpPath = new GraphicsPath();
                // Each corner figure is bounded by a quarter arc and the two rectangle edges that
                // meet at that corner, which gives the area outside the rounding.
                if (bRounded)
                {
                    // upper left corner
                    gpPath.AddArc(x, y, radius * 2, radius * 2, 180, 90);
                    gpPath.AddLine(x + radius, y, x, y);
                    gpPath.AddLine(x, y, x, y + radius);
                    gpPath.CloseFigure();
                    //lower left corner
                    gpPath.AddLine(x, y + height - radius, x, y + height);
                    gpPath.AddLine(x, y + height, x + radius, y + height);
                    gpPath.AddArc(x, y + height - (radius * 2), radius * 2, radius * 2, 90, 90);
                    gpPath.CloseFigure();
                    // upper right corner
                    gpPath.AddLine(x + width - radius, y, x + width, y);
                    gpPath.AddLine(x + width, y, x + width, y + radius);
                    gpPath.AddArc(x + width - (radius * 2), y, radius * 2, radius * 2, 270, 90);
                    gpPath.CloseFigure();
                    // lower right corner
                    gpPath.AddLine(x + width, y + height - radius, x + width, y + height);
                    gpPath.AddLine(x + width, y + height, x + width - radius, y + height);
                    gpPath.AddArc(x + width - (radius * 2), y + height - (radius * 2), radius * 2, radius * 2, 0, 90);
                    gpPath.CloseFigure();
                }
                else
                {
                    // For example, with (0,0,100,50), a radius of 5 and a border of 2, the strips
                    // are left (0,5,2,40), right (98,5,2,40), top (5,0,90,2) and bottom
                    // (5,48,90,2).
                    Rectangle rcLeftRight = new Rectangle();
                    rcLeftRight.X = rcRect.X;
                    rcLeftRight.Y = rcRect.Y + m_nRoundEdgeRadius;
                    rcLeftRight.Width = m_nBorderWidth;
                    rcLeftRight.Height = rcRect.Height - (m_nRoundEdgeRadius * 2);
                    gpPath.AddRectangle(rcLeftRight);
                    Rectangle rcLR_Right = new Rectangle(rcLeftRight.X, rcLeftRight.Y, rcLeftRight.Width, rcLeftRight.Height);
                    rcLR_Right.X = rcRect.X + rcRect.Width - m_nBorderWidth;
                    gpPath.AddRectangle(rcLR_Right);

                    Rectangle rcTopBottom = new Rectangle();
                    rcTopBottom.X = rcRect.X + m_nRoundEdgeRadius;
                    rcTopBottom.Y = rcRect.Y;
                    rcTopBottom.Width = rcRect.Width - (m_nRoundEdgeRadius * 2);
                    rcTopBottom.Height = m_nBorderWidth;
                    gpPath.AddRectangle(rcTopBottom);
                    Rectangle rcTB_Bottom = new Rectangle(rcTopBottom.X, rcTopBottom.Y, rcTopBottom.Width, rcTopBottom.Height);
                    rcTB_Bottom.Y = rcRect.Y + rcRect.Height - m_nBorderWidth;
                    gpPath.AddRectangle(rcTB_Bottom);

                    // This closes every figure in the path, including the four rectangles.
                    gpPath.CloseAllFigures();
                }
            }
            catch (Exception eEx)
            {
                CatchHandler(eEx, "CreateRoundedRectCorners");
            }
        }

        /// <summary>
        /// Only the four arcs are added. CloseFigure and the automatic joins between figures supply
        /// the straight sides. Unlike CreateRoundedRectPath, this method does not dispose a path
        /// passed in.
        /// </summary>
        public static void CreateRoundedEdgePath(ref GraphicsPath gpPath, Rectangle rcRect, float radius)
        {
            try
            {
                int x = rcRect.X;
                int y = rcRect.Y;
                int width = rcRect.Width;
                int height = rcRect.Height;
                gpPath = new GraphicsPath();
                // Top-Right
                gpPath.AddArc(x + width - (radius * 2), y, radius * 2, radius * 2, 270, 90);
                // Bottom-Right
                gpPath.AddArc(x + width - (radius * 2), y + height - (radius * 2), radius * 2, radius * 2, 0, 90);
                // Bottom-Left
                gpPath.AddArc(x, y + height - (radius * 2), radius * 2, radius * 2, 90, 90);
                // Top-Left
                gpPath.AddArc(x, y, radius * 2, radius * 2, 180, 90);
                // Close
                gpPath.CloseFigure();
            }
            catch (Exception eEx)
            {
                CatchHandlerStatic(eEx, "CreateRoundedEdgePath");
            }
        }

        /// <summary>
        /// This method always throws. It wraps the message in a plain Exception prefixed with the
        /// method name, so the original exception type is not passed on.
        /// </summary>
        private void CatchHandler(Exception eEx, string sFunction)
        {
            string sMessage = "Drawgradient:" + sFunction + " \n" + eEx.Message.ToString();
            throw (new Exception(sMessage));
        }

        private static void CatchHandlerStatic(Exception eEx, string sFunction)
        {
            string sMessage = "Drawgradient:" + sFunction + " \n" + eEx.Message.ToString();
            throw (new Exception(sMessage));
        }
        #endregion private declarations


        #region protected data members
        /// <summary>
        /// With Custom as the default, painting uses the stored arrays until another spectrum is
        /// chosen.
        /// </summary>
        protected SpectrumTypes m_Spectrum = SpectrumTypes.Custom;
        /// <summary>
        /// These start with the same values as the strings below, so the getters and the arrays
        /// agree before any setter runs.
        /// </summary>
        protected float[] m_fRelativeIntensities = new float[] { 0.0f, 0.4f, 0.5f, 0.6f, 1.0f };
        protected float[] m_fRelativePositions = new float[] { 0.0f, 0.4f, 0.5f, 0.6f, 1.0f };
        // Need these as strings
        protected string m_sRelativeIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
        protected string m_sRelativePositions = "0.0, 0.4, 0.5, 0.6, 1.0";

        /// <summary>
        /// Parsing, the length checks and the forced last position all depend on this count of 5.
        /// </summary>
        protected int m_nNumElements = 5;

        protected Color m_cLeft = Color.White;
        protected Color m_cRight = Color.FromArgb(192, 211, 243);
        protected Color m_cBorderLeft = Color.Black;
        protected NGBorderStyles m_NGBorderStyle = NGBorderStyles.None;
        protected int m_nBorderWidth = 1;
        protected LinearGradientMode m_gmMode = LinearGradientMode.Vertical;

        protected bool m_bMatchParent = false;
        protected int m_nRoundEdgeRadius = 0;

        /// <summary>
        /// The erase path is built by the rounded-corner branch of PaintGradientBack and read by
        /// GetBackGroundRegion.
        /// </summary>
        private System.Drawing.Drawing2D.GraphicsPath m_gpEraseBackPath = null;
        public Region rgnClippingRegion = null;
        #endregion

        static DrawGradient()
        {
            // This runs once, before the type is first used, so changes to the configuration value
            // made later are not picked up. Setting the property at runtime affects every instance
            // on its next paint.
            PermitGradients = DetermineDefaultPermitGradients();
        }

        public static bool PermitGradients { get; set; }

        private static bool DetermineDefaultPermitGradients()
        {
            try
            {
                // Only "N", "NO" or "0", after trimming and upper-casing, turn gradients off. A
                // missing or empty value turns them on, and any exception while reading the
                // setting turns them off.
                string sEnabled = AppConfig.Instance["General Options/Draw_Gradients"].GetString();
                if (!String.IsNullOrEmpty(sEnabled))
                {
                    sEnabled = sEnabled.Trim().ToUpper();
                    // prevent a zero or false response by the AppConfig from activating this feature.
                    if (sEnabled == "N" || sEnabled == "NO" || sEnabled == "0") return false;
                }
            }
            catch
            {
                return false;
            }
            return true;
        }
    }
}
