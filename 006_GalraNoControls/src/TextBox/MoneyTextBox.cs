/*
 * Formats money input by keeping only the digits of whatever text lands in the box and laying them
 * into a fixed mask from the right, so the last two digits fall after the mask's third-from-last
 * character, the decimal point. OnKeyDown records whether Delete or Backspace caused the edit, and
 * OnTextChanged reads those flags after rebuilding the text to place the caret. Rebuilding sets
 * Text, which would run OnTextChanged again, so the mbChanging flag makes that inner call return
 * at once. The overridden Text getter strips the "$" and trims, and that stripped form is what
 * both the formatter and the inherited NumericTextBox value getters read.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Media;

namespace GalraNo.Controls.TextBox
{
    public class MoneyTextBox : NumericTextBox
    {
        /// <summary>
        /// Set by OnKeyDown for the key that last went down and read only in OnTextChanged to place
        /// the caret; they keep their value until the next key, so a paste or code setting Text
        /// reuses them.
        /// </summary>
        private bool mbBack = false;
        private bool mbDelete = false;
        /// <summary>
        /// True while OnTextChanged rewrites Text, so the TextChanged raised by that write returns
        /// at once instead of formatting again.
        /// </summary>
        private bool mbChanging = false;
        /// <summary>
        /// Fallback mask: the formatter treats its last two positions as cents and the one before
        /// as the decimal point, and digits never reach its first character.
        /// </summary>
        private const string MASK = "$         .  ";

        private System.ComponentModel.IContainer components = null;

        private string msMask = "$         .  ";
        /// <summary>
        /// Last text the formatter produced, restored when the input has more digits than the mask
        /// can hold.
        /// </summary>
        private string msTextField = string.Empty;
        public string Mask
        {
            get { return this.msMask; }
            set
            {
                this.msMask = value;

                // The new mask is used from the next text change; the text already shown is not
                // rebuilt here.
                if (this.msMask == string.Empty)
                {
                    this.msMask = MASK;
                }
            }
        }

        public MoneyTextBox()
        {
            this.InitializeComponent();

            if (this.msMask == string.Empty)
            {
                this.msMask = MASK;
            }

            // Runs OnTextChanged, which finds no digits in the stripped mask and stores the mask
            // as msTextField.
            this.Text = this.msMask;
            this.TextAlign = HorizontalAlignment.Right;
            this.Font = new Font("Arial", 8, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));

            // Goes through the base setter, which rewrites Text with the rounded DecimalValue; the
            // stripped mask reads as 0, so the box is formatted again with a single 0 in the last
            // position. With decimals off the separator key is consumed, so typed digits fill the
            // cents from the right.
            this.AllowDecimal = false;
            // The base setter stores false either way; passing false avoids its warning dialog.
            this.UseCommaSeperator = false;
     }

        /// <summary>
        /// Only records the key for the caret logic in OnTextChanged; the key itself goes on
        /// unchanged to base.OnKeyDown.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            short iKeyvalue = (short)e.KeyCode;

            if (iKeyvalue == 46) //---DELETE KEY VALUE---
            {
                mbDelete = true;
                mbBack = false;
            }
            else if (iKeyvalue == 8) //---BACKSPACE KEY VALUE---
            {
                mbDelete = false;
                mbBack = true;
            }
            else
            {
                mbDelete = false;
                mbBack = false;
            }

            base.OnKeyDown(e);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            if (mbChanging)
            {
                return;
            }

            try
            {
                int iCount = 0;
                int iNumberCount = 0;
                int iCommaCount = 0;
                this.mbChanging = true;
                string sSymbol = string.Empty;
                string msText = string.Empty;
                string sMask = string.Empty;
                int i;

                short iCaretEndPosition;
                // Caret position before the rebuild, used afterwards to place the caret in the
                // rewritten text.
                iCaretEndPosition = (short)this.SelectionStart;
                
                //--Gets the field's Text and Mask and then clears 
                //  out everything but the numbers in the field
                msText = this.Text;
                sMask = this.msMask;
                // Keeps digits only, e.g. "12.34" from the stripped text becomes "1234" with a
                // count of 4.
                iNumberCount = this.NumbersInString(ref msText);

                //--If field doesn't contain any numbers, then
                //  restore the mask and return
                if (iNumberCount == 0)
                {
                    this.msTextField = sMask;
                    this.Text = sMask;
                    this.mbChanging = false;
                    base.OnTextChanged(e);
                    return;
                }

                //--IF we're running into the last few charaters
                //  of the mask, then return
                if (msText.Length > this.msMask.Length - 2)
                {
                    this.Text = this.msTextField;
                    this.SelectionStart = iCaretEndPosition;
                    SystemSounds.Beep.Play();
                    this.mbChanging = false;
                    base.OnTextChanged(e);
                    return;
                }
         

                //--Start at the end of the string of numbers then
                //  work back to the begining of the string, adding
                //  numbers into the mask field. When the mask reaches
                //  the decimal position, skip over the decimal point
                for (i = (msText.Length - 1); i >= 0; i--)
                {
                    // A count of 2 means the next slot is L - 3, the decimal point, so it is
                    // skipped: digits "12345" land at L-1, L-2, L-4, L-5 and L-6, reading
                    // "123.45".
                    if (iCount == 2)
                    {
                        iCount = iCount + 1;
                    }

                    sMask = this.ReplaceXthCharacter(sMask, sMask.Length - 1 - iCount, msText.Substring(i, 1)[0]);
                    iCount = iCount + 1;
                }

                this.msTextField = sMask;
                this.Text = sMask;
                
                
                //--Set Caret Position
                if (mbBack == true)
                {
                    if (iCaretEndPosition == this.msMask.Length - 3)
                    {
                        this.SelectionStart = iCaretEndPosition;
                    }
                    else
                    {
                        this.SelectionStart = iCaretEndPosition + 1;
                    }
                }
                else if (mbDelete == true)
                {
                    this.SelectionStart = iCaretEndPosition + 1;
                }
                else if (iCaretEndPosition > 0)
                {
                    // When typing, a caret left of the first digit (index L - n for n digits) and
                    // not past the decimal point is moved onto the first digit.
                    if (iCaretEndPosition < (this.msMask.Length - msText.Length) & iCaretEndPosition <= this.msMask.Length - 3)
                    {
                        iCaretEndPosition = (short)(this.msMask.Length - msText.Length);
                    }

                    // The character two before the caret decides the last step: a digit keeps the
                    // caret where it is, anything else ("$", a space or the point) moves it one
                    // right.
                    sSymbol = sMask.Substring(iCaretEndPosition - 2,1);
                    if (int.TryParse(sSymbol, out iCommaCount))
                    {
                        this.SelectionStart = iCaretEndPosition;
                    }
                    else
                    {
                        this.SelectionStart = iCaretEndPosition + 1;
                    }
                }

                this.mbChanging = false;
            }
            catch
            {
                // An exception drops the rebuild but clears the guard, so later edits still
                // format.
                this.mbChanging = false;
            }

            // Every path raises TextChanged once for the outer change; the nested change from the
            // rewrite raises nothing, since it returns before reaching base.OnTextChanged.
            base.OnTextChanged(e);
        }

        /// <summary>
        /// Callers and the formatter see the text with "$" removed and trimmed, e.g. the formatted
        /// mask holding 123.45 reads as "123.45"; the setter stores the value as given.
        /// </summary>
        public override String Text
        {
            get { return base.Text.Replace("$", string.Empty).Trim(); }
            set { base.Text = value; }
        }

        /// <summary>
        /// This and the next two members only hide the inherited member from the property grid and
        /// IntelliSense; values pass through to the base unchanged.
        /// </summary>
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public override int IntValue
        {
            get
            {
                return base.IntValue;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new HorizontalAlignment TextAlign
        {
            get
            {
                return base.TextAlign;
            }
            set
            {
                base.TextAlign = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public override Boolean AllowDecimal
        {
            get
            {
                return base.AllowDecimal;
            }
            set
            {
                base.AllowDecimal = value;
            }
        }

        /// <summary>
        /// Rebuilds value around the given index, e.g. ("abc", 1, 'x') gives "axc"; a position
        /// below 0 or at or past the end makes Substring throw, and value comes back unchanged.
        /// </summary>
        public string ReplaceXthCharacter(string value, int CharacterPosition, char NewCharacter)
        {
            string s = "";
            string s1 = "";
            string s2 = "";
            try
            {
                s1 = value.Substring(0, CharacterPosition);
                s2 = value.Substring(CharacterPosition + 1, value.Length - CharacterPosition - 1);
                s = s1 + NewCharacter.ToString() + s2;
            }
            catch
            {
                s = value;
            }
            return s;
        }

        /// <summary>
        /// Replaces strTemp with the characters IsNumeric accepts one at a time, in their order,
        /// and returns how many there are.
        /// </summary>
        private short NumbersInString(ref string strTemp)
        {
           string strNumeric = string.Empty;
           string digit = string.Empty;
        
           try
           {
               for (int i = 0; i <= strTemp.Length - 1; i++)
               {
                   digit = strTemp.Substring(i, 1);
                   if (IsNumeric(digit))
                       strNumeric += digit;
               }
               strTemp = strNumeric;
               return (short)strNumeric.Length;
           }
           catch{ }

           return (short)strNumeric.Length;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Sets the designer name and a 101 by 20 size; SetBoundsCore in the base keeps the height
        /// at 20 regardless.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.Name = "MoneyTextBoxA";
            this.Size = new System.Drawing.Size(101, 20);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
