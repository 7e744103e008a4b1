using System;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Controls
{
    public enum ProgressDisplayStyle
    {
        LeftToRight
    }

    /// <summary>
    /// A status bar panel that draws a progress bar from StartPoint to EndPoint, moved by Step.
    /// The panel is drawn by its status bar's DrawItem event (Style OwnerDraw).
    /// </summary>
    public class StatusBarProgressPanel : StatusBarPanel
    {
        private StatusBar _hookedBar;

        public ProgressDisplayStyle AnimationStyle { get; set; }
        public TimeSpan AnimationTick { get; set; }
        public int StartPoint { get; set; }
        public int EndPoint { get; set; } = 100;
        public int ProgressPosition { get; set; }
        public int StepSize { get; set; } = 10;
        public bool ShowText { get; set; }
        public Font TextFont { get; set; }

        /// <summary>
        /// Moves the bar on by StepSize, up to EndPoint.
        /// </summary>
        public void Step()
        {
            Step(Math.Min(EndPoint, ProgressPosition + StepSize));
        }

        /// <summary>
        /// Puts the bar at the given position, kept between StartPoint and EndPoint.
        /// </summary>
        public void Step(int position)
        {
            ProgressPosition = Math.Max(StartPoint, Math.Min(EndPoint, position));
            Redraw();
        }

        public void StopAnimation()
        {
            ProgressPosition = StartPoint;
            Redraw();
        }

        private void Redraw()
        {
            if (Parent != null && _hookedBar != Parent)
            {
                _hookedBar = Parent;
                _hookedBar.DrawItem += OnDrawItem;
            }
            Parent?.Invalidate();
        }

        private void OnDrawItem(object sender, StatusBarDrawItemEventArgs e)
        {
            if (e.Panel != this)
                return;
            Rectangle bounds = e.Bounds;
            e.Graphics.FillRectangle(SystemBrushes.Control, bounds);
            int span = Math.Max(1, EndPoint - StartPoint);
            int width = (int)((long)bounds.Width * (ProgressPosition - StartPoint) / span);
            if (width > 0)
                e.Graphics.FillRectangle(SystemBrushes.Highlight, bounds.X, bounds.Y, width, bounds.Height);
            if (ShowText && ProgressPosition > StartPoint)
            {
                string text = (ProgressPosition - StartPoint) * 100 / span + "%";
                TextRenderer.DrawText(e.Graphics, text, TextFont ?? e.Font, bounds, SystemColors.ControlText);
            }
        }
    }
}
