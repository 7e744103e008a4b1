' A right-aligned TextBox for dollar amounts that starts as "$0.00", filters keystrokes, and
' reformats its text through RawData. KeyDown decides per key whether to allow it and stores that
' in mbDoKeyPress, which KeyPress then reads to swallow or pass the character, so the two run as a
' pair. mbProcessing is a shared reentrancy flag: Enter, TextChanged and the RawData setter write
' Text, which raises TextChanged again, and the flag makes those nested calls return early. On
' entering, the stored amount is shown formatted and fully selected; on leaving, Text is written
' back through RawData.
Imports System.ComponentModel

Public Class MITAREXMaskedCurrencyBoxEx
    Inherits System.Windows.Forms.TextBox
    Implements ComponentModel.ISupportInitialize

    Public Event Change(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Change is raised after the base raises TextChanged, so the TextChanged handler below,
    ''' including any truncation it makes, has already run when Change listeners see the text.
    ''' </summary>
    protected overrides  Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent Change(Me, e)
    End Sub

    Public Event KeyPressEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event KeyDownEvent As System.Windows.Forms.KeyEventHandler
    Public Event OutOfRange(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Holds the amount with '$' and ',' removed. It is only written by the RawData setter and is
    ''' read again on Enter.
    ''' </summary>
    Private mRawData As String

    Private mbProcessing As Boolean
    Private miFmtDecDigits As Integer


    Public Sub New()
        mRawData = String.Empty

        mbProcessing = False
        miFmtDecDigits = 2
        mbDoKeyPress = True

        ' This is set before Text because the TextChanged raised by the next line reads Visible.
        ' That handler sees an unfocused box, so RawData becomes "0.00" at construction.
        mbVisible = True
        Text = "$0.00"
        TextAlign = Windows.Forms.HorizontalAlignment.Right
    End Sub

    <DefaultValue(2)>
    <Description("Number of digits to the right of the decimal place.")>
    Public Property FmtDecDigits() As Integer
        Get
            FmtDecDigits = miFmtDecDigits
        End Get
        Set(ByVal iValue As Integer)
            miFmtDecDigits = iValue
            SetMask()
        End Set
    End Property
    Public Sub ResetFmtDecDigits()
        FmtDecDigits = 2
    End Sub

    <DefaultValue(15)>
    <Description("Maximum number of whole number digits to the left of the decimal place.")>
    Public Property FmtIntDigits() As Integer
        Get
            FmtIntDigits = 0
        End Get
        Set(ByVal iValue As Integer)
        End Set
    End Property

    Private Sub SetMask()
    End Sub

    <DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property Value() As Double
        Get
            ' '$' and ',' are stripped before CDbl, so "$1,234.50" gives 1234.5. An empty Text
            ' makes CDbl throw.
            Value = CDbl(Me.Text.Replace("$", "").Replace(",", ""))
        End Get
        Set(ByVal iValue As Double)
            ' Writes plain ToString output. When the box is unfocused, TextChanged passes it
            ' through RawData, so 5 becomes "5" and then "$5.00".
            Me.Text = iValue.ToString()
        End Set
    End Property

    <DefaultValue(1.670000000000000E+308)> _
    <Description("The maximum range of a numeric edit control's contents.")> _
    Public Property MaxValue() As Double
        Get
            MaxValue = 0
        End Get
        Set(ByVal dValue As Double)
        End Set
    End Property
    Public Sub ResetMaxValue()
        MaxValue = 1.67E+308
    End Sub

    <DefaultValue(-1.670000000000000E+308)> _
    <Description("The minimum range of a numeric edit control's contents.")> _
    Public Property MinValue() As Double
        Get
            MinValue = 0
        End Get
        Set(ByVal dValue As Double)
        End Set
    End Property
    Public Sub ResetMinValue()
        MinValue = -1.67E+308
    End Sub

    Public Event ClickEvent As EventHandler
    ''' <summary>
    ''' Selects all text so the next typed digits replace it. It is skipped while a reformat holds
    ''' mbProcessing.
    ''' </summary>
    Private Sub MITAREXMaskedDoubleBoxEx_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        Try
            If mbProcessing Then
                Return
            End If
            SelectionStart = 0
            MyBase.SelectionLength = TextLength
            RaiseEvent ClickEvent(Me, e)

        Catch exp As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The setter ignores its value, so code in this class selects through MyBase.SelectionLength
    ''' instead.
    ''' </summary>
    Public Overrides Property SelectionLength() As Integer
        Get
            SelectionLength = MyBase.SelectionLength
        End Get
        Set(ByVal iValue As Integer)
        End Set
    End Property
    Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Redisplays the stored amount with grouping, so RawData "1234.5" shows "$1,234.50". The Text
    ''' write inside returns early in TextChanged because mbProcessing is set.
    ''' </summary>
    Private Sub MITAREXMaskedDoubleBoxEx_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        Dim dblText As Double
        Try
            If mbProcessing Then
                Return
            End If
            mbProcessing = True

            dblText = 0

            ' An empty or Nothing RawData shows as "$0.00".
            If mRawData IsNot Nothing AndAlso mRawData.Length > 0 Then
                dblText = CDbl(mRawData)
            End If

            Me.Text = dblText.ToString("$###,###,###,##0.00")

            Me.SelectionStart = 0
            MyBase.SelectionLength = Me.TextLength

            Select Case Me.TextAlign
            End Select
            Return
        Catch ex As Exception
        Finally
            ' Runs even when CDbl throws on an unparsable RawData, so the flag never stays set.
            mbProcessing = False
        End Try
    End Sub

    Private Sub MITAREXMaskedDoubleBoxEx_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
        Try
            If mbProcessing Then
                Return
            End If
            ' The RawData setter strips symbols and reformats Text. A value it cannot parse leaves
            ' Text unchanged, then makes CDbl throw, and the Catch clears the box.
            Me.RawData = Me.Text
            If Me.RawData.Length = 0 OrElse CDbl(Me.RawData) = 0 Then Me.Text = String.Empty
        Catch
            Me.Text = String.Empty
        End Try
    End Sub

    ''' <summary>
    ''' Written by KeyDown for each key and read by the following KeyPress.
    ''' </summary>
    Private mbDoKeyPress As Boolean
    Private Sub MITAREXMaskedCurrencyBoxEx_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim iDecimalLocation As Integer

        iDecimalLocation = -1
        mbDoKeyPress = True
        ' Tab, Delete, Backspace and any Ctrl combination skip filtering, so editing keys
        ' and shortcuts keep working. Shifted characters are blocked.
        If Not (e.KeyCode = Windows.Forms.Keys.Tab Or e.KeyCode = Windows.Forms.Keys.Delete Or e.KeyCode = Windows.Forms.Keys.Back Or e.Control) Then
            If e.Shift Then
                mbDoKeyPress = False
            ElseIf e.KeyCode = Windows.Forms.Keys.OemPeriod OrElse e.KeyCode = Windows.Forms.Keys.Decimal Then
                iDecimalLocation = Me.Text.IndexOf(".")
                ' A second '.' is refused unless the existing one lies inside the selection that
                ' typing would replace. With "$1.50", '.' at 2 and the caret at 5, 2 < 5 blocks
                ' it; with all five characters selected, 2 falls within 0..4 and it is allowed.
                If iDecimalLocation >= 0 AndAlso (iDecimalLocation < Me.SelectionStart OrElse iDecimalLocation >= Me.SelectionStart + MyBase.SelectionLength) Then
                    mbDoKeyPress = False
                    Return
                End If
            ElseIf Not Char.IsDigit(Chr(e.KeyValue)) Then
                If e.KeyValue < Keys.NumPad0 OrElse e.KeyValue > Keys.NumPad9 Then
                    mbDoKeyPress = False
                End If
            End If
        End If
    End Sub
	
	''' <summary>
	''' Nothing is deferred during designer initialization.
	''' </summary>
	Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            End Sub
	Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
	End Sub

    Public Property RawData() As String
        Get
            Return mRawData
        End Get
        Set(ByVal value As String)
            ' Digits grouping and the sign come from a three-section format: positive, negative,
            ' zero. "-1234.5" becomes "-$1,234.50", and "" becomes "0.00", shown as "$0.00".
            mRawData = value
            mRawData = mRawData.Replace("$", "")
            mRawData = mRawData.Replace(",", "")
            Dim rad As Double = 0
            If mRawData.Length <= 0 Then mRawData = "0.00"
            If Double.TryParse(mRawData, rad) Then
                Text = String.Format("{0:$#,##0.00;-$#,##0.00;$0.00}", CDbl(mRawData))
            End If
        End Set
    End Property

    Private Sub MITAREXMaskedCurrencyBoxEx_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Digits and '-' pass even when KeyDown refused the key. A minus key blocked in KeyDown is
        ' let through here, while shifted symbols such as '!' stay blocked.
        If Not mbDoKeyPress AndAlso Char.IsDigit(e.KeyChar) Then
            mbDoKeyPress = True
        ElseIf Not mbDoKeyPress AndAlso e.KeyChar = "-" Then
            mbDoKeyPress = True
        End If
        e.Handled = Not mbDoKeyPress
    End Sub

    Private Sub MITAREXMaskedCurrencyBoxEx_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        Try
            If mbProcessing Then
                Return
            End If
            mbProcessing = True

            ' Text is cut down when more than two characters follow the '.'. For example, "$1.234"
            ' has its '.' at 2, which is below 6 - 3, so it becomes "$1.23". If the stored RawData
            ' is negative, two characters are kept after the '.' as well.
            If TextLength > 3 AndAlso Text.IndexOf(".") >= 0 AndAlso Text.IndexOf(".") < (TextLength - 3) Then
                If Val(Me.RawData) < 0 Then
                    Me.Text = Me.Text.Substring(0, Me.Text.IndexOf(".") + 3)
                    Me.SelectionStart = Me.TextLength
                Else
                    Me.Text = Me.Text.Substring(0, Me.Text.IndexOf(".") + 3)
                    Me.SelectionStart = Me.TextLength
                End If
                ' The nested TextChanged from the truncation returned early, so RawData is not
                ' updated on this pass.
                Return
            End If

            ' Restores "$0.00" for an empty box. The nested TextChanged returns because
            ' mbProcessing is set.
            If TextLength <= 0 Then Text = "$0.00"

            ' RawData follows Text only when the box is hidden or unfocused, as with assignments
            ' from code. Typed text stays unformatted until Leave. Visible here is the shadowing
            ' property below.
            If (Me.Visible = False) OrElse (Me.Focused = False) Then
                mbProcessing = True
                Me.RawData = Me.Text
                mbProcessing = False
            End If
            Return
        Catch
        Finally
            mbProcessing = False
        End Try
    End Sub

    Private Sub MITAREXMaskedCurrencyBoxEx_LostFocus(sender As Object, e As System.EventArgs) Handles Me.Leave
        Try
            If (mbProcessing) Then
                Return
            End If

            Select Case TextAlign
                Case HorizontalAlignment.Left
                Case HorizontalAlignment.Right
                Case HorizontalAlignment.Center
            End Select
        Catch
        End Try
    End Sub

    Dim mbVisible As Boolean
    ''' <summary>
    ''' This shadows rather than overrides, so code holding a TextBox or Control reference sets only
    ''' MyBase.Visible and leaves mbVisible unchanged.
    ''' </summary>
    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property

End Class
