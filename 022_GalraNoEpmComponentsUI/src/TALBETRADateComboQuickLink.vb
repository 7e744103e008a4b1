' Combines a text box, a drop-down button and a month calendar into one date-entry control that
' keeps dates as MM/dd/yyyy text. On Validating, typed text is checked against MinDate and
' MaxDate. A rejected entry shows a message, blanks the box and keeps focus. An accepted one is
' stored and pushed to the calendar, and on Validated it is rewritten in the fixed format and
' assigned to ContextDate, which raises ContextDateChange with the old and new values. The button
' opens a month drop-down bound to the same text box and limited to the same range. Enabled state
' and colours are kept in step across the base control, the text box and the button, and the last
' enabled colour is remembered so it can be restored.
Partial Public Class TALBETRADateComboQuickLink
    Inherits MITAREXReleaserControl
    Implements System.ComponentModel.ISupportInitialize
    ''' <summary>
    ''' Format for every date written back into the text box and for the range message; RawData uses
    ''' a separator-free variant instead.
    ''' </summary>
    Const DATE_FORMAT As String = "MM/dd/yyyy"

    ''' <summary>
    ''' The Visible getter returns this stored value, so it reports what was last assigned rather
    ''' than whether the control is actually shown.
    ''' </summary>
    Private mbVisible As Boolean = True

    ''' <summary>
    ''' Last date parsed in Validating; Validated writes it back to the text box, so the two
    ''' handlers depend on running in that order.
    ''' </summary>
    Private mdtValue As DateTime = DateTime.MinValue
    Private miAppearance As Integer
    ''' <summary>
    ''' Bounds given as tick counts, enforced on typed dates and copied to the drop-down calendar
    ''' each time it opens; MinDate and MaxDate replace them.
    ''' </summary>
    Private mMinDate As DateTime = New DateTime(583487712000000000L)
    Private mMaxDate As DateTime = New DateTime(693936288000000000L)
    ''' <summary>
    ''' Set false when a typed date is rejected and true when one is accepted; a blank box leaves it
    ''' unchanged.
    ''' </summary>
    Private mIsValid As Boolean = True
    Private mrawData As String = String.Empty
    ''' <summary>
    ''' Colour to use while enabled; CtlBackColor records it even when disabled so that CtlEnabled
    ''' can restore it on re-enabling.
    ''' </summary>
    Private mclrEnabled As Color = Color.White

    ''' <summary>
    ''' Previous and current context dates, both reported through ContextDateChange.
    ''' </summary>
    Private mdtOldContext As DateTime
    Private mdtContext As DateTime
    Private mlLastClosed As Long = 0

    ''' <summary>
    ''' Drop-down form, created anew on each button click.
    ''' </summary>
    Private mfrmGrid As TALBETRAMonthDropDownQuickLink

    ''' <summary>
    ''' Implemented so the designer can call it; no work is deferred between BeginInit and EndInit.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    ''' <summary>
    ''' The button size depends on the rendering mode: 18x18 with visual styles, otherwise 17x17
    ''' moved down one pixel.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        If System.Windows.Forms.Application.RenderWithVisualStyles = True Then
            Me.cmdDate.SetBounds(Me.cmdDate.Left, Me.cmdDate.Top, 18, 18)
        Else
            Me.cmdDate.SetBounds(Me.cmdDate.Left, Me.cmdDate.Top + 1, 17, 17)
        End If
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

#Region " Exposed Props"
    '************************************************************
    'Purpose:	Public Properties of control
    '************************************************************
    '   Visible property
    Public Overloads Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property

    'BorderStyle property
    Public Overloads Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return Me.mtxtDate.BorderStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            ' The outer border is forced off so only the text box draws a border, which is why the
            ' getter reads the text box's style.
            If MyBase.BorderStyle <> BorderStyle.None Then
                MyBase.BorderStyle = BorderStyle.None
            End If
            Me.mtxtDate.BorderStyle = Value
        End Set
    End Property

    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            MyBase.Font = Value
            ' The font is mirrored to the text box so typed text follows the control's font.
            Me.mtxtDate.Font = Value
        End Set
    End Property


    Private Sub mtxtDate_PreviewKeyDown(sender As Object, e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles mtxtDate.PreviewKeyDown

        ' Only inside a top-level form named frmCOBInfoEntry, Tab and Shift+Tab are marked as
        ' input keys so they reach KeyDown, and from there KeyDownEvent, instead of moving focus.
        If (Me.mtxtDate.TopLevelControl.Name = "frmCOBInfoEntry") Then
            If (e.KeyData = Keys.Tab Or e.KeyData = (Keys.Tab Or Keys.Shift)) Then
                e.IsInputKey = True
            End If
        End If
    End Sub
    Private Sub mtxtDate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles mtxtDate.KeyDown
        ' Keys are re-raised as KeyDownEvent on that one form and as KeyPressEvent everywhere
        ' else, with this control as sender in both cases.
        If (Me.mtxtDate.TopLevelControl.Name = "frmCOBInfoEntry") Then
            RaiseEvent KeyDownEvent(Me, e)
        Else
            RaiseEvent KeyPressEvent(Me, e)
        End If
    End Sub

    'Appearance property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property Appearance() As Integer
        Get
            Return miAppearance
        End Get
        Set(ByVal Value As Integer)
            miAppearance = Value
        End Set
    End Property

    'BorderColor property
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Overloads Property BorderColor() As System.Drawing.Color
        Get
            ' Reads and writes the control background; the setter goes through BackColor below,
            ' which also recolours the text box when enabled.
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            BackColor = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Overloads Property CurrentDate() As DateTime
        Get
            ' Reads the calendar's today date; the setter marks the value both as today and as the
            ' single selected day.
            Return mnthCal.TodayDate

        End Get
        Set(ByVal Value As DateTime)
            Me.mnthCal.TodayDate = Value
            Me.mnthCal.SelectionRange = New SelectionRange(Value, Value)
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Overloads Property [ReadOnly]() As Boolean
        Get
            Return mtxtDate.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            mtxtDate.ReadOnly = Value
            ' Making the control read-only also disables it through Enabled, which switches the
            ' background to the system control colour.
            Enabled = (Not Value)
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Overloads Property Text() As String
        Get
            ' Delegates to CtlText, so both names share the same parsing and placeholder rules.
            Return Me.CtlText
        End Get
        Set(ByVal Value As String)
            Me.CtlText() = Value
        End Set
    End Property

    ''' <summary>
    ''' Marks the date as both today and a one-day selection on the calendar.
    ''' </summary>
    Private Sub SetDate(ByVal dtValue As Date)
        Me.mnthCal.TodayDate = dtValue
        Me.mnthCal.SelectionRange = New SelectionRange(dtValue, dtValue)
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property CtlText() As String
        Get
            Dim strDate As String
            Dim dtDate As Date
            strDate = mtxtDate.Text
            ' When the text does not parse, spaces become underscores so empty mask positions read
            ' as placeholders, and a mask that is still missing its year is padded; for example '
            ' /  /' becomes '__/__/' and then '__/__/____'.
            If Not Date.TryParse(strDate, dtDate) Then '" / / " 
                strDate = strDate.Replace(" ", "_")
                If strDate = "__/__/" Then
                    strDate = "__/__/____"
                End If
            End If
            Return strDate
        End Get
        Set(ByVal Value As String)
            Dim dtDate As Date
            ' The raw value is shown first so unparseable text still appears. A parseable value is
            ' then normalized, so under a month-first culture '1/2/2020' becomes '01/02/2020', and
            ' it is stored and pushed to the calendar.
            mtxtDate.Text = Value
            If Date.TryParse(Value, dtDate) Then
                mrawData = dtDate.ToString(DATE_FORMAT)
                mtxtDate.Text = mrawData
                SetDate(dtDate)
            End If
        End Set
    End Property

    Public Property MaxDate() As DateTime
        Get
            ' Read at validation time and when the drop-down opens, so a change affects only the
            ' next check.
            Return mMaxDate
        End Get
        Set(ByVal value As DateTime)
            mMaxDate = value
        End Set
    End Property

    Public Property MinDate() As DateTime
        Get
            Return mMinDate
        End Get
        Set(ByVal value As DateTime)
            mMinDate = value
        End Set
    End Property

    Public Property IsValid() As Boolean
        Get
            IsValid = mIsValid
        End Get
        Set(ByVal value As Boolean)
            mIsValid = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property RawData() As String
        Get
            Dim strDate As String
            Dim dtDate As Date

            ' Recomputed from the text on each read, so '01/02/2020' gives '01022020' and
            ' unparseable text gives an empty string, regardless of what the setter stored.
            mrawData = String.Empty
            strDate = mtxtDate.Text
            If Date.TryParse(strDate, dtDate) Then '" / / " 
                mrawData = dtDate.ToString("MMddyyyy")
            End If

            Return mrawData
        End Get
        Set(ByVal Value As String)
            Dim dtDate As Date
            ' A parseable value rewrites the text box in the fixed format, but the value itself is
            ' kept unchanged and is overwritten by the next read.
            If Date.TryParse(Value, dtDate) Then
                mtxtDate.Text = dtDate.ToString(DATE_FORMAT)
            End If
            mrawData = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property CtlBackColor() As System.Drawing.Color
        Get
            Return mtxtDate.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Alpha is forced to 255, so a translucent colour becomes opaque. The colour is
            ' applied at once only while enabled, but it is always remembered for re-enabling.
            If MyBase.Enabled Then
                mtxtDate.BackColor = Color.FromArgb(255, Value)
                MyBase.BackColor = mtxtDate.BackColor
            End If
            mclrEnabled = Color.FromArgb(255, Value)
        End Set
    End Property

    Public Overloads Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If MyBase.Enabled Then
                mtxtDate.BackColor = Color.FromArgb(255, Value)
                MyBase.BackColor = mtxtDate.BackColor
            Else
                MyBase.BackColor = System.Drawing.SystemColors.Control
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property BackColorDisabled() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Applies only while disabled and is not remembered, so a later CtlEnabled(False)
            ' replaces it with the system control colour.
            If Not MyBase.Enabled Then
                mtxtDate.BackColor = Color.FromArgb(255, Value)
                MyBase.BackColor = mtxtDate.BackColor
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Overloads Property CtlForeColor() As System.Drawing.Color
        Get
            Return mtxtDate.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mtxtDate.ForeColor = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property CtlEnabled() As Boolean
        Get
            Return mtxtDate.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Dim clrEnabled As Color

            clrEnabled = mclrEnabled
            ' Enabled flags are set before recolouring so the BackColor setter takes the branch
            ' for the new state.
            MyBase.Enabled = Value
            mtxtDate.Enabled = Value
            cmdDate.Enabled = Value

            If Not Value Then
                clrEnabled = System.Drawing.SystemColors.Control
            End If

            ' The text box is coloured explicitly as well, because the BackColor setter leaves it
            ' untouched when disabled.
            BackColor = clrEnabled
            mtxtDate.BackColor = clrEnabled
        End Set
    End Property

    Public Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Enabled = Value
            ' Besides enabling the base, this runs CtlEnabled to update the text box, the button
            ' and both background colours.
            CtlEnabled() = Value
            cmdDate.Enabled = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property ContextDate() As DateTime
        Get
            Return mdtContext
        End Get
        Set(ByVal Value As DateTime)
            Dim edcdc As New ContextDateChangeArgs
            ' The old value is captured before replacement so the event can carry both values.
            mdtOldContext = mdtContext
            mdtContext = Value
            edcdc.oldDate = mdtOldContext
            edcdc.newDate = mdtContext

            ' MinValue means no date and shows the blank placeholder mask. Setting the text raises
            ' Change before ContextDateChange, so handlers of the latter see the updated text.
            If Value = DateTime.MinValue Then
                mtxtDate.Text = "__/__/____"
            Else
                mtxtDate.Text = Value.ToString(DATE_FORMAT)
            End If
            RaiseEvent ContextDateChange(Me, edcdc)
        End Set
    End Property
    Private Sub cmdDate_Click(sender As System.Object, e As System.EventArgs) Handles cmdDate.Click
        ' The drop-down is given the text box and the current range on every click;
        ' Datecombo_Click passes the button, not this control, as sender.
        mfrmGrid = New TALBETRAMonthDropDownQuickLink(mtxtDate)

        mfrmGrid.Calendar.MinDate = mMinDate
        mfrmGrid.Calendar.MaxDate = mMaxDate

        mfrmGrid.Show()
        RaiseEvent Datecombo_Click(sender, e)
    End Sub
    Private Sub CloseDate()
        ' Hides the drop-down and returns focus to the text box, selecting a valid date whole or
        ' otherwise placing the caret at the start.
        mfrmGrid.Visible = False
        mtxtDate.Focus()
        If IsDate(mtxtDate.Text) Then '" / / " 
            mtxtDate.SelectAll()
        Else
            mtxtDate.Select(0, 0)
        End If

    End Sub

#End Region

#Region " Exposed Events"
    ''' <summary>
    ''' Raised for every text change, including ones made in code, such as by ContextDate or
    ''' Validated.
    ''' </summary>
    Public Event Change As System.EventHandler
    Public Shadows Event KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    ''' <summary>
    ''' Carries the context date before and after a ContextDate assignment.
    ''' </summary>
    Public Class ContextDateChangeArgs
        Public oldDate As DateTime
        Public newDate As DateTime
    End Class

    Public Delegate Sub ContextDateChangeDel(ByVal sender As Object, ByVal eventArgs As ContextDateChangeArgs)
    Public Event ContextDateChange As ContextDateChangeDel
    Public Shadows Event KeyPressEvent As System.Windows.Forms.KeyEventHandler
    Public Event Datecombo_Click(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region


    Private Sub mtxtDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mtxtDate.Validating
        ' Empty text and the blank masks '  /  /' and '  -  -' are skipped, so a cleared box
        ' passes validation.
        If mtxtDate.Text.Length > 0 AndAlso Not mtxtDate.Text.Equals("  /  /") AndAlso Not mtxtDate.Text.Equals("  -  -") Then


            If IsDate(mtxtDate.Text) Then
                mdtValue = Date.Parse(mtxtDate.Text)
                ' Both bounds are inclusive: a date equal to MinDate or MaxDate is accepted.
                If (mdtValue > mMaxDate) Or (mdtValue < mMinDate) Then
                    MessageBox.Show(mdtValue.ToString(DATE_FORMAT) & " is not a valid date.  The valid date range is " & mMinDate.ToString(DATE_FORMAT) & " to " & mMaxDate.ToString(DATE_FORMAT) & "." _
                                , "Invalid Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.mIsValid = False
                    ' The box is blanked and focus kept. On the next attempt to leave, the blank
                    ' mask is skipped, so the user can always exit by leaving the box empty.
                    mtxtDate.Text = "  /  /"
                    e.Cancel = True
                Else
                    mIsValid = True
                    SetDate(mdtValue)
                End If
            Else

                ' Text that is not a date at all is rejected the same way, and the message quotes
                ' the text as typed.
                MessageBox.Show("Invalid Date - '" & mtxtDate.Text & "'", "Invalid Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.mIsValid = False
                mtxtDate.Text = "  /  /"
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub mtxtDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtxtDate.Validated
        If (mtxtDate.Text.Length > 0 AndAlso Not mtxtDate.Text.Equals("  /  /") AndAlso Not mtxtDate.Text.Equals("  -  -")) Then
            ' Rewritten from the date parsed in Validating, then parsed back with the exact
            ' format. For example, under a month-first culture, typed 3/4/2021 becomes 03/04/2021
            ' and ContextDate is set to that day, which raises ContextDateChange.
            mtxtDate.Text = mdtValue.ToString(DATE_FORMAT)
            Dim dtDate As Date
            If Date.TryParseExact(mtxtDate.Text, DATE_FORMAT, System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, dtDate) Then
                ContextDate = dtDate
            End If
        End If
    End Sub

    Private Sub mtxtDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtxtDate.TextChanged
        ' Forwards every text change with this control as sender.
        RaiseEvent Change(Me, e)
    End Sub

    Private Sub TALBETRADateComboQuickLink_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Focus goes to the text box; a valid date is selected whole for overtyping, otherwise the
        ' caret goes to the start so entry fills the mask from its first position.
        mtxtDate.Focus()
        If IsDate(mtxtDate.Text) Then
            mtxtDate.SelectAll()
        Else
            mtxtDate.Select(0, 0)
        End If
    End Sub


    Private Sub mtxtDate_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mtxtDate.MouseDown
        ' The same selection rule applies on a mouse click, so clicking anywhere inside a valid
        ' date selects all of it.
        mtxtDate.Focus()
        If IsDate(mtxtDate.Text) Then '" / / " 
            mtxtDate.SelectAll()
        Else
            mtxtDate.Select(0, 0)
        End If
    End Sub

    Private Sub cmdDate_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles cmdDate.Paint

    End Sub

    Private Sub TALBETRADateComboQuickLink_EnabledChanged(sender As Object, e As System.EventArgs) Handles Me.EnabledChanged

    End Sub

End Class
