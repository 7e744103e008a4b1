''' <summary>
''' Wraps an inner masked text box as a numeric entry control. Most properties forward straight to
''' that box, while the range limits, zero display and digit settings are kept in fields here. Each
''' text change runs through txtMaskedTextBoxEx_TextChanged, which applies the zero-display rule,
''' checks for blank input, then MaxValue, then MinValue, then the numeric pattern, and only after
''' all of these raises Change. Out-of-range input shows a message box unless an OutOfRange handler
''' has been attached, in which case OutOfRange is raised instead. TextBox and
''' MITAREXBaseMaskedTextBox are separate controls that paint their text in black while disabled and
''' turn tabs into spaces.
''' </summary>
Public Class MITAREXMaskedNumericBoxEx
    Inherits MITAREXReleaserControl
    Implements System.ComponentModel.ISupportInitialize
    Public Enum JustificationType
        Left
        Center
        Right
    End Enum

    ''' <summary>
    ''' Attaching any handler sets mbOutOfRangeHandled, which switches every range check in
    ''' txtMaskedTextBoxEx_TextChanged from a message box to raising this event; removing a handler
    ''' leaves the flag set.
    ''' </summary>
    Public Custom Event OutOfRange As System.EventHandler
        AddHandler(ByVal value As System.EventHandler)
            mbOutOfRangeHandled = True
        End AddHandler
        RemoveHandler(ByVal value As System.EventHandler)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Raised only when the text passes the blank, MaxValue and MinValue checks, after
    ''' ValidateNumericTextBox has run.
    ''' </summary>
    Event Change(ByVal sender As Object, ByVal e As System.EventArgs)

    Const INT_DEFAULT_FMTINTDIGITS As Integer = 15
    Const DBL_DEFAULT_MAXVALUE As Double = 1.670000000000000E+308
    Const DBL_DEFAULT_MINVALUE As Double = -1.670000000000000E+308
    Const BOO_DEFAULT_SHOWZERO As Boolean = True

    Private miFmtIntDigits As Integer = INT_DEFAULT_FMTINTDIGITS
    Private mdMaxValue As Double = DBL_DEFAULT_MAXVALUE
    Private mdMinValue As Double = DBL_DEFAULT_MINVALUE
    Private mbShowZero As Boolean = BOO_DEFAULT_SHOWZERO
    ''' <summary>
    ''' Once True, nothing shown here sets it back to False.
    ''' </summary>
    Private mbOutOfRangeHandled As Boolean = False
    Private msMask As String = "##########"
    Private msCharacterTable As String = String.Empty
    Private mbUseUnderline As Boolean = False
    ''' <summary>
    ''' Holds the last value given to Visible, so the shadowing property reports what the caller
    ''' asked for.
    ''' </summary>
    Private mbVisible As Boolean = True

    <System.ComponentModel.Description("Maximum number of whole number digits to the left of the decimal place.")> _
    <System.ComponentModel.DefaultValue(15)> _
    Public Overridable Property FmtIntDigits() As Integer
        Get
            Return miFmtIntDigits
        End Get
        Set(ByVal Value As Integer)
            miFmtIntDigits = Value
        End Set
    End Property

    Public Sub ResetFmtIntDigits()
        FmtIntDigits = INT_DEFAULT_FMTINTDIGITS
    End Sub

    <System.ComponentModel.Description("If True, the contents of the text box will be selected when the text box receives focus.")> _
    <System.ComponentModel.DefaultValue(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property FocusSelect() As Boolean
        Get
            Return txtMaskedTextBoxEx.FocusSelect
        End Get
        Set(ByVal Value As Boolean)
            txtMaskedTextBoxEx.FocusSelect = Value
        End Set
    End Property

    Public Sub ResetFocusSelect()
        FocusSelect = True
    End Sub

    <System.ComponentModel.Description("Indicates how the text should be aligned for edit controls.")> _
    <System.ComponentModel.DefaultValue(JustificationType.Right)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property Justification() As JustificationType
        Get
            Dim eResult As JustificationType

            ' Any alignment other than Left or Center reads back as Right.
            Select Case txtMaskedTextBoxEx.TextAlign
                Case HorizontalAlignment.Left
                    eResult = JustificationType.Left
                Case HorizontalAlignment.Center
                    eResult = JustificationType.Center
                Case Else '===> HorizontalAlignment.Right:
                    eResult = JustificationType.Right
            End Select

            Return eResult
        End Get
        Set(ByVal Value As JustificationType)
            Select Case Value
                Case JustificationType.Left
                    txtMaskedTextBoxEx.TextAlign = HorizontalAlignment.Left
                Case JustificationType.Center
                    txtMaskedTextBoxEx.TextAlign = HorizontalAlignment.Center
                Case Else '===> JustificationType.Right:
                    txtMaskedTextBoxEx.TextAlign = HorizontalAlignment.Right
            End Select
        End Set
    End Property

    Public Sub ResetJustification()
        Justification = JustificationType.Right
    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Description("Indicates how the text should be aligned for edit controls; 0 = Left, 1 = Center, 2 = Right.")> _
    <System.ComponentModel.DefaultValue(2)> _
    Public Property JustificationInt() As Integer
        Get
            ' Exposes the enum as 0, 1 or 2 for callers that work with plain integers.
            Return CType(Justification, Int32)
        End Get
        Set(ByVal Value As Integer)
            ' The cast does no range check; for example, 5 becomes an undefined enum value, and
            ' the setter's Case Else maps it to Right.
            Justification = CType(Value, JustificationType)
        End Set
    End Property

    <System.ComponentModel.Description("The maximum range of a numeric edit control's contents.")> _
        <System.ComponentModel.DefaultValue(DBL_DEFAULT_MAXVALUE)> _
      Public Overridable Property MaxValue() As Double
        Get
            Return mdMaxValue
        End Get
        Set(ByVal Value As Double)
            mdMaxValue = Value
        End Set
    End Property

    <System.ComponentModel.Description("Sets the mask property of a numeric edit control's contents.")> _
    <System.ComponentModel.DefaultValue("##########")> _
    Public Overridable Property Mask() As String
        Get
            Return msMask
        End Get
        Set(ByVal Value As String)
            ' The getter returns this field, while the setter also pushes the mask to the inner
            ' box.
            msMask = Value
            txtMaskedTextBoxEx.Mask = Value
        End Set
    End Property
    Public Overridable Sub ResetMaxValue()
        MaxValue = DBL_DEFAULT_MAXVALUE
    End Sub

    <System.ComponentModel.Description("The minimum range of a numeric edit control's contents.")> _
    <System.ComponentModel.DefaultValue(DBL_DEFAULT_MINVALUE)> _
    Public Overridable Property MinValue() As Double
        Get
            Return mdMinValue
        End Get
        Set(ByVal Value As Double)
            mdMinValue = Value
        End Set
    End Property

    Public Overridable Sub ResetMinValue()
        MinValue = DBL_DEFAULT_MINVALUE
    End Sub

    <System.ComponentModel.Description("If True, the contents of the text box will be selected when the text box receives focus.")> _
    <System.ComponentModel.DefaultValue("_"c)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property PromptChar() As Char
        Get
            Return txtMaskedTextBoxEx.PromptChar
        End Get
        Set(ByVal Value As Char)
            txtMaskedTextBoxEx.PromptChar = Value
        End Set
    End Property

    Public Sub ResetPromptChar()
        PromptChar = "_"c
    End Sub

    <System.ComponentModel.Description("Emulates the Sheridan/Infragistics SITXEDIT control RawData property by getting/setting the text box value without the prompt characters or literals.")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property RawData() As String
        Get
            Return txtMaskedTextBoxEx.RawData
        End Get
        Set(ByVal Value As String)
            txtMaskedTextBoxEx.RawData = Value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets a value indicating whether text in the text box is read-only.")> _
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return txtMaskedTextBoxEx.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            txtMaskedTextBoxEx.ReadOnly = Value
        End Set
    End Property

    Public Sub ResetReadOnly()
        [ReadOnly] = False
    End Sub

    <System.ComponentModel.Description("Indicates whether a value of zero (0) will be displayed in a numeric control's edit window.")> _
    <System.ComponentModel.DefaultValue(BOO_DEFAULT_SHOWZERO)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property ShowZero() As Boolean
        Get
            Return mbShowZero
        End Get
        Set(ByVal Value As Boolean)
            mbShowZero = Value

            ' Reapplies the zero rule at once, so switching ShowZero changes what an empty or zero
            ' box shows.
            DoShowZeroCheck()
        End Set
    End Property

    Public Sub ResetShowZero()
        ShowZero = True
    End Sub

    Private Sub DoShowZeroCheck()
        ' Val reads only the leading numeric part and gives 0 for empty text, so "", "0", "0.00"
        ' and "abc" all count as zero here.
        If Val(txtMaskedTextBoxEx.Text) = 0 Then
            If mbShowZero Then
                txtMaskedTextBoxEx.RawData = "0"
            Else
                ' With ShowZero off, a zero value is replaced by a single prompt character, so the
                ' box looks blank.
                txtMaskedTextBoxEx.RawData = txtMaskedTextBoxEx.PromptChar
            End If
        End If
    End Sub

    <System.ComponentModel.Description("The text associated with the control.")> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property Text() As String
        Get
            Return txtMaskedTextBoxEx.Text
        End Get
        Set(ByVal Value As String)
            txtMaskedTextBoxEx.Text = Value
        End Set
    End Property

    Public Sub New()
        ' The properties that forward to txtMaskedTextBoxEx are set only after this call.
        Me.InitializeComponent()

        FocusSelect = True
        Justification = JustificationType.Right
        FmtIntDigits = 15
        PromptChar = "_"c
        ' Set last because its setter runs DoShowZeroCheck, so a box that starts with a zero value
        ' shows "0".
        ShowZero = True
    End Sub

    ''' <summary>
    ''' Both ISupportInitialize methods are empty, so designer initialization has no batching effect
    ''' on this control.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property UseUnderline() As Boolean
        Get
            Return mbUseUnderline
        End Get
        Set(ByVal Value As Boolean)
            mbUseUnderline = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property CharacterTable() As String
        Get
            Return msCharacterTable
        End Get
        Set(ByVal Value As String)
            msCharacterTable = Value
        End Set
    End Property

    Public Sub SelectAll()
        txtMaskedTextBoxEx.SelectAll()
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SelectionLength() As Integer
        Get
            Return txtMaskedTextBoxEx.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            txtMaskedTextBoxEx.SelectionLength = Value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public Property SelectionStart() As Integer
        Get
            Return txtMaskedTextBoxEx.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            txtMaskedTextBoxEx.SelectionStart = Value
        End Set
    End Property

    Private Sub ValidateNumericTextBox(ByVal textBoxValue As String)

        ' A lone "_" (the default prompt character) is accepted without any check.
        If textBoxValue <> "_" Then
            If textBoxValue.Contains(".") Then
                ' Counts dots so that input such as "1.2.3" is rejected before the pattern check.
                Dim noOfDots = NumberOfDots(textBoxValue)

                If noOfDots > 1 Then GoTo IncorrectInput

                ' Accepts a trailing dot after an integer part, such as "12." or "-12.", because
                ' the regular expression below needs a digit after the dot; Integer.TryParse of
                ' "12" succeeds.
                If textBoxValue.Length > 1 AndAlso textBoxValue.Substring(textBoxValue.Length - 1, 1) = "." AndAlso Integer.TryParse(textBoxValue.Split(New Char() {"."c})(0), 0) Then

                    GoTo CorrectInput
                End If
            End If
            ' Allows an optional sign, optional digits, an optional dot and at least one digit, so
            ' "-3", "+.5" and "12.25" match, while "." and "1e5" do not.
            Dim regex = New System.Text.RegularExpressions.Regex("^[-+]?[0-9]*\.?[0-9]+$")
            If Not regex.IsMatch(textBoxValue) Then

                GoTo IncorrectInput
            Else
                GoTo CorrectInput
            End If

        End If
CorrectInput:
        Exit Sub
IncorrectInput:
        ' On failure the user is told, focus goes back to the inner box and its text is reset to
        ' "0".
        MessageBox.Show("Incorrect Filter Value.", "Invalid Input ", MessageBoxButtons.OK, MessageBoxIcon.Error)
        txtMaskedTextBoxEx.Focus()
        txtMaskedTextBoxEx.Text = "0"

    End Sub

    ''' <summary>
    ''' Walks every character and counts the dots; empty input gives 0.
    ''' </summary>
    Private Function NumberOfDots(ByVal textBoxValue As String) As Integer
        Dim noOfDots As Integer = 0

        For Each c As Char In textBoxValue
            If c.Equals("."c) Then
                noOfDots += 1
            End If
        Next

        Return noOfDots
    End Function

    Private Sub txtMaskedTextBoxEx_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaskedTextBoxEx.TextChanged
        ' Runs first, so a zero or blank value is rewritten to "0" or the prompt character before
        ' the range checks read the text.
        DoShowZeroCheck()

        ' Blank text (after trimming) is treated as out of range, which resets it to MaxValue or
        ' raises OutOfRange.
        If String.IsNullOrEmpty(txtMaskedTextBoxEx.Text.Trim) Then
            If Not mbOutOfRangeHandled Then
                MessageBox.Show("Incorrect MaxValue value.", "Invalid Control Property", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Relies on the implicit Double-to-String conversion, so with MaxValue 100 the box
                ' is reset to "100".
                txtMaskedTextBoxEx.Text = mdMaxValue
                Exit Sub
            End If

            RaiseEvent OutOfRange(Me, e)
            Exit Sub
        End If

        ' Example: with MaxValue 100, typing "150" gives Val 150 > 100; without a handler the
        ' message is shown and the text becomes "100".
        If Val(txtMaskedTextBoxEx.Text) > mdMaxValue Then

            If Not mbOutOfRangeHandled Then
                MessageBox.Show("Incorrect MaxValue value.", "Invalid Control Property", MessageBoxButtons.OK, MessageBoxIcon.Error)
                txtMaskedTextBoxEx.Text = mdMaxValue
                Exit Sub
            End If

            RaiseEvent OutOfRange(Me, e)
            Exit Sub
        End If

        ' Unlike the MaxValue branch, the text is left as it is after the message.
        If Val(txtMaskedTextBoxEx.Text) < mdMinValue Then
            If Not mbOutOfRangeHandled Then
                MessageBox.Show("Incorrect MinValue value.", "Invalid Control Property", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            RaiseEvent OutOfRange(Me, e)
            Exit Sub
        End If
        ' Reached only for in-range values; the trimmed text is checked against the numeric
        ' pattern before Change is raised.
        ValidateNumericTextBox(txtMaskedTextBoxEx.Text.Trim())
        RaiseEvent Change(Me, e)
    End Sub

    ''' <summary>
    ''' Lets through backspace (ASCII 8), the dot and the digits 0–9 (ASCII 48–57); any other key is
    ''' marked handled so it never reaches the text, so a minus sign can't be typed.
    ''' </summary>
    Private Sub txtMaskedTextBoxEx_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMaskedTextBoxEx.KeyPress

        'IO 4122 
        If Not Asc(e.KeyChar) = 8 And Not e.KeyChar = CChar(".") Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Overloads hides the base property, so only references typed as this class use this getter;
    ''' the base Visible reports False whenever a parent is hidden, while this returns the stored
    ''' request.
    ''' </summary>
    Public Overloads Property Visible As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Value As Integer
        Get
            Dim iResult As Integer = 0

            ' Blank text gives 0 without parsing.
            If Me.Text.Trim.Length > 0 Then
                Dim dResult As Double = 0
                ' The parsed double must lie inside the Integer range before conversion; "3e10"
                ' parses but is out of range, so the result stays 0.
                If Double.TryParse(Me.Text, dResult) AndAlso dResult >= Integer.MinValue AndAlso dResult <= Integer.MaxValue Then
                    ' Truncation drops the fraction toward zero: "12.9" gives 12 and "-12.9" gives
                    ' -12.
                    iResult = CInt(Math.Truncate(dResult))
                End If
                Return iResult
            End If

            Return iResult
        End Get
        Set(value As Integer)
            ' The integer is converted implicitly to its string form and goes through the normal
            ' Text setter and TextChanged checks.
            Me.Text = value
        End Set

    End Property

    <System.ComponentModel.Description("Maximum number of characters can be entered.")>
    <System.ComponentModel.DefaultValue(255)>
    Public Property MaxLength As Integer
        Get
            ' Maps to the inner box's MaxCharacters.
            Return txtMaskedTextBoxEx.MaxCharacters
        End Get
        Set(value As Integer)
            txtMaskedTextBoxEx.MaxCharacters = value
        End Set
    End Property
End Class

''' <summary>
''' Plain text box that keeps its text readable when disabled, restores its selection on re-entry
''' and replaces tabs with spaces.
''' </summary>
Public Class TextBox
    Inherits System.Windows.Forms.TextBox
    Implements System.ComponentModel.ISupportInitialize

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

    ''' <summary>
    ''' Shadows rather than overrides, so the UserPaint switch happens only when Enabled is set
    ''' through a reference of this type.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
            ' Turning on UserPaint while disabled sends painting to OnPaint below; SetStyle is
            ' skipped until the window handle exists.
            If Me.IsHandleCreated Then Me.SetStyle(ControlStyles.UserPaint, Not Value)
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Guards TextChanged against re-entering itself when it rewrites the text.
    ''' </summary>
    Private mbDoingTextChanged As Boolean = False
    ''' <summary>
    ''' Selection saved on Leave and restored on Enter; both start at 0.
    ''' </summary>
    Private miSelIndex As Integer = 0
    Private miSelLength As Integer = 0

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        If Me.Visible AndAlso Not MyBase.Enabled Then
            ' Draws the text in black at the top-left corner, in place of the greyed system
            ' rendering of a disabled box.
            e.Graphics.DrawString(MyBase.Text, MyBase.Font, Brushes.Black, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Restores the selection that TextBox_Leave saved, so returning to the box doesn't move the
    ''' caret.
    ''' </summary>
    Private Sub TextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        MyBase.SelectionStart = miSelIndex
        MyBase.SelectionLength = miSelLength
    End Sub

    Private Sub TextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        miSelIndex = MyBase.SelectionStart
        miSelLength = MyBase.SelectionLength
    End Sub

    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        If Not mbDoingTextChanged Then
            Try
                mbDoingTextChanged = True
                ' Assigning Text raises TextChanged again; the flag makes that nested call do
                ' nothing, and Finally clears it even if the assignment throws.
                MyBase.Text = MyBase.Text.Replace(vbTab, " ")
            Catch
            Finally
                mbDoingTextChanged = False
            End Try
        End If
    End Sub
End Class

''' <summary>
''' Masked text box with the same disabled-painting and tab-replacing behavior as TextBox.
''' </summary>
Public Class MITAREXBaseMaskedTextBox
    Inherits System.Windows.Forms.MaskedTextBox

    Private mbDoingTextChanged As Boolean = False

    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
            If Me.IsHandleCreated Then Me.SetStyle(ControlStyles.UserPaint, Not Value)
            Me.Refresh()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        If Me.Visible AndAlso Not MyBase.Enabled Then
            Dim sText = MyBase.Text
            Try
                ' Draws the masked display string, with prompt characters and literals, when a
                ' text provider exists; if it is Nothing or throws, the plain Text is drawn
                ' instead.
                If Not MyBase.MaskedTextProvider Is Nothing Then
                    sText = MyBase.MaskedTextProvider.ToDisplayString()
                End If
            Catch ex As Exception
            End Try
            e.Graphics.DrawString(sText, MyBase.Font, Brushes.Black, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' The same guard flag stops the tab replacement from recursing through the TextChanged it
    ''' raises.
    ''' </summary>
    Private Sub MITAREXBaseMaskedTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        If Not mbDoingTextChanged Then
            Try
                mbDoingTextChanged = True
                MyBase.Text = MyBase.Text.Replace(vbTab, " ")
            Catch
            Finally
                mbDoingTextChanged = False
            End Try
        End If
    End Sub
End Class
