/*
 * Label whose Text setter shows NullText in red when given null or empty text, and otherwise shows
 * the given text in the system ControlText colour.
 */
using System.Windows.Forms;
using System.Drawing;

namespace GalraNo.Controls
{
    public class ConditionalLabel : Label
    {
        public override string Text
        {
            get { return base.Text; }
            set
            {
                if (!string.IsNullOrEmpty(value))
                {
                    base.Text = value;
                    this.ForeColor = System.Drawing.SystemColors.ControlText;
                }
                else
                {
                    // After this the Text getter returns NullText, not the empty value that was
                    // assigned.
                    base.Text = this.NullText;
                    this.ForeColor = System.Drawing.Color.Red;
                }
            }
        }

        /// <summary>
        /// Read only when Text is next set, so changing NullText alone does not change what is
        /// shown.
        /// </summary>
        private string nullText;

        public string NullText
        {
            get { return nullText; }
            set { this.nullText = value; }
        }

    }
}
