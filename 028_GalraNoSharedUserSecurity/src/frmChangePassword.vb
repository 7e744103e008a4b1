Imports System.Security
Imports GalraNo.Data
Imports GalraNo.Core
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Utilities
Imports System.Text
Imports GalraNo.Shared.Crypto
Imports GalraNo.RTS
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Mobile.PLSR.ClientProxy

''' <summary>
''' Dialog that, depending on the Mode string, lets the signed-in user change their password and
''' PIN, re-enter credentials to seal a note, or lets someone authorize a scheduling-conflict or
''' duplicate-person override by login and password or by PIN. Callers set UserAccessToken and Mode,
''' call InitializeForm, then show the form; Load lays out controls for the mode and reads password
''' and PIN rules from the database. TextChanged handlers keep dirty flags that cmdOK_Click uses to
''' choose which checks run, and in Self mode passing checks ends in SaveInformation writing hashed
''' values to user_mstr. OK and Cancel only hide the form, leaving m_bPwdChanged and
''' SupervisorUserID for the caller.
''' </summary>
Friend Class frmChangePassword

    ''' <summary>
    ''' Bit values of the sys_info pwd_format integer; each rule is on when its bit is set, so a
    ''' stored 13 (1 + 4 + 8) requires mixed case, digits and letters while the other three rules
    ''' stay off.
    ''' </summary>
    Const iRequireMixedCase As Short = 1
    Const iRequirePunctuation As Short = 2
    Const iRequireNumeric As Short = 4
    Const iRequireAlphabetical As Short = 8
    Const iNotAllowDictionaryWords As Short = 16
    Const iNotAllowUserNameInPwd As Short = 32

    ''' <summary>
    ''' Dirty flags drive cmdOK_Click. The PIN flag is raised by a change in any PIN box, the
    ''' password flag only by the current-password box, and the user name flag by the user name box;
    ''' each is cleared when its driving box becomes empty.
    ''' </summary>
    Private mbPinDirty As Boolean
    Private mbPwdDirty As Boolean
    Private mbUsernameDirty As Boolean

    ''' <summary>
    ''' Result for the caller: True after OK when a password or PIN path was taken, False after
    ''' Cancel or when nothing was entered.
    ''' </summary>
    Public m_bPwdChanged As Boolean

    ''' <summary>
    ''' Indexes into both txtPwdArray and txtPIN: 0 is the current (old) value, 1 the new value and
    ''' 2 its confirmation.
    ''' </summary>
    Private Enum PWD_ED_ARRAY
        noldpassword
        nNewPassword
        nConfirmPassword
    End Enum

    ''' <summary>
    ''' Filled by SetDBDate with the database server's current time at the start of SaveInformation.
    ''' </summary>
    Private mdtDate As Date

    ''' <summary>
    ''' Old password handed to InitializeForm; when non-empty, Load pre-fills the current-password
    ''' box with it and makes the box read-only.
    ''' </summary>
    Private msOldPassword As String

    ''' <summary>
    ''' Token of the signed-in user; its LoginID, UserID and PracticeID feed every query and hash
    ''' here, so it must be set before InitializeForm and before the form loads.
    ''' </summary>
    Private moUserAccessToken As NGCUserAccessToken

    ''' <summary>
    ''' Exposes the signed-in user's token; the override checks build their own separate token and
    ''' only borrow PracticeID from this one.
    ''' </summary>
    Public Property UserAccessToken() As NGCUserAccessToken
        Get
            Return moUserAccessToken
        End Get
        Set(ByVal Value As NGCUserAccessToken)
            moUserAccessToken = Value
        End Set
    End Property

    ''' <summary>
    ''' Password and PIN rules copied from the sys_info row by LoadPasswordRequirements; the two
    ''' minimum lengths fall back to 1 when the column is missing, zero or not a number.
    ''' </summary>
    Private miMinimumPwdLength As Short
    Private miMinimumPINLength As Short
    Private mbRequireMixedCase As Boolean
    Private mbRequirePunctuation As Boolean
    Private mbRequireNumeric As Boolean
    Private mbRequireAlphabetical As Boolean
    Private mbNotAllowUserNameInPwd As Boolean
    Private mbNotAllowDictionaryWords As Boolean
    Private mbPasswordRepetition As Boolean
    ''' <summary>
    ''' Upper limit on matching archive rows accepted by PasswordCheckArchive; 0 when repetition
    ''' checking is off.
    ''' </summary>
    Private miPasswordRepetitionLimit As Short
    Private mbPasswordExpiration As Boolean
    ''' <summary>
    ''' Days added to today for a new expiry date in SaveInformation; 0 when password expiration is
    ''' off.
    ''' </summary>
    Private miPasswordExpirationDays As Short
    ''' <summary>
    ''' Set to the user ID of whoever verifies successfully in an override mode, so the caller can
    ''' record who authorized it.
    ''' </summary>
    Private miSupervisorUserID As Integer
    ''' <summary>
    ''' Mode selects the layout in MMProcessFormMode and the checks in cmdOK_Click; the recognised
    ''' values are Self, SealNote, OverrideConflict and OverrideDupePerson. Caption1 and Caption2
    ''' are shown as label text in SealNote mode only.
    ''' </summary>
    Private msCaption2, msCaption1, msMode As String

    Public Property Mode() As String
        Get
            Mode = msMode
        End Get
        Set(ByVal Value As String)
            msMode = Value
        End Set
    End Property

    Public Property Caption1() As String
        Get
            Caption1 = msCaption1
        End Get
        Set(ByVal Value As String)
            msCaption1 = Value
        End Set
    End Property

    Public Property Caption2() As String
        Get
            Caption2 = msCaption2
        End Get
        Set(ByVal Value As String)
            msCaption2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by the caller after an override mode closes; holds whatever the last successful
    ''' verification stored, or the value the caller set.
    ''' </summary>
    Public Property SupervisorUserID() As Integer
        Get
            SupervisorUserID = miSupervisorUserID
        End Get
        Set(ByVal Value As Integer)
            miSupervisorUserID = Value
        End Set
    End Property

    ''' <summary>
    ''' Handles MyBase.Load and runs the setup in a fixed order; mode layout runs before the PIN
    ''' preference is read, so HidePINControls can still hide PIN controls the mode had positioned.
    ''' </summary>
    Private Sub frmChangePassword_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
        Handles MyBase.Load
        m_bPwdChanged = False

        ' Tab order is set first, before any control is hidden or moved.
        SetTabOrder()

        ' In Self mode this also builds the help list, which reads sys_info itself because the
        ' requirement fields are not loaded until the next step.
        MMProcessFormMode()

        ' The Boolean result is ignored here; LoadPasswordRequirements returns True whenever it
        ' completes.
        LoadPasswordRequirements()

        ' The PIN preference is off, or its row is missing, so every PIN box and its labels are
        ' hidden and the password boxes widened.
        If LoadPINRequirements() = False Then
            HidePINControls()
        End If

        ' Len gives 0 for an empty or Nothing string, which VB reads as False, so the box is only
        ' locked when an old password was passed in. Setting Text fires txtPwdArray_TextChanged
        ' for index 0, which raises mbPwdDirty as if the user had typed it.
        If Len(msOldPassword) Then
            txtPwdArray(PWD_ED_ARRAY.noldpassword).ReadOnly = True
            txtPwdArray(PWD_ED_ARRAY.noldpassword).Text = msOldPassword
        End If

        Me.CenterToScreen()

    End Sub

    ''' <summary>
    ''' Rearranges and relabels controls for the current mode; any other Mode value leaves the
    ''' designer layout unchanged.
    ''' </summary>
    Private Sub MMProcessFormMode()
        Select Case msMode
            ' Self mode keeps all three password boxes and adds the numbered requirement list
            ' built by FillOutHelpInstructions.
            Case "Self"
                ' Clearing the current-password box fires its TextChanged handler, which resets
                ' mbPwdDirty to False.
                txtPwdArray(0).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text = vbNullString
                FillOutHelpInstructions()
                TalbetraHelp1.Left = txtPwdArray(0).Left
                ' Layout math is done in twips and converted back to pixels, so the added
                ' constants are twips: at 96 DPI, with 15 twips per pixel, the 120 below the help
                ' list is 8 pixels and the 90 between OK and Cancel is 6 pixels.
                imgRayBans.Left = TwipsToPixelsX(PixelsToTwipsX(TalbetraHelp1.Left) + PixelsToTwipsX(TalbetraHelp1.Width) - PixelsToTwipsX(imgRayBans.Width))
                ' Buttons go 120 twips below the bottom edge of the help control whose height
                ' FillOutHelpInstructions has just set, so the button row moves down as the list
                ' grows.
                cmdOK.Top = TwipsToPixelsY(PixelsToTwipsY(TalbetraHelp1.Top) + PixelsToTwipsY(TalbetraHelp1.Height) + 120)
                cmdCancel.Top = cmdOK.Top
                cmdCancel.Left = TwipsToPixelsX(PixelsToTwipsX(TalbetraHelp1.Left) + PixelsToTwipsX(TalbetraHelp1.Width) - PixelsToTwipsX(cmdCancel.Width))
                cmdOK.Left = TwipsToPixelsX(PixelsToTwipsX(cmdCancel.Left) - 90 - PixelsToTwipsX(cmdOK.Width))
                ' The form is sized to end 675 twips below the buttons and 350 twips right of
                ' Cancel, leaving room for the window frame.
                Me.Height = TwipsToPixelsY(PixelsToTwipsY(cmdOK.Top) + PixelsToTwipsY(cmdOK.Height) + 675)
                Me.Width = TwipsToPixelsX(PixelsToTwipsX(cmdCancel.Left) + PixelsToTwipsX(cmdCancel.Width) + 350)
            ' SealNote asks only for the current password or current PIN; the new and confirm
            ' boxes are hidden and the labels that showed the login and full name now show
            ' Caption1 and Caption2.
            Case "SealNote"
                txtPIN(1).Visible = False
                txtPIN(2).Visible = False
                lblLabel(7).Visible = False
                lblLabel(8).Text = "Re-Enter Logon PIN"
                lblLabel(9).Visible = False
                lblLabel(0).Text = "Patient:"
                lblLabel(1).Text = "Re-Enter Logon Password"
                lblLabel(2).Visible = False
                lblLabel(3).Text = Caption1
                lblLabel(4).Text = "Note:"
                lblLabel(5).Text = Caption2
                lblLabel(6).Visible = False
                txtPwdArray(PWD_ED_ARRAY.noldpassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Visible = False
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Visible = False
                ' The image is right-aligned with the help shadow, the help panel sits 75 twips
                ' under the current-password box and the shadow 30 twips below the panel, and the
                ' buttons then follow the shadow.
                imgRayBans.Left = TwipsToPixelsX(PixelsToTwipsX(recHelpShadow.Left) + PixelsToTwipsX(recHelpShadow.Width) - PixelsToTwipsX(imgRayBans.Width))
                pnlHelpNote0.Visible = True
                recHelpShadow.Visible = True
                pnlHelpNote0.BackColor = System.Drawing.ColorTranslator.FromOle(12648447)
                pnlHelpNote0.Top = TwipsToPixelsY(PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Top) + PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Height) + 75)
                recHelpShadow.Top = TwipsToPixelsY(PixelsToTwipsY(pnlHelpNote0.Top) + 30)
                cmdOK.Top = TwipsToPixelsY(PixelsToTwipsY(recHelpShadow.Top) + PixelsToTwipsY(recHelpShadow.Height) + 120)
                cmdCancel.Top = cmdOK.Top
                cmdCancel.Left = TwipsToPixelsX(PixelsToTwipsX(recHelpShadow.Left) + PixelsToTwipsX(recHelpShadow.Width) - PixelsToTwipsX(cmdCancel.Width))
                cmdOK.Left = TwipsToPixelsX(PixelsToTwipsX(cmdCancel.Left) - 90 - PixelsToTwipsX(cmdOK.Width))
                Me.Height = TwipsToPixelsY(PixelsToTwipsY(cmdOK.Top) + PixelsToTwipsY(cmdOK.Height) + 675)
                Me.Width = TwipsToPixelsX(PixelsToTwipsX(cmdCancel.Left) + PixelsToTwipsX(cmdCancel.Width) + 350)
                Me.Text = "Seal Note"
                lblHelpText(1).Text = "Re-Enter your logon password or pin to seal the note."
            Case "OverrideConflict"
                'ok, all that time we'll say we're dealing with the password
                'until we test for the PIN

                'Making some text adjustments
                lblUsername.Location = pnlName.Location
                ' Built in pixels, not twips: the user name box sits directly under its label, the
                ' divider 6 pixels right of that box, and the PIN label and PIN box another 6
                ' pixels right of the divider, so the PIN sits beside the login.
                txtUserName.Left = pnlName.Left
                txtUserName.Top = lblUsername.Top + lblUsername.Height
                lblLabel(1).Text = "Password"
                lblDivider.Visible = True
                lblDivider.Top = lblUsername.Top
                lblDivider.Left = txtUserName.Left + (txtUserName.Width) + 6
                lblDivider.SendToBack()

                'Setting the 'Or Enter Your PIN#' Label
                lblLabel(8).Text = "Or Enter Your PIN#"
                lblLabel(8).Top = lblUsername.Top
                lblLabel(8).Left = lblDivider.Left + lblDivider.Width + 6

                'Setting PIN#
                txtPIN(0).Left = lblDivider.Left + lblDivider.Width + 6
                txtPIN(0).Top = txtUserName.Top

                'Converting the password box to a portion of the screen
                txtPwdArray(0).Width = txtUserName.Width

                'Hide the names
                pnlName.Visible = False

                'THIS SHOULD BE DONE IN ALL MODES
                txtPIN(1).Visible = False
                txtPIN(2).Visible = False
                lblLabel(7).Visible = False
                lblLabel(9).Visible = False
                lblLabel(2).Visible = False
                lblLabel(6).Visible = False
                ' Clearing these boxes fires their TextChanged handlers, so the flags start False
                ' in this mode.
                txtPwdArray(PWD_ED_ARRAY.noldpassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Visible = False
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Visible = False

                ' Same help panel, shadow, button and form sizing as SealNote, with
                ' override-specific title and help lines.
                imgRayBans.Left = TwipsToPixelsX(PixelsToTwipsX(recHelpShadow.Left) + PixelsToTwipsX(recHelpShadow.Width) - PixelsToTwipsX(imgRayBans.Width))
                pnlHelpNote0.Visible = True
                recHelpShadow.Visible = True
                pnlHelpNote0.BackColor = System.Drawing.ColorTranslator.FromOle(12648447)
                pnlHelpNote0.Top = TwipsToPixelsY(PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Top) + PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Height) + 75)
                recHelpShadow.Top = TwipsToPixelsY(PixelsToTwipsY(pnlHelpNote0.Top) + 30)
                cmdOK.Top = TwipsToPixelsY(PixelsToTwipsY(recHelpShadow.Top) + PixelsToTwipsY(recHelpShadow.Height) + 120)
                cmdCancel.Top = cmdOK.Top
                cmdCancel.Left = TwipsToPixelsX(PixelsToTwipsX(recHelpShadow.Left) + PixelsToTwipsX(recHelpShadow.Width) - PixelsToTwipsX(cmdCancel.Width))
                cmdOK.Left = TwipsToPixelsX(PixelsToTwipsX(cmdCancel.Left) - 90 - PixelsToTwipsX(cmdOK.Width))
                Me.Height = TwipsToPixelsY(PixelsToTwipsY(cmdOK.Top) + PixelsToTwipsY(cmdOK.Height) + 675)
                Me.Width = TwipsToPixelsX(PixelsToTwipsX(cmdCancel.Left) + PixelsToTwipsX(cmdCancel.Width) + 350)
                Me.Text = "Appointment Override Conflict"
                lblHelpText(0).Text = "Overriding a Scheduling Conflict"
                lblHelpText(1).Text = "Enter your login and password or PIN#."
                lblHelpText(5).Text = "NOTE: You must have security access to do this."
            ' Same layout as OverrideConflict, except the password box keeps its width and the
            ' divider is not sent to the back; only the title and help text differ.
            Case "OverrideDupePerson"
                'Making some text adjustments
                lblUsername.Location = pnlName.Location
                txtUserName.Left = pnlName.Left
                txtUserName.Top = lblUsername.Top + lblUsername.Height
                lblLabel(1).Text = "Password"
                lblDivider.Visible = True
                lblDivider.Top = lblUsername.Top
                lblDivider.Left = txtUserName.Left + (txtUserName.Width) + 6

                'Setting the 'Or Enter Your PIN#' Label
                lblLabel(8).Text = "Or Enter Your PIN#"
                lblLabel(8).Top = lblUsername.Top
                lblLabel(8).Left = lblDivider.Left + lblDivider.Width + 6

                'Setting PIN#
                txtPIN(0).Left = lblDivider.Left + lblDivider.Width + 6
                txtPIN(0).Top = txtUserName.Top

                'Hide the names
                pnlName.Visible = False

                'THIS SHOULD BE DONE IN ALL MODES
                txtPIN(1).Visible = False
                txtPIN(2).Visible = False
                lblLabel(7).Visible = False
                lblLabel(9).Visible = False
                lblLabel(2).Visible = False
                lblLabel(6).Visible = False
                txtPwdArray(PWD_ED_ARRAY.noldpassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Text = vbNullString
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Visible = False
                txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Visible = False

                imgRayBans.Left = TwipsToPixelsX(PixelsToTwipsX(recHelpShadow.Left) + PixelsToTwipsX(recHelpShadow.Width) - PixelsToTwipsX(imgRayBans.Width))
                pnlHelpNote0.Visible = True
                recHelpShadow.Visible = True
                pnlHelpNote0.BackColor = System.Drawing.ColorTranslator.FromOle(12648447)
                pnlHelpNote0.Top = TwipsToPixelsY(PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Top) + PixelsToTwipsY(txtPwdArray(PWD_ED_ARRAY.noldpassword).Height) + 75)
                recHelpShadow.Top = TwipsToPixelsY(PixelsToTwipsY(pnlHelpNote0.Top) + 30)
                cmdOK.Top = TwipsToPixelsY(PixelsToTwipsY(recHelpShadow.Top) + PixelsToTwipsY(recHelpShadow.Height) + 120)
                cmdCancel.Top = cmdOK.Top
                cmdCancel.Left = TwipsToPixelsX(PixelsToTwipsX(recHelpShadow.Left) + PixelsToTwipsX(recHelpShadow.Width) - PixelsToTwipsX(cmdCancel.Width))
                cmdOK.Left = TwipsToPixelsX(PixelsToTwipsX(cmdCancel.Left) - 90 - PixelsToTwipsX(cmdOK.Width))
                Me.Height = TwipsToPixelsY(PixelsToTwipsY(cmdOK.Top) + PixelsToTwipsY(cmdOK.Height) + 675)
                Me.Width = TwipsToPixelsX(PixelsToTwipsX(cmdCancel.Left) + PixelsToTwipsX(cmdCancel.Width) + 350)
                Me.Text = "Override Duplicate Person"
                lblHelpText(0).Text = "Overriding creating a duplicate person"
                lblHelpText(1).Text = "Enter your login and password or PIN#."
                lblHelpText(5).Text = "NOTE: You must have security access to do this."
        End Select

    End Sub

    ''' <summary>
    ''' Builds the numbered help list shown in Self mode from the sys_info row. sInstructions is
    ''' 1-based: element 0 is never filled, and iBackwardsCount is both the last used index and the
    ''' line count.
    ''' </summary>
    Private Sub FillOutHelpInstructions()
        Dim iBackwardsCount As Short
        Dim iCount As Short
        Dim sSQL As String
        Dim sInstructions(0) As String
        Dim sHoldHelpInstructions As String = String.Empty
        Dim iPwdCheck As Integer   'bitmapped.  adds for each labelled strategy.
        Dim lHeight As Integer
        Dim params As New List(Of SmartParam)

        ' Same sys_info columns as LoadPasswordRequirements, read here directly because this runs
        ' earlier during Load.
        sSQL = "SELECT pwd_min_len, " & "pwd_format, " & "password_expiration_days_ind," & "password_expiration_days, " & "inactive_user_days_ind, " & _
                "inactive_user_days, " & "password_repetition_ind, " & "password_repetition_limit, " & "pin_min_len " & "FROM sys_info"

        Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()
            Using oRS As New SmartDataReader(sSQL, oClient, params.ToArray)
                ' With no sys_info row the count stays 0, the loop below adds nothing, and the
                ' help control gets an empty text at height 20.
                If (oRS.Read()) Then
                    'note that we can't fill out the minimum pwd length instructions yet because we don't know
                    'what pwd_format contains.
                    'Rather than store the value in a string array, set it to zero.  Then use the value as a switch through
                    'the array index counter.
                    iBackwardsCount = 1
                    ' The minimum length line is always entry 1, using the raw column text.
                    ReDim Preserve sInstructions(iBackwardsCount)
                    sInstructions((iBackwardsCount)) = "Password must be a minimum of " & oRS("pwd_min_len").GetString() & " characters."
                    'Here, using an int to hold a bitmap.  
                    If String.IsNullOrEmpty(oRS("pwd_format").GetValue().ToString) Then
                        ' A null or empty pwd_format means no format rules, so only the length
                        ' line and possibly the repetition line appear.
                        iPwdCheck = 0
                    Else
                        ' An unparseable value leaves iPwdCheck at 0, again switching off every
                        ' format line.
                        Integer.TryParse(oRS("pwd_format").GetString(), iPwdCheck)
                    End If

                    ' Bits are tested in the order 1, 2, 4, 8, 32, 16, so the user name line comes
                    ' before the dictionary line; ReDim Preserve grows the array by one for each
                    ' line added. For pwd_format 5 the list reads length, mixed case, numeric.
                    If iPwdCheck And iRequireMixedCase Then
                        iBackwardsCount = iBackwardsCount + 1
                        ReDim Preserve sInstructions(iBackwardsCount)
                        sInstructions(iBackwardsCount) = "Must contain upper and lower case characters."
                    End If
                    If iPwdCheck And iRequirePunctuation Then
                        iBackwardsCount = iBackwardsCount + 1
                        ReDim Preserve sInstructions(iBackwardsCount)
                        sInstructions(iBackwardsCount) = "Must contain punctuation characters."
                    End If
                    If iPwdCheck And iRequireNumeric Then
                        iBackwardsCount = iBackwardsCount + 1
                        ReDim Preserve sInstructions(iBackwardsCount)
                        sInstructions(iBackwardsCount) = "Must contain numeric characters."
                    End If
                    If iPwdCheck And iRequireAlphabetical Then
                        iBackwardsCount = iBackwardsCount + 1
                        ReDim Preserve sInstructions(iBackwardsCount)
                        sInstructions(iBackwardsCount) = "Must contain alphabetical characters."
                    End If
                    If iPwdCheck And iNotAllowUserNameInPwd Then
                        iBackwardsCount = iBackwardsCount + 1
                        ReDim Preserve sInstructions(iBackwardsCount)
                        sInstructions(iBackwardsCount) = "No part of the UserID or User's Name is allowed."
                    End If
                    If iPwdCheck And iNotAllowDictionaryWords Then
                        iBackwardsCount = iBackwardsCount + 1
                        ReDim Preserve sInstructions(iBackwardsCount)
                        sInstructions(iBackwardsCount) = "No common dictionary words are allowed."
                    End If

                    ' Compared to an upper-case Y without ToUpper, unlike
                    ' LoadPasswordRequirements, so a lower-case y shows no repetition line here
                    ' even though the rule is still applied.
                    If oRS("password_repetition_ind").GetValue().ToString = "Y" Then
                        iBackwardsCount = iBackwardsCount + 1
                        ReDim Preserve sInstructions(iBackwardsCount)
                        sInstructions(iBackwardsCount) = "The previous " & oRS("password_repetition_limit").GetString() & " used passwords are not allowed."
                    End If
                    'uh, looks like in the RDO code we actually pull out the TimeInterval values here.  Those are the interval numbers and times
                    'for inactive_user_days_ind, password_repetition_limit, password_expiration_days_ind, etc.
                    'Instead of obtaining those values explicitly here, just get them as necessary in the functions
                    'where they are used.
                End If
            End Using
        End Using

        '--------------------------------
        'ok, so... we have the number of lines we will need and we've collected them all into
        'sInstructions().bounds
        'ready to subject these to the ngep help.
        'Check 'em all, putting together in the help text string
        For iCount = 1 To CShort(iBackwardsCount)
            ' Each line is numbered from its index; for length, mixed case and repetition this
            ' gives 1, 2 and 3, each followed by a line break.
            sHoldHelpInstructions = sHoldHelpInstructions & iCount & ".  " & sInstructions(iCount) & vbNewLine
        Next
        'The list is kind of arbitrary.  We know its going to have three lines for possible instructions.
        lHeight = 20 + (15 * iBackwardsCount)
        ' Height grows 15 per line on a base of 20; four lines give 20 + 60 = 80. The buttons in
        ' MMProcessFormMode are placed from this height.
        TalbetraHelp1.Height = lHeight
        TalbetraHelp1.HelpText = sHoldHelpInstructions

        ' Go is called after HelpText and Height are set.
        TalbetraHelp1.Go()

    End Sub


    ''' <summary>
    ''' Returns True only when the value has both an upper-case and a lower-case letter: if
    ''' upper-casing changes nothing there is no lower-case letter, and if lower-casing changes
    ''' nothing there is no upper-case one. "abc1" and "1234" fail, "Ab1" passes.
    ''' </summary>
    Private Function fCheckForMixedCase(ByRef sValue As String) As Boolean

        If UCase(sValue) = sValue Then
            fCheckForMixedCase = False
            Exit Function
        End If

        If LCase(sValue) = sValue Then
            fCheckForMixedCase = False
            Exit Function
        End If

        fCheckForMixedCase = True

    End Function
    ''' <summary>
    ''' True as soon as one character is in the fixed set ! " ' ( ) , - . : ; ? [ ] / \, where
    ''' Chr(34) and Chr(39) are the double quote and apostrophe. Characters such as @, # or _ do not
    ''' count. An empty value returns False.
    ''' </summary>
    Private Function fCheckForPunctuation(ByRef sValue As String) As Boolean

        Dim iCount As Short
        Dim sLetter As String

        For iCount = 1 To CShort(Len(sValue))
            sLetter = Mid(sValue, iCount, 1)
            'Yes, its ugly.
            If sLetter = "!" Or sLetter = Chr(34) Or sLetter = Chr(39) Or sLetter = "(" Or sLetter = ")" Or sLetter = "," Or sLetter = "-" Or sLetter = "." Or sLetter = ":" Or sLetter = ";" Or sLetter = "?" Or sLetter = "[" Or sLetter = "]" Or sLetter = "/" Or sLetter = "\" Then
                fCheckForPunctuation = True
                Exit Function
            End If
        Next

        fCheckForPunctuation = False

    End Function
    ''' <summary>
    ''' True on the first character matching the Like pattern [a-zA-Z]; an empty value returns
    ''' False.
    ''' </summary>
    Private Function fCheckIfAlphabetical(ByRef sValue As String) As Boolean
        Dim iCount As Short
        For iCount = 1 To CShort(Len(sValue))
            If Mid(sValue, iCount, 1) Like "[a-zA-Z]" Then
                fCheckIfAlphabetical = True
                Exit Function
            End If
        Next
        fCheckIfAlphabetical = False
    End Function

    ''' <summary>
    ''' True on the first single character IsNumeric accepts, such as a digit; an empty value
    ''' returns False.
    ''' </summary>
    Private Function fCheckIfNumeric(ByRef sValue As String) As Boolean
        Dim iCount As Short
        For iCount = 1 To CShort(Len(sValue))
            If IsNumeric(Mid(sValue, iCount, 1)) Then
                fCheckIfNumeric = True
                Exit Function
            End If
        Next
        fCheckIfNumeric = False
    End Function

    ''' <summary>
    ''' Applies the loaded rules to the proposed new password, showing one message and stopping at
    ''' the first failure. Length is checked first, then mixed case, punctuation, digits, letters,
    ''' dictionary, user name and repetition.
    ''' </summary>
    Private Function fCheckPassword(ByRef sValue As String) As Boolean

        Dim bValue As Boolean = False
        ' With pwd_min_len 8, a 7-character value fails here and none of the format rules are
        ' checked.
        If miMinimumPwdLength > Len(sValue) Then
            MsgBox("Your password must be minimum " & miMinimumPwdLength & " character(s) long.", vbInformation, "Invalid Password Length")
        Else
            If mbRequireMixedCase Then
                If fCheckForMixedCase(sValue) = False Then
                    MsgBox("Your password must contain mixed case characters.", vbInformation, "Invalid Password Format")
                    GoTo Conclusion
                End If
            End If
            If mbRequirePunctuation Then
                If fCheckForPunctuation(sValue) = False Then
                    MsgBox("Your password must contain punctuation.", vbInformation, "Invalid Password Format")
                    GoTo Conclusion
                End If
            End If
            If mbRequireNumeric Then
                If fCheckIfNumeric(sValue) = False Then
                    MsgBox("Your password must contain numeric characters.", vbInformation, "Invalid Password Format")
                    GoTo Conclusion
                End If
            End If
            If mbRequireAlphabetical Then
                If fCheckIfAlphabetical(sValue) = False Then
                    MsgBox("Your password must contain letters.", vbInformation, "Invalid Password Format")
                    GoTo Conclusion
                End If
            End If
            ' The dictionary and user-name helpers also test the same flags, but the flag is
            ' checked here first so no query or name parsing runs when a rule is off.
            If mbNotAllowDictionaryWords Then
                If PasswordCheckDictionary(sValue) = False Then
                    MsgBox("Invalid password.  Password found in list of common dictionary words.", vbInformation, "Invalid Password Format")
                    GoTo Conclusion
                End If
            End If
            If mbNotAllowUserNameInPwd Then
                If PasswordCheckUserName(sValue) = False Then
                    MsgBox("Invalid password.  Password can not contain any part of your UserID or User's name.", vbInformation, "Invalid Password Format")
                    GoTo Conclusion
                End If
            End If
            ' PasswordCheckArchive reads the new-password box itself rather than sValue, so this
            ' check follows whatever that box holds.
            If mbPasswordRepetition Then
                If Not PasswordCheckArchive() Then
                    MsgBox("Invalid password. This password has already been used. Please enter a different password.", vbExclamation)
                    GoTo Conclusion
                End If
            End If
            bValue = True
        End If
' Every failed check jumps here with bValue still False; only the path through all checks sets
' True.
Conclusion:
        fCheckPassword = bValue

    End Function

    ''' <summary>
    ''' Returns False only when sSearchName appears, ignoring case, inside sValue. Either string
    ''' shorter than 2 characters after trimming is skipped and counts as no match, so a one-letter
    ''' name part never blocks a password.
    ''' </summary>
    Private Function CheckName(ByRef sSearchName As String, ByRef sValue As String) As Boolean
        CheckName = True
        If Trim(sSearchName) = vbNullString Or Len(Trim(sSearchName)) < 2 Then Exit Function
        If Trim(sValue) = vbNullString Or Len(Trim(sValue)) < 2 Then Exit Function

        'http://www.microsoft.com/technet/community/newsgroups/windserv/adsiservice/langja/63c2897f-8a9d-48cd-a1c1-3e7d9b0d3f0f.mspx?mfr=true

        '  Check if any part of the username is contained in the new password
        If InStr(1, UCase(sValue), UCase(sSearchName)) > 0 Then CheckName = False

    End Function

    ''' <summary>
    ''' Returns False if the password contains the login ID or any space-separated part of the
    ''' user's full name. Both come from labels that InitializeForm fills in Self mode.
    ''' </summary>
    Private Function PasswordCheckUserName(ByRef sValue As String) As Boolean

        Dim s1 As String
        Dim sWholeName As String

        PasswordCheckUserName = True

        'Make sure they aren't using any part of their name in the password, either
        If mbNotAllowUserNameInPwd = True Then

            ' The login ID label is checked as a whole first; the name label is only split when
            ' the login passes.
            If CheckName(lblLabel(3).Text, sValue) = False Then
                PasswordCheckUserName = False
            Else

                sWholeName = lblLabel(5).Text
                ' Peels one word per pass. For "Ann Marie Lee": "Ann" is taken up to the first
                ' space and removed, leaving "Marie Lee"; then "Marie"; then no space is left, so
                ' the else branch checks "Lee" and empties the string to end the loop.
                While Trim(sWholeName) <> vbNullString

                    ' Left up to and including the first space, trimmed; InStr returns 0 when
                    ' there is no space, giving an empty s1 and the last-word branch.
                    s1 = Trim(Microsoft.VisualBasic.Left(sWholeName, InStr(1, sWholeName, Space(1))))
                    If s1 <> vbNullString Then
                        If CheckName(s1, sValue) = False Then
                            PasswordCheckUserName = False
                            Exit Function
                        End If
                    Else
                        If Trim(sWholeName) <> vbNullString Then
                            If CheckName(Trim(sWholeName), sValue) = False Then
                                PasswordCheckUserName = False
                                Exit Function
                            End If
                        End If

                        s1 = ""
                        sWholeName = ""
                    End If

                    If Len(s1) > 0 Then
                        ' s1 was trimmed, so removing its length leaves the space, which the Trim
                        ' below strips before the next pass.
                        sWholeName = Microsoft.VisualBasic.Right(sWholeName, Len(sWholeName) - Len(s1))
                    End If

                    sWholeName = Trim(sWholeName)
                End While

            End If

        End If

    End Function

    ''' <summary>
    ''' Counts archive rows for this user whose stored hash equals the hash of the new-password box,
    ''' and passes when that count does not exceed miPasswordRepetitionLimit. With a limit of 0 a
    ''' single earlier match fails; with a limit of 3, two matches still pass.
    ''' </summary>
    Private Function PasswordCheckArchive() As Boolean

        Dim iCount As Integer = 0
        Dim sSQL As String = String.Empty
        Dim sArchivedPassword As String = String.Empty
        Dim oSHA1 As New SHA1
        Dim params As New List(Of SmartParam)
        Dim bArchiveOK As Boolean = False

        Dim oRSCheck As SmartValue = Nothing

        Try

            'get password hash
            sArchivedPassword = oSHA1.GetHash(LCase(moUserAccessToken.LoginID) & "nghash" & Trim(txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text))

            ' Hash input is the lower-cased login ID, a fixed literal infix and the trimmed new
            ' password, the same composition UpdatePasswordArchive stores, so the two must stay in
            ' step for matches to be found.
            params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
            params.Add(New SmartParam("@archived_password", sArchivedPassword))
            sSQL = "SELECT COUNT(*) AS record_count " & _
                   "FROM password_archive_list " & _
                   "WHERE user_id = @user_id " & _
                       "AND archived_password = @archived_password "
            Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                oRSCheck = oClient.ExecuteSmartValue(sSQL, params.ToArray)

                ' A null or missing count leaves iCount at 0, which passes.
                If oRSCheck IsNot Nothing AndAlso oRSCheck.IsDBNull = False Then
                    iCount = oRSCheck.GetInt32
                End If
            End Using

            If iCount > miPasswordRepetitionLimit Then
                bArchiveOK = False
            Else
                bArchiveOK = True
            End If

        Finally
            oSHA1 = Nothing
        End Try

        Return bArchiveOK

    End Function
    ''' <summary>
    ''' Writes the hash of the new password to password_archive_list so later changes can be checked
    ''' against it by PasswordCheckArchive; the user is recorded as both creator and modifier.
    ''' </summary>
    Private Sub UpdatePasswordArchive()

        Dim sSQL As String = String.Empty
        Dim sArchivedPassword As String = String.Empty
        Dim oSHA1 As New SHA1
        Dim params As New List(Of SmartParam)

        Try

            'get password hash
            sArchivedPassword = oSHA1.GetHash(LCase(moUserAccessToken.LoginID) & "nghash" & Trim(txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text))

            ' Hash composition matches PasswordCheckArchive: lower-cased login, the fixed literal,
            ' then the trimmed new password.
            params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
            params.Add(New SmartParam("@archived_password", sArchivedPassword))
            params.Add(New SmartParam("@modified_by", Convert.ToInt32(moUserAccessToken.UserID)))
            params.Add(New SmartParam("@created_by", Convert.ToInt32(moUserAccessToken.UserID)))
            sSQL = "INSERT INTO password_archive_list " & _
                   "(user_id, archived_password, modified_by, created_by) VALUES " & _
                   "(@user_id, @archived_password, @modified_by, @created_by)"

            Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                oClient.ExecuteNonQuery(sSQL, params.ToArray)
            End Using

        Finally
            oSHA1 = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Counts password_dictionary rows whose upper-cased common_word equals the trimmed,
    ''' upper-cased password; any match fails. Only an exact whole-password match counts, so
    ''' "Summer" is rejected when listed but "Summer1" is not.
    ''' </summary>
    Private Function PasswordCheckDictionary(sValue As String) As Boolean

        Dim iCount As Integer = 0
        Dim sSQL As String = String.Empty
        Dim bDictionOK As Boolean = True

        Dim params As New List(Of SmartParam)
        Dim oRSCheck As SmartValue = Nothing

        If mbNotAllowDictionaryWords Then

            params.Add(New SmartParam("@common_word", sValue.Trim.ToUpper))
            sSQL = "SELECT COUNT(*) AS record_count " & _
                   "FROM password_dictionary " & _
                   "WHERE UPPER(common_word) = @common_word "

            Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                oRSCheck = oClient.ExecuteSmartValue(sSQL, params.ToArray)

                If oRSCheck IsNot Nothing AndAlso oRSCheck.IsDBNull = False Then
                    iCount = oRSCheck.GetInt32
                End If
            End Using

            ' A null count leaves iCount at 0, so the password is accepted.
            If iCount > 0 Then
                bDictionOK = False
            Else
                bDictionOK = True
            End If

            Return bDictionOK

        End If
    End Function

    ''' <summary>
    ''' Runs the checks for the current mode and returns early, leaving the form open, on the first
    ''' failure. Only Self mode writes anything; SealNote and the override modes only verify
    ''' credentials.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Select Case Mode
            Case "Self"
                ' Self mode: the password path runs only when the current-password box has text,
                ' whether typed or pre-filled by Load.
                If mbPwdDirty Then
                    If Not VerifyOldPwds() Then
                        Exit Sub
                    End If
                    ' Short-circuit order: rules, then confirmation and reuse of the stored
                    ' password, then saving. When the PIN is also dirty the save is skipped here
                    ' so SaveInformation runs once, in the PIN block, covering both changes.
                    If Not (fCheckPassword(txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text) AndAlso InformationValid() AndAlso (mbPinDirty OrElse SaveInformation())) Then
                        Exit Sub
                    End If
                End If

                ' The PIN path also runs when only the new or confirm PIN boxes were typed in,
                ' since any PIN box change raises mbPinDirty.
                If mbPinDirty Then
                    'ensure that the Old PIN# entered is valid
                    If Not VerifyOldPIN() Then
                        Exit Sub
                    End If

                    'ensure that the new PIN# meets the min length
                    If miMinimumPINLength > Len(txtPIN(1).Text) Then
                        ' With pin_min_len 4, a three-digit new PIN stops here. The confirm PIN
                        ' box is not compared against the new one.
                        MsgBox("Your PIN must be minimum " & miMinimumPINLength & " character(s) long.", vbInformation, "Invalid PIN Length")
                        Exit Sub
                    End If

                    If Not SaveInformation() Then
                        Exit Sub
                    End If
                End If

            ' SealNote only verifies what was entered; with both boxes empty neither check runs
            ' and the form still hides.
            Case "SealNote"
                'First check if the password is verified
                If mbPwdDirty Then
                    'verify the old password
                    If Not VerifyOldPwds() Then
                        Exit Sub
                    End If
                End If

                If mbPinDirty Then
                    'ensure that the Old PIN# entered is valid
                    If Not VerifyOldPIN() Then
                        Exit Sub
                    End If
                End If

            Case "OverrideConflict"
                ' Either a typed password or a typed user name sends the login path through
                ' ValidateUserOverrideConflict, which then insists on both.
                If mbPwdDirty Or mbUsernameDirty Then
                    'check that the user/password returns something
                    If Not ValidateUserOverrideConflict(False) Then
                        Exit Sub
                    End If
                End If

                ' A PIN entry is verified separately; if both a login and a PIN are entered, both
                ' must pass.
                If mbPinDirty Then
                    'this will check the PIN#
                    If Not ValidateUserOverrideConflict(True) Then     'we are trying to over ride a conflict.
                        Exit Sub
                    End If
                End If

            Case "OverrideDupePerson"
                If mbPwdDirty Or mbUsernameDirty Then
                    'check that the user/password returns something
                    If Not ValidateUserOverrideDupePerson(False) Then
                        Exit Sub
                    End If
                End If

                If mbPinDirty Then
                    'this will check the PIN#
                    If Not ValidateUserOverrideDupePerson(True) Then
                        Exit Sub
                    End If
                End If

        End Select

        ' Computed before the boxes below are cleared, because clearing fires the TextChanged
        ' handlers that reset all three dirty flags to False.
        If mbPwdDirty = False And mbPinDirty = False Then
            m_bPwdChanged = False
        Else
            m_bPwdChanged = True
        End If
        ' The entered credentials are wiped before hiding, since the form instance stays alive for
        ' the caller.
        txtUserName.Text = vbNullString
        txtPwdArray(PWD_ED_ARRAY.noldpassword).Text = vbNullString
        ' PWD_ED_ARRAY.noldpassword is index 0, so this clears the current-PIN box.
        txtPIN(PWD_ED_ARRAY.noldpassword).Text = vbNullString
        ' Hiding rather than closing keeps the instance, so the caller can still read
        ' m_bPwdChanged and SupervisorUserID.
        Me.Visible = False

    End Sub

    ''' <summary>
    ''' Verifies the entered login and password, or PIN, against a fresh token in the signed-in
    ''' user's practice, then confirms that this user holds the permission the query tests for.
    ''' Shows one rejection message for both a failed verification and a missing permission.
    ''' </summary>
    Private Function ValidateUserOverrideConflict(ByVal bPinMode As Boolean) As Boolean
        Dim sEncUID, sLoginName As String
        Dim sEncPwd As String
        Dim returnStatus As Integer = 0
        Dim sSQL As New System.Text.StringBuilder
        Dim oSHA1 As New SHA1
        Dim params As New List(Of SmartParam)
        Dim oRSCheck As SmartValue = Nothing
        Dim bUserLicensed As Boolean = False
        Dim sUserID As String = String.Empty

        ' In PIN mode only the current-PIN box must be filled; otherwise both user name and
        ' password must be. The message text is the same either way.
        If bPinMode = True Then
            'check for which mode can be found easily.
            If Len(txtPIN(0).Text) = 0 Then
                MsgBox("You must fill in your login and password.", vbExclamation, Me.Text)
                ValidateUserOverrideConflict = False
                Exit Function
            End If
        Else
            If Len(txtPwdArray(0).Text) = 0 Or Len(txtUserName.Text) = 0 Then
                MsgBox("You must fill in your login and password.", vbExclamation, Me.Text)
                ValidateUserOverrideConflict = False
                Exit Function
            End If
        End If

        ' A new token is used so the signed-in user's token is not replaced by the person
        ' authorizing the override.
        Dim oUAT As New NGCUserAccessToken()
        If bPinMode = True Then

            returnStatus = oUAT.VerifyUserPIN(txtPIN(0).Text.Trim(), moUserAccessToken.PracticeID)

        Else
            returnStatus = oUAT.VerifyUser(txtUserName.Text.Trim(), txtPwdArray(0).Text.Trim(), moUserAccessToken.PracticeID)
        End If

        Try
            If returnStatus = NGCUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL AndAlso oUAT.UserID <> String.Empty Then
                ' Stored as soon as verification succeeds, before the permission query, so it
                ' holds this user even when the permission check then fails.
                miSupervisorUserID = oUAT.UserID

                params.Add(New SmartParam("@PracticeID", oUAT.PracticeID))
                params.Add(New SmartParam("@UserID", oUAT.UserID))
                ' Finds the user, not deleted, in a security group of this practice whose gperms
                ' row with seqno 3 has an underscore at position 213 of info. The returned user_id
                ' must equal the verified one.
                sSQL.Append("SELECT user_id ")
                sSQL.Append("FROM user_mstr um ")
                sSQL.Append("where um.delete_ind = 'N' ")
                sSQL.Append("and exists (select * ")
                sSQL.Append("from gperms, user_group_xref, security_groups ")
                sSQL.Append("where user_group_xref.group_id = security_groups.group_id and ")
                sSQL.Append("security_groups.practice_id = @PracticeID and ")
                sSQL.Append("user_group_xref.group_id = gperms.group_id and ")
                sSQL.Append("gperms.seqno = 3 ")
                sSQL.Append(" and substring(gperms.info, 213, 1) = '_' and ")
                sSQL.Append("um.user_id = user_group_xref.user_id) and um.user_id = @UserID")

                Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                    oRSCheck = oClient.ExecuteSmartValue(sSQL.ToString, params.ToArray)
                    If oRSCheck IsNot Nothing AndAlso oRSCheck.IsDBNull = False Then
                        ' A null result, no row, or a different ID all leave the user unpermitted.
                        If oRSCheck.GetString = oUAT.UserID Then
                            bUserLicensed = True
                        Else
                            bUserLicensed = False
                        End If
                    Else
                        bUserLicensed = False
                    End If
                End Using
            Else
                bUserLicensed = False
            End If

        Finally

        End Try

        If bUserLicensed = False Then
            MsgBox("Sorry, you do not have security permissions in this practice to perform appointment conflict overrides.", vbExclamation, Me.Text)
        End If

        ValidateUserOverrideConflict = bUserLicensed

    End Function

    ''' <summary>
    ''' Same flow as ValidateUserOverrideConflict, but the permission query tests position 248 of
    ''' gperms.info and the rejection message names the duplicate-person override.
    ''' </summary>
    Private Function ValidateUserOverrideDupePerson(ByVal bPinMode As Boolean) As Boolean
        Dim sEncUID, sLoginName As String
        Dim sEncPwd As String

        Dim returnStatus As Integer = 0
        Dim sSQL As New Text.StringBuilder
        Dim oSHA1 As New SHA1
        Dim params As New List(Of SmartParam)
        Dim oRSCheck As SmartValue = Nothing
        Dim bUserLicensed As Boolean = False
        Dim sUserID As String = String.Empty


        If bPinMode = True Then
            'check for which mode can be found easily.
            If Len(txtPIN(0).Text) = 0 Then
                MsgBox("You must fill in your login and password.", vbExclamation, Me.Text)
                ValidateUserOverrideDupePerson = False
                Exit Function
            End If
        Else
            If Len(txtPwdArray(0).Text) = 0 Or Len(txtUserName.Text) = 0 Then
                MsgBox("You must fill in your login and password.", vbExclamation, Me.Text)
                ValidateUserOverrideDupePerson = False
                Exit Function
            End If
        End If


        Dim oUAT As New NGCUserAccessToken()

        If bPinMode = True Then

            returnStatus = oUAT.VerifyUserPIN(txtPIN(0).Text.Trim(), moUserAccessToken.PracticeID)

        Else
            returnStatus = oUAT.VerifyUser(txtUserName.Text.Trim(), txtPwdArray(0).Text.Trim(), moUserAccessToken.PracticeID)
        End If

        Try
            If returnStatus = NGCUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL AndAlso oUAT.UserID <> String.Empty Then
                ' Stored before the permission query, as in the conflict check.
                miSupervisorUserID = oUAT.UserID
                params.Add(New SmartParam("@PracticeID", oUAT.PracticeID))
                params.Add(New SmartParam("@UserID", oUAT.UserID))
                sSQL.Append("SELECT user_id ")
                sSQL.Append("FROM user_mstr um ")
                sSQL.Append("where um.delete_ind = 'N' ")
                sSQL.Append("and exists (select * ")
                sSQL.Append("from gperms, user_group_xref, security_groups ")
                sSQL.Append("where user_group_xref.group_id = security_groups.group_id and ")
                sSQL.Append("security_groups.practice_id = @PracticeID and ")
                sSQL.Append("user_group_xref.group_id = gperms.group_id and ")
                sSQL.Append("gperms.seqno = 3 ")
                ' Only the character position differs from the conflict query; the joins and the
                ' seqno 3 filter are the same.
                sSQL.Append(" and substring(gperms.info, 248, 1) = '_' and ")
                sSQL.Append("um.user_id = user_group_xref.user_id) and um.user_id = @UserID")
                Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                    oRSCheck = oClient.ExecuteSmartValue(sSQL.ToString, params.ToArray)
                    If oRSCheck IsNot Nothing AndAlso oRSCheck.IsDBNull = False Then
                        If oRSCheck.ToString = oUAT.UserID Then
                            bUserLicensed = True
                        Else
                            bUserLicensed = False
                        End If
                    Else
                        bUserLicensed = False
                    End If
                End Using
            Else
                bUserLicensed = False
            End If

        Finally

        End Try

        ' Reached for both failed verification and missing permission.
        If bUserLicensed = False Then
            MsgBox("Sorry, you do not have security permissions in this practice to override the create duplicate person security.", vbExclamation, Me.Text)
        End If

        ValidateUserOverrideDupePerson = bUserLicensed
    End Function 'ValidateUserOverrideDupePerson
    ''' <summary>
    ''' Clears the result flag and hides without touching the boxes or the database.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        m_bPwdChanged = False
        Me.Visible = False
    End Sub
    ''' <summary>
    ''' Checks the current password against the signed-in user's login in their practice. Both
    ''' callers run it only when mbPwdDirty is set, so the password box is non-empty by then; the
    ''' empty branch fires only when both the password and the current PIN are empty.
    ''' </summary>
    Private Function VerifyOldPwds() As Boolean
        If Len(txtPwdArray(PWD_ED_ARRAY.noldpassword).Text) = 0 And Len(txtPIN(0).Text) = 0 Then
            If Mode = "Self" Then
                MsgBox("You must fill in the old password or old PIN", MsgBoxStyle.Exclamation, Me.Text)
            Else
                MsgBox("You must fill in your password", MsgBoxStyle.Exclamation, Me.Text)
            End If
            txtPwdArray(PWD_ED_ARRAY.noldpassword).Focus()
            VerifyOldPwds = False
        Else
            ' Uses the signed-in token's own VerifyUser with its LoginID, so only that user's
            ' password can pass here.
            If moUserAccessToken.VerifyUser(moUserAccessToken.LoginID, txtPwdArray(PWD_ED_ARRAY.noldpassword).Text, moUserAccessToken.PracticeID) <> NGCUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then
                If Mode = "Self" Then
                    MsgBox("Incorrect Old Password", MsgBoxStyle.Exclamation, Me.Text)
                Else
                    MsgBox("Incorrect Password", MsgBoxStyle.Exclamation, Me.Text)
                End If
                VerifyOldPwds = False

                ' A box pre-filled and locked by Load is unlocked here so a wrong value can be
                ' retyped.
                txtPwdArray(PWD_ED_ARRAY.noldpassword).ReadOnly = False
                txtPwdArray(PWD_ED_ARRAY.noldpassword).Focus()

                'Highlight old password so it can be deleted
                txtPwdArray(PWD_ED_ARRAY.noldpassword).SelectionStart = 0
                txtPwdArray(PWD_ED_ARRAY.noldpassword).SelectionLength = Len(txtPwdArray(PWD_ED_ARRAY.noldpassword).Text)
            Else
                VerifyOldPwds = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Checks the current-PIN box against the signed-in user's ID through VerifyUserPINAndUserID,
    ''' so another user's PIN cannot pass.
    ''' </summary>
    Private Function VerifyOldPIN() As Boolean
        If Len(txtPIN(0).Text) = 0 Then
            If Mode = "Self" Then
                MsgBox("You must fill in the old PIN", MsgBoxStyle.Exclamation, Me.Text)
            Else
                MsgBox("You must fill in your PIN", MsgBoxStyle.Exclamation, Me.Text)
            End If
            txtPIN(PWD_ED_ARRAY.noldpassword).Focus()
            VerifyOldPIN = False
        Else
            If moUserAccessToken.VerifyUserPINAndUserID(txtPIN(PWD_ED_ARRAY.noldpassword).Text, moUserAccessToken.UserID) <> NGCUserAccessToken.USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL Then
                If Mode = "Self" Then
                    MsgBox("Incorrect Old PIN", MsgBoxStyle.Exclamation, Me.Text)
                Else
                    MsgBox("Incorrect PIN", MsgBoxStyle.Exclamation, Me.Text)
                End If
                VerifyOldPIN = False

                ' The PIN is selected after a failure so typing replaces it.
                txtPIN(PWD_ED_ARRAY.noldpassword).ReadOnly = False
                txtPIN(PWD_ED_ARRAY.noldpassword).Focus()

                'Highlight old password so it can be deleted
                txtPIN(PWD_ED_ARRAY.noldpassword).SelectionStart = 0
                txtPIN(PWD_ED_ARRAY.noldpassword).SelectionLength = Len(txtPIN(PWD_ED_ARRAY.noldpassword).Text)
            Else
                VerifyOldPIN = True
            End If
        End If
    End Function
    Private Function DataCorrectLength() As Boolean
        Dim bRtn As Boolean = True
        Dim iCount As Short
        Dim bErrorsExist As Boolean = False
        For iCount = 0 To 2
            If Len(txtPwdArray(iCount).Text) < 6 Then
                txtPwdArray(iCount).Focus()
                bErrorsExist = True
                Exit For
            End If
        Next iCount


        If bErrorsExist = True Then
            bRtn = False
            MsgBox("The minimum length for this field is 6 characters", MsgBoxStyle.Exclamation, Me.Text)
            Return bRtn
        Else
            Return bRtn
        End If
    End Function

    ''' <summary>
    ''' Checks that the new and confirm boxes match exactly, including case, then rejects a new
    ''' password whose hash equals the one stored in user_mstr. Runs after fCheckPassword and before
    ''' SaveInformation.
    ''' </summary>
    Private Function InformationValid() As Boolean
        Dim sNewPwdEncrypted As String = String.Empty
        Dim sPasswordFromDB As String = String.Empty
        Dim sSQL As String = String.Empty
        Dim oSHA1 As New SHA1
        Dim params As New List(Of SmartParam)
        Dim oRSCheck As SmartValue = Nothing
        Dim bValid As Boolean = False

        ' "Secret1" against "secret1" fails here; no trimming is done before the comparison.
        If Not (txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text = txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Text) Then
            MsgBox("Please redo Password" & vbCr & "Confirm field does not match", MsgBoxStyle.Exclamation, Me.Text)
            txtPwdArray(PWD_ED_ARRAY.nNewPassword).Focus()
            GoTo Conclusion
        End If

        Try
            sNewPwdEncrypted = txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text
            'get password hash
            sNewPwdEncrypted = oSHA1.GetHash(LCase(moUserAccessToken.LoginID) & "nghash" & sNewPwdEncrypted)

            ' Hash is lower-cased login, fixed literal and the new password untrimmed, the same
            ' composition SaveInformation stores in user_mstr.password.
            params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
            sSQL = "SELECT password FROM user_mstr WHERE user_id = @user_id AND delete_ind = 'N' "
            Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                oRSCheck = oClient.ExecuteSmartValue(sSQL, params.ToArray)

                ' With no active user row the stored value stays empty and cannot equal a hash, so
                ' the check passes.
                If oRSCheck IsNot Nothing AndAlso oRSCheck.IsDBNull = False Then
                    sPasswordFromDB = oRSCheck.GetString
                End If
            End Using

            If sPasswordFromDB = sNewPwdEncrypted Then
                MsgBox("New Password must be different than original password", MsgBoxStyle.Exclamation, Me.Text)
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).Focus()
                txtPwdArray(PWD_ED_ARRAY.nNewPassword).SelectAll()
                GoTo Conclusion
            End If

            bValid = True

        Finally
            oSHA1 = Nothing
        End Try

Conclusion:

        InformationValid = bValid
    End Function

    ''' <summary>
    ''' Writes the Self-mode changes through one DatabaseClient disposed in Finally: the password
    ''' hash and its related flags, product registrations, the archive row, then the PIN hash.
    ''' Returns True when a password or PIN branch completes.
    ''' </summary>
    Private Function SaveInformation() As Boolean
        Dim sSQL As New System.Text.StringBuilder
        Dim params As New List(Of SmartParam)
        Dim sEncPwd As String = String.Empty
        Dim oSHA1 As New SHA1
        ' The registration proxy is created up front and used only when the user holds a Mobile or
        ' Join licence.
        Dim iMobility As GalraNo.Mobile.PLSR.ClientProxy.MobileUserRegistrationProxy = New GalraNo.Mobile.PLSR.ClientProxy.MobileUserRegistrationProxy()
        Dim bValid As Boolean = False

        Dim oDB As DatabaseClient = Nothing

        Try

            'set the Db date
            SetDBDate()
            ' One client serves every statement below, including the readers; the Finally disposes
            ' it on every exit path, the early PIN exit included.
            oDB = UserSecurityDBClient.GetDatabaseClient

            '---------------------------------
            'Check the password change
            If mbPwdDirty = True Then
                'get password hash
                sEncPwd = txtPwdArray(PWD_ED_ARRAY.nNewPassword).Text
                ' Stored hash is the lower-cased login ID, a fixed literal and the new password
                ' untrimmed, matching how InformationValid recomputes it.
                sEncPwd = oSHA1.GetHash(LCase(moUserAccessToken.LoginID) & "nghash" & sEncPwd)

                params.Add(New SmartParam("@password", sEncPwd))
                params.Add(New SmartParam("@modified_by", Convert.ToInt32(moUserAccessToken.UserID)))
                params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
                sSQL.Append("UPDATE user_mstr SET ")
                sSQL.Append("password = @password, ")
                sSQL.Append("modified_by = @modified_by, ")
                sSQL.Append("modify_timestamp = GETDATE() ")
                sSQL.Append("WHERE user_id = @user_id ")
                oDB.ExecuteNonQuery(sSQL.ToString, params.ToArray)

                ' A pending forced-change flag is cleared once a new password has been written.
                If moUserAccessToken.ForceNewPWD = True Then
                    'need to reset flag to force user to change password
                    params.Clear()
                    params.Add(New SmartParam("@force_new_pwd_ind", "N"))
                    params.Add(New SmartParam("@modified_by", Convert.ToInt32(moUserAccessToken.UserID)))
                    params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
                    sSQL = sSQL.Clear
                    sSQL.Append("UPDATE user_mstr SET ")
                    sSQL.Append("force_new_pwd_ind = @force_new_pwd_ind, ")
                    sSQL.Append("modified_by = @modified_by, ")
                    sSQL.Append("modify_timestamp = GETDATE() ")
                    sSQL.Append("WHERE user_id = @user_id ")
                    oDB.ExecuteNonQuery(sSQL.ToString, params.ToArray)
                End If

                ' When both the token and the system have expiration on, the new expiry is now
                ' plus the configured days; with 90 days it lands 90 days from the current moment.
                If moUserAccessToken.PasswordExpires = True And mbPasswordExpiration = True Then
                    'need to reset flag to force user to change password
                    params.Clear()
                    params.Add(New SmartParam("@date_pwd_expires", DateTime.Now.AddDays(miPasswordExpirationDays)))
                    params.Add(New SmartParam("@modified_by", Convert.ToInt32(moUserAccessToken.UserID)))
                    params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
                    sSQL = sSQL.Clear
                    sSQL.Append("UPDATE user_mstr SET ")
                    sSQL.Append("date_pwd_expires = @date_pwd_expires, ")
                    sSQL.Append("modified_by = @modified_by, ")
                    sSQL.Append("modify_timestamp = GETDATE() ")
                    sSQL.Append("WHERE user_id = @user_id ")
                    oDB.ExecuteNonQuery(sSQL.ToString, params.ToArray)
                End If

                ' Token expires but the system setting is off: a stored expiry date before today
                ' is moved to one day from now after a warning, and a date today or later is left
                ' alone.
                If moUserAccessToken.PasswordExpires = True And mbPasswordExpiration = False Then
                    'if the system is configured to not have password expiration, set all users password expiration dates
                    'to the current date +1 day to immediately expire any that have a saved future exp date
                    'force them to change pwd on next password change (next login)
                    Dim bDateExpired As Boolean = False
                    Dim rst As SmartDataReader

                    'get the date this user's pwd expires
                    params.Clear()
                    params.Add(New SmartParam("@User_id", Convert.ToInt32(moUserAccessToken.UserID)))
                    ' Now().Date is today at midnight, so only dates strictly before today count
                    ' as expired.
                    params.Add(New SmartParam("@Today", Now().Date))
                    sSQL = sSQL.Clear
                    sSQL.Append("SELECT date_pwd_expires ")
                    sSQL.Append("FROM user_mstr ")
                    sSQL.Append("WHERE user_id = @User_id ")
                    sSQL.Append("AND date_pwd_expires < @Today")
                    rst = New SmartDataReader(sSQL.ToString, oDB, params.ToArray)

                    Using rst
                        ' Any row returned means the stored date is already past.
                        If rst.Read Then
                            bDateExpired = True
                        End If
                    End Using

                    If bDateExpired = True Then
                        System.Windows.Forms.MessageBox.Show("Your password is due to expire in 24 hours." & vbCrLf & "To avoid being prompted for a new password, please contact your system administrator and request that the Password Expires Date be updated to an appropriate future date.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        params.Clear()
                        params.Add(New SmartParam("@User_id", Convert.ToInt32(moUserAccessToken.UserID)))
                        params.Add(New SmartParam("@Modified_by", Convert.ToInt32(moUserAccessToken.UserID)))
                        params.Add(New SmartParam("@Date_pwd_expires", DateTime.Now.AddDays(1)))
                        sSQL = sSQL.Clear
                        sSQL.Append("UPDATE user_mstr ")
                        sSQL.Append("SET date_pwd_expires = @Date_pwd_expires, ")
                        sSQL.Append("modified_by = @Modified_by, ")
                        sSQL.Append("modify_timestamp = GETDATE() ")
                        sSQL.Append("WHERE user_id = @User_id ")
                        oDB.ExecuteNonQuery(sSQL.ToString, params.ToArray)
                    End If
                End If

                ' Reached only on the password path; a PIN-only save gets True from the PIN block
                ' instead.
                bValid = True
            End If

            'end the pwd stuff
            '-----------------------

            'TS-9119
            'let mobile know.
            If moUserAccessToken.IsUserLicensedForProduct(Product.Mobile, Limit.MobileSalesForce, moUserAccessToken.UserID) Then

                ' Registration failures are shown and swallowed, so they never stop the archive or
                ' PIN writes below.
                Try
                    iMobility.RegisterUser(CInt(moUserAccessToken.UserID), "Mobile")
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try

            End If

            ' GO Registration 
            If moUserAccessToken.IsUserLicensedForProduct(Product.Join, Limit.JoinGO, Me.moUserAccessToken.UserID) Then
                ' Same handling for the second product: the error message is shown and saving
                ' continues.
                Try
                    iMobility.RegisterUser(moUserAccessToken.UserID, "NGGO")
                Catch exc As Exception
                    MessageBox.Show(exc.Message)
                End Try
            End If

            'add the new pwd to the archive list
            If mbPwdDirty = True Then UpdatePasswordArchive()

            '-----------------------
            'pin stuff
            'if the PIN# was changed, update it in the DB
            'txtpin(1) is the NEW PIN
            'txtpin(2) is the "Re-enter new PIN" 

            If mbPinDirty = True Then
                'get password hash
                sEncPwd = txtPIN(1).Text
                ' The PIN hash has no login ID in it, so the same PIN hashes alike for every user,
                ' which is what lets the query below compare pin_id across users.
                sEncPwd = oSHA1.GetHash("nghash" & sEncPwd)

                'check for repeated PIN's 
                params.Clear()
                params.Add(New SmartParam("@pin_id", sEncPwd))
                params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
                sSQL = sSQL.Clear
                ' Looks for any other user already holding this PIN hash.
                sSQL.Append("Select user_id from user_mstr where pin_id = @pin_id And user_id <> @user_id")
                Using oRS As New SmartDataReader(sSQL.ToString, oDB, params.ToArray)
                    If oRS.Read Then
                        System.Windows.Forms.MessageBox.Show("System requirements prevent you from changing to this new PIN.  Please choose a different PIN.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        txtPIN(1).SelectionStart = 0
                        txtPIN(1).SelectionLength = Len(txtPIN(1).Text)
                        ' Leaves before the PIN update with the Boolean default False; password
                        ' statements already run in this call stay written.
                        Exit Function
                    End If
                End Using

                params.Clear()
                params.Add(New SmartParam("@pin_id", sEncPwd))
                params.Add(New SmartParam("@modified_by", Convert.ToInt32(moUserAccessToken.UserID)))
                params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
                sSQL = sSQL.Clear
                sSQL.Append("UPDATE user_mstr SET ")
                sSQL.Append("pin_id = @pin_id, ")
                sSQL.Append("modified_by = @modified_by, ")
                sSQL.Append("modify_timestamp = GETDATE() ")
                sSQL.Append("WHERE user_id = @user_id ")
                oDB.ExecuteNonQuery(sSQL.ToString, params.ToArray)

                ' A PIN change also clears the forced-change flag, as on the password path.
                If moUserAccessToken.ForceNewPWD = True Then
                    'need to reset flag to force user to change password
                    params.Clear()
                    params.Add(New SmartParam("@force_new_pwd_ind", "N"))
                    params.Add(New SmartParam("@modified_by", Convert.ToInt32(moUserAccessToken.UserID)))
                    params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
                    sSQL = sSQL.Clear
                    sSQL.Append("UPDATE user_mstr SET ")
                    sSQL.Append("force_new_pwd_ind = @force_new_pwd_ind, ")
                    sSQL.Append("modified_by = @modified_by, ")
                    sSQL.Append("modify_timestamp = GETDATE() ")
                    sSQL.Append("WHERE user_id = @user_id ")
                    oDB.ExecuteNonQuery(sSQL.ToString, params.ToArray)
                End If

                ' Unlike the password path, mbPasswordExpiration is not consulted here; when
                ' expiration is off LoadPasswordRequirements leaves the day count at 0.
                If moUserAccessToken.PasswordExpires Then
                    params.Clear()
                    ' DateAdd works from today's date string, so the new expiry is midnight today
                    ' plus the configured days; with 0 days it is midnight today.
                    params.Add(New SmartParam("@date_pwd_expires", DateAdd("d", miPasswordExpirationDays, Format(Now(), "MM/dd/yyyy"))))
                    params.Add(New SmartParam("@modified_by", Convert.ToInt32(moUserAccessToken.UserID)))
                    params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
                    sSQL = sSQL.Clear
                    sSQL.Append("UPDATE user_mstr SET ")
                    sSQL.Append("date_pwd_expires = @date_pwd_expires, ")
                    sSQL.Append("modified_by = @modified_by, ")
                    sSQL.Append("modify_timestamp = GETDATE() ")
                    sSQL.Append("WHERE user_id = @user_id ")
                    oDB.ExecuteNonQuery(sSQL.ToString, params.ToArray)
                End If

                ' The token re-verifies with the new PIN in the current practice; the returned
                ' status is not checked.
                moUserAccessToken.VerifyUserPIN(txtPIN(1).Text, moUserAccessToken.PracticeID)

                bValid = True
            End If
        Finally
            oSHA1 = Nothing
            ' Disposal happens here rather than in a Using block so the early PIN exit is also
            ' covered.
            If oDB IsNot Nothing Then oDB.Dispose()
        End Try

        'END pin stuff
        '-------------------------

        SaveInformation = bValid

    End Function
    ''' <summary>
    ''' Must be called after UserAccessToken and Mode are set and before the form loads: it stores
    ''' the old password for Load and, in Self mode, fills the login and full-name labels that
    ''' PasswordCheckUserName tests against.
    ''' </summary>
    Public Function InitializeForm(Optional ByRef sOldPassword As String = "", Optional ByRef sOldPinID As String = "") As Boolean
        Dim params As New List(Of SmartParam)
        Dim sSQL As String = String.Empty

        ' Always stored, in every mode; Load decides from its length whether to pre-fill.
        msOldPassword = sOldPassword
        If Mode = "Self" Then
            'set Logon Name (Login ID)
            lblLabel(3).Text = moUserAccessToken.LoginID

            ' Only an active user row is read; with none, the full-name label keeps its designer
            ' text.
            params.Add(New SmartParam("@user_id", Convert.ToInt32(moUserAccessToken.UserID)))
            sSQL = "SELECT last_name, first_name FROM user_mstr WHERE user_id = @user_id AND delete_ind = 'N' "
            Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
                Using oRS As New SmartDataReader(sSQL, oClient, params.ToArray)
                    If oRS.Read Then
                        ' First name, a space, then last name, which PasswordCheckUserName later
                        ' splits on spaces.
                        lblLabel(5).Text = CType(oRS("first_name"), NGValue).GetString & " " & CType(oRS("last_name"), NGValue).GetString
                    End If
                End Using
            End Using
        End If
    End Function
    ''' <summary>
    ''' Copies the sys_info rules into the form's fields used by fCheckPassword, cmdOK_Click and
    ''' SaveInformation. With no sys_info row every field keeps its prior value; it returns True
    ''' whenever it completes.
    ''' </summary>
    Private Function LoadPasswordRequirements() As Boolean
        Dim sSQL As New System.Text.StringBuilder
        Dim bSuccess As Boolean = False
        Dim iPwdCheck As Short
        Dim params As New List(Of SmartParam)

        ' Reads the same columns as FillOutHelpInstructions, so the rules listed to the user and
        ' the rules enforced come from one row.
        sSQL.Append("SELECT pwd_min_len, pwd_format, password_expiration_days_ind, password_expiration_days, ")
        sSQL.Append("inactive_user_days_ind, inactive_user_days, password_repetition_ind, password_repetition_limit, pin_min_len ")
        sSQL.Append("FROM sys_info")

        Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
            Using oRS As New SmartDataReader(sSQL.ToString, oClient, params.ToArray)
                If oRS.Read Then
                    Dim iReturn As Integer = 0
                    ' TryParse yields 0 for null, empty or non-numeric text, and that 0 is turned
                    ' into a minimum of 1.
                    Integer.TryParse(oRS("pwd_min_len").GetString, iReturn)
                    If iReturn = 0 Then
                        miMinimumPwdLength = 1
                    Else
                        miMinimumPwdLength = iReturn
                    End If

                    'get min PIN length req
                    Integer.TryParse(oRS("pin_min_len").GetString, iReturn)
                    ' Same fallback for the PIN: 0 or unparseable becomes 1.
                    If iReturn = 0 Then
                        miMinimumPINLength = 1
                    Else
                        miMinimumPINLength = iReturn
                    End If

                    Dim sTemp As String = oRS("pwd_format").GetString()
                    ' A failed parse leaves 0, turning every format rule off; pwd_format 21 (1 + 4
                    ' + 16) turns on mixed case, numeric and dictionary.
                    Integer.TryParse(sTemp, iPwdCheck)

                    If iPwdCheck And iRequireMixedCase Then
                        mbRequireMixedCase = True
                    Else
                        mbRequireMixedCase = False
                    End If
                    If iPwdCheck And iRequirePunctuation Then
                        mbRequirePunctuation = True
                    Else
                        mbRequirePunctuation = False
                    End If
                    If iPwdCheck And iRequireNumeric Then
                        mbRequireNumeric = True
                    Else
                        mbRequireNumeric = False
                    End If
                    If iPwdCheck And iRequireAlphabetical Then
                        mbRequireAlphabetical = True
                    Else
                        mbRequireAlphabetical = False
                    End If
                    If iPwdCheck And iNotAllowUserNameInPwd Then
                        mbNotAllowUserNameInPwd = True
                    Else
                        mbNotAllowUserNameInPwd = False
                    End If
                    If iPwdCheck And iNotAllowDictionaryWords Then
                        mbNotAllowDictionaryWords = True
                    Else
                        mbNotAllowDictionaryWords = False
                    End If
                    ' Upper-cased first, so either y or Y turns repetition on.
                    If oRS("password_repetition_ind").GetString.ToUpper = "Y" Then
                        mbPasswordRepetition = True
                        ' An unparseable limit becomes 0, so any single earlier match then fails
                        ' PasswordCheckArchive.
                        Integer.TryParse(oRS("password_repetition_limit").GetString(), iReturn)
                        miPasswordRepetitionLimit = iReturn
                    Else
                        mbPasswordRepetition = False
                        miPasswordRepetitionLimit = 0
                    End If
                    ' Also case-insensitive; an unparseable day count becomes 0.
                    If oRS("password_expiration_days_ind").GetString.ToUpper = "Y" Then
                        mbPasswordExpiration = True
                        Integer.TryParse(oRS("password_expiration_days").GetString(), iReturn)
                        miPasswordExpirationDays = iReturn
                    Else
                        mbPasswordExpiration = False
                        miPasswordExpirationDays = 0
                    End If
                End If
            End Using
        End Using
        bSuccess = True
        Return bSuccess
    End Function
    ''' <summary>
    ''' Returns True only when the preference_list row with id 165 exists and its value is the text
    ''' "1"; a missing row or any other value hides the PIN controls.
    ''' </summary>
    Private Function LoadPINRequirements() As Boolean

        Dim sSQL As String = String.Empty
        Dim bUsePINs As Boolean = False
        Dim params As New List(Of SmartParam)

        sSQL = "SELECT preference_value " & _
               "FROM preference_list " & _
               "WHERE preference_id = 165"

        Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
            Using oRS As New SmartDataReader(sSQL, oClient, params.ToArray)

                If oRS.Read Then
                    If CType(oRS("preference_value"), NGValue).GetString() = "1" Then
                        bUsePINs = True
                    Else
                        bUsePINs = False
                    End If
                Else
                    bUsePINs = False
                End If
            End Using
        End Using

        Return bUsePINs

    End Function


    ''' <summary>
    ''' Called from Load after the mode layout, so it overrides positions the override modes gave
    ''' the PIN box, its label and the divider.
    ''' </summary>
    Private Sub HidePINControls()

        txtPIN(0).Visible = False
        txtPIN(1).Visible = False
        txtPIN(2).Visible = False
        ' These fields are the label array's elements 7, 8 and 9, addressed directly here.
        _lblLabel_7.Visible = False
        _lblLabel_8.Visible = False
        _lblLabel_9.Visible = False
        lblDivider.Visible = False
        ' With the PIN column gone the password boxes widen to 300 pixels.
        txtPwdArray(PWD_ED_ARRAY.noldpassword).Width = 300
        txtPwdArray(PWD_ED_ARRAY.nNewPassword).Width = 300
        txtPwdArray(PWD_ED_ARRAY.nConfirmPassword).Width = 300

    End Sub


    ''' <summary>
    ''' Stores the database server's current time in mdtDate; if the text does not parse, TryParse
    ''' sets mdtDate to Date.MinValue.
    ''' </summary>
    Private Sub SetDBDate()
        Dim sSQL As String = String.Empty
        Dim params As New List(Of SmartParam)

        sSQL = "SELECT GETDATE() AS db_date FROM sys_info"

        Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
            Using oRS As New SmartDataReader(sSQL, oClient, params.ToArray)
                If oRS.Read Then
                    Date.TryParse(CType(oRS.Item("db_date"), NGValue).GetString(), mdtDate)
                End If
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Controls are passed in reverse of the wanted order, cmdCancel first and txtUserName last, so
    ''' that each later call ends up ahead of the earlier ones.
    ''' </summary>
    Private Sub SetTabOrder()
        'set tab order at form load, make sure all controls in tab order are actually visible
        SetToTopTabIndex(Me, cmdCancel)
        SetToTopTabIndex(Me, cmdOK)


        SetToTopTabIndex(Me, txtPIN(2))
        SetToTopTabIndex(Me, txtPIN(1))
        SetToTopTabIndex(Me, txtPIN(0))

        SetToTopTabIndex(Me, txtPwdArray(2))
        SetToTopTabIndex(Me, txtPwdArray(1))
        SetToTopTabIndex(Me, txtPwdArray(0))
        SetToTopTabIndex(Me, txtUserName)


    End Sub

    ''' <summary>
    ''' All three PIN boxes share one filter so only digits reach them.
    ''' </summary>
    Private Sub _txtPIN_0_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _txtPIN_0.KeyPress
        txtPIN_HandleKeyPress(eventArgs)
    End Sub


    Private Sub _txtPIN_1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _txtPIN_1.KeyPress
        txtPIN_HandleKeyPress(eventArgs)
    End Sub


    Private Sub _txtPIN_2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _txtPIN_2.KeyPress
        txtPIN_HandleKeyPress(eventArgs)
    End Sub

''' <summary>
''' Lets Backspace and the digits 0 to 9 through; any other key is replaced by character 0 and
''' marked handled so it never reaches the box.
''' </summary>
Private Sub txtPIN_HandleKeyPress(ByRef eventArgs As System.Windows.Forms.KeyPressEventArgs)
    ' Keys.Back is 8, the Backspace character code, so comparing the key code with it keeps
    ' deletion working.
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii <> System.Windows.Forms.Keys.Back Then
        ' Character comparison against "0" and "9" accepts exactly the ten digits; "a" or "-"
        ' becomes 0.
        If Chr(KeyAscii) < "0" Or Chr(KeyAscii) > "9" Then
            KeyAscii = 0
        End If
    End If
    eventArgs.KeyChar = Chr(KeyAscii)
    ' Handled stops the box from inserting the rejected character.
    If KeyAscii = 0 Then
        eventArgs.Handled = True
    End If
End Sub

    ''' <summary>
    ''' Any edit in any PIN box raises mbPinDirty; only the current-PIN box, when emptied, lowers it
    ''' again. Typing in the new-PIN box alone therefore still sends Self mode down the PIN path.
    ''' </summary>
    Private Sub txtPIN_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPIN.TextChanged
        ' GetIndex maps the sending box back to its position in the control array, matching
        ' PWD_ED_ARRAY.
        Dim Index As Integer = txtPIN.GetIndex(CType(eventSender, System.Windows.Forms.TextBox))

        mbPinDirty = True
        If Index = PWD_ED_ARRAY.noldpassword Then
            If Len(txtPIN(Index).Text) = 0 Then
                mbPinDirty = False
            End If
        End If
    End Sub


    ''' <summary>
    ''' Only the current-password box drives mbPwdDirty; edits to the new and confirm boxes do not,
    ''' so Self mode starts the password path only once the current password is entered.
    ''' </summary>
    Private Sub txtPwdArray_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPwdArray.TextChanged
        Dim Index As Integer = txtPwdArray.GetIndex(CType(eventSender, System.Windows.Forms.TextBox))

        If Index = PWD_ED_ARRAY.noldpassword Then
            mbPwdDirty = True
            If Len(txtPwdArray(Index).Text) = 0 Then
                mbPwdDirty = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any non-empty user name raises the flag, which in override modes sends OK down the login
    ''' path.
    ''' </summary>
    Private Sub txtUserName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserName.TextChanged
        mbUsernameDirty = True
        If Len(txtUserName.Text) = 0 Then
            mbUsernameDirty = False
        End If
    End Sub
End Class
