Imports System.ComponentModel

#Region " MITAREXDateCombo Class "
Public Class MITAREXDateCombo
    Inherits MITAREXReleaserControl
    Implements ISupportInitialize
    ''' <summary>
    ''' In a custom format, "/" is the culture's date separator. The output therefore matches the
    ''' mask literal, which follows the same culture.
    ''' </summary>
    Private Const DATE_FORMAT As String = "MM/dd/yyyy"
    'Using Global Variables
    Private mbVisible As Boolean = True
    ''' <summary>
    ''' Nothing for a Date is Date.MinValue. This value is only replaced when Validating parses the
    ''' text.
    ''' </summary>
    Private mdtValue As Date = Nothing
    Private miAppearance As Integer
    ''' <summary>
    ''' Both bounds are copied onto the drop-down calendars. MonthCalendar throws if MinDate exceeds
    ''' MaxDate or either bound falls outside its supported range.
    ''' </summary>
    Private mMinDate As Date = #1/1/1850#
    Private mMaxDate As Date = #12/31/2199#
    Private mIsValid As Boolean = True
    Private mrawData As String = String.Empty
    Private mclrEnabled As Color = Color.White
    Private mdtOldContext, mdtContext As Date
    Private mlLastClosed As Long = 0
    Private mfrmGrid As TALBETRAMonthDropDown
    Private mdtOldDate As Date = Nothing
    ''' <summary>
    ''' These three fields and mouseDetector are Shared, so one panel and one open/closed state
    ''' serve every instance in the process. Only one shared panel exists at a time across all date
    ''' combos.
    ''' </summary>
    Public Shared mMouseTickCount As Long = 0
    Public Shared mfrmPanel As TALBETRAMonthDropDownTypeTwo
    Public Shared mbCalFlag As Boolean = False

    ''' <summary>
    ''' MITAREXDateCombo - Constructor - Sizes the date button according to the visual styles setting
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Without visual styles the button is drawn a pixel lower and one pixel smaller.
        If System.Windows.Forms.Application.RenderWithVisualStyles Then
            cmdDate.SetBounds(cmdDate.Left, cmdDate.Top, 18, 18)
        Else
            cmdDate.SetBounds(cmdDate.Left, cmdDate.Top + 1, 17, 17)
        End If

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "ISupportInitialize Implementation"

    ''' <summary>
    ''' Nothing is deferred between BeginInit and EndInit, so properties take effect as they are
    ''' set.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

    End Sub

    ''' <summary>
    ''' OnPaint override
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

    End Sub

#End Region

    ''' <summary>
    ''' Overriding Visible property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shadows Property Visible() As Boolean
        Get
            ' This returns the requested value rather than MyBase.Visible, so it stays True while
            ' a hidden parent hides the control.
            Return mbVisible
        End Get
        Set(ByVal Value As Boolean)
            mbVisible = Value
            MyBase.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Overriding BorderStyle property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return Me.mtxtDate.BorderStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            ' Only the text box border is shown, and the control's own border is forced to None.
            If MyBase.BorderStyle <> Windows.Forms.BorderStyle.None Then
                MyBase.BorderStyle = Windows.Forms.BorderStyle.None
            End If
            Me.mtxtDate.BorderStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Overriding Font property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)

            MyBase.Font = Value
            Me.mtxtDate.Font = Value
        End Set
    End Property

    ''' <summary>
    ''' mtxtDate_PreviewKeyDown
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mtxtDate_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles mtxtDate.PreviewKeyDown

        'Check to see if this control is on the COB Info entry screen
        If mtxtDate.TopLevelControl.Name = "frmCOBInfoEntry" Then
            'if tab key is pressed or tab+shift , adding the isInputkey functionality
            If e.KeyData = Keys.Tab Or e.KeyData = (Keys.Shift Or Keys.Tab) Then
                ' Marking Tab as an input key delivers it to KeyDown instead of moving focus, but
                ' only on that form.
                e.IsInputKey = True
            End If
        End If
    End Sub

    Private Sub mtxtDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mtxtDate.KeyDown
        ' On that form KeyDownEvent is raised, and everywhere else KeyPressEvent is raised. Each
        ' key press raises only one of the two.
        If mtxtDate.TopLevelControl.Name = "frmCOBInfoEntry" Then

            RaiseEvent KeyDownEvent(Me, e)

            Return

        End If
        RaiseEvent KeyPressEvent(Me, e)
    End Sub
    ''' <summary>
    ''' Appearance property to overcome problems caused by overriding the ComboBox.Appearance property.
    ''' ComboBox.Appearance property does not get set automatically.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Property Appearance() As Integer
        Get
            Appearance = miAppearance
        End Get
        Set(ByVal Value As Integer)
            miAppearance = Value
        End Set
    End Property

    ''' <summary>
    ''' This property overrides the 3DDarkShadow color ( which is the only one that we use from the backcolor scheme) 
    ''' that we chose to mark as required fields.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Property BorderColor() As System.Drawing.Color
        Get
            ' This goes through the shadowed BackColor, so the enabled and disabled colour rules
            ' apply.
            Return BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            BackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the calendar's current date and selection.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Property CurrentDate() As Date
        Get
            ' This reads the hidden embedded mnthCal, not the text box.
            Return Me.mnthCal.TodayDate
        End Get
        Set(ByVal Value As Date)
            Me.mnthCal.TodayDate = Value
            Me.mnthCal.SelectionRange = New System.Windows.Forms.SelectionRange(Value, Value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads Property [ReadOnly]() As Boolean
        Get
            Return Me.mtxtDate.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' Setting ReadOnly also disables the whole control.
            Me.mtxtDate.ReadOnly = Value
            Me.Enabled = Not Value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads Property Text As String
        Get
            Return ctlText
        End Get
        Set(ByVal Value As String)
            Me.ctlText = Value
        End Set
    End Property

    Private Sub SetDate(ByVal dtIn As Date)
        Me.mnthCal.TodayDate = dtIn    '' today's date now is the date selected by user when the calendar is made visible
        Me.mnthCal.SelectionRange = New System.Windows.Forms.SelectionRange(dtIn, dtIn)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Property CtlText As String
        Get
            Dim tmpdateVal As Date
            Dim tmpdateString As String = ""
            tmpdateString = Me.mtxtDate.Text
            ' Text that does not parse has its spaces turned into prompt underscores. An empty
            ' mask reads "  /  /" and comes back as "__/__/____".
            If Not Date.TryParse(tmpdateString, tmpdateVal) Then
                tmpdateString = tmpdateString.Replace(" ", "_")
                If tmpdateString = "__/__/" Then
                    tmpdateString = "__/__/____"
                End If
            End If
            Return tmpdateString
        End Get
        Set(ByVal Value As String)
            Me.mtxtDate.Text = Value

            Dim tmpDateVal As Date
            ' Only parseable text is normalised. Under a month-first culture, "3/5/2024" becomes
            ' "03/05/2024" and also moves the hidden calendar selection. Other text stays as
            ' typed.
            If Date.TryParse(Value, tmpDateVal) Then
                'getting the value as "_/26/20__" for date mask format  for some invalid string
                'set the raw data only if the value is a valid date
                mrawData = tmpDateVal.ToString(DATE_FORMAT)
                Me.mtxtDate.Text = mrawData
                Me.SetDate(tmpDateVal)
            End If
        End Set
    End Property

    Public Property MaxDate() As Date
        Set(ByVal Value As Date)
            mMaxDate = Value
        End Set
        Get
            Return mMaxDate
        End Get
    End Property

    Public Property MinDate() As Date
        Set(ByVal Value As Date)
            mMinDate = Value
        End Set
        Get
            Return mMinDate
        End Get
    End Property

    ''' <summary>
    ''' Sets IsValid property of the given MITAREXDateCombo control
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property IsValid() As Boolean
        Set(ByVal Value As Boolean)
            mIsValid = Value
        End Set
        Get
            Return mIsValid
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Property RawData() As String
        Set(ByVal Value As String)
            Dim tmpDateVal As Date

            ' Value is stored even when it does not parse.
            If Date.TryParse(value, tmpDateVal) Then
                mtxtDate.Text = tmpDateVal.ToString(DATE_FORMAT)   'FYI...mmddyyyy is valid to (in other words...I tried it!)
            End If

            mrawData = Value
        End Set
        Get
            Dim NullVal As Date

            ' The getter ignores the stored value and rebuilds it from the text each time. It
            ' returns "03052024" for 03/05/2024, or an empty string when the text is not a date.
            mrawData = String.Empty

            If Date.TryParse(mtxtDate.Text, NullVal) Then
                mrawData = NullVal.ToString("MMddyyyy")
            End If

            Return mrawData
        End Get
    End Property

    ''' <summary>
    ''' This property overrides the 3DLight color ( which is the only one that we use from the backcolor scheme) 
    ''' that we choose as normal background for Non-required Fields
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Property CtlBackColor() As System.Drawing.Color
        Get
            Return mtxtDate.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Alpha is forced to 255 because the text box rejects transparent back colours.
            ' mclrEnabled is what CtlEnabled restores on enable.
            If Enabled Then
                mtxtDate.BackColor = Color.FromArgb(255, Value)
                MyBase.BackColor = mtxtDate.BackColor
            End If
            mclrEnabled = Color.FromArgb(255, Value)
        End Set
    End Property

    ''' <summary>
    ''' Override BackColor.  Useful when the control is disabled on some views and expected to 
    ''' take on the containers background color.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shadows Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            If Enabled Then
                mtxtDate.BackColor = Color.FromArgb(255, Value)
                MyBase.BackColor = mtxtDate.BackColor
            Else
                ' While disabled, Value is ignored and the container colour is used.
                MyBase.BackColor() = System.Drawing.SystemColors.Control
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property overrides the 3DLight color ( which is the only one that we use from the backcolor scheme) 
    ''' that we choose as normal background for Non-required Fields
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Property BackColorDisabled() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' This only takes effect while the control is disabled.
            If Not Enabled Then
                mtxtDate.BackColor = Color.FromArgb(255, Value)
                MyBase.BackColor = mtxtDate.BackColor
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property overrides the ForeColor .  When the control was disabled and then bound the 
    ''' color needed to be reset to black, so added this to override.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Property CtlForeColor() As System.Drawing.Color
        Get
            Return Me.mtxtDate.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.mtxtDate.ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' When Enabled changes, the background color is set inside to retain the different colors for 
    ''' enabled required, enabled not required fields.  Plus, when disabled the background is the same
    ''' as the background of the container.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Overloads Property CtlEnabled() As Boolean
        Get
            Return mtxtDate.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' The enabled colour is captured first, and disabling swaps it for
            ' SystemColors.Control.
            Dim clrBack As System.Drawing.Color = mclrEnabled

            MyBase.Enabled = Value
            mtxtDate.Enabled = Value
            cmdDate.Enabled = Value

            'When disabled, take on the container background color.
            If Not Value Then
                clrBack = System.Drawing.SystemColors.Control
            End If

            BackColor = clrBack
            ' The text box is set directly because the BackColor setter skips it when disabled.
            mtxtDate.BackColor = clrBack
        End Set
    End Property

    ''' <summary>
    ''' When Enabled changes, the background color is set inside to retain the different colors for 
    ''' enabled required, enabled not required fields.  Plus, when disabled the background is the same
    ''' as the background of the container.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)

            ' Enabled is Shadows, so setting it through a Control-typed reference bypasses these
            ' colour rules.
            MyBase.Enabled = Value
            CtlEnabled = Value
            cmdDate.Enabled = Value

        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Property ContextDate() As Date
        Get
            Return mdtContext
        End Get

        Set(ByVal Value As Date)
            mdtOldContext = mdtContext
            mdtContext = Value
            Dim args As New ContextDateChangeArgs
            args.oldDate = mdtOldContext
            args.newDate = mdtContext

            ' Date.MinValue, the default of an unset Date, clears the box instead of showing
            ' 01/01/0001.
            If Date.Compare(Value, DateTime.MinValue) = 0 Then
                Me.mtxtDate.Text = "__/__/____"
            Else
                Me.mtxtDate.Text = Value.ToString(DATE_FORMAT)
            End If

            ' This fires even when the value is unchanged, after the text change has already
            ' raised Change.
            RaiseEvent ContextDateChange(Me, args)

        End Set
    End Property

    Public Shared WithEvents mouseDetector As TALBETRAMouseClick

    Private Sub cmdDate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDate.Click

        ' Only these three parent forms get the in-form panel, which the button toggles. Every
        ' other form gets a new TALBETRAMonthDropDown on each click.
        If (Me.ParentForm IsNot Nothing AndAlso Me.ParentForm.Name = "frmPersonLookupNew") Or (Me.ParentForm IsNot Nothing AndAlso Me.ParentForm.Name = "ApptList") Or (Me.ParentForm IsNot Nothing AndAlso Me.ParentForm.Name = "EncounterLookup") Then
            ' The click counter is shared by every date combo. Odd clicks open the panel and even
            ' clicks close it while mbCalFlag is set. Example: click 1 gives count 1 and opens;
            ' click 2 gives count 2 with the flag set and closes.
            mMouseTickCount = mMouseTickCount + 1
            If (mMouseTickCount Mod 2 = 0) And mbCalFlag = True Then
                If Not mfrmPanel Is Nothing Then
                    If mfrmPanel.HasChildren Then
                        mfrmPanel.Calendar.Dispose()
                        mfrmPanel.Dispose()
                        mMouseTickCount = 0
                    End If

                    If Not mouseDetector Is Nothing Then
                        RemoveHandler mouseDetector.MouseLButtonClick, AddressOf MouseDetector_MouseLeftButtonClick
                        mouseDetector.Dispose()
                    End If
                End If
            Else
                mbCalFlag = True
                mouseDetector = New TALBETRAMouseClick

                mfrmPanel = New TALBETRAMonthDropDownTypeTwo(mtxtDate)
                mfrmPanel.Calendar.MinDate = mMinDate
                mfrmPanel.Calendar.MaxDate = mMaxDate
                ' This is the panel's bottom-right corner in parent-form client coordinates, and
                ' screenSize is the parent form's size.
                Dim frmtopvalue As Point = New Point(mfrmPanel.Left + mfrmPanel.Width, mfrmPanel.Top + mfrmPanel.Height)

                Dim screenSize As Point = New Point(Me.ParentForm.Width, Me.ParentForm.Height)
                Dim PInControl As Point = Me.ParentForm.PointToClient(mtxtDate.PointToScreen(New Point(mtxtDate.Width, 0)))

                If Me.ParentForm.Name = "ApptList" Then
                    ' Example: on an 800 wide form, a right edge at 780 is past 750, so the panel
                    ' moves 143 left.
                    If frmtopvalue.X > screenSize.X - 50 Then
                        mfrmPanel.Left = mfrmPanel.Left - 143
                    End If

                End If

                If Me.ParentForm.Name = "frmPersonLookupNew" Then
                    ' If the panel would overflow the bottom, it flips above. If that passes the
                    ' top, it is pinned at -7, slid right, and pulled back 100 if it then
                    ' overflows the right edge.
                    If frmtopvalue.Y + 90 > screenSize.Y Then
                        mfrmPanel.Top = mfrmPanel.Top - mfrmPanel.Height - 85

                        If mfrmPanel.Top < 0 Then
                            mfrmPanel.Top = -7
                            mfrmPanel.Left += mfrmPanel.Width - 145
                            If mfrmPanel.Left > screenSize.X - mfrmPanel.Width Then
                                mfrmPanel.Left = mfrmPanel.Left - 100
                            End If
                        End If
                    End If

                End If

                If Me.ParentForm.Name = "EncounterLookup" Then

                    ' This lifts the panel by the calendar height plus 13 when its bottom is
                    ' within 54 of the form's bottom edge.
                    If frmtopvalue.Y + 54 > screenSize.Y Then
                        mfrmPanel.Top -= mfrmPanel.Calendar.Height + 13
                    End If
                    If frmtopvalue.X > screenSize.X - 50 Then
                        mfrmPanel.Left = mfrmPanel.Left - 143
                    End If


                End If
                ' The panel is a child of the parent form. BringToFront draws it above sibling
                ' controls, and the handlers are attached only after positioning.
                Me.ParentForm.Controls.Add(mfrmPanel)
                mfrmPanel.BringToFront()
                AddHandler mfrmPanel.Calendar.Resize, AddressOf monthCal_Resize
                AddHandler mfrmPanel.Calendar.DateSelected, AddressOf monthCal_DateSelected
                AddHandler mouseDetector.MouseLButtonClick, AddressOf MouseDetector_MouseLeftButtonClick
            End If
        Else
            mfrmGrid = New TALBETRAMonthDropDown(mtxtDate)
            mfrmGrid.Calendar.MinDate = mMinDate
            mfrmGrid.Calendar.MaxDate = mMaxDate
            mfrmGrid.Show()
        End If

        RaiseEvent Datecombo_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Closes the shared panel when a click lands outside both the text box and the panel, with
    ''' both rectangles in parent-form client coordinates. The button sits inside the text box
    ''' bounds, so button clicks are left to cmdDate_Click.
    ''' </summary>
    Private Sub MouseDetector_MouseLeftButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not mfrmPanel Is Nothing Then
            If mfrmPanel.Visible Then
                If Not mouseDetector Is Nothing Then
                    Dim pointInFromControls As Point = Me.ParentForm.PointToClient(e.Location)

                    ''for panel
                    Dim pointForm1 As Point = Me.ParentForm.PointToClient(mtxtDate.PointToScreen(New Point(0, 0)))
                    Dim dateBoxRect As Rectangle = New Rectangle(pointForm1.X, pointForm1.Y, mtxtDate.Width, mtxtDate.Height)

                    'sets the relations between points and panel
                    Dim panelRect As Rectangle = New Rectangle(mfrmPanel.Left, mfrmPanel.Top, mfrmPanel.Width, mfrmPanel.Height)

                    ''validates if the point is not inside controls
                    If (Not dateBoxRect.Contains(pointInFromControls) AndAlso Not panelRect.Contains(pointInFromControls)) Then
                        mfrmPanel.Calendar.Dispose()
                        mfrmPanel.Dispose()
                        If Not mouseDetector Is Nothing Then
                            RemoveHandler mouseDetector.MouseLButtonClick, AddressOf MouseDetector_MouseLeftButtonClick
                            mouseDetector.Dispose()
                        End If

                        ' Resetting both shared fields makes the next button click open the panel
                        ' again.
                        mMouseTickCount = 0
                        mbCalFlag = False
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub MITAREXDateCombo_Focus()
        Me.mfrmPanel.Select()
        If (IsDate(mtxtDate.Text) = True) Then
            Me.mtxtDate.Focus()
            mtxtDate.SelectAll()
        Else
            Me.mtxtDate.Focus()
            mtxtDate.Select(0, 0)
        End If
    End Sub

    ''' <summary>
    ''' A picked date is written as MM/dd/yyyy and the panel is torn down. Unlike the other close
    ''' paths, this one also clears mouseDetector to Nothing.
    ''' </summary>
    Private Sub monthCal_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs)
        Me.mtxtDate.Text = e.Start.ToString(DATE_FORMAT)
        mfrmPanel.Calendar.Dispose()
        mfrmPanel.Dispose()
        mMouseTickCount = 0
        mbCalFlag = False
        If Not mouseDetector Is Nothing Then
            RemoveHandler mouseDetector.MouseLButtonClick, AddressOf MouseDetector_MouseLeftButtonClick
            mouseDetector.Dispose()
            mouseDetector = Nothing
        End If
        If (IsDate(mtxtDate.Text) = True) Then
            Me.mtxtDate.Focus()
            mtxtDate.SelectAll()

        Else
            Me.mtxtDate.Focus()
            mtxtDate.Select(0, 0)
        End If

    End Sub

    Private Sub monthCal_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The panel is sized from this control's hidden mnthCal, not from the calendar that raised
        ' Resize.
        mfrmPanel.Size = New System.Drawing.Size(Me.mnthCal.Width, Me.mnthCal.Height)

    End Sub

    Private Sub CloseDate()
        mfrmGrid.Visible = False
        If (IsDate(mtxtDate.Text) = True) Then
            Me.mtxtDate.Focus()
            mtxtDate.SelectAll()
        Else
            Me.mtxtDate.Focus()
            mtxtDate.Select(0, 0)
        End If
    End Sub

    Public Event Change As EventHandler

    Public Delegate Sub KeyDownEventEventHandler(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
    Public Event KeyDownEvent As KeyDownEventEventHandler

    Public Class ContextDateChangeArgs
        Public oldDate As Date, newDate As Date
    End Class

    Public Delegate Sub ContextDateChangeDel(ByVal sender As Object, ByVal eventArgs As ContextDateChangeArgs)
    Public Event ContextDateChange As ContextDateChangeDel

    Public Event KeyPressEvent As KeyEventHandler

    Public Delegate Sub Datecombo_ClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Datecombo_Click As Datecombo_ClickEventHandler

    Private Sub mtxtDate_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mtxtDate.Validating
        ' The mask's "/" shows the culture separator, so an empty box reads "  /  /" or "  -  -".
        ' Empty input is accepted without a range check.
        If mtxtDate.Text.Length <= 0 OrElse mtxtDate.Text.Equals("  /  /") OrElse mtxtDate.Text.Equals("  -  -") Then
            Return
        End If

        If IsDate(mtxtDate.Text) Then
            mdtValue = DateTime.Parse(mtxtDate.Text)
            ' The range is inclusive. Example: with MinDate 1/1/1850, entering 12/31/1849 is
            ' rejected and the box is cleared.
            If mdtValue > mMaxDate Or mdtValue < mMinDate Then
                MessageBox.Show(mdtValue.ToString(DATE_FORMAT) & " is not a valid date.  The valid date range is " & mMinDate.ToString(DATE_FORMAT) & " to " & mMaxDate.ToString(DATE_FORMAT) & ".", "Invalid Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
                mIsValid = False
                Me.mtxtDate.Text = "  /  /"

                ' Cancelling keeps focus in the box until a valid date or an empty mask is
                ' entered.
                e.Cancel = True
            Else
                mIsValid = True
                ' This keeps the hidden mnthCal selection in step with the typed date.
                Me.SetDate(mdtValue)
            End If
        Else
            MessageBox.Show("Invalid Date - '" & mtxtDate.Text & "'", "Invalid Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
            mIsValid = False
            Me.mtxtDate.Text = "  /  /"

            e.Cancel = True
        End If

    End Sub

    Private Sub mtxtDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtxtDate.Validated
        If mtxtDate.Text.Length <= 0 OrElse mtxtDate.Text.Equals("  /  /") OrElse mtxtDate.Text.Equals("  -  -") Then
            Return
        End If

        ' This reformats from mdtValue, which Validating set. Setting ContextDate then raises
        ' ContextDateChange after every successful validation.
        mtxtDate.Text = mdtValue.ToString(DATE_FORMAT)
        Dim dtTmp As Date

        If Date.TryParseExact(mtxtDate.Text, DATE_FORMAT, System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.None, dtTmp) Then
            Me.ContextDate = dtTmp
        End If

    End Sub

    Private Sub mtxtDate_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtxtDate.TextChanged
        ' Programmatic text sets, such as CtlText, RawData, ContextDate, Validated and calendar
        ' picks, also raise Change.
        RaiseEvent Change(Me, e)
    End Sub

    ''' <summary>
    ''' A valid date is fully selected for overwrite. Otherwise the caret goes to the start so
    ''' typing fills the mask from the first digit.
    ''' </summary>
    Private Sub MITAREXDateCombo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Me.mtxtDate.Focus()
        If (IsDate(mtxtDate.Text) = True) Then
            mtxtDate.SelectAll()
        Else
            mtxtDate.Select(0, 0)
        End If

    End Sub

    Private Sub mtxtDate_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mtxtDate.MouseDown

        Me.mtxtDate.Focus()
        If (IsDate(mtxtDate.Text) = True) Then
            mtxtDate.SelectAll()
        Else
            mtxtDate.Select(0, 0)
        End If

    End Sub


    Private Sub cmdDate_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles cmdDate.Paint

    End Sub

    Private Sub MITAREXDateCombo_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged

    End Sub

End Class

#End Region
