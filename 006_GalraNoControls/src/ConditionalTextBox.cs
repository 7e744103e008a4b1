/*
 * Text box that shows NullText in red whenever Text is set to null or empty, returns to the
 * control text colour for real values, and can apply a fixed read-only background.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.Controls
{
    public class ConditionalTextBox : System.Windows.Forms.TextBox
    {
        private bool _useNgColors;

        public String NullText { get; set; }

        public override string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                // Because the getter returns base.Text, reading Text after assigning an empty
                // value gives NullText back, not an empty string.
                if ( !string.IsNullOrEmpty( value ) )
                {
                    base.Text = value;
                    ForeColor = SystemColors.ControlText;
                }
                else
                {
                    base.Text = NullText;
                    ForeColor = System.Drawing.Color.Red;
                }
            }
        }

        public bool UseNGReadOnlyBackColor
        {
            get { return _useNgColors; }
            set
            {
                if ( value && this.ReadOnly )
                {
                    BackColor = Color.FromArgb( 234, 240, 251 );
                }
                _useNgColors = value;
            }
        }
    }
}
