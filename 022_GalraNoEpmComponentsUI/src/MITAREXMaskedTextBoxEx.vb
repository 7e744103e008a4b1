' Extends a masked text box with a casing rule, a character limit for unmasked text, mask-free
' text accessors, relayed key events and a hover tooltip that shows the text. Edits flow into
' TextBox_TextChanged, which trims over-long unmasked text and then rewrites it in the chosen
' casing and with capitalised word initials. OnTextChanged raises the base TextChanged and Change
' only while mbIgnoreEvent is clear, and it sets that flag during its own call. Text that handlers
' rewrite inside TextChanged therefore raises no nested notification, and Change fires once, after
' the handlers finish. KeyDown and KeyPress share mbForceProcess, so the key seen in KeyDown
' decides whether the next KeyPress may pass the limit.
Imports System.ComponentModel

Public Class MITAREXMaskedTextBoxEx
    Inherits MITAREXBaseMaskedTextBox
    Implements ComponentModel.ISupportInitialize

    ''' <summary>
    ''' Fallback limit, applied whenever MaxCharacters is set to zero or less.
    ''' </summary>
    Private Const MAX_CHARS As Int32 = 1255

#Region " Declarations "

    Public Event Change(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event KeyPressEvent(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    Public Event KeyDownEvent As System.Windows.Forms.KeyEventHandler

    ''' <summary>
    ''' While True, OnTextChanged skips both the base TextChanged notification and Change, so the
    ''' casing and trimming handler does not run either. It is Protected so derived classes can wrap
    ''' their own programmatic changes the same way.
    ''' </summary>
    Protected mbIgnoreEvent As Boolean = False

    Enum CasingType
        NormalCase
        UpperCase
        LowerCase
        TitleCase
    End Enum

    Private meCasing As CasingType = CasingType.NormalCase
    Private msCharacterTable As String = String.Empty
    Private mbDisplayOnly As Boolean = False
    Private mbFocusSelect As Boolean = False
    ''' <summary>
    ''' The limit that KeyPress and TextChanged enforce. miMaxLength below keeps the raw value as it
    ''' was assigned.
    ''' </summary>
    Private miMaxCharacters As Int32 = MAX_CHARS
    Private mbUseUnderline As Boolean = False
    ''' <summary>
    ''' Set by KeyDown for Backspace or Ctrl+C, so that the following KeyPress is not blocked when
    ''' the text is at the limit.
    ''' </summary>
    Private mbForceProcess As Boolean = False
    Private miMaxLength As Int32 = 0
    Private mbCapitilizeFirstCharacter As Boolean = True

    ''' <summary>
    ''' Scratch control used only by ClipText, so the prompt-free text can be read without changing
    ''' this control's TextMaskFormat.
    ''' </summary>
    Private mtxtTemp As New MaskedTextBox

    ' Full-on override fields
    Private miJustification As Integer = 0
    Private msFillChar As String
    Private miCharacters As Integer = 0
    Private mkeyLastDown As System.Windows.Forms.Keys
    ''' <summary>
    ''' Re-entry guard for TextBox_TextChanged, whose own Text assignments would otherwise call it
    ''' again.
    ''' </summary>
    Private mbProcessing As Boolean = False

    Private mbVisible As Boolean = True

    Private mtxtToolTip As New ToolTip

#End Region

#Region "Event Functions"

    ''' <summary>
    ''' The flag is set before the base call, so any Text assignment made by a TextChanged handler
    ''' re-enters here, finds the flag set and returns at once.
    ''' </summary>
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        If Not mbIgnoreEvent Then
            mbIgnoreEvent = True
            MyBase.OnTextChanged(e)
            RaiseEvent Change(Me, e)
            mbIgnoreEvent = False
        End If
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

#End Region

#Region " Methods "

    Public Sub ResetFocusSelect()
        Me.FocusSelect = True
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Only stored here. Existing text is rewritten in the new casing on the next text change, not
    ''' when this property is set.
    ''' </summary>
    <DescriptionAttribute("Indicates the capitalization style of the words in the text box."), DefaultValue(CasingType.NormalCase), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Overloads Property Casing() As CasingType
        Get
            Return meCasing
        End Get
        Set(ByVal value As CasingType)
            meCasing = value
        End Set
    End Property

    Public Overloads Property Mask() As String
        Get
            Return MyBase.Mask
        End Get
        Set(ByVal value As String)
            ' Changing the mask reformats the text, so the flag keeps that from raising
            ' TextChanged or Change and from running the casing logic. Finally clears the flag
            ' even if the base setter throws.
            mbIgnoreEvent = True
            Try
                MyBase.Mask = value
            Finally
                mbIgnoreEvent = False
            End Try
        End Set
    End Property

    Public Overloads Property TextMaskFormat() As System.Windows.Forms.MaskFormat
        Get
            Return MyBase.TextMaskFormat
        End Get
        Set(ByVal value As System.Windows.Forms.MaskFormat)
            ' Same suppression as Mask, because switching the format also changes what Text
            ' returns.
            mbIgnoreEvent = True
            Try
                MyBase.TextMaskFormat = value
            Finally
                mbIgnoreEvent = False
            End Try
        End Set
    End Property

    <DescriptionAttribute("Specifies whether data may be entered by the user into a custom edit control."), DefaultValue(False), DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property DisplayOnly() As Boolean
        Get
            Return mbDisplayOnly
        End Get
        Set(ByVal value As Boolean)
            mbDisplayOnly = value
            ' Mirrored to ReadOnly, so the control blocks typing while the stored flag stays
            ' readable.
            Me.ReadOnly = value
        End Set
    End Property

    <DescriptionAttribute("Specifies a string of acceptable characters for entry into a custom edit control."), DefaultValue(""), DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property CharacterTable() As String
        Get
            Return msCharacterTable
        End Get
        Set(ByVal value As String)
            msCharacterTable = value
        End Set
    End Property

    <DescriptionAttribute("Specifies the maximum number of characters that may be entered into a custom edit control."), DefaultValue(0), DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property MaxCharacters() As Int32
        Get
            ' Returns the value as it was set, not the limit in force. After MaxCharacters = 0
            ' this reads 0, while miMaxCharacters holds MAX_CHARS.
            Return miMaxLength
        End Get
        Set(ByVal value As Int32)
            ' To set the maximum length of the textbox to the provided value. 
            ' A value of zero or less falls back to the default maximum.
            miMaxLength = value
            If value > 0 Then
                miMaxCharacters = value
            Else
                miMaxCharacters = MAX_CHARS
            End If
        End Set
    End Property

    <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property MaxLength() As Int32
        Get
            ' Reads and writes go through MaxCharacters, so a value set here becomes the limit
            ' that KeyPress and TextChanged enforce.
            Return Me.MaxCharacters
        End Get
        Set(ByVal value As Int32)
            Me.MaxCharacters = value
        End Set
    End Property

    <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property UseUnderline() As Boolean
        Get
            Return mbUseUnderline
        End Get
        Set(ByVal value As Boolean)
            mbUseUnderline = value
        End Set
    End Property

    <Browsable(False), DescriptionAttribute("Indicates the capitalization style of the words in the text box; 0 = Normal, 1 = Upper, 2 = Lower, 3 = Title."), DefaultValue(0)> Public Property CasingInt() As Integer
        Get
            Return Convert.ToInt32(meCasing)
        End Get
        Set(ByVal value As Integer)
            ' The integer is cast without a range check. A value outside 0 to 3 matches no Case in
            ' TextBox_TextChanged, so no casing is applied.
            meCasing = CType(value, CasingType)
        End Set
    End Property

    Public Sub ResetCasing()
        Me.Casing = CasingType.NormalCase
    End Sub

    <DescriptionAttribute("If True, the contents of the text box will be selected when the text box receives focus."), DefaultValue(True), DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property FocusSelect() As Boolean
        Get
            'SMR-7
            'Re-attaching PifGenRefinementExe_4_7_1 branch to SOM_3_2_0 branch.
            'Fix for the defect where a component is selected when the mouse comes over different tabs in the Business Rule Manager module.
            'The text box contents are never selected on focus.
        End Get
        Set(ByVal value As Boolean)
            mbFocusSelect = False
        End Set
    End Property

    'Field obtains the corrected behavior from Canvas. When selecting a row it gets highlighted as with any row in Canvas. When selecting Add row, the row get highlighted in Pink color.
    Public Shadows Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            Try
                ' Color.FromArgb(alpha, base.DefaultBackColor) throws an exception
                MyBase.BackColor = Color.FromArgb(255, Value)
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public Property AnyCharacter() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Property AllowSpaces() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Property Numeric0thru9() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Property UpperCaseAthruZ() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Property LowerCaseathruz() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Property AcceptsReturn() As Boolean
        Get
            Return True
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Property ScrollBars() As Integer
        Get
            Return 0
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    Public Property CapitalizeFirsCharacterofWords() As Boolean
        Get
            ' Backed by a field that starts True, so new instances capitalise the first letter of
            ' each word unless this is switched off.
            Return mbCapitilizeFirstCharacter
        End Get
        Set(ByVal value As Boolean)
            mbCapitilizeFirstCharacter = value
        End Set
    End Property

    Public Property AllowCharacterTableCharacters() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    <DescriptionAttribute("Emulates the VB6 MaskEdit control ClipText property by returning the text box value without the prompt characters or literals."), DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public ReadOnly Property ClipText() As String
        Get
            'SMR-7. Re-attaching PifGenRefinementExe_4_7_1 branch to SOM_3_2_0 branch.
            Dim sMask As String = String.Empty

            ' Copies the mask and the text into the scratch control, then changes only that
            ' control's format and reads its Text. With mask "(###) ###-####" and text "(555)
            ' 123-4567", this returns "5551234567".
            mtxtTemp.Mask = Me.Mask
            mtxtTemp.Text = Me.Text
            mtxtTemp.TextMaskFormat = MaskFormat.ExcludePromptAndLiterals

            Return mtxtTemp.Text
        End Get
    End Property

    <DescriptionAttribute("Emulates the Sheridan/Infragistics SITXEDIT control RawData property by getting/setting the text box value without the prompt characters or literals."), DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property RawData() As String
        Get
            Return Me.ClipText
        End Get
        Set(ByVal Value As String)
            ' The value is assigned under mbIgnoreEvent, so setting RawData raises no Change and
            ' applies no casing or trimming. The getter returns text without prompts or literals,
            ' so a set followed by a get need not round-trip.
            mbIgnoreEvent = True
            Try
                Me.Text = Value
            Finally
                mbIgnoreEvent = False
            End Try
        End Set
    End Property

#End Region

#Region " Constructor "
    Public Sub New()
        MyBase.New()

        Me.Casing = CasingType.NormalCase

        ' E2E-2104
        ' Hide the prompt character while on Leave event of control
        HidePromptOnLeave = True
    End Sub
#End Region

#Region " Full On Override "

#Region " Properties "

    <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property BorderEffect() As Integer
        Get
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property Justification() As Integer
        Get
            Return miJustification
        End Get
        Set(ByVal value As Integer)
            miJustification = value
            ' 0 aligns left and 1 centres. Any other value, including negatives, aligns right.
            If value = 0 Then
                TextAlign = HorizontalAlignment.Left
            ElseIf value = 1 Then
                TextAlign = HorizontalAlignment.Center
            Else
                TextAlign = HorizontalAlignment.Right
            End If
        End Set
    End Property

    <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property FillChar() As String
        Get
            Return msFillChar
        End Get
        Set(ByVal value As String)
            msFillChar = value
        End Set
    End Property

#End Region

#End Region

#Region " Text Box Support "
    <DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property Characters() As Integer
        Get
            Return miCharacters
        End Get
        Set(ByVal value As Integer)
            miCharacters = value
        End Set
    End Property

#End Region

#Region "SI Support"

    Private Sub TextBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Enter
        If mbFocusSelect Then
            Me.SelectAll()
        End If
    End Sub

    '' SMR-7. Re-attaching PifGenRefinementExe_4_7_1 branch to SOM_3_2_0 branch.
    '' RSP - 1322 : 20131_SMR8_0 Method param changed to generic name
    Private Sub MITAREXMaskedTextBoxEx_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Carriage Return not triggering Lookup NGCMult
        mkeyLastDown = e.KeyCode
        ' e.Modifiers must equal Control exactly, so Ctrl+Shift+C does not count. Every other key
        ' clears the flag, so it holds only for the key just pressed.
        If e.KeyCode = Keys.Back Or (e.KeyCode = Keys.C And e.Modifiers = Keys.Control) Then
            mbForceProcess = True
        Else
            mbForceProcess = False
        End If

        RaiseEvent KeyDownEvent(Me, e)
    End Sub

    Private Sub MITAREXMaskedTextBoxEx_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' SMR-7. Re-attaching PifGenRefinementExe_4_7_1 branch to SOM_3_2_0 branch.
        ' RSP - 1322 : 20131_SMR8_0 Method param changed to generic name
        If Me.Text.Length = miMaxCharacters And Me.SelectionLength = 0 And Not mbForceProcess Then
            ' Reached only when the text length equals the limit exactly, nothing is selected and
            ' the key was not Backspace or Ctrl+C. Marking the press handled drops the character.
            ' With a limit of 10 and 10 characters, typing is swallowed, but with 3 characters
            ' selected the press goes on, because it replaces the selection.
            e.Handled = True
        Else
            ' The character code is cast to Keys, so listeners see 'A' as 65, which is Keys.A.
            ' Copying Handled back lets a KeyPressEvent listener cancel the character.
            Dim e2 As New System.Windows.Forms.KeyEventArgs(CType(Asc(e.KeyChar), Keys))
            ' Field, when clicking on 3 row, get the 4th got triggered
            ' Fix for text copied to clipboard or item on field in a row and cannot perform series fill or drag down on subsequent rows. 
            RaiseEvent KeyPressEvent(sender, e2)
            e.Handled = e2.Handled
        End If
    End Sub

    Private Sub MITAREXMaskedTextBoxEx_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Forces focus on any mouse press, before the click is processed.
        Me.Focus()
    End Sub

    Private Sub TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ' Every Text assignment below raises TextChanged again. The guard makes those nested calls
        ' return at once, so each step runs once for each user edit.
        If mbProcessing = False Then
            mbProcessing = True
            ' Trimming applies only when there is no mask. For example, with a limit of 5, pasting
            ' "abcdefg" leaves "abcde" with the caret at 5.
            If Me.Mask.Length <= 0 AndAlso Me.Text.Length > miMaxCharacters Then
                mbProcessing = True
                Me.Text = Me.Text.Substring(0, miMaxCharacters)
                Me.SelectionStart = miMaxCharacters
                mbProcessing = False
            End If
            Dim iSelectPosition As Integer
            ' Each branch saves the caret, rewrites the text and restores the caret, because
            ' assigning Text moves the caret. Title case uses the current culture's rules.
            ' NormalCase matches no branch and leaves the text as typed.
            Select Case meCasing
                Case CasingType.TitleCase
                    iSelectPosition = CType(sender, MITAREXMaskedTextBoxEx).SelectionStart
                    CType(sender, MITAREXMaskedTextBoxEx).Text = System.Threading.Thread.CurrentThread.CurrentCulture.TextInfo.ToTitleCase(CType(sender, MITAREXMaskedTextBoxEx).Text)
                    CType(sender, MITAREXMaskedTextBoxEx).SelectionStart = iSelectPosition
                Case CasingType.UpperCase
                    iSelectPosition = CType(sender, MITAREXMaskedTextBoxEx).SelectionStart
                    CType(sender, MITAREXMaskedTextBoxEx).Text = CType(sender, MITAREXMaskedTextBoxEx).Text.ToUpper()
                    CType(sender, MITAREXMaskedTextBoxEx).SelectionStart = iSelectPosition
                Case CasingType.LowerCase
                    iSelectPosition = CType(sender, MITAREXMaskedTextBoxEx).SelectionStart
                    CType(sender, MITAREXMaskedTextBoxEx).Text = CType(sender, MITAREXMaskedTextBoxEx).Text.ToLower()
                    CType(sender, MITAREXMaskedTextBoxEx).SelectionStart = iSelectPosition
            End Select

            'Automatic capitalization of the first character of each word in the Text property value which isn't in the appropriate case, and an error occurs if the Text property is null.
            If (CapitalizeFirsCharacterofWords And (Text.Length > 0)) Then
                Dim selectionIndex As Integer = Me.SelectionStart
                ' Splits on single spaces and uppercases the first character of each non-empty
                ' piece. Empty pieces stay empty, so runs of spaces survive the join: "ab  cd"
                ' becomes "Ab  Cd". This runs after the casing step, so with LowerCase, "AB CD"
                ' becomes "ab cd" and then "Ab Cd".
                Dim words As String() = Text.Split(" "c)
                For i As Integer = 0 To words.Length - 1
                    Dim oneWord As String = words(i)
                    Dim newWord As String = String.Empty
                    If (oneWord.Length > 0) Then
                        newWord = Char.ToUpper(oneWord(0)) ' first character
                        If (oneWord.Length > 1) Then
                            newWord += oneWord.Substring(1)     ' following characters
                        End If
                        words(i) = newWord
                    End If
                Next
                Text = String.Join(" ", words)
                Me.SelectionStart = selectionIndex
            End If
            mbProcessing = False
        End If
    End Sub

    Private Sub MITAREXMaskedTextBoxEx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click

        If Me.SelectionStart > Text.Length Then

            Me.SelectionLength = 0
            If StrComp(Text.ToString, "(", CompareMethod.Binary) > 0 Then
                If Text.Length <= 3 Then
                    Me.SelectionStart = Text.Length + 2
                    Exit Sub
                End If
            Else
                Me.SelectionStart = Text.Length
                Exit Sub
            End If
        Else
            ' With this exact mask, the selection is kept as the user made it and the trimming
            ' below is skipped.
            If Mask.Equals("(###) ###-####") Then
                Me.SelectionLength = Me.SelectionLength
                Exit Sub
            End If
            ' Trims a selection that runs past the end of the text. For example, with text length
            ' 5, start 3 and length 4, the length becomes 2.
            If (Me.SelectionStart < Text.Length And Me.SelectionLength > 0 And Me.SelectionStart + Me.SelectionLength > Text.Length) Then
                Me.SelectionLength = Text.Length - Me.SelectionStart
            End If
        End If
    End Sub

    Public Property Visible() As Boolean
        Get
            ' Returns the last value assigned here rather than asking the base control, so it does
            ' not reflect a hidden parent.
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
            MyBase.Visible = value
        End Set
    End Property

    Private Sub Me_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' Shows the full text as a tooltip only when the text is non-empty and neither the system
        ' password character nor a custom PasswordChar is in use, so masked passwords are not
        ' revealed on hover.
        If Text <> String.Empty And Not UseSystemPasswordChar And PasswordChar = ChrW(0) Then mtxtToolTip.SetToolTip(Me, Text)
    End Sub
    ''changes made as part to configure the tooltip for the field,for the starting of the watch of the string text and empty.

    Private Sub Me_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        ' Clearing the tooltip on leave means the next hover shows the current text, not stale
        ' text from an earlier hover.
        mtxtToolTip.SetToolTip(Me, String.Empty)
    End Sub

#End Region
    ''changes made as part to configure the tooltip for the field,for the watch of the string text and empty.
End Class
