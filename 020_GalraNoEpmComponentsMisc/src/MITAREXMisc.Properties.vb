' Holds per-session identity, configuration and display settings for the application, along with
' fixed code strings and a few helpers for clipping text, handling SQL return codes and doing HHMM
' time arithmetic. Most properties only wrap a backing field, but the practice, enterprise and
' user setters also push the current identity to NGAppKernelBridge. The scanning, claim-form and
' posting setters write their value to the INI file named by IniFileName. The SQL text and error
' passed in through the write-only LastSQL and LastSQLError properties are later read by
' LogErrorDetail and Process when building log entries and message boxes. The class inherits
' MarshalByRefObject, so callers in another application domain reach one shared instance by
' reference instead of getting a copy.
#Region " Imports Statements "

Imports System.Security.Permissions
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Threading
Imports GalraNo.Epm.Utilities

#End Region

Partial Public Class MITAREXMisc
	Inherits MarshalByRefObject

#Region " Properties "
    Public Property ReportFirstQtr() As Integer
		Get
			Return miReportFirstQtr
		End Get
		Set(ByVal Value As Integer)
			miReportFirstQtr = Value
		End Set
	End Property
	
	Public Property ReportReadUncInd() As String
		Get
			Return msReportReadUncInd
		End Get
		Set(ByVal Value As String)
			msReportReadUncInd = Value
		End Set
	End Property
	
	Public Property RequiredPath() As String
		Get
			Return msRequiredPath
		End Get
		Set(ByVal Value As String)
			msRequiredPath = Value
		End Set
	End Property
	
	Public Property Version() As String
		Get
			Return msVersion
		End Get
		Set(ByVal Value As String)
			msVersion = Value
		End Set
	End Property
	
	Public Property CountryKey() As String
		Get
			Return msCountryKey
		End Get
		Set(ByVal Value As String)
			msCountryKey = Value
		End Set
	End Property
	
	''' <summary>
	''' These color properties return color names as strings ("Black", "WindowText", "Control",
	''' "Window") instead of Color values, so callers must turn the name back into a color
	''' themselves.
	''' </summary>
	Public ReadOnly Property mmDisabledText() As String
		Get
            Return Color.Black.Name
		End Get
	End Property
	
	
	Public ReadOnly Property mmEnabledText() As String
		Get
            Return SystemColors.WindowText.Name
		End Get
	End Property
	
	Public ReadOnly Property mmDisabledBackground() As String
		Get
            Return SystemColors.Control.Name
		End Get
	End Property
	
	Public ReadOnly Property mmEnabledBackground() As String
		Get
            Return SystemColors.Window.Name
		End Get
	End Property
	
	''' <summary>
	''' The picture widths are returned as strings ("20" and "32"), so callers doing arithmetic with
	''' them need to convert them.
	''' </summary>
	Public ReadOnly Property mmListBoxPictureWidth() As String
		Get
            Return CStr(20)
		End Get
	End Property
	
	Public ReadOnly Property mmGrouchoPictureWidth() As String
		Get
            Return CStr(32)
		End Get
	End Property

	''' <summary>
	''' An unset or empty override falls back to the default config INI path on every read, so
	''' assigning "" restores the default. Every INI-persisting setter in this class writes through
	''' this property, so an override redirects all of those writes.
	''' </summary>
	Public Property IniFileName() As String
		Get
			If String.IsNullOrEmpty(msIniFileName) Then
				Return GalraNo.Epm.Utilities.IniHelper.GetNgConfigIniFileName
			Else
				Return msIniFileName
			End If
		End Get
		Set(Value As String)
			msIniFileName = Value
		End Set
	End Property
	
	Public Property LocationID() As String
		Get
			Return msLocationID
		End Get
		Set(ByVal Value As String)
			msLocationID = Value
		End Set
	End Property
	
	Public Property SearchAheadDelay() As Short
		Get
			Return miSearchAheadDelay
		End Get
		Set(ByVal Value As Short)
			miSearchAheadDelay = Value
		End Set
	End Property
	
	Public Property DebugBizModel() As Boolean
		Get
			Return mbDebugBizModel
		End Get
		Set(ByVal value As Boolean)
			mbDebugBizModel = value
		End Set
	End Property
	
	Public Property EnableAdvBizModel() As Boolean
		Get
			Return mbEnableAdvBizModel
		End Get
		Set(ByVal value As Boolean)
			mbEnableAdvBizModel = value
		End Set
	End Property

    ''' <summary>
    ''' The product version is a fixed literal and does not depend on the Version, PackageVersion or
    ''' ReleaseVersion fields, which callers set separately.
    ''' </summary>
    ReadOnly Property ProductVersion As String
        Get
            'This is the product version for the application.
            Return "5.0.0"
        End Get
    End Property

    Public Property PracticeID() As String
        Get
            Return msPracticeID
        End Get
        Set(ByVal Value As String)
            msPracticeID = Value
            ' The field is stored before the bridge call, so the new practice stays assigned even
            ' if the bridge call fails and its error is only reported.
            VerifyAppKernelBridge()
        End Set
    End Property

    Public Property AssociationID() As String
        Get
            Return msAssociationID
        End Get
        Set(ByVal Value As String)
            msAssociationID = Value
        End Set
    End Property

    Public Property EnterpriseID() As String
        Get
            Return msEnterpriseID
        End Get
        Set(ByVal Value As String)
            msEnterpriseID = Value
            ' Each identity setter sends the current enterprise, practice and user together, so
            ' values not yet assigned go out as whatever their fields hold at that moment.
            VerifyAppKernelBridge()
        End Set
    End Property

    Public Property SiteID() As String
        Get
            Return msSiteID
        End Get
        Set(ByVal Value As String)
            msSiteID = Value
        End Set
    End Property

    Public Property SessionSettingSiteID() As String
        Get
            ' Return Session Site ID
            Return msSessionSettingSiteID
        End Get
        Set(ByVal Value As String)
            ' Set Session Site ID
            msSessionSettingSiteID = Value
        End Set
    End Property

    Public Property RepRole() As String
        Get
            Return msRepRole
        End Get
        Set(ByVal Value As String)
            msRepRole = Value
        End Set
    End Property

    ''' <summary>
    ''' RepRoleCentralPublisher and RepRoleSubscriber supply the codes ("CP" and "SUB") that RepRole
    ''' values are compared against.
    ''' </summary>
    Public ReadOnly Property RepRoleCentralPublisher() As String
        Get
            Return "CP"
        End Get
    End Property

    Public ReadOnly Property RepRoleSubscriber() As String
        Get
            Return "SUB"
        End Get
    End Property

    Public Property PackageVersion() As String
        Get
            Return msPackageVersion
        End Get
        Set(ByVal Value As String)
            msPackageVersion = Value
        End Set
    End Property

    Public Property ReleaseVersion() As String
        Get
            Return msReleaseVersion
        End Get
        Set(ByVal Value As String)
            msReleaseVersion = Value
        End Set
    End Property

    Public Property PracticeName() As String
        Get
            Return msPracticeName
        End Get
        Set(ByVal Value As String)
            msPracticeName = Value
        End Set
    End Property

    Public Property IsReportServer() As Boolean
        Get
            Return mbIsReportServer
        End Get
        Set(ByVal Value As Boolean)
            mbIsReportServer = Value
        End Set
    End Property

    Public Property SilentMode() As Boolean
        Get
            Return mbSilentMode
        End Get
        Set(ByVal Value As Boolean)
            mbSilentMode = Value
        End Set
    End Property

    Public Property UnlimitedLicense() As Boolean
        Get
            Return mbUnlimitedLicense
        End Get
        Set(ByVal Value As Boolean)
            mbUnlimitedLicense = Value
        End Set
    End Property

    Public Property ServiceDate() As String
        Get
            Return msServiceDate
        End Get
        Set(ByVal Value As String)
            msServiceDate = Value
        End Set
    End Property

    Public Property SessionSettings() As Boolean
        Get
            Return mbSessionSettings
        End Get
        Set(ByVal Value As Boolean)
            mbSessionSettings = Value
        End Set
    End Property

    Public Property User() As String
        Get
            Return msUser
        End Get
        Set(ByVal value As String)
            msUser = value
            ' Setting the user also refreshes the bridge session with the current enterprise and
            ' practice values.
            VerifyAppKernelBridge()
        End Set
    End Property

    Public Property OverrideMemorizedDB() As Boolean
        Get
            Return mbOverrideMemorizedDB
        End Get
        Set(ByVal Value As Boolean)
            mbOverrideMemorizedDB = Value
        End Set
    End Property

    Public Property ConvertImage() As Object
        Get
            Return moConvertImage
        End Get
        Set(ByVal Value As Object)
            moConvertImage = Value
        End Set
    End Property


    Public ReadOnly Property RecallCancelPlanKept() As String
        Get
            'Keep plan 
            Return "K" 'Constant 
        End Get
    End Property

    Public ReadOnly Property RecallCancelPlanScheduled() As String
        Get
            'Apply scheduled plan
            Return "S" 'Constant set to apply a scheduled plan
        End Get
    End Property

    Public ReadOnly Property RecallCancelPlanNeither() As String
        Get
            'Neither cancel nor used scheduled plan
            Return "N" 'Constant set to neither erase nor apply plan
        End Get
    End Property

    Public Property LowRes() As Boolean
        Get
            Return mbLowRes
        End Get
        Set(ByVal Value As Boolean)
            mbLowRes = Value
        End Set
    End Property

    Public Property PaymentEntryAccountLimit() As Integer
        Get
            Return mlPayEntryAcctLimit
        End Get
        Set(ByVal Value As Integer)
            mlPayEntryAcctLimit = Value
        End Set
    End Property

    Public Property SingleSignOnParms() As String
        Get
            Return msSingleSignOnParms
        End Get
        Set(ByVal Value As String)
            msSingleSignOnParms = Value
        End Set
    End Property

    Public ReadOnly Property NotesClinical() As String
        Get
            Return "Notes"
        End Get
    End Property

    ''' <summary>
    ''' LastSQL and LastSQLError can only be written. Their values show up in the log text built by
    ''' LogErrorDetail and in the message boxes from Process, where each is cut to its first 255
    ''' characters.
    ''' </summary>
    Public WriteOnly Property LastSQL() As String
        Set(value As String)
            msLastSQL = value
        End Set
    End Property

    Public WriteOnly Property LastSQLError() As String
        Set(value As String)
            msLastSQLError = value
        End Set
    End Property

    ''' <summary>
    ''' Word-processor codes for notes: -1 means no OLE notes, and 1, 2 and 3 select Word, WordPad
    ''' and the Word viewer.
    ''' </summary>
    Public ReadOnly Property mmNoteWPNoOLENotes() As Short
        Get
            Return -1
        End Get
    End Property

    Public ReadOnly Property mmNoteWPWord() As Short
        Get
            Return 1
        End Get
    End Property

    Public ReadOnly Property mmNoteWPWordPad() As Short
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property mmNoteWPWordViewer() As Short
        Get
            Return 3
        End Get
    End Property

    ''' <summary>
    ''' Fixed letter-type identifiers. Callers compare these exact strings, so changing one breaks
    ''' matching against stored letter types.
    ''' </summary>
    Public ReadOnly Property mmLtrTypeApptRemindID() As String
        Get
            Return "FTAPPTREMIND"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetFirstID() As String
        Get
            Return "FTBDGTFIRST"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetNormalID() As String
        Get
            Return "FTBDGTNORMAL"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetFinalID() As String
        Get
            Return "FTBDGTFINAL"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetDeliquentID() As String
        Get
            Return "FTBDGTDLQNT"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetDefunctID() As String
        Get
            Return "FTBDGTDFNCT"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetUnderpayID() As String
        Get
            Return "FTBDGTUNDER"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeBudgetMissedID() As String
        Get
            Return "FTBDGTMISSD"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeDemandAcctID() As String
        Get
            Return "FTDEMANDACCT"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeDemandVisitID() As String
        Get
            Return "FTDEMANDVIST"
        End Get
    End Property

    Public ReadOnly Property mmLtrTypeRecallID() As String
        Get
            Return "FTRECALLLTR"
        End Get
    End Property

    ''' <summary>
    ''' The date can only be written here. It is kept in msDate, and this class offers no property
    ''' that reads it back.
    ''' </summary>
    Public WriteOnly Property TodaysDate() As String
        Set(ByVal Value As String)
            msDate = Value
        End Set
    End Property
	
	Public ReadOnly Property ErrorContactMsg() As String
		Get
			Return "Please contact technical support."
		End Get
	End Property

	Public ReadOnly Property mmChartNoteEligibility() As String
		Get
            Return "Eligibility Results"
		End Get
	End Property

    Public ReadOnly Property mmClaimStatusResult() As String
		Get
            Return "Claim Status Result"
		End Get
	End Property

	Public ReadOnly Property mmChartNoteEstimation() As String
		Get
            Return "Estimation Results"
		End Get
	End Property

	Public ReadOnly Property mmChartNoteReferral() As String
		Get
            Return "Referral Results"
		End Get
	End Property

	Public ReadOnly Property mmChartNoteAuthorization() As String
		Get
            Return "Authorization Results"
		End Get
	End Property

    Public Property SendFile() As String
        Get
            Return msSendFile
        End Get
        Set(ByVal Value As String)
            msSendFile = Value
            ' The field keeps the value exactly as given, while the INI file gets the trimmed
            ' form. The getter returns the field and never rereads the INI.
            IniHelper.WriteString("ClaimS", "Send_File", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property DefaultPrinter() As String
        Get
            Return msDefaultPrinter
        End Get
        Set(ByVal Value As String)
            msDefaultPrinter = Value
        End Set
    End Property

    Public Property ActivePrintDocument() As PrintDocument
        Get
            Return _ActivePrintDocument
        End Get
        Set(value As PrintDocument)
            _ActivePrintDocument = value
        End Set
    End Property

    Public Property UnclearedUserID() As String
        Get
            Return msUnclearedUserID
        End Get
        Set(ByVal Value As String)
            msUnclearedUserID = Value
        End Set
    End Property

    Public Property CallingFromApplication() As SourceApplication
        Get
            Return _callingFromApplication
        End Get
        Set(ByVal Value As SourceApplication)
            _callingFromApplication = Value
        End Set
    End Property


    ''' <summary>
    ''' The client name is fetched lazily and cached in _PrinterClientName. Only the first call that
    ''' finds the cache empty queries the terminal-session client information.
    ''' </summary>
    Public ReadOnly Property PrinterClientName() As String
        Get
            If String.IsNullOrEmpty(_PrinterClientName) Then
                Dim clientinfo As New WTSClientInformation(Me)
                clientinfo.LoadClientInfo()
                _PrinterClientName = clientinfo.ClientName
                ' Without a terminal client name (for example, a local session), the local
                ' computer name is used instead. If both are empty, the lookup runs again on the
                ' next read.
                If String.IsNullOrEmpty(_PrinterClientName) Then
                    _PrinterClientName = SystemInformation.ComputerName
                End If
            End If
            Return _PrinterClientName
        End Get
    End Property

    Public Property ClaimWriteSize() As Short
        Get
            Return miClaimWriteSize
        End Get
        Set(ByVal Value As Short)
            miClaimWriteSize = Value
        End Set
    End Property

    Public Property AckFileName() As String
        Get
            Return msAckFileName
        End Get
        Set(ByVal Value As String)
            msAckFileName = Value
            IniHelper.WriteString("ACK_POSTING", "AckFilename", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property LastSelectedDirectory() As String
        Get
            Return msLastSelectedDirectory
        End Get
        Set(ByVal Value As String)
            msLastSelectedDirectory = Value
            IniHelper.WriteString("ICS_SETTINGS", "LastSelectedDirectory", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property LastAquireProfile() As String
        Get
            ' An empty value compares equal to Nothing in VB string comparison, so both unset and
            ' "" fall back to "Scanner". This default is stored in the field only and is not
            ' written to the INI.
            If msLastAquireProfile.ToString = Nothing Then
                msLastAquireProfile = "Scanner"
            End If
            Return msLastAquireProfile
        End Get
        Set(ByVal Value As String)
            msLastAquireProfile = Value
            IniHelper.WriteString("ICS_SETTINGS", "LastAquireProfile", Trim(Value), IniFileName)
        End Set
    End Property

    Public ReadOnly Property ServerDrive() As String
        Get
            ' The value is read fresh from the config INI on every access and defaults to "C:\".
            ' The read does not go through the IniFileName override.
            Return IniHelper.ReadNgConfigString("ENVIRONMENT", "ServerDrive", "C:\")

        End Get
    End Property

    Public Property LastScanTemplate() As String
        Get
            Return msLastScanTemplate
        End Get
        Set(ByVal Value As String)
            msLastScanTemplate = Value
            IniHelper.WriteString("ICS_SETTINGS", "LastScanTemplate", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property ICSNonPersonSearch() As Boolean
        Get
            Return mbNonPersonSearch
        End Get
        Set(ByVal Value As Boolean)
            mbNonPersonSearch = Value
            ' CStr on a Boolean writes the text "True" or "False" into the INI.
            IniHelper.WriteString("ICS_SETTINGS", "NonPersonSearch", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    Public Property ScaleToGray() As Boolean
        Get
            Return mbScaleToGray
        End Get
        Set(ByVal Value As Boolean)
            mbScaleToGray = Value
            IniHelper.WriteString("ICS_SETTINGS", "ScaleToGray", Trim(CStr(Value)), IniFileName)
        End Set
    End Property


    Public Property LastImageState() As String
        Get
            Return msLastImageState
        End Get
        Set(ByVal Value As String)
            msLastImageState = Value
            IniHelper.WriteString("ICS_SETTINGS", "LastImageState", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property SecondaryAdj() As String
        Get
            Return msSecondaryAdj
        End Get
        Set(ByVal Value As String)
            msSecondaryAdj = Value
            IniHelper.WriteString("ERA_POSTING", "SecondaryAdj", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property Gamma() As Double
        Get
            ' The getter rereads the INI on every access, with a default of "1.4". Val parses the
            ' leading numeric part, so a non-numeric entry gives 0.
            mdGamma = Val(IniHelper.ReadString("ICS_SETTINGS", "Gamma", "1.4", IniFileName))
            Return mdGamma
        End Get
        Set(ByVal Value As Double)
            ' Only the INI is written here. The next Get rereads that file, so it returns the
            ' value just written.
            IniHelper.WriteString("ICS_SETTINGS", "Gamma", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    Public Property Brightness() As Double
        Get
            ' Brightness and Contrast reread the INI on every Get (default "1"), so a value set
            ' through the setter is returned as read back from the file.
            mdBrightness = Val(IniHelper.ReadString("ICS_SETTINGS", "Brightness", "1", IniFileName))
            Return mdBrightness
        End Get
        Set(ByVal Value As Double)
            mdBrightness = Value
            IniHelper.WriteString("ICS_SETTINGS", "Brightness", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    Public Property Contrast() As Double
        Get
            mdContrast = Val(IniHelper.ReadString("ICS_SETTINGS", "Contrast", "1", IniFileName))
            Return mdContrast
        End Get
        Set(ByVal Value As Double)
            mdContrast = Value
            IniHelper.WriteString("ICS_SETTINGS", "Contrast", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    Public Property GrayThreshold() As Double
        Get
            ' Unlike Gamma, Brightness and Contrast, this getter returns the field and does not
            ' reread the INI.
            Return mdGrayThreshold
        End Get
        Set(ByVal Value As Double)
            mdGrayThreshold = Value
            IniHelper.WriteString("ICS_SETTINGS", "GrayThreshold", Trim(CStr(Value)), IniFileName)
        End Set
    End Property

    Public Property ADA06XOffset() As String
        Get
            Return msADA06XOffSet
        End Get
        Set(ByVal Value As String)
            msADA06XOffSet = Value
            ' The form offsets are kept as strings and written trimmed to the section of their
            ' form (ADA06Settings, UB04Settings or CMS1500Settings), under the key names used
            ' here.
            IniHelper.WriteString("ADA06Settings", "XOffset", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property ADA06YOffset() As String
        Get
            Return msADA06YOffSet
        End Get
        Set(ByVal Value As String)
            msADA06YOffSet = Value
            IniHelper.WriteString("ADA06Settings", "YOffset", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property UB04XOffSet() As String
        Get
            Return msUB04XOffSet
        End Get
        Set(ByVal Value As String)
            msUB04XOffSet = Value
            IniHelper.WriteString("UB04Settings", "XOffSet", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property UB04YOffSet() As String
        Get
            Return msUB04YOffSet
        End Get
        Set(ByVal Value As String)
            msUB04YOffSet = Value
            IniHelper.WriteString("UB04Settings", "YOffSet", Trim(Value), IniFileName)
        End Set
    End Property


    Public Property CMS1500XOffSet() As String
        Get
            Return msCMS1500XOffSet
        End Get
        Set(ByVal Value As String)
            msCMS1500XOffSet = Value
            IniHelper.WriteString("CMS1500Settings", "XOffSet", Trim(Value), IniFileName)
        End Set
    End Property

    Public Property CMS1500YOffSet() As String
        Get
            Return msCMS1500YOffSet
        End Get
        Set(ByVal Value As String)
            msCMS1500YOffSet = Value
            IniHelper.WriteString("CMS1500Settings", "YOffSet", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property IsOpkRetailFormula() As Boolean
        Get
            Return mbOptikRetailFormula
        End Get
        Set(ByVal Value As Boolean)
            mbOptikRetailFormula = Value
        End Set
    End Property


    ' get the whether population health is installed or not

    Public Property IsPopulationHealthInstalled() As Boolean
        Get
            Return IsPopulationHealthIns
        End Get
        Set(ByVal Value As Boolean)
            IsPopulationHealthIns = Value
        End Set
    End Property

    ' get the whether population health is checked or not
    Public Property IsPopulationHealthChecked() As Boolean
        Get
            Return IsPopHealthChecked
        End Get
        Set(ByVal Value As Boolean)
            IsPopHealthChecked = Value
        End Set
    End Property

    ' get the whether DDP NF N format is checked or not
    Public Property IsNumOfNFRecordsChecked() As Boolean
        Get
            Return IsNoOfNFReordsChecked
        End Get
        Set(ByVal Value As Boolean)
            IsNoOfNFReordsChecked = Value
        End Set
    End Property

    'Used for last sig event
    Public ReadOnly Property mmLimitSigEventPostModvalue() As Short
        Get
            Return 5600
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Initializes the kernel bridge on first use, guarded by KernelBridgeInitialized so repeated
    ''' setter calls initialize it only once. It then pushes the current enterprise, practice and
    ''' user as the bridge session.
    ''' </summary>
    Private Sub VerifyAppKernelBridge()
        Try
            If Not NGAppKernelBridge.KernelBridgeInitialized Then
                NGAppKernelBridge.InitKernelBridge()
            End If

            NGAppKernelBridge.NGSetKernelBridgeUserSession(msEnterpriseID, msPracticeID, msUser)

        Catch ex As Exception

            ' Failures are reported through MMErrorMsg and not rethrown, so the property setter
            ' that called this still completes.
            Call MMErrorMsg(ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Raises the stored error again only when silent mode is on and a nonzero error number is
    ''' held. Otherwise it does nothing.
    ''' </summary>
    Public Sub ReRaiseError()
        If mbSilentMode Then
            If mlErrorNumber <> 0 Then
                Err.Raise(mlErrorNumber, msErrorSource, msErrorDescription, msErrorHelpfile, mlErrorHelpContext)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns sText shortened with a trailing "..." so that it fits the width of oTextField. Text
    ''' is measured with the field's font through a Graphics taken from the moConvertImage control.
    ''' If that control is missing or disposed, the text comes back unchanged. If even "..." does
    ''' not fit, the result is "".
    ''' </summary>
    Public Function ClipText(ByRef sText As String, ByRef oTextField As Object) As String
        Dim fFont As Drawing.Font
        Dim strTextToClip As String
        Dim iTextWidth As Integer
        Dim iTextLength, lShortenedTextLength, iTextIndex, lClippedTextLength As Short
        Dim sFieldname As String
        Dim sr As StringFormat
        Dim iRadioButtonWidth As Short
        Dim graphicsImage As Graphics

        ' GenericTypographic measures without the extra padding of the default format, which keeps
        ' the width checks tight.
        sr = StringFormat.GenericTypographic

        'For formating of radio buttons
        Dim ctlText As Control
        ctlText = oTextField

        ClipText = Nothing
        ' TypeName gives the runtime class name, so only a control whose type is exactly
        ' RadioButton gets the 33-pixel reduction that leaves room for the button glyph.
        sFieldname = UCase(TypeName(oTextField))


        'Shift text position for radiobuttons
        If sFieldname = "RADIOBUTTON" Then
            iRadioButtonWidth = -33
        Else
            iRadioButtonWidth = 0
        End If

        'Check for proper init of convertimage
        If moConvertImage Is Nothing Then
            ClipText = sText
            Exit Function
        End If
        ' Measuring needs a live window handle, so a disposed helper control also returns the text
        ' unchanged.
        If moConvertImage.IsDisposed Then
            ClipText = sText
            Exit Function
        End If

        ' The helper's own font is saved here and put back before each normal return, because the
        ' helper is borrowed only for measuring.
        fFont = moConvertImage.Font

        'Code below stores the temp value in a for storing of the font temporarily
        With moConvertImage
            .Font = oTextField.Font  ' Store font size - cannot use moConvertImage itself
            graphicsImage = Graphics.FromHwnd(.handle)
            Try
                ' The available width is the field width plus the radio-button shift. A radio
                ' button 120 wide gives 120 - 33 = 87.
                lClippedTextLength = CShort(oTextField.Width + iRadioButtonWidth)

                ' The layout width of twice the control width lets MeasureString report the full
                ' single-line width instead of wrapping at the field edge.
                iTextWidth = CInt(graphicsImage.MeasureString(sText, .font, (ctlText.Width * 2), sr).Width)
                lShortenedTextLength = CShort((graphicsImage.MeasureString("...", .font, (ctlText.Width * 2), sr)).Width)

                If iTextWidth <= lClippedTextLength Then 'The full text will fit in the clipped text
                    .Font = fFont   ' Restore font size to original
                    ClipText = sText
                    Exit Function
                Else
                    ' If "..." alone is wider than the space, no shortened form can fit, so an
                    ' empty string is returned.
                    If lShortenedTextLength > lClippedTextLength Then 'The short text is too long to fit
                        .Font = fFont   ' Restore font size to original
                        ClipText = ""
                        Exit Function
                    End If
                End If

                iTextLength = Len(sText)
                strTextToClip = sText
                ' The loop drops one trailing character per pass. With a limit of 100, a "..."
                ' width of 12 and full text 150 wide, it stops at the first prefix no wider than
                ' 88. Because "..." was already shown to fit, the empty prefix always satisfies
                ' the test, so the loop ends with an ellipsis.
                For iTextIndex = iTextLength To 1 Step -1 ' Manipulate one character at a time
                    strTextToClip = Left(strTextToClip, Len(strTextToClip) - 1)
                    ' This measurement uses the default format and no layout width, unlike the two
                    ' measurements before the loop.
                    If CInt(graphicsImage.MeasureString(strTextToClip, .font).Width) + lShortenedTextLength <= lClippedTextLength Then
                        strTextToClip = strTextToClip & "..." ' Add Ellipses
                        Exit For
                    End If
                Next iTextIndex ' This manipulation
                .Font = fFont   ' Restore font size to original
                ClipText = strTextToClip        ' To the passed variable

            Finally
                If Not (graphicsImage Is Nothing) Then graphicsImage.Dispose()
            End Try
        End With
    End Function

    ''' <summary>
    ''' Builds one log entry from the event name and, unless bShowLastSql is False, the last SQL
    ''' error and query recorded through LastSQLError and LastSQL. A stack trace is appended before
    ''' the entry is written to the error log file.
    ''' </summary>
    Public Sub LogErrorDetail(ByVal sEvent As String, Optional ByVal bShowLastSql As Boolean = True)
        Try
            Dim sString As String
            sString = "Error Event: " & sEvent
            If bShowLastSql Then
                sString = sString & vbNewLine & "--- LAST SQL ERROR" & vbNewLine & msLastSQLError
                sString = sString & vbNewLine & "--- LAST SQL QUERY" & vbNewLine & msLastSQL
            End If
            ' Environment.StackTrace captures the call stack at the moment of logging, which
            ' includes the path through Process when it is the caller.
            sString = sString & vbNewLine & "--- STACK TRACE" & vbNewLine & Environment.StackTrace
            ' Any failure while building or writing the entry is swallowed, so logging never
            ' replaces the error being reported.
            Call WriteToLogFile(msErrorLogfile, sString)
        Catch
            ' If logging gets an error, don't stop for that.
        End Try
    End Sub

    ''' <summary>
    ''' Maps a data-layer return code to the result the caller should act on. Codes for no rows,
    ''' refresh errors and fatal errors pass through unchanged. Codes 1 and 2627 both become 9.
    ''' Connection failures, syntax errors, unclosed quotes and any unlisted code are logged, shown
    ''' to the user, and then raised as error 50000.
    ''' </summary>
    Public Function Process(ByRef iReturnCode As Short) As Short

        Const NO_RECORDS_MET_CRITERIA_1500 = -1500
        Const NO_RECORDS_FOUND = 9
        Const SQL_CONNECTION_FAILED = 0
        Const SQL_FATAL_ERROR = -1
        Const SQL_REFRESH_ERROR = -2
        Const SQL_ROW_TARGET_NOT_REACHED = 1
        Const SQL_SYNTAX_ERROR = 10
        Const SQL_UNCLOSED_QUOTE = 11
        Const SQL_TIMEOUT_REACHED = 2627

        ' Starting from the input code means pass-through cases return it as is. For example,
        ' -1500 returns -1500. iReturnCode itself is never changed.
        process = iReturnCode
        Select Case iReturnCode
            Case SQL_CONNECTION_FAILED
                LogErrorDetail("(0) Failed SQL connection", True)
                Dim sTmp As String = "Database connection has been interrupted.  Please attempt to restart the application." _
                 & "  If you cannot continue, please call your System Administrator or Help Desk." _
                 & vbCrLf & vbCrLf & "SQL = " & Left(msLastSQL, 255) & vbCrLf & "Error message = " & Left(msLastSQLError, 255)

                process = ShowMessageBox(sTmp, MsgBoxStyle.Critical, "")
                ' The message-box result assigned just before is not seen by the caller, because
                ' Err.Raise(50000) leaves the function.
                Err.Raise(50000)

            ' A code of 2627 is treated like "no records found" and returns 9, with no logging or
            ' message.
            Case SQL_TIMEOUT_REACHED 'Timeout reached. The reason for the time out does not matter.
                process = NO_RECORDS_FOUND

            Case SQL_REFRESH_ERROR
                process = SQL_REFRESH_ERROR

            Case SQL_FATAL_ERROR
                process = SQL_FATAL_ERROR

            Case NO_RECORDS_MET_CRITERIA_1500
                process = NO_RECORDS_MET_CRITERIA_1500

            Case NO_RECORDS_FOUND
                process = NO_RECORDS_FOUND

            Case SQL_SYNTAX_ERROR
                LogErrorDetail("(10) Invalid SQL syntax", True)
                Dim sTmp As String = "A database call has used incorrect syntax resulting in an error." _
                 & vbCrLf & vbCrLf & "SQL = " & Left(msLastSQL, 255) _
                   & vbCrLf & vbCrLf & "Error message = " & Left(msLastSQLError, 255)
                process = ShowMessageBox(sTmp, MsgBoxStyle.Critical, "")
                Err.Raise(50000)

            Case SQL_UNCLOSED_QUOTE
                LogErrorDetail("(11) Unclosed SQL quote", True)
                Dim sTmp As String = "A database call has used incorrect syntax resulting in an error." _
                 & vbCrLf & vbCrLf & "SQL = " & Left(msLastSQL, 255) _
                   & vbCrLf & vbCrLf & "Error message = " & Left(msLastSQLError, 255)
                process = ShowMessageBox(sTmp, MsgBoxStyle.Critical, "")
                Err.Raise(50000)

            ' A code of 1 is also reported as 9 (no records found).
            Case SQL_ROW_TARGET_NOT_REACHED
                process = NO_RECORDS_FOUND

            ' Any code not listed, for example 5, is logged as "(5) Invalid SQL syntax", shown to
            ' the user and raised as error 50000.
            Case Else
                LogErrorDetail("(" & CStr(iReturnCode) & ") Invalid SQL syntax", True)
                Dim sTmp As String = "A database call has used incorrect syntax resulting in an error." _
                 & vbCrLf & vbCrLf & "SQL = " & Left(msLastSQL, 255) _
                   & vbCrLf & vbCrLf & "Error message = " & Left(msLastSQLError, 255)
                process = ShowMessageBox(sTmp, MsgBoxStyle.Critical, "")
                Err.Raise(50000)
        End Select

    End Function

    '  This function takes a starting time and returns an ending time based on an interval in minutes
    '    REQUIRES data entered as HHMM all text form - no character cleaning is done by this function.
    Public Function ComputeEndTime(ByRef sTime As String, ByRef ID As Short) As String
        ' Any conversion error, such as non-numeric input, jumps to Fail before the result is
        ' assigned, so the function returns Nothing.
        On Error GoTo Fail
        Dim sHour, sMin As New VB6Helper.FixedLengthString(2)

        ' Worked example: "0945" with ID 30. The hour is 9 + Int(30/60) + Int((45 + 30)/60) = 10,
        ' and the minutes are (45 + 30) Mod 60 = 15, giving "1015". Hours do not wrap at 24, so
        ' "2330" plus 60 gives "2430".
        sHour.Value = VB6Helper.Format(CStr(CDbl(Left(Trim(sTime), 2)) + Int(ID / 60) + Int((CDbl(Right(Trim(sTime), 2)) + (ID Mod 60)) / 60)), "00")
        sMin.Value = VB6Helper.Format(CStr((CDbl(Right(Trim(sTime), 2)) + (ID Mod 60)) Mod 60), "00")
        ComputeEndTime = sHour.Value & sMin.Value


Fail:
    End Function

    ' Version of compute end time function - can handle the 12000 minute intervals used in the
    ' appointment boards. Also longer intervals
    ' Takes a starting time and returns an ending time based on an interval in minutes
    '    REQUIRES data entered as HHMM all text form - no character cleaning is done by this function.
    Public Function ComputeEndTime30DayIntervalHack(ByRef sTime As String, ByRef ID As Long) As String
        ' The hour is a plain string here, not a two-character fixed-length string, so results
        ' beyond two hour digits are kept in full.
        Dim sHour As String
        Dim sMin As New VB6Helper.FixedLengthString(2)

        ' Worked example: "0800" with ID 12000. The hour is 8 + 200 + 0 = 208, and the minutes are
        ' 0 Mod 60 = 0, giving "20800". This function has no error handler, so malformed input
        ' raises an error to the caller.
        sHour = VB6Helper.Format(CStr(CDbl(Left(Trim(sTime), 2)) + Int(ID / 60) + Int((CDbl(Right(Trim(sTime), 2)) + (ID Mod 60)) / 60)), "00")
        sMin.Value = VB6Helper.Format(CStr((CDbl(Right(Trim(sTime), 2)) + (ID Mod 60)) Mod 60), "00")
        ComputeEndTime30DayIntervalHack = sHour & sMin.Value

    End Function

    '  This function takes two times in HHMM format and returns the lapsed time in minutes
    '    REQUIRES data entered as HHMM all text form - no character cleaning is done by this function.
    Public Function ComputeTimeDifference(ByRef sTime1 As String, ByRef sTime2 As String) As String
        ' The hours come from the first two characters and the minutes from the last two of each
        ' trimmed time.
        Dim sHour1, sHour2, sMin1, sMin2 As New VB6Helper.FixedLengthString(2)

        sHour1.Value = Left(Trim(sTime1), 2)
        sHour2.Value = Left(Trim(sTime2), 2)
        sMin1.Value = Right(Trim(sTime1), 2)
        sMin2.Value = Right(Trim(sTime2), 2)
        ' Worked example: "0930" to "1115" gives (11*60 + 15) - (9*60 + 30) = 675 - 570 = "105".
        ' If the second time is earlier, the result is negative, since there is no midnight wrap.
        ' Val turns non-numeric parts into 0 instead of raising.
        ComputeTimeDifference = CStr((Val(sHour2.Value) * 60 + Val(sMin2.Value)) - (Val(sHour1.Value) * 60 + Val(sMin1.Value)))

    End Function
#End Region

End Class
