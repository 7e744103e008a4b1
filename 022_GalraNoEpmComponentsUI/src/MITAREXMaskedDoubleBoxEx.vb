' A right-aligned text box for typing a decimal number shown with two, three or four fractional
' digits, as chosen by FmtDecDigits. KeyDown decides for each key whether the KeyPress that
' follows is swallowed, and TextChanged cuts surplus fractional digits while the user types.
' GotFocus rebuilds the text from the stored RawData with fixed decimals and selects all of it.
' Leave pushes the edited text back through RawData. The mbProcessing flag is raised only inside
' GotFocus, so its own Text assignment is not truncated and does not re-enter the other handlers.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel

Public Class MITAREXMaskedDoubleBoxEx
    Inherits System.Windows.Forms.TextBox
    Implements ISupportInitialize

    Public Event Change(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event KeyPressEvent(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event KeyDownEvent As System.Windows.Forms.KeyEventHandler
    Public Event OutOfRange(ByVal sender As System.Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Unformatted value written by RawData and read back by GotFocus, with "$" and "," removed on
    ''' every set.
    ''' </summary>
    Private mRawData As String = String.Empty
    ''' <summary>
    ''' While true, the Click, Leave, TextChanged and LostFocus handlers return at once.
    ''' </summary>
    Private mbProcessing As Boolean = False

    Public Sub New()
        Text = ""
        TextAlign = HorizontalAlignment.Right
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        ' Raised for every text change, including those made by code in GotFocus, TextChanged and
        ' RawData.
        RaiseEvent Change(Me, e)
    End Sub


    ''' <summary>
    ''' 3 and 4 select three and four decimals, and any other value, including the default 2, falls
    ''' back to two decimals in every test below.
    ''' </summary>
    Private miFmtDecDigits As Integer = 2
    <DefaultValue(2), _
     Description("Number of digits to the right of the decimal place.")> _
     Public Property FmtDecDigits() As Integer
        Get
            Return miFmtDecDigits
        End Get
        Set(ByVal value As Integer)
            miFmtDecDigits = value
            SetMask()
        End Set
    End Property

    Public Sub ResetFmtDecDigits()
        FmtDecDigits = 2
    End Sub

    <Description("Maximum number of whole number digits to the left of the decimal place."), _
    DefaultValue(15)> _
    Public Property FmtIntDigits() As Integer
        Get
            Return 0
        End Get

        Set(ByVal value As Integer)

        End Set
    End Property

    Private Sub SetMask()
    End Sub

    ''' <summary>
    ''' Hidden from the Properties window and from designer-generated code.
    ''' </summary>
    <Browsable(False), _
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
     Public Overloads Property Value() As Double
        Get
            ' Val reads only the leading numeric part of Text, so "12.5abc" gives 12.5 and an
            ' empty box gives 0.
            Return Val(Text)
        End Get
        Set(ByVal Value As Double)
            ' Setting Text here fires TextChanged, which cuts the digits, and RawData then rounds
            ' them: 2.678 becomes "2.67", then "2.68". Zero stays as "0".
            Text = Value.ToString
            RawData = Value.ToString
        End Set
    End Property

    <DefaultValue(1.67E+308), _
     Description("The maximum range of a numeric edit control's contents.")> _
     Public Overloads Property MaxValue() As Double
        Get
            Return 0
        End Get
        Set(ByVal Value As Double)
        End Set
    End Property

    Public Sub ResetMaxValue()
        MaxValue = 1.67E+308
    End Sub

    <DefaultValue(-1.67E+308), _
     Description("The minimum range of a numeric edit control's contents.")> _
     Public Overloads Property MinValue() As Double
        Get
            Return 0
        End Get
        Set(ByVal Value As Double)
        End Set
    End Property

    Public Sub ResetMinValue()
        MinValue = -1.67E+308
    End Sub

    ' Click event
    Public Event ClickEvent As EventHandler
    Private Sub MITAREXMaskedDoubleBoxEx_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        Try
            ' Click is forwarded as ClickEvent unless a GotFocus reformat is under way.
            If mbProcessing Then Exit Sub
            RaiseEvent ClickEvent(Me, e)
        Catch
        End Try
    End Sub

    Private Sub InitializeComponent()

    End Sub

    Private Sub MITAREXMaskedDoubleBoxEx_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        Try

            If mbProcessing Then Exit Sub
            mbProcessing = True
            ' val stays 0 when mRawData is empty or cannot be parsed, so the box shows "0.00" with
            ' two decimals.
            Dim val As Double = 0

            If Not String.IsNullOrEmpty(mRawData) Then
                If Double.TryParse(mRawData, val) Then
                    val = CDbl(mRawData)
                End If
            End If

            If miFmtDecDigits = 3 Then
                ' The "#" placeholders drop leading zeros while the "0" before the point keeps
                ' one, so 0.5 gives "0.500". No group separators are added.
                Text = val.ToString("########0.000")
            ElseIf miFmtDecDigits = 4 Then
                Text = val.ToString("########0.0000")
            Else
                Text = val.ToString("########0.00")
            End If
            ' Selecting the whole text lets the next keystroke replace it.
            SelectionStart = 0
            SelectionLength = Me.TextLength
            Dim t As HorizontalAlignment = TextAlign
        Catch ex As Exception
        Finally
            ' Clearing the flag in Finally keeps the other handlers working even if formatting
            ' throws.
            mbProcessing = False
        End Try

    End Sub

    'Gets the formatted value or raw (unformatted) value
    Private Sub MITAREXMaskedDoubleBoxEx_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Leave

        Try
            If mbProcessing Then Exit Sub

            ' An empty box is treated as zero so that CDbl below has text to convert.
            If Text.Trim() = String.Empty Then Text = "0"

            ' Fractions below one are kept as typed, because the rounding test below would round them
            ' to zero and clear the box.
            If CDbl(Text) >= 0.001 And CDbl(Text) <= 0.999 Then
                RawData = Text
            Else
                ' For 1.2 with two decimals, RawData makes the text "1.20", and Math.Round gives
                ' 1, so the text is kept.
                RawData = Text
                ' Math.Round rounds, so values such as 0 or 0.0004 leave an empty box instead of a zero.
                If RawData.Length = 0 OrElse Math.Round(CDbl(RawData)) = 0 Then Text = String.Empty
            End If
        Catch
            ' Any text that CDbl cannot convert, such as a lone "-", clears the box.
            Text = String.Empty
        End Try
    End Sub

    ''' <summary>
    ''' KeyDown's verdict on the current key, read by the KeyPress handler. KeyDown resets it to
    ''' True on every key.
    ''' </summary>
    Private mbDoKeyPress As Boolean = True
    Private Sub MITAREXMaskedDoubleBoxEx_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim iDecPos As Integer = -1
        mbDoKeyPress = True

        ' Every Shift combination is refused, so shifted digit keys that produce symbols cannot be
        ' typed.
        If e.Shift Then
            mbDoKeyPress = False
        ElseIf e.KeyCode = Keys.Tab Or e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Or e.Control = True Then
            ' allow these thru - KeyPress eats them
        ElseIf e.KeyCode = Keys.Decimal Or e.KeyCode = Keys.OemPeriod Then
            ' A second point is refused unless the existing one lies inside the selection that
            ' typing will replace. With "1.5" and "1" selected (start 0, length 1), the point at
            ' index 1 is outside, so the key is refused.
            iDecPos = Text.IndexOf(".")
            If iDecPos >= 0 Then ' If there is a decimal point already in the Text
                ' If the decimal point is NOT in the selected text do not allow entry of another one
                If iDecPos < SelectionStart OrElse iDecPos >= (SelectionStart + SelectionLength) Then
                    mbDoKeyPress = False
                End If
            End If
        ElseIf Not Char.IsDigit(Chr(e.KeyValue)) Then
            ' Key values 96 to 105 are Keys.NumPad0 to Keys.NumPad9, whose codes do not map to
            ' digit characters through Chr. Letters and the minus key fall through to the refusal.
            If e.KeyValue < 96 OrElse e.KeyValue > 105 Then
                mbDoKeyPress = False
            End If
        End If
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub


    ''' <summary>
    ''' Only a string that parses to a nonzero value rewrites Text. "$1,234.5" is stored as "1234.5"
    ''' and shown as "1234.50", because "F" uses the culture's default decimal count. Zero or
    ''' unparsable input is still stored, but leaves Text as it was.
    ''' </summary>
    Public Property RawData() As String
        Get
            Return (mRawData)
        End Get
        Set(ByVal Value As String)

            mRawData = Value
            mRawData = mRawData.Replace("$", "")
            mRawData = mRawData.Replace(",", "")

            Dim dblTest As Double = 0
            If Double.TryParse(mRawData, dblTest) Then
                If dblTest <> 0 Then
                    If miFmtDecDigits = 3 Then
                        Text = String.Format("{0:F3}", CDbl(mRawData))
                    ElseIf miFmtDecDigits = 4 Then
                        Text = String.Format("{0:F4}", CDbl(mRawData))
                    Else
                        Text = String.Format("{0:F}", CDbl(mRawData))
                    End If
                End If
            End If
        End Set
    End Property

    Private Sub MITAREXMaskedDoubleBoxEx_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Marking the key handled drops a character that KeyDown refused.
        e.Handled = Not mbDoKeyPress
    End Sub

    Private Sub MITAREXMaskedDoubleBoxEx_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        Try
            If mbProcessing Then Exit Sub
            If miFmtDecDigits = 3 Then
                ' The text is cut, not rounded, to the point plus three digits. "1.23456" has its
                ' point at 1, below 7 - 4 = 3, so it becomes "1.234". The caret is then moved to
                ' the end, and the TextChanged raised by the reassignment finds nothing left to
                ' cut.
                If Me.TextLength > 4 AndAlso Text.IndexOf(".") >= 0 AndAlso Text.IndexOf(".") < (Me.TextLength - 4) Then
                    Text = Text.Substring(0, Text.IndexOf(".") + 4)
                    SelectionStart = Me.TextLength
                End If
            ElseIf miFmtDecDigits = 4 Then
                If Me.TextLength > 5 AndAlso Text.IndexOf(".") >= 0 AndAlso Text.IndexOf(".") < (Me.TextLength - 5) Then
                    Text = Text.Substring(0, Text.IndexOf(".") + 5)
                    SelectionStart = Me.TextLength
                End If
            Else
                If Me.TextLength > 3 AndAlso Text.IndexOf(".") >= 0 AndAlso Text.IndexOf(".") < (Me.TextLength - 3) Then
                    Text = Text.Substring(0, Text.IndexOf(".") + 3)
                    SelectionStart = Me.TextLength
                End If
            End If
        Catch

        End Try
    End Sub

    Private Sub MITAREXMaskedDoubleBoxEx_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        Try
            If mbProcessing Then Exit Sub

            Dim t As HorizontalAlignment = TextAlign

        Catch

        End Try
    End Sub

    Private mbVisible As Boolean = True
    ''' <summary>
    ''' Reading this shadowed property returns the last value set here, not whether the base control
    ''' is actually shown, for example under a hidden parent.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get

        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property
End Class
