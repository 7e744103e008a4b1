using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

using GalraNo.Util.Troubleshoot;

namespace GalraNo.Controls.Buttons
{
    /// <summary>
    /// This class represents a 'disabled' button forcing the display of a tool tip even
    /// though the Button is disabled.  This is accomplished by registering a message
    /// filter at all times to intercept all events processed by this application.  The
    /// message is inspected to determine if the cursor is over this button and whether
    /// the button is disabled.  When both of these conditions are met, the tooltip is
    /// displayed.
    /// </summary>
    public class ToolTipButton : Button, IMessageFilter
    {
        ///<summary>
        /// Tool Tip property getter.  Returns the tool tip text.
        ///</summary>
        public String ToolTip
        {
            // Setting the text re-checks the filter, because the filter is only wanted while there
            // is text to show.
            get { return toolTip.GetToolTip(this); }
            set
            {
                toolTip.SetToolTip(this, value);
                this.CheckMessageFilter();
            }
        }//end ToolTip(get)

        #region constructor

        /// <summary>
        /// Default constructor
        /// </summary>
        public ToolTipButton() : base()
        {
            InitializeComponent();
            // ShowAlways lets the tip appear even when the owning form is not active.
            toolTip.ShowAlways = true;

            // register event handlers
            timer.Tick += new EventHandler(this.OnTimerTick);
            // A change to Enabled or Visible can start or end the need for the filter.
            EnabledChanged += new EventHandler(this.OnEnabledChanged);
            VisibleChanged += new EventHandler(this.OnVisibleChanged);
            Disposed += new EventHandler(this.OnDisposed);

            // The text is still empty here, so this call only ensures that no filter is
            // registered.
            CheckMessageFilter();
        }//end constructor

        #endregion
        #region methods
        /// <summary>
        /// Clean-up event handlers
        /// </summary>
        /// <param name="sender"> Object <c>ToolTipButton</c> that initiated a <c>Disposed</c> event.</param>
        /// <param name="e">The <c>EventArgs</c> containing the event-data. </param>
        private void OnDisposed(object sender, EventArgs e)
        {
            timer.Tick -= new EventHandler(this.OnTimerTick);
            EnabledChanged -= new EventHandler(this.OnEnabledChanged);
            VisibleChanged -= new EventHandler(this.OnVisibleChanged);
            Disposed -= new EventHandler(this.OnDisposed);
        }//end OnDisposed

        /// <summary>
        /// Removes the message filter when the button is finalized.
        /// </summary>
        ~ToolTipButton()
        {
            Application.RemoveMessageFilter(this);
        }//end finialize
        
        /// <summary>
        /// Filters out a message before it is dispatched.
        /// </summary>
        /// <param name="m">
        /// The message to be dispatched. You cannot modify this message.
        /// </param>
        /// <returns>
        /// true to filter the message and stop it from being dispatched; 
        /// false to allow the message to continue to the next filter or control.
        /// </returns>
        public bool PreFilterMessage(ref Message m)
        {
            try
            {
                // The filter sees mouse moves for every window on the thread. The message's own
                // coordinates are relative to whichever window received it, so the screen cursor
                // position is read instead.
                if (m.Msg == 0x0200) // WM_MOUSEMOVE
                {
                    Point mp = Cursor.Position;
                    Point cp = PointToClient(new Point(mp.X, mp.Y));
                    
                    // The pointer counts as inside when 0 <= x < Width and 0 <= y < Height in
                    // client coordinates.
                    if (cp.X >=0 && cp.Y >= 0 && cp.X < Size.Width && cp.Y < Size.Height)
                    {
                        // inside the button
                        if (this.Visible && !this.Enabled && !toolTipShown && !timer.Enabled)
                        {
                            // Waits as long as the tooltip would before showing on an enabled
                            // control.
                            timer.Interval = toolTip.InitialDelay;
                            timer.Enabled = true;
                        }
                    } else HideToolTip();
                }//endif
            }
            catch (Exception)
            {
            }//end try-catch
            
            // The message is never consumed; it always reaches its window.
            return false;
        }//end PreFilterMessage

        /// <summary>
        /// Event that occurs when the per criteria timer has elapsed
        /// </summary>
        /// <param name="sender">Timer object that initiated event</param>
        /// <param name="e">EventArgs event data</param>
        private void OnTimerTick(object sender, EventArgs e)
        {
            // show tool tip
            Point mp = Cursor.Position;
            Point cp = PointToClient(new Point(mp.X, mp.Y));
            
            string tt = toolTip.GetToolTip(this);
            // The tip is placed at the cursor and pushed down by half the cursor height. For
            // example, a 32-pixel cursor gives a 16-pixel offset, so the tip does not sit under
            // the pointer.
            toolTip.Show(tt.Trim(), this, cp.X, cp.Y + Cursor.Current.Size.Height / 2);
            this.toolTipShown = true;
            // One-shot: the timer is stopped once the tip is shown.
            timer.Enabled = false;
        }//end OnTimerTick
        
        /// <summary>
		/// Event that occurs when the Enabled property has changed
		/// </summary>
		/// <param name="sender">Control object that initiated event</param>
		/// <param name="e">EventArgs event data</param>
        private void OnEnabledChanged(object sender, EventArgs e)
        {
            this.CheckMessageFilter();
        }//end OnEnabledChanged

		/// <summary>
		/// Event that occurs when the Visible property has changed
		/// </summary>
		/// <param name="sender">Control object that initiated event</param>
		/// <param name="e">EventArgs event data</param>
        private void OnVisibleChanged(object sender, EventArgs e)
        {
            this.CheckMessageFilter();
        }//end OnVisibleChanged

        /// <summary>
        /// Evaluates the tool tip state and visibility and enables / disables filter
        /// appropriately.
        /// </summary>
        private void CheckMessageFilter()
        {
            // This test and the next are exact complements. The filter is wanted only while the
            // button is disabled, visible and has tooltip text. The removal and hide run before
            // any add.
            if (Enabled || !Visible || String.IsNullOrEmpty(toolTip.GetToolTip(this))) 
            {
                Application.RemoveMessageFilter(this);
                HideToolTip();
            }
            if (!Enabled && Visible && !String.IsNullOrEmpty(toolTip.GetToolTip(this))) 
            {
                Application.RemoveMessageFilter(this);
                Application.AddMessageFilter(this);
            }
        }//end CheckMessageFilter
		
        /// <summary>
		/// This function hides the tool tip
		/// </summary>
        private void HideToolTip()
        {
            // Safe to call at any time: each step only acts if that state is active.
            if (timer.Enabled)
            {
                timer.Enabled = false;
            }
            if (toolTipShown)
            {
                toolTip.Hide(this);
                toolTipShown = false;
            }
        }//end HideToolTip

        /// <summary>
        /// Disposes the components used by the button
        /// </summary>
        /// <param name="disposing">true when called from Dispose</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            if (disposing)
            {
                Application.RemoveMessageFilter(this);
            }
            base.Dispose(disposing);
        }//end Dispose

        /// <summary>
        /// Creates the timer and tool tip used by the button
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            timer = new ValidatedTimer(components);
            toolTip = new ValidatedToolTip(components);
            this.SuspendLayout();
            this.ResumeLayout(false);
        }//end InitializeComponent
        #endregion

        #region local variables
        /// <summary>
        /// Set only by the timer tick and cleared only by HideToolTip.
        /// </summary>
        private bool toolTipShown = false; //flag to indicate tool tip is currently visible
        private IContainer components;
        private ValidatedTimer timer;
        private ValidatedToolTip toolTip;
        #endregion
    }
}
