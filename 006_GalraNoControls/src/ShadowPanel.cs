/*
 * Paints a panel with a drop shadow along its right and bottom edges, built from five embedded
 * images, then fills the rest with PanelColor and outlines it with BorderColor. The shadow is
 * skipped in Terminal Services sessions. Every resize repaints the whole panel, because all shapes
 * depend on Width and Height.
 */
using System;
using System.Windows.Forms;
using System.Drawing;


namespace GalraNo.Controls
{
    public class ShadowPanel : Panel
    {
        
        private Color _panelColor;
        public Color PanelColor
        {
            get { return _panelColor; }
            set { _panelColor = value; }
        }

        private Color _borderColor;
        public Color BorderColor
        {
            get { return _borderColor; }
            set { _borderColor = value; }
        }


        /// <summary>
        /// Width in pixels of the shadow strips and corners. shadowMargin offsets where the strips
        /// start from the top and left edges.
        /// </summary>
        private int shadowSize =5;
        private int shadowMargin =2;

        /// <summary>
        /// Loaded once per type from resources embedded under the ShadowPanel type's namespace, and
        /// shared by all instances.
        /// </summary>
        private static Image shadowDownRight = new Bitmap(typeof(ShadowPanel), "Images.tshadowdownright.png");
        private static Image shadowDownLeft = new Bitmap(typeof(ShadowPanel), "Images.tshadowdownleft.png");
        private static Image shadowDown = new Bitmap(typeof(ShadowPanel), "Images.tshadowdown.png");
        private static Image shadowRight = new Bitmap(typeof(ShadowPanel), "Images.tshadowright.png");
        private static Image shadowTopRight = new Bitmap(typeof(ShadowPanel), "Images.tshadowtopright.png");

       public ShadowPanel()
       {
            // Keeps the control non-opaque so the background is painted and OnPaintBackground
            // runs.
            SetStyle(ControlStyles.Opaque, false); 
       }

       /// <summary>
       /// Paints the drop shadow, the panel fill and the border.
       /// </summary>
       /// <param name="e">Paint Environment</param>
       protected override void OnPaintBackground(PaintEventArgs e)
       {
           base.OnPaintBackground(e);

           Graphics g = e.Graphics;

           if (!SystemInformation.TerminalServerSession)
           {
               using (TextureBrush rightBrush = new TextureBrush(shadowRight, System.Drawing.Drawing2D.WrapMode.Tile))
               {
                   using (TextureBrush downBrush = new TextureBrush(shadowDown, System.Drawing.Drawing2D.WrapMode.Tile))
                   {
                       // Moves each brush's tile origin to the start of its strip. The shadow
                       // image then lines up with the panel edge instead of repeating from the
                       // control's origin.
                       downBrush.TranslateTransform(0, Height - shadowSize);
                       rightBrush.TranslateTransform(Width - shadowSize, 0);

                       // For a 200 by 100 panel the bottom strip is (7,95,188,5) and the right
                       // strip is (195,7,5,88). The corners at (195,2), (195,95) and (2,95)
                       // complete the shadow.
                       Rectangle rc = new Rectangle(shadowSize + shadowMargin, Height - shadowSize, Width -
                       (shadowSize * 2 + shadowMargin), shadowSize);
                       Rectangle rc1 = new Rectangle(Width -
                       shadowSize, shadowSize + shadowMargin, shadowSize, Height - (shadowSize * 2 + shadowMargin));

                       
                       g.FillRectangle(downBrush, rc);
                       g.FillRectangle(rightBrush, rc1);                       
                   }
               }

               g.DrawImage(shadowTopRight, new Rectangle(Width - shadowSize, shadowMargin, shadowSize, shadowSize));
               g.DrawImage(shadowDownRight, new Rectangle(Width - shadowSize, Height - shadowSize, shadowSize, shadowSize));
               g.DrawImage(shadowDownLeft, new Rectangle(shadowMargin, Height - shadowSize, shadowSize, shadowSize));
           }

           // The body stops shadowSize plus one pixel short of the right and bottom edges. At 200
           // by 100 it is (1,1,193,93), so its outline ends at x 194 and y 94, just before the
           // shadow starts at 195 and 95.
           Rectangle rcp = new Rectangle(1, 1, Width - (shadowSize + 2), Height - (shadowSize + 2));

           using (SolidBrush solidBrush = new SolidBrush(_panelColor))
           {
               g.FillRectangle(solidBrush, rcp);
               
           }
           using (Pen borderPen = new Pen(BorderColor))
           {
               g.DrawRectangle(borderPen, rcp);
           }
       }

       protected override void OnResize(EventArgs e)
       {
           // Invalidates the whole panel, because the strips, corners and body are all placed from
           // the new Width and Height.
           Invalidate();
           base.OnResize(e);
       }
    }
}
