Imports System.Reflection

Public Class MaskedBoxTests
    <Theory>
    <InlineData("1234.5", "$1,234.50", 1234.5)>
    <InlineData("$-3", "-$3.00", -3.0)>
    <InlineData("", "$0.00", 0.0)>
    Public Sub CurrencyBoxFormatsRawDataAndParsesValue(raw As String, shown As String, value As Double)
        Using box As New MITAREXMaskedCurrencyBoxEx()
            box.RawData = raw
            Assert.Equal(shown, box.Text)
            Assert.Equal(value, box.Value)
        End Using
    End Sub

    <Theory>
    <InlineData(2, "1,234.567", "1234.57")>
    <InlineData(3, "12.34567", "12.346")>
    <InlineData(4, "$0.5", "0.5000")>
    Public Sub DoubleBoxRoundsToItsDecimalDigits(digits As Integer, raw As String, shown As String)
        Using box As New MITAREXMaskedDoubleBoxEx()
            box.FmtDecDigits = digits
            box.RawData = raw
            Assert.Equal(shown, box.Text)
            Assert.Equal(CDbl(shown), box.Value)
        End Using
    End Sub

    Private Shared Sub Raise(box As Control, handler As String, args As EventArgs)
        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {args})
    End Sub

    <Theory>
    <InlineData(GetType(MITAREXMaskedCurrencyBoxEx))>
    <InlineData(GetType(MITAREXMaskedDoubleBoxEx))>
    Public Sub DecimalPointTypedJustBeforeTheFirstIsRefused(boxType As Type)
        Using box = CType(Activator.CreateInstance(boxType), TextBoxBase)
            box.Text = "12.50"
            box.Select(box.Text.IndexOf("."), 0)
            Raise(box, "OnKeyDown", New KeyEventArgs(Keys.OemPeriod))
            Dim press As New KeyPressEventArgs("."c)
            Raise(box, "OnKeyPress", press)
            Assert.True(press.Handled)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleBoxKeepsAnElevenDigitAmountOnLeave()
        Using box As New MITAREXMaskedDoubleBoxEx()
            box.Text = "12345678901"
            Raise(box, "OnLeave", EventArgs.Empty)
            Assert.Equal(12345678901.0, box.Value)
        End Using
    End Sub

    <Fact>
    Public Sub LongBoxShowsDigitsAndZeroOnlyWhenAsked()
        Using box As New MITAREXMaskedLongBoxEx()
            box.RawData = "$1,234"
            Assert.Equal("1234", box.Text)
            Assert.Equal(1234, box.Value)

            box.Text = ""
            box.RawData = "0"
            Assert.Equal("", box.Text)
            box.ShowZero = True
            Assert.Equal("0", box.Text)
        End Using
    End Sub
End Class
