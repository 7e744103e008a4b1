/*
 * Restricts a single-line TextBox to numeric input in three layers. PreProcessMessage sees each
 * key down before the control does and consumes everything except unshifted digits, editing and
 * arrow keys, the culture's decimal separator key when decimals are allowed, Ctrl+X, C, Z, a
 * Ctrl+V whose clipboard text is all digits and, optionally, Enter; OnKeyPress then limits where a
 * digit or the separator may go, using DecimalPlaces; WndProc replaces the default paste with one
 * that inserts only digits. The value getters parse Text with 0 as fallback, and setting
 * AllowDecimal or DecimalPlaces rounds the value and rewrites Text. Several inherited TextBox
 * members are hidden from the designer.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Media;
using System.Globalization;



namespace GalraNo.Controls.TextBox
{
    public class NumericTextBox : System.Windows.Forms.TextBox
    {
        /// <summary>
        /// The high bit (0x8000) of the result is set while the key is held down, which is how
        /// Shift is tested in PreProcessMessage.
        /// </summary>
        [DllImport("User32.dll")]
        public static extern Int16 GetKeyState(Int32 nVirtKey);
    
        private const int WM_KEYDOWN = 0x100; //--256
        private const int VK_SHIFT = 0x10; //--16

        private const int WM_PASTE = 0x0302; //--770

        private System.ComponentModel.IContainer components = null;

        private bool mbUseCommaSeperator = false;
        public virtual bool AllowDecimal
        {
            get { return mbAllowDecimal; }
            set
            {
                mbAllowDecimal = value;
                // Turning decimals off rounds the current value to a whole number and rewrites
                // Text; Math.Round on decimal rounds halves to even, so "12.5" becomes "12" and
                // "13.5" becomes "14".
                if (!mbAllowDecimal) {
                    this.Text = Convert.ToString(Math.Round(this.DecimalValue));                
                }
            }
        }   
        private bool mbAllowDecimal = false;
        public virtual bool UseCommaSeperator
        {
            get { return mbUseCommaSeperator; }
            set 
            {
                // Asking for true only shows WarningMessage; the field is reset to false every
                // time, so the getter always returns false.
                if (value == true)
                {
                    WarningMessage();
                }
                mbUseCommaSeperator = false; 
            }
        }

        [Browsable(false)]
        public virtual int IntValue
        {
            // Text that is not a decimal number in int range, empty included, reads as 0, and a
            // fraction is dropped; the other value getters read 0 for text IsNumeric rejects.
            get { decimal d; return decimal.TryParse(this.Text, out d) && d >= int.MinValue && d <= int.MaxValue ? (int)d : 0; }
        }

        /// <summary>
        /// This and the next two getters replace text IsNumeric rejects, empty included, with "0"
        /// before parsing under the current culture.
        /// </summary>
        [Browsable(false)]
        public virtual decimal DecimalValue
        {
            get { return decimal.Parse(!IsNumeric(this.Text) ? "0" : this.Text); }
        }

        [Browsable(false)]
        public virtual double DoubleValue
        {
            get { return double.Parse(!IsNumeric(this.Text) ? "0" : this.Text);}
        }

        [Browsable(false)]
        public virtual float FloatValue
        {
            get { return float.Parse(!IsNumeric(this.Text) ? "0" : this.Text); }
            
        }

        private int miDecimalPlaces = 0;
        public int DecimalPlaces
        {
            get
            {
                return miDecimalPlaces;
            }
            set
            {
                // The count is stored first, then the current value is rounded to it and Text
                // rewritten, e.g. "1.235" with 2 becomes "1.24" (halves to even); Math.Round
                // accepts only 0 to 28 places. OnKeyPress also uses the count to cap typed
                // fraction digits.
                miDecimalPlaces = value;
                Text = Convert.ToString(Math.Round(this.DecimalValue, miDecimalPlaces));
            }
        }

        /// <summary>
        /// True by default from the constructor, which makes PreProcessMessage consume Enter; false
        /// hands Enter to the base class, where the form's dialog-key handling such as an
        /// AcceptButton can see it.
        /// </summary>
        public bool InterceptEnterKey { get; set; }


        protected override void SetBoundsCore(int x, int y,
               int width, int height, BoundsSpecified specified)
        {
            // Keep the height fixed at 20, whatever height is requested
            base.SetBoundsCore(x, y, width, 20, specified);
        }

        /// <summary>
        /// Returning true consumes the key before the control sees it, false lets it on to normal
        /// processing (OnKeyDown, OnKeyPress). Only WM_KEYDOWN is filtered; other messages,
        /// including WM_SYSKEYDOWN for Alt combinations, go to the base class.
        /// </summary>
        public override bool PreProcessMessage(ref System.Windows.Forms.Message msg)
        {
            try
            {
                if (msg.Msg == WM_KEYDOWN)
                {

                    // For WM_KEYDOWN the wParam is the virtual-key code, which matches the Keys
                    // value without modifier flags.
                    Keys keyCode = (Keys)msg.WParam.ToInt32();

                    //---SET CONSTANTS NUMERIC VALUES------
                    bool iIsPureNumber = ((Int32)(keyCode) >= 48 && (Int32)(keyCode) <= 57
                        || (Int32)(keyCode) >= 96 && (Int32)(keyCode) <= 105);
                    bool bIsCtrlPressed = keyCode == Keys.Control;
                    // Each Ctrl test needs Control as the only modifier, so Ctrl+Shift+V and the
                    // like fall through to the final return true.
                    bool bIsCtrlZ = keyCode == Keys.Z && Control.ModifierKeys == Keys.Control;
                    bool bIsCtrlX = keyCode == Keys.X && Control.ModifierKeys == Keys.Control;
                    bool bIsCtrlC = keyCode == Keys.C && Control.ModifierKeys == Keys.Control;
                    bool bIsCtrlV = keyCode == Keys.V && Control.ModifierKeys == Keys.Control;
                    bool bIsDelete = keyCode == Keys.Delete;
                    bool bIsBackSpace = keyCode == Keys.Back;
                    bool bIsShift = (GetKeyState(VK_SHIFT) & 0x8000) != 0;
                    bool bIsArrowMovementKey = (keyCode == Keys.Left || keyCode == Keys.Right || 
                        keyCode == Keys.Up || keyCode == Keys.Down || 
                        keyCode == Keys.End || keyCode == Keys.Home || 
                        keyCode == Keys.Prior || keyCode == Keys.Next);
                    // The key of the culture's decimal separator (Oemcomma where it is a comma,
                    // else OemPeriod) passes only when decimals are allowed; the keypad Decimal key
                    // and the minus keys are in no list and are consumed below.
                    bool bIsPeriodAllowed = ((keyCode == (CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator == "," ? Keys.Oemcomma : Keys.OemPeriod) && mbAllowDecimal) 
                        | keyCode == Keys.Down | keyCode == Keys.Left | keyCode == Keys.Right);
                    bool bIsEnterKey = (keyCode == Keys.Return);
                    
                    // Shift blocks keypad digits as well as the top row, since both ranges count
                    // as pure numbers.
                    if (iIsPureNumber)
                    {
                        if (bIsShift)
                        {
                           //stops a shift + number from being typed
                           return true;
                        }
                    }

                    // Accepted keys return false so the control processes them; OnKeyPress still
                    // filters the characters they produce.
                    if (iIsPureNumber | bIsCtrlPressed | bIsDelete | 
                        bIsBackSpace | bIsArrowMovementKey |
                        bIsCtrlX | bIsCtrlC | bIsCtrlZ | bIsPeriodAllowed)
                    {
                        return false; 
                    }

                    // Ctrl+V passes only when every clipboard character is a digit, e.g. "123"
                    // passes while "1.5" or "-2" is consumed; empty text passes. With no text on
                    // the clipboard value is null, the loop throws, and the catch hands the
                    // message to the base class.
                    if (bIsCtrlV)
                    {
                        //NOTE: Pasting is handled in the WndProc method

                        IDataObject data;
                        data = Clipboard.GetDataObject();
                        string value = (string)data.GetData(typeof(string));
                        foreach (char test in value)
                        {
                            if (!char.IsDigit(test))
                                return true;
                        }
                        return false;
                    }

                    if (bIsEnterKey)
                    {
                        if (!this.InterceptEnterKey)
                            return base.PreProcessMessage(ref msg);
                    }

                    // Every other key down, letters and Tab included, is consumed here and never
                    // reaches the base class's dialog-key handling.
                    return true;

                }
               
                //ELSE - Message is not a WM_KEYDOWN
                return base.PreProcessMessage(ref msg);

            }
            catch { 

                //---EXCEPTION - let the base class handle the message
                return base.PreProcessMessage(ref msg);
            }
        }


        /// <summary>
        /// On WM_PASTE the digits of the clipboard text are inserted at the caret and the message
        /// is marked handled, so base.WndProc and its own paste never run; any other message, or a
        /// paste that throws, goes to the base.
        /// </summary>
        protected override void WndProc(ref System.Windows.Forms.Message m)
        {
            bool handled = false;
            try
            {
                if (m.Msg == WM_PASTE) // Paste message
                {
                    IDataObject data;
                    data = Clipboard.GetDataObject();
                    string value = (string)data.GetData(typeof(string));

                    // Read once before inserting; selected text is not replaced, the digits go in
                    // front of it.
                    int insertAt = this.SelectionStart;

                    // Only numeric characters are inserted.
                    // Reverse for loop, otherwise we clobber the passed string
                    for (int i = value.Length - 1; i >= 0; i--)
                    {
                        // Inserting from the end at one fixed index keeps the order: "1a2" at
                        // caret 0 inserts "2", then "1" in front of it, giving "12". Each insert
                        // sets Text and raises TextChanged.
                        if (NumericTextBox.IsNumeric(value[i]))
                        {
                            Text = Text.Insert(insertAt, value[i].ToString());
                        }
                    }
                    
                    handled = true;
                }
            }
            catch
            {
                handled = false;
            }
            if (handled)
                m.Result = new IntPtr(0);
            else
                base.WndProc(ref m);
        }


        /// <summary>
        /// Runs for keys PreProcessMessage let through; base.OnKeyPress raises KeyPress first, and
        /// setting e.Handled to true afterwards drops the character. Separators come from the
        /// current culture.
        /// </summary>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);

            NumberFormatInfo nf = CultureInfo.CurrentCulture.NumberFormat;
            string _period = nf.NumberDecimalSeparator;
            string _comma = nf.NumberGroupSeparator;
            string _negative = nf.NegativeSign;

            string ch = e.KeyChar.ToString();

            int position = this.SelectionStart;
            int dotPos = this.Text.IndexOf(_period);

            // When decimals are off this branch leaves the key alone; PreProcessMessage has
            // already consumed the decimal separator key.
            if (ch.Equals(_period))
            {
                // Decimal point accepted if allowed
                if (mbAllowDecimal)
                {
                    // Blocks a separator that would leave more than DecimalPlaces characters after
                    // it, e.g. Text "12345" with 2 places: at caret 1 four characters follow and
                    // it is blocked, at caret 3 two follow and it goes on to the next check.
                    if (miDecimalPlaces < (Text.Length - position))
                    {
                        e.Handled = true;
                    }

                    if (Text.IndexOf(_period) >= 0)
                    {
                        // No more than one decimal point, get rid of extra characters
                        e.Handled = true;
                        return;
                    }

                }              
            }

            else if (Char.IsDigit(e.KeyChar))
            {
                if (mbAllowDecimal)
                {
                    int distance = Text.Length - position - 1;

                    // Text.Substring(dotPos).Length is Text.Length - dotPos, so this holds when
                    // the caret is at or after the separator; at the separator itself the inner
                    // test fails and the digit is kept. With "1.23" and 2 places, carets 2 to 4
                    // are blocked while carets 0 and 1 are accepted.
                    if (dotPos != -1 && distance < Text.Substring(dotPos).Length)
                    {
                        // Decimal places follows the dot
                        if (position > dotPos && position <= Text.Length)
                        {

                            // Decimal places is not reached
                            if (Text.Substring(dotPos + 1).Length < miDecimalPlaces)
                            {
                                e.Handled = false;
                                return;
                            }
                            // Reached the maximum, get rid of extra characters
                            e.Handled = true;
                            return;
                        }
                    }
                    else
                    {
                        e.Handled = false;
                        return;
                    }           
                    
                }
                else
                {
                    // With decimals off every digit is accepted, whatever the length.
                    e.Handled = false;
                    return;
                }
            }
            else
            {
                // Operation Not Allowed...get rid of invalid character
                if ((int)e.KeyChar != 8)
                {
                    e.Handled = true;
                    SystemSounds.Beep.Play();
                }
            }

        }


        #region Inherited Code Hidden
        /// <summary>
        /// These members re-declare inherited TextBox properties only to hide them from the
        /// property grid and IntelliSense; each passes straight to the base, and those declared
        /// with new hide rather than override, so code holding the control as a TextBox reaches the
        /// base property directly.
        /// </summary>
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public override Boolean Multiline
        {
            get
            {
                return base.Multiline;
            }
            set
            {
                base.Multiline = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new bool WordWrap
        {
            get
            {
                return base.WordWrap;
            }
            set
            {
                base.WordWrap = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new ScrollBars ScrollBars
        {
            get
            {
                return base.ScrollBars;
            }
            set
            {
                base.ScrollBars = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new string[] Lines
        {
            get
            {
                return base.Lines;
            }
            set
            {
                base.Lines = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public override DockStyle Dock
        {
            get
            {
                return base.Dock;
            }
            set
            {
                base.Dock = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new CharacterCasing CharacterCasing
        {
            get
            {
                return base.CharacterCasing;
            }
            set
            {
                base.CharacterCasing = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new AutoCompleteStringCollection AutoCompleteCustomSource
        {
            get
            {
                return base.AutoCompleteCustomSource;
            }
            set
            {
                base.AutoCompleteCustomSource = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new AutoCompleteMode AutoCompleteMode
        {
            get
            {
                return base.AutoCompleteMode;
            }
            set
            {
                base.AutoCompleteMode = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new AutoCompleteSource AutoCompleteSource
        {
            get
            {
                return base.AutoCompleteSource;
            }
            set
            {
                base.AutoCompleteSource = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new bool AcceptsReturn
        {
            get
            {
                return base.AcceptsReturn;
            }
            set
            {
                base.AcceptsReturn = value;
            }
        }

        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new bool AcceptsTab
        {
            get
            {
                return base.AcceptsTab;
            }
            set
            {
                base.AcceptsTab = value;
            }
        }
        #endregion

        public NumericTextBox()
        {
            this.InitializeComponent();
            this.mbUseCommaSeperator = false;
            this.mbAllowDecimal = false;
            this.InterceptEnterKey = true;
        }

        /// <summary>
        /// True when the text form parses as int, decimal, double, long, short or float under the
        /// current culture with default styles, tried in that order. E.g. "12", "1.5" and, through
        /// double, "1e3" are numeric, while "", "abc" and a lone "." are not in a culture using "."
        /// as the decimal separator. A null Expression becomes an empty string for the int test,
        /// then ToString throws and the catch returns false.
        /// </summary>
        public static bool IsNumeric(System.Object Expression)
        {
            // Variable to collect the Return value of the TryParse method.
            bool isNum = false;

            // Define variable to collect out parameter of the TryParse method. If the conversion fails, the out parameter is zero.
            int retNum = 0;
            Decimal retNumD = new Decimal();
            double retNumDouble = 0;
            long retNumLong = 0;
            short retNumShort = 0;
            float retNumFloat = 0;

            try
            {
                if (Int32.TryParse(Convert.ToString(Expression), out retNum))
                {
                    isNum = true;
                }
                else if (Decimal.TryParse(Expression.ToString(), out retNumD))
                {
                    isNum = true;
                }
                else if (double.TryParse(Expression.ToString(), out retNumDouble))
                {
                    isNum = true;
                }
                else if (long.TryParse(Expression.ToString(), out retNumLong))
                {
                    isNum = true;
                }
                else if (short.TryParse(Expression.ToString(), out retNumShort))
                {
                    isNum = true;
                }
                else if (float.TryParse(Expression.ToString(), out retNumFloat))
                {
                    isNum = true;
                }
                else
                {
                    isNum = false;
                }
            }
            catch
            {
                isNum = false;
            }
            return isNum;
        }

        /// <summary>
        /// Shown by the UseCommaSeperator setter when it is asked for true.
        /// </summary>
        public void WarningMessage()
        {
           MessageBox.Show("The following property has not been implimented");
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
            this.components = new System.ComponentModel.Container();
        }
    }
}
