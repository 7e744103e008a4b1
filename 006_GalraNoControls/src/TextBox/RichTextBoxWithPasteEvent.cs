/*
 * Lets callers see a paste into a RichTextBox: on WM_PASTE it invokes Pasted with the clipboard's
 * text, carried in ClipboardEventArgs, then lets the base control perform the paste.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.Controls.TextBox
{
    public class ClipboardEventArgs : EventArgs
    {
        public string ClipboardText { get; set; }

        public ClipboardEventArgs(string clipboardText)
        {
            ClipboardText = clipboardText;
        }
    }

    public class RichTextBoxWithPasteEvent : System.Windows.Forms.RichTextBox
    {
        private const int WM_PASTE = 0x0302;

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// A public delegate field rather than an event, so any holder can also replace or invoke
        /// it; null means no handler.
        /// </summary>
        public EventHandler<ClipboardEventArgs> Pasted;

        public RichTextBoxWithPasteEvent()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Adding to the container disposes this control together with the container.
        /// </summary>
        public RichTextBoxWithPasteEvent(IContainer container)
        {
            container.Add(this);
            InitializeComponent();
        }

        protected override void WndProc(ref Message m)
        {
            if (m.Msg == WM_PASTE)
            {
                // Handlers run before base.WndProc inserts anything, so the text they get is read
                // from the clipboard, not from the control.
                if (Pasted != null)
                    Pasted(this, new ClipboardEventArgs(Clipboard.GetText()));
            }
            base.WndProc(ref m);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }
    }
}
