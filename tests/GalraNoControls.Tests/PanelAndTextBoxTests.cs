using System;
using System.Drawing;
using System.Globalization;
using System.Threading;
using System.Windows.Forms;
using GalraNo.Controls.Drawing;
using GalraNo.Controls.Panels;
using GalraNo.Controls.TextBox;
using Xunit;

namespace GalraNo.Controls.Tests
{
    public class PanelAndTextBoxTests
    {
        private static Color PixelAt(Control control, int x, int y)
        {
            using (var bitmap = new Bitmap(control.Width, control.Height))
            {
                control.DrawToBitmap(bitmap, new Rectangle(0, 0, control.Width, control.Height));
                return bitmap.GetPixel(x, y);
            }
        }

        [Fact]
        public void GradientPanel_PaintsVerticalGradient()
        {
            DrawGradient.PermitGradients = true;
            using (var panel = new GradientPanel { Size = new Size(40, 100), ColorBegin = Color.White, ColorEnd = Color.Blue, GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical, SpectrumCentering = SpectrumTypes.Graduated })
            {
                Color top = PixelAt(panel, 20, 1);
                Color bottom = PixelAt(panel, 20, 98);
                Assert.True(top.R > 200 && top.B > 200, "top " + top);
                Assert.True(bottom.R < 60 && bottom.B > 200, "bottom " + bottom);
            }
        }

        [Fact]
        public void HotTrackPanel_PaintsHotColoursUntilStopped()
        {
            using (var panel = new HotTrackPanel { Size = new Size(30, 30), ColorBegin = Color.White, ColorEnd = Color.White, HotTrackColorBegin = Color.Red, HotTrackColorEnd = Color.Red })
            {
                panel.ForceHotTrackStart();
                Assert.Equal(Color.Red.ToArgb(), PixelAt(panel, 15, 15).ToArgb());
                panel.ForceHotTrackStop();
                Assert.Equal(Color.White.ToArgb(), PixelAt(panel, 15, 15).ToArgb());
            }
        }

        private class TypingNumericTextBox : NumericTextBox
        {
            public bool Refuses(char key)
            {
                var e = new KeyPressEventArgs(key);
                OnKeyPress(e);
                return e.Handled;
            }
        }

        private class TypingMoneyTextBox : MoneyTextBox
        {
            public bool Refuses(char key)
            {
                var e = new KeyPressEventArgs(key);
                OnKeyPress(e);
                return e.Handled;
            }
        }

        [Theory]
        [InlineData("12", 2, '5', false)]
        [InlineData("12", 2, 'a', true)]
        [InlineData("12", 2, '-', true)]
        [InlineData("12", 2, '\b', false)]
        [InlineData("1.2", 3, '3', false)]
        [InlineData("1.23", 4, '4', true)]
        [InlineData("1.2", 3, '.', true)]
        public void NumericTextBox_FiltersTypedKeys(string text, int caret, char key, bool refused)
        {
            using (var box = new TypingNumericTextBox { AllowDecimal = true, DecimalPlaces = 2 })
            {
                box.Text = text;
                box.SelectionStart = caret;
                Assert.Equal(refused, box.Refuses(key));
            }
        }

        [Fact]
        public void NumericTextBox_TakesTheCommaAsDecimalSeparatorWhereTheCultureUsesOne()
        {
            CultureInfo before = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                using (var box = new TypingNumericTextBox { AllowDecimal = true, DecimalPlaces = 2 })
                {
                    box.Text = "12";
                    box.SelectionStart = 2;
                    Message keyDown = Message.Create(IntPtr.Zero, 0x100, (IntPtr)(int)Keys.Oemcomma, IntPtr.Zero);
                    Assert.False(box.PreProcessMessage(ref keyDown));
                    Assert.False(box.Refuses(','));

                    box.Text = "1,23";
                    box.SelectionStart = 4;
                    Assert.True(box.Refuses('4'));
                }
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = before;
            }
        }

        [Fact]
        public void NumericTextBox_IntValueDropsTheFractionOfDecimalText()
        {
            using (var box = new NumericTextBox { AllowDecimal = true, DecimalPlaces = 2 })
            {
                box.Text = "12.75";
                Assert.Equal(12, box.IntValue);
            }
        }

        [Fact]
        public void MoneyTextBox_RefusesLettersAndFillsDigitsIntoMask()
        {
            using (var box = new TypingMoneyTextBox())
            {
                Assert.True(box.Refuses('x'));
                Assert.False(box.Refuses('7'));
                box.Text = "12345";
                Assert.Equal("123.45", box.Text);
                Assert.Equal(123.45m, box.DecimalValue);
            }
        }

        [Fact]
        public void MoneyTextBox_RaisesTextChangedWhenTheLastDigitIsDeleted()
        {
            using (var box = new TypingMoneyTextBox())
            {
                box.Text = "12345";
                int raised = 0;
                box.TextChanged += (s, e) => raised++;
                box.Text = string.Empty;
                Assert.Equal(1, raised);
            }
        }
    }
}
