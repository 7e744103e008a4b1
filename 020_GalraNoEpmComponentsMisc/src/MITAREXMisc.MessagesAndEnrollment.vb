Option Explicit On
Imports System.Runtime.InteropServices
Imports GalraNo.DataAccess.EPM.MISC
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.UI

Partial Public Class MITAREXMisc
    Inherits MarshalByRefObject
    Implements IDisposable

#Region "Local Variables"


#End Region

    ''' <summary>
    ''' This method is no longer used
    ''' </summary>
    Public Function ValidateDateRange(ByRef sBegin As String, ByRef sEnd As String, ByRef sDates(,) As String) As Boolean
        Dim x As Short
        Dim lbRetval As Boolean

        ' Verify beginning and ending dates valid
        lbRetval = True
        If sEnd <> String.Empty Then
            ' Dates are compared as strings, which orders them correctly only because they are
            ' yyyyMMdd, e.g. "20240105" < "20240110".
            If sBegin > sEnd Then
                ShowMessageBox("The effective date cannot be greater than the expiration date.", MsgBoxStyle.Exclamation)
                lbRetval = False
                Exit Function
            End If
        End If

        'Case when sDates has no overlapping dates
        If sDates Is Nothing Then
            Return lbRetval
        End If

        'Case when sBegin or sEnd are in between one of the 
        'date ranges in sDates array.
        For x = 0 To UBound(sDates, 2) - 1
            If sBegin <> String.Empty And sEnd <> String.Empty Then
                ' True when the entered range fully covers an existing range, which the two
                ' in-between checks below would not catch.
                If (sBegin <= sDates(1, x) And sBegin <= sDates(2, x)) And (sEnd >= sDates(1, x) And sEnd >= sDates(2, x)) Then
                    ' Stored dates must be exact yyyyMMdd or ParseExact throws. The escaped
                    ' slashes print "/" whatever the culture's date separator.
                    ShowMessageBox("The previous effective date, " & Date.ParseExact(sDates(1, x), "yyyyMMdd", Nothing).ToString("MM\/dd\/yyyy") & ", and expiration date " & Date.ParseExact(sDates(2, x), "yyyyMMdd", Nothing).ToString("MM\/dd\/yyyy") & " are overlapping with entered date range.", MsgBoxStyle.Exclamation)
                    lbRetval = False
                    ' Only the first conflict is reported, because the loop stops at it.
                    Exit For
                End If
            End If
            If sBegin <> String.Empty Then
                'check whether sBegin is valid
                If (sBegin >= sDates(1, x) And sBegin <= sDates(2, x)) Then
                    ShowMessageBox("The effective date, " & Date.ParseExact(sBegin, "yyyyMMdd", Nothing).ToString("MM\/dd\/yyyy") & ", is in between the date range " & Date.ParseExact(sDates(1, x), "yyyyMMdd", Nothing).ToString("MM\/dd\/yyyy") & " and " & Date.ParseExact(sDates(2, x), "yyyyMMdd", Nothing).ToString("MM\/dd\/yyyy") & ".", MsgBoxStyle.Exclamation)
                    lbRetval = False
                    Exit For
                End If
            End If
            If sEnd <> String.Empty Then
                'check whether sEnd is valid
                If (sEnd >= sDates(1, x) And sEnd <= sDates(2, x)) Then
                    ShowMessageBox("The expiration date, " & Date.ParseExact(sEnd, "yyyyMMdd", Nothing).ToString("MM\/dd\/yyyy") & ", is in between the date range " & Date.ParseExact(sDates(1, x), "yyyyMMdd", Nothing).ToString("MM\/dd\/yyyy") & " and " & Date.ParseExact(sDates(2, x), "yyyyMMdd", Nothing).ToString("MM\/dd\/yyyy") & ".", MsgBoxStyle.Exclamation)
                    lbRetval = False
                    Exit For
                End If
            End If
        Next
        Return lbRetval
    End Function

    ''' <summary>
    ''' Code Inspection: Moved from NGGetException()
    ''' Will only write to debug log file if debug mode is enabled
    ''' </summary>
    ''' <param name="sStringToWrite"></param>
    ''' <remarks></remarks>
    Public Sub WriteToDebugLogFile(ByVal sStringToWrite As String)
        ' Returns before any work unless debug mode is on.
        If Not IsDebugMode Then Exit Sub
        ' Any error from here on is skipped, so a failed write never reaches the caller.
        On Error Resume Next

        Dim sLocalDir As String
        If Len(Trim$(msLocalDirectory)) = 0 Then
            sLocalDir = My.Application.Info.DirectoryPath
        Else
            sLocalDir = Trim$(msLocalDirectory)
        End If

        ' Ensures a trailing backslash so the file name can be appended directly.
        If Right$(sLocalDir, 1) <> "\" Then
            sLocalDir = sLocalDir & "\"
        End If

        ' Check that error file directory is valid
        If String.IsNullOrWhiteSpace(sLocalDir) Then
            If mbSilentMode = False And mbSuppressMessageBox = False Then
                ShowMessageBox("Database Log File Error: A database error was not written to the error log, " & sLocalDir & ", possibly due to inadequate security rights. " & sStringToWrite, MsgBoxStyle.Exclamation)
            End If

            Exit Sub
        End If

        ' The writer is keyed by the current process hash code and always writes
        ' GalraNoDebugLog.txt in the chosen directory.
        Using lxLogTmp As New Core.Logging.XLogWriter(System.Diagnostics.Process.GetCurrentProcess().GetHashCode().ToString(), sLocalDir & "GalraNoDebugLog.txt")
            Dim sMessage As New Core.Logging.QueueMsg(sStringToWrite)
            lxLogTmp.WriteMessage(sMessage)
        End Using

    End Sub

    Public Property PrintScreenInProfile() As Boolean
        Get
            Return mbPrintScreenInProfile
        End Get
        Set(ByVal Value As Boolean)
            mbPrintScreenInProfile = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes the given message into the given file by wrapping an XLogWriter.
    ''' </summary>
    ''' <param name="sFileName">The fully qualified filename that should receive the given message</param>
    ''' <param name="sMessage">The message to be written into the given file</param>
    ''' <remarks>Exception.log is NOT TO BE USED FOR DATABASE ERROR MESSAGES. Please see WriteToDebugLogFile() </remarks>
    Public Function WriteToLogFile(ByVal sFileName As String, ByVal sMessage As String) As Short
        Dim lxLogTmp As Core.Logging.XLogWriter = Nothing
        Try
            If String.IsNullOrWhiteSpace(sFileName) Then
                'File Name has not been provided yet.
                If mbSilentMode = False And mbSuppressMessageBox = False Then
                    ShowMessageBox("The filename provided is not valid for logging.", MsgBoxStyle.OkOnly)
                End If
                Return 0
            End If
            ' sFileName must contain a backslash. Otherwise LastIndexOf returns -1, Substring
            ' throws, and the Catch returns 0.
            Dim sDirectory As String = sFileName.Substring(0, sFileName.LastIndexOf("\", System.StringComparison.Ordinal))
            Dim sMessageToWrite As New Core.Logging.QueueMsg(sMessage)
            lxLogTmp = New Core.Logging.XLogWriter(System.Diagnostics.Process.GetCurrentProcess().GetHashCode().ToString(), sFileName, sDirectory, 100, True)
            lxLogTmp.WriteMessage(sMessageToWrite)
        Catch ex As Exception
            'Error while logging something. Need to somehow display this message to the user and send it to IR for recording.
            'Code Inspection: Not sure what to display here
            Return 0
        Finally
            ' Runs on every exit, including the early Return 0 and the Catch path, so the writer
            ' is always released.
            If lxLogTmp IsNot Nothing Then
                lxLogTmp.Dispose()
            End If
        End Try
        ' True converts to Short -1, so success returns -1 and every failure returns 0. Test for
        ' nonzero, not for 1.
        Return True
    End Function

    ''' <summary>
    '''         ShowMessageBox()
    ''' </summary>
    ''' <param name="sMessage">Message to be displayed in the message box/Or wirtten in Log file in case of silent ops..</param>
    ''' <param name="eMessageBoxStyle">Optional. Specifies the buttons and icon to be displayed. If none provided, Will display 'OK' button only</param>
    ''' <param name="sTitle">Text to be displayed on the title bar of the Message box... defaults to GalraNo </param>
    ''' <returns>In Silent mode, always returns 0. May return 0 when called from MessageBoxShow.</returns>
    <ComVisible(False)>
    Function ShowMessageBox(sMessage As String, Optional eMessageBoxStyle As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional sTitle As String = "") As Short
        ' Seperate the light clusters of style info from eMessageBoxStyle
        Dim iButtonInfo As Integer = eMessageBoxStyle And 15
        ' The masks split a MsgBoxStyle into its groups: 15 for buttons, 240 for the icon, 3840
        ' for the default button. Example: Exclamation (48) + YesNo (4) + DefaultButton2 (256) =
        ' 308, which decodes to 4, 48 and 256.
        Dim iIconInfo As Integer = eMessageBoxStyle And 240
        Dim iDefaultButtonInfo As Integer = eMessageBoxStyle And 3840
        Dim iApplicationModalInfo As Integer = eMessageBoxStyle And 12288
        Dim iRemainder As Integer = eMessageBoxStyle And 16760832

        ' Initialize message box style info
        Dim buttons As MessageBoxButtons
        Dim msgIcon As MessageBoxIcon
        Dim defaultButton As MessageBoxDefaultButton

        ' Decode which buttons to display
        Select Case iButtonInfo
            Case 0
                ' i.e. - MsgBoxStyles.OKOnly
                buttons = MessageBoxButtons.OK
            Case 1
                ' i.e. - MsgBoxStyles.OKCancel
                buttons = MessageBoxButtons.OKCancel
            Case 2
                ' i.e. - MsgBoxStyles.AbortRetryIgnore
                buttons = MessageBoxButtons.AbortRetryIgnore
            Case 3
                ' i.e. - MsgBoxStyles.YesNoCancel
                buttons = MessageBoxButtons.YesNoCancel
            Case 4
                ' i.e. - MsgBoxStyles.YesNo
                buttons = MessageBoxButtons.YesNo
            Case 5
                ' i.e. - MsgBoxStyles.RetryCancel
                buttons = MessageBoxButtons.RetryCancel
            Case Else
                buttons = MessageBoxButtons.OK
        End Select

        ' Decode which icon to display
        Select Case iIconInfo
            Case 16
                ' i.e. - MsgBoxStyles.CriticalIcon
                msgIcon = MessageBoxIcon.Hand
            Case 32
                ' i.e. - MsgBoxStyles.QuestionIcon
                msgIcon = MessageBoxIcon.Question
            Case 48
                ' i.e. - MsgBoxStyles.Exclamation
                msgIcon = MessageBoxIcon.Exclamation
            Case 64
                ' i.e. - MsgBoxStyles.Information
                msgIcon = MessageBoxIcon.Asterisk
            ' A style with no icon bits, such as plain OkOnly, still shows the Information icon.
            Case Else
                msgIcon = MessageBoxIcon.Information
        End Select

        ' Decode default button
        Select Case iDefaultButtonInfo
            Case 0
                ' i.e. - MsgBoxStyles.DefaultButton1
                defaultButton = MessageBoxDefaultButton.Button1
            Case 256
                ' i.e. - MsgBoxStyles.DefaultButton2
                defaultButton = MessageBoxDefaultButton.Button2
            Case 512
                ' i.e. - MsgBoxStyles.DefaultButton3
                defaultButton = MessageBoxDefaultButton.Button3
            Case Else
                defaultButton = MessageBoxDefaultButton.Button1
        End Select

        ' If no title was specified then set to msMessageBoxTitle..
        If Len(Trim$(sTitle)) = 0 Then
            sTitle = msMessageBoxTitle

            If Len(Trim$(sTitle)) = 0 Then
                sTitle = "GalraNo"
            End If
        End If

        ' When suppressed, the message is logged and 0 is returned. 0 matches no button code, so a
        ' caller testing for Yes (6) or OK (1) takes the negative path.
        If mbSilentMode Or mbSuppressMessageBox Then
            'Silent Mode' Call the NGException utility Log the message
            'And exit the function without displaying the messagebox
            sMessage = PracticeID & "; " & PracticeName & "; " & User & "; " & "Version " & Version & "; " & "[Suppressed message box] -> " & Replace$(sMessage, vbCrLf, ";")
            WriteToLogFile(msErrorLogfile, sMessage)
            Return 0
            'Continue with the rest of the code to display the message box
        Else
            ' Display the message box
            Dim eDialogResult As DialogResult

            'Don't let messageboxes show up behind the intended window:
            If Application.OpenForms.Count > 0 Then

                ' Owning the box by the first open form keeps it from opening behind the
                ' application's windows.
                Dim oIWin32 As IWin32Window = TryCast(Application.OpenForms(0), IWin32Window)
                eDialogResult = MessageBox.Show(oIWin32, sMessage, sTitle, buttons, msgIcon, defaultButton)
            Else
                eDialogResult = MessageBox.Show(sMessage, sTitle, buttons, msgIcon, defaultButton)
            End If

            ' Return the proper value
            Dim returnedValue As Short
            ' Maps DialogResult to the classic MsgBoxResult numbers (OK=1 through No=7), so
            ' callers test the same codes MessageBoxShow returns. Any other result counts as OK.
            Select Case eDialogResult
                Case DialogResult.OK
                    returnedValue = 1
                    Exit Select
                Case DialogResult.Cancel
                    returnedValue = 2
                    Exit Select
                Case DialogResult.Abort
                    returnedValue = 3
                    Exit Select
                Case DialogResult.Retry
                    returnedValue = 4
                    Exit Select
                Case DialogResult.Ignore
                    returnedValue = 5
                    Exit Select
                Case DialogResult.Yes
                    returnedValue = 6
                    Exit Select
                Case DialogResult.No
                    returnedValue = 7
                    Exit Select
                Case Else
                    returnedValue = 1
                    Exit Select
            End Select

            Return returnedValue

        End If
    End Function

    ''' <summary>
    '''     MessageBoxShow()
    ''' </summary>
    ''' <param name="sMessage">Message to be displayed in the message box/Or wirtten in Log file in case of silent ops..</param>
    ''' <param name="sTitle">Optional. Text to be displayed on the title bar of the Message box... defaults to GalraNo</param>
    ''' <returns>In Silent mode, will always return 0.... Ever Encountered in a bad database </returns>
    <ComVisible(False)>
    Public Function MessageBoxShow(ByVal sMessage As String, Optional ByVal sTitle As String = "", Optional ByVal eMessageBoxButtons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal eMessageBoxIcon As MessageBoxIcon = MessageBoxIcon.Information, Optional ByVal eMessageBoxDefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, Optional ByRef cEditToolBarcontrols As Control = Nothing) As Short

        ' A title of "0" counts as missing, as do Nothing and empty. Whitespace does not.
        If String.IsNullOrEmpty(sTitle) OrElse sTitle.Equals("0") Then
            sTitle = msMessageBoxTitle

            If String.IsNullOrEmpty(sTitle) OrElse sTitle.Equals("0") Then sTitle = "GalraNo"
        End If

        If mbSilentMode Or mbSuppressMessageBox Then
            'Call the ExceptionLog utility Log the message And exit the function.. Won't Show the MessageBox!
            sMessage = PracticeID & "; " & PracticeName & "; " & User & "; " & "Version " & Version & "; " & "[Suppressed message box] -> " & Replace$(sMessage, vbCrLf, ";")
            WriteToLogFile(msErrorLogfile, sMessage)
            Return 0
        End If
        If Not IsNothing(cEditToolBarcontrols) Then
            ' On Windows major version 6 or later, the given control is hidden while the box is
            ' open and shown again after it closes.
            If Not Environment.OSVersion.Version.Major < 6 Then cEditToolBarcontrols.Visible = False
        End If

        'Fetch Result... 
        MessageBoxShow = CShort(MessageBox.Show(sMessage, sTitle, eMessageBoxButtons, eMessageBoxIcon, eMessageBoxDefaultButton))
        If Not IsNothing(cEditToolBarcontrols) Then
            If Not Environment.OSVersion.Version.Major < 6 Then cEditToolBarcontrols.Visible = True
        End If

    End Function

    ''' <summary>
    ''' Code Inspection: Removed passed-in parameter
    ''' </summary>
    Private Function ValidateDate(dt As String) As Boolean
        ' dt must not be Nothing, since Equals on it would throw. Empty text is invalid.
        If Not dt.Equals(String.Empty) Then
            Try
                ' ParseExact with no provider uses the current culture, and "/" in the format
                ' means its date separator. On cultures with another separator, "01/31/2024"
                ' fails.
                Dim sInputDate As DateTime = DateTime.ParseExact(dt, "MM/dd/yyyy", Nothing)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Method 	  : NGCustomMessageBox
    ''' DateTime  : 6/17/2019
    ''' Description: Display a custom messageBox which Message can be more than 1024 characters.
    ''' </summary>
    Public Function NGCustomMessageBox(
        sMessage As String,
        eMessageBoxIcon As NGMessageBoxIcon,
        Optional sButton1Name As String = "",
        Optional sButton2Name As String = "",
        Optional sButton3Name As String = "",
        Optional sCaption As String = ""
        ) As Short

        Dim iResult As Integer
        ' Using disposes the dialog once the result is read.
        Using oNGCustomMessageBox As NGCustomMessageBox = New NGCustomMessageBox()

            iResult = oNGCustomMessageBox.NGMessageBox(sMessage, eMessageBoxIcon, sButton1Name, sButton2Name, sButton3Name, sCaption)

        End Using
        ' CShort throws OverflowException if the dialog returns a value outside Short range.
        Return CShort(iResult)

    End Function

    ''' <summary>
    ''' Funtion to Dispose the Fonts
    ''' 	
    ''' </summary>
    ''' <revision>
    '''     01/11/2006
    ''' </revision>
    Public Function DisposeFonts(ByRef form As Form) As Boolean

    End Function

    Function EnrollmentStatus(ByVal msPersonID As String, Optional dbClient As Data.DatabaseClient = Nothing) As Integer
        ' A VB string compared to Nothing also matches "", so an empty ID returns NoPerson without
        ' a database call.
        If msPersonID = Nothing Then
            Return iEnrollmentStatus.NoPerson
        End If
        ' A new data access object is built on every call. dbClient may be Nothing.
        Dim oMISC As MISCDataAccess = New MISCDataAccess(EnterpriseID, PracticeID, User, dbClient)

        Return oMISC.GetPPEnrollmentStatus(msPersonID)

    End Function
    Function GetUniversalPreference(ByVal uniPref As UniversalPreferenceKeyID) As Boolean
        Try
            ' Built once with the parameterless constructor, unlike the other data access objects
            ' here.
            If miscDataAcessObj Is Nothing Then
                miscDataAcessObj = New DataAccess.EPM.MISC.MISCDataAccess()
            End If
            ' Any other key falls through and returns False.
            Select Case uniPref
                Case UniversalPreferenceKeyID.BenefitInfo
                    ' BenefitInfo is read from the database once and then cached until
                    ' ClearUniversalPreference.
                    If Not nbUniPrefBenefitInfo.HasValue Then
                        nbUniPrefBenefitInfo = miscDataAcessObj.GetUniversalPreferenceValue(uniPref)
                    End If
                    Return nbUniPrefBenefitInfo.Value
            End Select
        Catch ex As Exception
            ' On an error the result is False and the cache stays empty, so the next call tries
            ' the database again.
            MMErrorMsg(Err, TypeName(Me), "GetUniversalPreference")
        End Try
    End Function
    Public Sub ClearUniversalPreference()
        ' Forces the next BenefitInfo request to read the database.
        nbUniPrefBenefitInfo = Nothing
    End Sub
    'Code Inspection: Overload for (msPersonID As String, Optional dbClient As Data.DatabaseClient = Nothing)
    Function EnrollmentStatus(ByVal msPersonID As String, ByVal pictureBox As PictureBox, Optional dbClient As Data.DatabaseClient = Nothing) As Integer
        ' An empty ID returns before the image is set, so the picture box keeps its current image.
        If msPersonID = Nothing Then
            Return iEnrollmentStatus.NoPerson
        End If

        Dim iPortalPersonEnrollementStat As Integer
        iPortalPersonEnrollementStat = EnrollmentStatus(msPersonID, dbClient)

        SetPPEnrollmentImage(iPortalPersonEnrollementStat, pictureBox)
        Return iPortalPersonEnrollementStat
    End Function
    'Code Inspection: Overload for (msPersonID As String, Optional dbClient As Data.DatabaseClient = Nothing)
    Function EnrollmentStatus(ByVal msPersonID As String, ByVal pictureBox As PictureBox, ByRef LoginDate As String, Optional dbClient As Data.DatabaseClient = Nothing) As Integer
        ' With an empty ID, LoginDate is not assigned and keeps the caller's value.
        If msPersonID = Nothing Then
            Return iEnrollmentStatus.NoPerson
        End If

        Dim iPortalPersonEnrollementStat As Integer
        ' This nested call creates its own data access object, and a second one is built below for
        ' the login date.
        iPortalPersonEnrollementStat = EnrollmentStatus(msPersonID, pictureBox, dbClient)

        ' Get last login datetime for person portal
        Dim oMisc As MISCDataAccess = New MISCDataAccess(EnterpriseID, PracticeID, User, dbClient)
        LoginDate = oMisc.GetPPLastLoginDate(msPersonID)
        Return iPortalPersonEnrollementStat

    End Function

    Function IsPersonEnrolledInPortal(ByVal msPersonID As String) As Boolean
        Dim iPortalPersonEnrollmentStat As Integer
        iPortalPersonEnrollmentStat = EnrollmentStatus(msPersonID)
        ' An empty ID yields NoPerson and so False.
        If iPortalPersonEnrollmentStat = iEnrollmentStatus.Enrolled Then
            Return True
        Else
            Return False
        End If
    End Function
    Function SetPPEnrollmentImage(ByVal miPPEnrollmentStatus As Integer, ByVal pictureBox As PictureBox) As Boolean
        If pictureBox Is Nothing Then
            Exit Function
        End If

        ' Statuses not listed here, including NoPerson, leave the picture box unchanged. Nothing
        ' assigns the return value, so callers always get False.
        Select Case miPPEnrollmentStatus
            Case iEnrollmentStatus.NotEnrolled
                MITAREXImages.SetupImage(pictureBox, "PATPORTALINDICATORNOTENROLLED")
            Case iEnrollmentStatus.PendingUserAcct
                MITAREXImages.SetupImage(pictureBox, "PATPORTALINDICATORPENDING")
            Case iEnrollmentStatus.Enrolled
                MITAREXImages.SetupImage(pictureBox, "PATPORTALINDICATORENROLLED")
            Case iEnrollmentStatus.Deactivated
                MITAREXImages.SetupImage(pictureBox, "PATPORTALINDICATORDEACTIVATED")
            Case iEnrollmentStatus.AccountDeleted
                MITAREXImages.SetupImage(pictureBox, "PATPORTALINDICATORACCOUNTDELETED")
            Case iEnrollmentStatus.Declined
                MITAREXImages.SetupImage(pictureBox, "PATPORTALINDICATORDECLINED")
            Case iEnrollmentStatus.Deferred
                MITAREXImages.SetupImage(pictureBox, "PATPORTALINDICATORDEFERRED")
        End Select
    End Function

    ''' <summary>
    ''' Validate the Date format: MM/dd/yyyy
    ''' </summary>
    ''' <param name="sDate"></param>
    ''' <returns>True if valid, false if not.</returns>
    Public Function IsValidDate(ByRef sDate As String) As Boolean

        Dim result As Boolean = True

        Dim dtInputDate As Date = Nothing

        ' Valid date range
        Dim dtMinValueDate As New DateTime(1850, 1, 1)
        Dim dtMaxValueDate As New DateTime(2199, 12, 31)

        ' Empty text and the two blank input masks count as valid and are left unchanged.
        If (sDate.Length > 0 AndAlso Not sDate.Equals("__/__/____")) AndAlso Not sDate.Equals("  -  -") Then
            If IsDate(sDate) Then
                ' IsDate and Parse use the current culture. On success sDate is rewritten with
                ' two-digit month and day, e.g. "1/5/2024" becomes "01/05/2024".
                dtInputDate = DateTime.Parse(sDate)
                If (dtInputDate > dtMaxValueDate) Or (dtInputDate < dtMinValueDate) Then
                    ' Shown with MessageBox directly, so these errors appear even in silent or
                    ' suppressed mode.
                    MessageBox.Show(dtInputDate.ToString("MM/dd/yyyy") & " is not a valid date.  The valid date range is " & dtMinValueDate.ToString("MM/dd/yyyy") & " to " & dtMaxValueDate.ToString("MM/dd/yyyy") & ".", "Invalid Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' A rejected entry is reset to the blank mask so the field clears.
                    sDate = "__/__/____"
                    result = False
                Else
                    sDate = dtInputDate.ToString("MM/dd/yyyy")
                End If
            Else
                MessageBox.Show("Invalid Date - '" & sDate & "'", "Invalid Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
                sDate = "__/__/____"
                result = False
            End If
        End If
        Return result
    End Function
    Function IsPatient(ByVal msPersonID As String) As Boolean
        ' An empty or Nothing ID is treated as a patient and returns True without a lookup.
        If msPersonID = Nothing Then
            Return True
        End If
        ' Built once and reused for later calls on this instance.
        If objMISCDataAccess Is Nothing Then
            objMISCDataAccess = New MISCDataAccess(EnterpriseID, PracticeID, User)
        End If

        Return objMISCDataAccess.IsPatient(msPersonID)
    End Function

    ''' <summary>
    '''     Method to Set the Forms Images....Bug # 2882....This code change will
    '''     change their images to the default icon given in the shortcut command line.
    ''' </summary>
    ''' <param name="frm">The Form</param>
    ''' <param name="pic">The picture Box</param>
    Public Sub SetFormImages(ByRef frm As Form, ByVal pic As Image, Optional ByVal ReDraw16Bit As Boolean = False)
        ' Redraws the image at 16x16 with bicubic filtering before making the icon.
        If ReDraw16Bit Then
            Using oBitmap As New Bitmap(16, 16)
                Using oGraphics As Graphics = Graphics.FromImage(oBitmap)
                    ' pic must be a Bitmap or DirectCast throws. GetHicon makes an unmanaged icon
                    ' handle that Icon.FromHandle does not take over, so each handle is passed to
                    ' DestroyIcon.
                    Dim hi As IntPtr = DirectCast(pic, Bitmap).GetHicon()
                    Using oIcon As Icon = System.Drawing.Icon.FromHandle(hi)

                        oGraphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                        oGraphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        oGraphics.DrawImage(
                            oIcon.ToBitmap(),
                            0,
                            0,
                            oBitmap.Width,
                            oBitmap.Height
                        )
                        Dim lIcon As IntPtr = oBitmap.GetHicon()
                        Dim newIcon As Icon = Icon.FromHandle(lIcon)
                        frm.Icon = newIcon
                        'For 16-bit icons, does this line really destroy the icon???  Yes.
                        DestroyIcon(lIcon)
                    End Using
                    DestroyIcon(hi)
                End Using
            End Using
        Else
            Dim hi As IntPtr = DirectCast(pic, Bitmap).GetHicon()
            Using oIcon As Icon = Icon.FromHandle(hi)
                frm.Icon = oIcon
                DestroyIcon(hi)
            End Using
        End If
    End Sub

    Public Function TruncateString(input As String, length As Integer) As String
        ' Text shorter than length is returned unchanged. Text exactly length long still gets
        ' "..." appended.
        If input Is Nothing OrElse input.Length < length Then
            Return input
        End If

        ' Searches backward from index length for a space so the cut lands on a word boundary.
        ' Example: "hello world foo" with length 8 finds the space at 5 and returns "hello...".
        Dim iNewLength As Integer = input.LastIndexOf(" ", length, StringComparison.Ordinal)

        ' A space at index 0, or no space, means a hard cut at length. "..." adds three
        ' characters, so "abcdefghij" with 8 gives "abcdefgh...", 11 long.
        Return String.Format("{0}...", input.Substring(0, If(iNewLength > 0, iNewLength, length)).Trim())
    End Function

    Public Function GetSystemCounterNbr(counterType As String) As String
        Dim psqlGetSystemCounterNbr As New Text.StringBuilder
        Dim parametersList = New List(Of Data.SmartParam)
        Try
            psqlGetSystemCounterNbr = psqlGetSystemCounterNbr.Append("ng_get_system_counter_nbr")
            ' Output parameters are read back by position below, so the order of these Add calls
            ' must stay as it is.
            parametersList.Add(New Data.SmartParam("pi_counter_type", counterType)) ' Ex: TRAN_ID
            parametersList.Add(New Data.SmartParam("po_result_code", Data.DBCommand.DbDataTypes.dbTypeInt32, ParameterDirection.Output))
            parametersList.Add(New Data.SmartParam("po_result_message", Data.DBCommand.DbDataTypes.dbTypeInt32, ParameterDirection.Output))
            parametersList.Add(New Data.SmartParam("po_counter_nbr", Data.DBCommand.DbDataTypes.dbTypeAnsiStringFixedLength, ParameterDirection.Output))

            Using dbManager = New Data.DatabaseClient(Core.InstanceMgr.ProcessInstance)
                dbManager.ExecuteStoredProcedure(psqlGetSystemCounterNbr.ToString(), parametersList.ToArray())
                ' A nonzero result code raises an exception carrying the code and message. Only
                ' code 0 returns the counter.
                If parametersList(1).Value.GetInt32() <> 0 Then
                    Throw New Exception("The stored procedure ng_get_system_counter_nbr failed with code: " & parametersList(1).Value.GetInt32 & " message: " & parametersList(2).Value.GetString)
                End If
                Return parametersList(3).Value.ToString
            End Using
        Catch
            Throw
        End Try
    End Function

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes later calls do nothing. Each font is released once and set to
        ' Nothing.
        If Not disposedValue Then

            If fntDefaultControls IsNot Nothing Then
                fntDefaultControls.Dispose()
                fntDefaultControls = Nothing
            End If
            If fntDefaultForm IsNot Nothing Then
                fntDefaultForm.Dispose()
                fntDefaultForm = Nothing
            End If
            If fntReqFont1 IsNot Nothing Then
                fntReqFont1.Dispose()
                fntReqFont1 = Nothing
            End If
            If fntReqFont2 IsNot Nothing Then
                fntReqFont2.Dispose()
                fntReqFont2 = Nothing
            End If
            If fntReqFont3 IsNot Nothing Then
                fntReqFont3.Dispose()
                fntReqFont3 = Nothing
            End If
        End If
        disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Delegate Sub SendStatusInfoEventDelegate(ByVal sender As Object, ByVal e As MITAREXStatusInfo)
End Class
