' A right-aligned TextBox for whole-number entry that keeps a cleaned copy of the committed text
' and redisplays it as focus moves. KeyDown sets a flag for each key, and KeyPress reads that flag
' to swallow characters that are not allowed. On Leave the text goes into RawData, which strips
' "$" and "," and rewrites the text as a plain integer, and a zero is blanked unless ShowZero is
' set. On GotFocus an empty box is refilled from the raw data and its text is selected. The Click,
' GotFocus, Leave and LostFocus handlers return early while mbProcessing is set, which happens
' only during GotFocus.
Imports System.ComponentModel

Public Class MITAREXMaskedLongBoxEx
    Inherits TextBox
    Implements ISupportInitialize


    ''' <summary>
    ''' The base call raises TextChanged first, so Change handlers run after TextChanged handlers.
    ''' Change fires on every text change, including those made by code in RawData, Leave and
    ''' GotFocus.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent Change(Me, e)
    End Sub

    Public Event Change(ByVal sender As Object, ByVal e As System.EventArgs)

#Region "Private Data Members"

    ''' <summary>
    ''' Holds the text committed by Leave with "$" and "," removed. It may still be non-numeric, as
    ''' with "abc", and is read by GotFocus and ShowZero.
    ''' </summary>
    Private mRawData As String = String.Empty
    Private mbProcessing As Boolean = False
#End Region

    Public Sub New()
        Me.Text = ""
        Me.TextAlign = HorizontalAlignment.Right
    End Sub

#Region "Format Control"
    Private miFmtDecDigits As Int32 = 2

    <Description("Number of digits to the right of the decimal place."), DefaultValue(2)>
    Public Property FmtDecDigits() As Int32
        Get
            Return miFmtDecDigits
        End Get
        Set(ByVal value As Int32)
            miFmtDecDigits = value
            SetMask()
        End Set
    End Property

    ''' <summary>
    ''' The Windows Forms designer finds ResetX methods by name and calls them to restore a property
    ''' default.
    ''' </summary>
    Public Sub ResetFmtDecDigits()
        FmtDecDigits = 2
    End Sub

    <Description("Maximum number of whole number digits to the left of the decimal place."), DefaultValue(15)>
    Public Property FmtIntDigits() As Int32
        Get
            Return 0
        End Get
        Set(ByVal value As Int32)
        End Set
    End Property

    Private Sub SetMask()
    End Sub
#End Region

#Region "Value"
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Value() As Int32
        Get
            ' Val reads only the leading numeric part, so "12abc" gives 12 and empty text gives 0.
            ' Text outside the Int32 range returns 0 rather than overflowing CInt, and CInt rounds
            ' halves to even, so "2.5" gives 2.
            Dim dValue As Double = Val(MyBase.Text)
            If dValue > Int32.MaxValue OrElse dValue < Int32.MinValue Then Return 0
            Return CInt(dValue)
        End Get
        Set(ByVal value As Int32)
            ' Sets only the displayed text; mRawData stays unchanged until the next Leave.
            MyBase.Text = value.ToString
        End Set
    End Property
#End Region

#Region "MaxValue"
    <Description("The maximum range of a numeric edit control's contents."), DefaultValue(1.67E+308)>
    Public Property MaxValue() As Double
        Get
            Return 0
        End Get
        Set(ByVal value As Double)
        End Set
    End Property

    Public Sub ResetMaxValue()
        MaxValue = 1.67E+308
    End Sub
#End Region

#Region "MinValue"
    <Description("The minimum range of a numeric edit control's contents."), DefaultValue(-1.67E+308)>
    Public Property MinValue() As Double
        Get
            Return 0
        End Get
        Set(ByVal value As Double)
        End Set
    End Property

    Public Sub ResetMinValue()
        MinValue = -1.67E+308
    End Sub
#End Region

#Region "ShowZero"
    Private mbShowZero As Boolean = False

    <Description("Indicates whether a value of zero (0) will be displayed in a numeric control's edit window."), DefaultValue(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)>
    Public Property ShowZero() As Boolean
        Get
            Return mbShowZero
        End Get
        Set(ByVal value As Boolean)
            mbShowZero = value
            ' Turning ShowZero on shows "0" at once when the stored raw data is zero. Turning it
            ' off leaves the current text as it is.
            If value Then
                Dim intValue As Integer = 0
                If Integer.TryParse(mRawData, intValue) Then
                    If CInt(mRawData) = 0 Then
                        Me.Text = "0"
                    End If
                End If

            End If
        End Set
    End Property
#End Region

#Region "ClickEvent"

    Public Event ClickEvent As EventHandler


    Private Sub MITAREXMaskedLongBoxEx_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Click
        Try
            If mbProcessing Then Exit Sub
            RaiseEvent ClickEvent(Me, e)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitializeComponent()

    End Sub

    Private Sub MITAREXMaskedLongBoxEx_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        Try
            If mbProcessing Then Exit Sub
            mbProcessing = True
            Dim currencyValue As Integer = 0
            ' currencyValue stays 0 when the raw data is empty or is not an integer.
            If Not String.IsNullOrEmpty(mRawData) Then
                If Integer.TryParse(mRawData, currencyValue) Then
                    currencyValue = CInt(Me.mRawData)
                End If
            End If
            ' The box is refilled and selected only when it is empty. For example, raw "0" with
            ' ShowZero off was blanked on Leave, and focus brings back "0" with all of it
            ' selected.
            If Not String.IsNullOrEmpty(Me.Text) Then Exit Sub
            Me.Text = currencyValue.ToString("########0")

            Me.SelectionStart = 0
            Me.SelectionLength = Me.TextLength
            Dim alignment As HorizontalAlignment = Me.TextAlign
        Catch ex As Exception
        Finally
            mbProcessing = False
        End Try
    End Sub

    Private Sub MITAREXMaskedLongBoxEx_Leave(sender As Object, e As EventArgs) Handles Me.Leave
        Try
            If mbProcessing Then Exit Sub
            Me.RawData = Me.Text
            ' CInt throws on non-numeric text such as "abc", and the Catch then clears the box.
            If Me.RawData.Length = 0 OrElse (CInt(Me.RawData) = 0 AndAlso Not mbShowZero) Then
                Me.Text = String.Empty
            End If
        Catch
            Me.Text = String.Empty
        End Try
    End Sub

    Private mbDoKeyPress As Boolean = True

    Private Sub MITAREXMaskedLongBoxEx_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Decides for each key whether the KeyPress that follows is cancelled. A key held with
        ' Shift is always blocked.
        mbDoKeyPress = True
        If (e.Shift) Then
            mbDoKeyPress = False
            Exit Sub
        End If

        If ((e.KeyCode = Keys.Tab) Or (e.KeyCode = Keys.Delete) Or (e.KeyCode = Keys.Back) Or (e.Control)) Then Exit Sub
        ' Top-row digit keys have the codes 48 to 57 and pass. Codes 96 to 105 are Keys.NumPad0 to
        ' NumPad9, and every other key, including minus and period, is blocked.
        If Char.IsDigit(Chr(e.KeyValue)) Then Exit Sub
        If e.KeyValue < 96 OrElse e.KeyValue > 105 Then
            mbDoKeyPress = False
        End If
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    Public Property RawData As String
        Get
            Return mRawData
        End Get
        Set(value As String)
            ' "$1,200" becomes "1200", and the text is rewritten in "D" format. Text that is not
            ' an integer, or a zero while ShowZero is off, leaves the displayed text untouched.
            mRawData = value
            mRawData = mRawData.Replace("$", "")
            mRawData = mRawData.Replace(",", "")
            Dim ivalue As Integer = 0
            If Integer.TryParse(mRawData, ivalue) Then
                If mbShowZero OrElse ivalue <> 0 Then
                    MyBase.Text = String.Format("{0:D}", CInt(mRawData))
                End If
            End If
        End Set
    End Property

    Private Sub MITAREXMaskedLongBoxEx_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' Cancels the character when KeyDown cleared mbDoKeyPress.
        e.Handled = Not mbDoKeyPress
    End Sub

    Private Sub MITAREXMaskedLongBoxEx_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
    End Sub

#End Region

    Public Event KeyPressEvent As KeyPressEventEventHandler
    Public Delegate Sub KeyPressEventEventHandler(ByVal sender As Object, ByVal e As KeyEventArgs)
    Public Event KeyDownEvent As KeyEventHandler

    Public Event OutOfRange(ByVal sender As Object, ByVal e As System.EventArgs)
    Private mbVisible As Boolean = True

    ''' <summary>
    ''' Keeps its own flag, so reads return the last value set rather than the base value, which
    ''' also depends on the parent. Because the property is Shadows, code that holds the box as a
    ''' Control reference bypasses it.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property

    Private Sub MITAREXMaskedLongBoxEx_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        Try
            If mbProcessing Then Exit Sub
            Dim alignment As HorizontalAlignment = Me.TextAlign
        Catch ex As Exception

        End Try
    End Sub

End Class
