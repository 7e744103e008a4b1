/*
 * Drop-down tied to a separate control, the mouse move area, which stays open only while the
 * cursor is over either itself or that control. It captures the mouse when opened, so MouseMove
 * keeps arriving after the cursor leaves its bounds, and it closes, empties and disposes itself
 * once the cursor is over neither. A button release over the area control forwards the click,
 * through PerformClick if the control is an IButtonControl and otherwise through the ButtonClick
 * event, and then closes. The Opened and MouseMove handlers are attached in InitializeComponent
 * and detached in OnClosing and Dispose.
 */
using System.Windows.Forms;
using System.Drawing;
using System;
using GalraNo.Util;

namespace GalraNo.Controls
{
    public class HoverDropDown : ToolStripDropDown
    {
        /// <summary>
        /// Raised only when the mouse move area is not an IButtonControl.
        /// </summary>
        public event EventHandler ButtonClick = null;

        /// <summary>
        /// Re-entrancy guard for the MouseMove handler, which closes and disposes the drop-down
        /// while it runs.
        /// </summary>
        private bool          m_bInHere;
        /// <summary>
        /// Hit-tested in its own client coordinates against Cursor.Position, not against message
        /// coordinates.
        /// </summary>
        private Control       m_mouseMoveArea;

        public HoverDropDown(Control mouseMoveArea) 
        { 
            m_mouseMoveArea = mouseMoveArea;
            InitializeComponent();
        }

        /// <summary>
        /// Detaching again here is harmless if OnClosing already did it, since removing a handler
        /// that is not attached does nothing.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            this.Opened -= new System.EventHandler(this.HoverDropDown_Opened);
            this.MouseMove -= new System.Windows.Forms.MouseEventHandler(this.HoverDropDown_MouseMove);

            base.Dispose(disposing);
        }

        /// <summary>
        /// Win32 mouse button message identifiers.
        /// </summary>
        private const int WM_LBUTTONDOWN    = 0x0201;
        private const int WM_LBUTTONUP      = 0x0202;
        private const int WM_RBUTTONDOWN    = 0x0204;
        private const int WM_RBUTTONUP      = 0x0205;

        protected override void WndProc(ref Message message)
        {
            // if the left mouse button was clicked, we want to close
            // unless it was clicked on the customize_button

            if (message.Msg == WM_LBUTTONUP  ||
                message.Msg == WM_RBUTTONUP)
            {

                // The cursor position is used because LParam holds coordinates relative to this
                // drop-down, not to the area control.
                Point ptClick = m_mouseMoveArea.PointToClient(Cursor.Position);
                if (m_mouseMoveArea.ClientRectangle.Contains(ptClick) == true)
                {
                    System.Windows.Forms.IButtonControl buttonControl = m_mouseMoveArea as System.Windows.Forms.IButtonControl;
                    if (buttonControl != null)
                    {
                        buttonControl.PerformClick();
                    }
                    else
                    {
                        this.OnButtonClick();
                    }

                    this.Close();
                }
                else if (message.Msg == WM_RBUTTONUP)
                {
                    // LParam carries client x in the low word and y in the high word; the casts to
                    // short keep negative values, e.g. a low word of 0xFFF6 gives x = -10.
                    POINTAPI apt = new POINTAPI();
                    apt.x = (short)(message.LParam.ToInt32() & 0xffff);
                    apt.y = (short)((message.LParam.ToInt32() & 0xffff0000) >> 16);

                    // A right-button release inside the drop-down closes it; a left release
                    // outside the area control falls through to the base handling.
                    bool bInsideMe = this.ClientRectangle.Contains(apt.x, apt.y);
                    if (bInsideMe == true)
                    {
                        this.Close();
                    }
                }
            }
            else if (message.Msg == WM_LBUTTONDOWN ||
                     message.Msg == WM_RBUTTONDOWN)
            {
                Point ptClick = m_mouseMoveArea.PointToClient(Cursor.Position);
                if (m_mouseMoveArea.ClientRectangle.Contains(ptClick) == true)
                {
                    // if we're clicking on the customize button, capture the mouse
                    // so we can see when the mousebutton is released.  We don't want
                    // to close the dropdown when we've clicked on the button
        
                    this.Capture = true;
                }
            }

            // Always reached, so the normal drop-down processing still runs after these checks.
            base.WndProc(ref message);
        }

        protected virtual void OnButtonClick()
        {
            if(this.ButtonClick != null)
                this.ButtonClick(this, EventArgs.Empty);
        }

        #region Component Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.Opened += new System.EventHandler(this.HoverDropDown_Opened);
            this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.HoverDropDown_MouseMove);
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Capturing here makes MouseMove keep firing outside the drop-down, which is how the
        /// handler below notices the cursor leaving.
        /// </summary>
        private void HoverDropDown_Opened(object sender, System.EventArgs e)
        {
            this.Capture = true;
        }

        private void HoverDropDown_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            try
            {
                if (m_bInHere == true)
                {
                    return;
                }

                m_bInHere = true;

                // first check to see whether we're over the mouse move area

                Point ptClick = m_mouseMoveArea.PointToClient(Cursor.Position);
                // Staying over the area control keeps the drop-down open.
                if (m_mouseMoveArea.ClientRectangle.Contains(ptClick) == true)
                {
                    return;
                }

                // The second check is against the drop-down's own client area.
                ptClick = this.PointToClient(Cursor.Position);
                if (this.ClientRectangle.Contains(ptClick) == true)
                {
                    return;
                }

                // Items are removed before Dispose so they are detached from the drop-down before
                // it is disposed.
                if (this.IsDisposed == false)
                {
                    this.Close();

                    // first clear out ourselves
                    while (this.Items.Count > 0)
                    {
                        this.Items.RemoveAt(0);
                    }

                    Dispose();
                }
            }
            finally
            {
                // Runs on every exit, including the early returns, so the guard never stays set.
                m_bInHere = false;
            }
        }

        /// <summary>
        /// With the handlers detached, a closed drop-down no longer retakes capture or reacts to
        /// mouse movement.
        /// </summary>
        protected override void OnClosing(ToolStripDropDownClosingEventArgs e)
        {
            this.Opened -= new System.EventHandler(this.HoverDropDown_Opened);
            this.MouseMove -= new System.Windows.Forms.MouseEventHandler(this.HoverDropDown_MouseMove);

            base.OnClosing(e);
        }
    }
}
