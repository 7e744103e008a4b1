' Holds the per-session settings of a COM-visible component as private fields behind get/set
' properties, and relays status updates to listeners by raising SendStatusInfoEvent from
' SendStatusInfo. Many setters also save the trimmed value to an INI file through
' IniHelper.WriteString under a fixed section and key, using the path from IniFileName, so that
' path must be set before those setters run. Two read-only lookups turn ClaimTypeEnum and
' InsuranceTypeEnum values into short code strings. ExceptionLogfile builds a log path from
' ErrorLogfile or LocalDirectory on first read and caches it. Option Strict Off allows late
' binding and implicit narrowing conversions throughout the class.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports GalraNo.DataAccess.EPM.MISC
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Core.Extension
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Data
<ComClass("567C9E72-29EF-4246-8299-77C08EEDBCF3", "1DABFE38-09B2-4efa-A0A0-BC7CE77FAB93", "E3881EEE-5FBF-4b37-A117-19004DF88368")>
Partial Public Class MITAREXMisc
    Inherits MarshalByRefObject
    Implements IDisposable

    ''' <summary>
    ''' Declares the gdi32 GetBkColor entry point, which returns the current background color of the
    ''' device context whose handle is passed, packed into an Integer as a COLORREF value.
    ''' ExactSpelling stops the marshaler from looking for A- or W-suffixed names, and SetLastError
    ''' lets a caller read the Win32 error code through Marshal.GetLastWin32Error after a failed
    ''' call.
    ''' </summary>
    <DllImport("gdi32", EntryPoint:="GetBkColor", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)>
    Private Shared Function GetBkColor(ByVal hDC As Integer) As Integer

    End Function

    ''' <summary>
    ''' Declares user32 DestroyIcon, which frees an icon handle and returns False when the handle
    ''' could not be destroyed. A handle is invalid once destroyed, so each one should be passed
    ''' here only once.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="DestroyIcon")>
    Private Shared Function DestroyIcon(ByVal handle As IntPtr) As Boolean

    End Function

#Region "COMComponent"
    ''' <summary>
    ''' These three GUID constants repeat the ComClass attribute arguments in the same order: class,
    ''' interface, then events interface. COM clients identify the class and its interfaces by these
    ''' values, so changing any of them, or letting them drift from the attribute, gives the type a
    ''' COM identity that clients built against the old values no longer match.
    ''' </summary>
    Public Const ClassId As String = "567C9E72-29EF-4246-8299-77C08EEDBCF3"
    Public Const InterfaceId As String = "1DABFE38-09B2-4efa-A0A0-BC7CE77FAB93"
    Public Const EventsId As String = "E3881EEE-5FBF-4b37-A117-19004DF88368"

#End Region

    ''' <summary>
    ''' Raised only by SendStatusInfo. Because the ComClass attribute supplies an events interface
    ''' ID, COM clients can sink this event as well as .NET handlers.
    ''' </summary>
    Public Event SendStatusInfoEvent As SendStatusInfoEventDelegate

#Region "Variables"
    ''' <summary>
    ''' These string fields start as String.Empty, so their getters return an empty string rather
    ''' than Nothing before anything is assigned.
    ''' </summary>
    Private msRequiredPath As String = String.Empty
    Private msVersion As String = String.Empty
    Private msCountryKey As String = String.Empty
    Private msIniFileName As String = String.Empty
    Private msPracticeID As String = String.Empty
    Private msEnterpriseID As String = String.Empty
    Private msSiteID As String = String.Empty
    Private msRepRole As String = String.Empty
    Private msSessionSettingSiteID As String = String.Empty
    Private msPracticeName As String = String.Empty
    Private msLocationID As String = String.Empty
    Private msUser As String = String.Empty
    ''' <summary>
    ''' Declared As Object, so under Option Strict Off any member call on it is bound late at run
    ''' time. A misspelled member name fails only when that line executes.
    ''' </summary>
    Private moConvertImage As Object
    Private msDate As String = String.Empty
    ''' <summary>
    ''' Kept apart from mbSuppressMessageBox; the constructor clears this flag explicitly, and
    ''' changing one does not change the other.
    ''' </summary>
    Private mbSilentMode As Boolean
    Private msLastSQL As String = String.Empty
    Private msLastSQLError As String = String.Empty
    Private mbSessionSettings As Boolean
    Private msServiceDate As String = String.Empty
    Private msAssociationID As String = String.Empty
    Private mbUnlimitedLicense As Boolean
    Private msDefaultPrinter As String = String.Empty
    ''' <summary>
    ''' Created along with the instance, so each MITAREXMisc object owns its own PrintDocument.
    ''' </summary>
    Private _ActivePrintDocument As New PrintDocument()
    Private mbIsBBPEnabled As Boolean
    Private mbIsEDRActive As Boolean
    Private mbIsDebugMode As Boolean
    Private mbIsReportServer As Boolean
    Private msMessageBoxTitle As String = String.Empty
    Private mbSuppressMessageBox As Boolean
    Private mbDLLFormLoaded As Boolean
    Private msSecondaryAdj As String = String.Empty
    Private msComputerName As String = String.Empty
    Private mlPayEntryAcctLimit As Integer
    Private msReportReadUncInd As String = String.Empty
    Private msSingleSignOnParms As String = String.Empty
    Private miReportFirstQtr As Integer
    Private msLastScanTemplate As String = String.Empty
    Private msPackageVersion As String = String.Empty
    Private msReleaseVersion As String = String.Empty
    Private msEPMEASProduct As String = String.Empty
    Private mbIsNgTaskWorkgroup As Boolean
    ''' <summary>
    ''' These are consecutive Short codes from 1 through 10, and the fiscal codes 11 and 12 below
    ''' continue the same numbering. Every value is distinct, so a new code needs a number not yet
    ''' taken.
    ''' </summary>
    Private Const mmTodaysDate As Short = 1
    Private Const mmCurBeginMonth As Short = 2
    Private Const mmCurEndMonth As Short = 3
    Private Const mmCurBeginYear As Short = 4
    Private Const mmCurEndYear As Short = 5
    Private Const mmQuarterEnd As Short = 6
    Private Const mmLastWeek As Short = 7
    Private Const mmNextWeek As Short = 8
    Private Const mmNextWeekDay As Short = 9
    Private Const mmLastWeekDay As Short = 10

    Private Const mmFiscalBeginYear As Short = 11
    Private Const mmFiscalEndYear As Short = 12

    Private miSearchAheadDelay As Short
    Private msErrorLogfile As String = String.Empty
    ''' <summary>
    ''' Starting empty is what makes ExceptionLogfile compute its path on the first read.
    ''' </summary>
    Private msExceptionLogfile As String = String.Empty
    Private msODBCINISectionName As String = String.Empty
    Private mbReportServerSite As Boolean
    ''' <summary>
    ''' Backs ReportServerDSN and is a separate store from _rptServerDsn, which backs RptServerDsn.
    ''' </summary>
    Private msReportServerDSN As String = String.Empty
    Private msLocalDirectory As String = String.Empty
    Private mbSystemStable As Boolean
    Private msSiteName As String = String.Empty
    Private msSendDirectory As String = String.Empty
    Private msSendFile As String = String.Empty
    Private msArchivedClaimsLog As String = String.Empty
    Private msHCFA1500XOffSet As String = String.Empty
    Private msHCFA1500YOffSet As String = String.Empty
    Private msUB92XOffSet As String = String.Empty
    Private msUB92YOffSet As String = String.Empty
    Private msADAXOffSet As String = String.Empty
    Private msADAYOffSet As String = String.Empty
    ''' <summary>
    ''' Unlike the offset fields above, these six have no initializer and start as Nothing rather
    ''' than String.Empty. VB's = operator treats Nothing and "" as equal, but calling an instance
    ''' method such as .Trim on them throws NullReferenceException until a value is assigned.
    ''' </summary>
    Private msUB04XOffSet As String
    Private msUB04YOffSet As String
    Private msADA06XOffSet As String
    Private msADA06YOffSet As String
    Private msCMS1500XOffSet As String
    Private msCMS1500YOffSet As String

    Private mbSuppressAnimation As Boolean
    Private msExportDefaultFolder As String = String.Empty
    Private mbLogonOverride As Boolean

    Private msLastOperator As String = String.Empty
    Private msLastProvider As String = String.Empty
    Private msLastEnterprise As String = String.Empty
    Private msERAFileName As String = String.Empty

    Private mbCreditBal As Boolean
    Private mbNoZero As Boolean

    Private msTrackingDesc As String = String.Empty
    Private msTransDate As String = String.Empty
    Private msPosCapitation As String = String.Empty
    Private msNegCapitation As String = String.Empty
    Private msTransStatusOption As String = String.Empty
    Private msTransStatusCode As String = String.Empty

    Private mbUnloadChart As Boolean
    Private msSplashBitmap As String = String.Empty
    Private msManagedCareServerPath As String = String.Empty
    Private msManagedCareClientPath As String = String.Empty
    Private msManagedCareDemoMode As String = String.Empty
    Private msPreServiceDemoMode As String = String.Empty
    Private msOLEPollInt As String = String.Empty

    Private mbDisableHook As Boolean
    Private mbAlternateIns As Boolean
    Private mbOverrideMemorizedDB As Boolean
    Private msEPMActiveInfoFileLocation As String = String.Empty
    Private msStationID As String = String.Empty

    Private miClaimWriteSize As Short
    Private msAckFileName As String = String.Empty

    Private msLastSelectedDirectory As String = String.Empty
    Private msLastAquireProfile As String = String.Empty
    Private msLastImageState As String = String.Empty
    Private mbScaleToGray As Boolean
    Private mbNonPersonSearch As Boolean
    Private mbDebugBizModel As Boolean
    Private mbEnableAdvBizModel As Boolean
    Private msDashReportDirectory As String = String.Empty
    Private msFormTemplateID As String = String.Empty
    Private msLabelTemplateID As String = String.Empty

    ''' <summary>
    ''' The explicit False initializers match the Boolean default; they only make the starting state
    ''' visible.
    ''' </summary>
    Private mbMobileCharges As Boolean = False
    Private mbPrintScreenInProfile As Boolean = False
    Private mbICSPracticeChangeFlag As Boolean = False
    ''' <summary>
    ''' The four image-adjustment Doubles start at 0.0 until assigned.
    ''' </summary>
    Private mdContrast As Double
    Private mdBrightness As Double
    Private mdGamma As Double
    Private mdGrayThreshold As Double
    Private _rptServerDsn As String = String.Empty

    Private msUnclearedUserID As String = String.Empty
    Private msErrorDescription As String = String.Empty
    Private mlErrorHelpContext As Integer
    Private msErrorHelpfile As String = String.Empty
    Private mlErrorNumber As Integer
    Private msErrorSource As String = String.Empty
    Private mbLowRes As Boolean
    Private mbOptikRetailFormula As Boolean = False
    Private mbIsDemographicOCR As Boolean = False
    Private miscDataAcessObj As MISCDataAccess = Nothing
    ''' <summary>
    ''' Nullable Boolean starting as Nothing, which gives a third state distinct from True and
    ''' False. Reading .Value before assignment throws InvalidOperationException, so callers test
    ''' HasValue first.
    ''' </summary>
    Private nbUniPrefBenefitInfo As Boolean? = Nothing
    Private mbIsOCRTitleCase As Boolean = False
    Private objMISCDataAccess As MISCDataAccess = Nothing
    Private _addModifyPatientPersonID As String = String.Empty
    ''' <summary>
    ''' Starts at ngSourceUndefined until a caller records the source application.
    ''' </summary>
    Private _callingFromApplication As SourceApplication = SourceApplication.ngSourceUndefined
    Private _PrinterClientName As String = String.Empty
    Private IsPopulationHealthIns As Boolean = False
    Private IsPopHealthChecked As Boolean = False
    Private IsNoOfNFReordsChecked As Boolean = False
    ''' <summary>
    ''' Fixed default font name and point size. As constants, their values are compiled into every
    ''' place that references them.
    ''' </summary>
    Private Const constDefaultFontName As String = "Microsoft Sans Serif"
    Private Const constDefaultFontSize As Integer = 8
    ''' <summary>
    ''' The font fields start as Nothing. Font holds a GDI+ resource and implements IDisposable, so
    ''' each font stored here needs disposing when it is replaced or when this object is disposed.
    ''' </summary>
    Private fntDefaultForm As System.Drawing.Font = Nothing
    Private fntDefaultControls As System.Drawing.Font = Nothing
    Private fntReqFont1 As System.Drawing.Font = Nothing
    Private fntReqFont2 As System.Drawing.Font = Nothing
    Private fntReqFont3 As System.Drawing.Font = Nothing
    Private disposedValue As Boolean
#End Region
    ''' <summary>
    ''' Message boxes are enabled by default and titled "GALRANO" until a caller changes
    ''' MessageBoxTitle or SuppressMessageBox.
    ''' </summary>
    Public Sub New()
        ' Calls the MarshalByRefObject constructor. Deriving from that class lets callers in
        ' another AppDomain use this object through a proxy instead of a serialized copy.
        MyBase.New()

        ' Assigned explicitly although False is already the Boolean default, so the starting state
        ' is visible next to the title.
        mbSilentMode = False
        msMessageBoxTitle = "GALRANO"
        mbIsReportServer = False
    End Sub
    ''' <summary>
    ''' Public so other components holding this object can push a MITAREXStatusInfo to every
    ''' subscriber. The sender is passed through unchanged, and when no handler is attached
    ''' RaiseEvent does nothing and raises no error.
    ''' </summary>
    Public Sub SendStatusInfo(ByVal sender As Object, ByVal oStatusInfo As MITAREXStatusInfo)
        RaiseEvent SendStatusInfoEvent(sender, oStatusInfo)
    End Sub
    ''' <summary>
    ''' These are plain flags with no side effects: setting one only changes the backing field and
    ''' saves nothing to the INI file.
    ''' </summary>
    Public Property IsNgTaskWorkgroup() As Boolean
        Get
            Return mbIsNgTaskWorkgroup
        End Get
        Set(ByVal Value As Boolean)
            mbIsNgTaskWorkgroup = Value
        End Set
    End Property
    Public Property EPMEASProduct() As String
        Get
            Return msEPMEASProduct
        End Get
        Set(ByVal Value As String)
            msEPMEASProduct = Value
        End Set
    End Property
    Public Property ICSPracticeChangeFlag() As Boolean
        Get
            Return mbICSPracticeChangeFlag
        End Get
        Set(ByVal Value As Boolean)
            mbICSPracticeChangeFlag = Value
        End Set
    End Property
    Public Property IsBBPEnabled() As Boolean
        Get
            Return mbIsBBPEnabled
        End Get
        Set(ByVal Value As Boolean)
            mbIsBBPEnabled = Value
        End Set
    End Property
    Public Property IsEDRActive() As Boolean
        Get
            Return mbIsEDRActive
        End Get
        Set(ByVal Value As Boolean)
            mbIsEDRActive = Value
        End Set
    End Property
    Public Property IsDebugMode() As Boolean
        Get
            Return mbIsDebugMode
        End Get
        Set(ByVal Value As Boolean)
            mbIsDebugMode = Value
        End Set
    End Property
    Public Property IsDemographicOCR() As Boolean
        Get
            Return mbIsDemographicOCR
        End Get
        Set(ByVal Value As Boolean)
            mbIsDemographicOCR = Value
        End Set
    End Property
    Public Property IsOCRTitleCase() As Boolean
        Get
            Return mbIsOCRTitleCase
        End Get
        Set(ByVal Value As Boolean)
            mbIsOCRTitleCase = Value
        End Set
    End Property
    Public Property SuppressMessageBox() As Boolean
        Get
            ' Assigning to the property name inside Get sets its return value, the same as Return;
            ' the class uses both styles.
            SuppressMessageBox = mbSuppressMessageBox
        End Get
        Set(ByVal Value As Boolean)
            mbSuppressMessageBox = Value
        End Set
    End Property
    Public Property MobileCharges As Boolean
        Get
            Return mbMobileCharges
        End Get
        Set(ByVal value As Boolean)
            mbMobileCharges = value
        End Set
    End Property

    Public Property MessageBoxTitle() As String
        Get
            Return msMessageBoxTitle
        End Get
        Set(ByVal Value As String)
            msMessageBoxTitle = Value
        End Set
    End Property
    Public Property DLLFormLoaded() As Boolean
        Get
            Return mbDLLFormLoaded
        End Get
        Set(ByVal Value As Boolean)
            mbDLLFormLoaded = Value
        End Set
    End Property
    ''' <summary>
    ''' Looks up a fixed color by enum value. Only mmNotePadYellow is mapped; any other value falls
    ''' into the empty Case Else, nothing is assigned, and the getter returns the default Color
    ''' structure, which equals Color.Empty.
    ''' </summary>
    Public ReadOnly Property GetCustomColor(ByVal eValue As ControlBackColors) As System.Drawing.Color
        Get
            Select Case eValue

                Case ControlBackColors.mmNotePadYellow
                    ' Red 255, green 255 and blue 192 with full alpha, which is a pale yellow.
                    GetCustomColor = System.Drawing.Color.FromArgb(255, 255, 192)
                Case Else
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Maps each ClaimTypeEnum member to the code listed in the Select; for example,
    ''' ngClaimTypeMedicaid gives "MC" and ngClaimTypeSelfpay gives "09". A value with no Case, such
    ''' as an arbitrary integer cast to the enum, returns String.Empty and also calls
    ''' ShowMessageBox. Callers should therefore test for an empty result instead of expecting an
    ''' exception.
    ''' </summary>
    Public ReadOnly Property ClaimType(ByVal eValue As ClaimTypeEnum) As String
        Get
            Select Case eValue
                Case ClaimTypeEnum.ngClaimTypeSelfpay
                    ClaimType = "09"
                Case ClaimTypeEnum.ngClaimTypeCentralCertification
                    ClaimType = "10"
                Case ClaimTypeEnum.ngClaimTypeOtherNonFederal
                    ClaimType = "11"
                Case ClaimTypeEnum.ngClaimTypePreferredProviderOrg
                    ClaimType = "12"
                Case ClaimTypeEnum.ngClaimTypePointofService
                    ClaimType = "13"
                Case ClaimTypeEnum.ngClaimTypeExclusiveProviderOrg
                    ClaimType = "14"
                Case ClaimTypeEnum.ngClaimTypeIndemnityInsurance
                    ClaimType = "15"
                Case ClaimTypeEnum.ngClaimTypeHMOMedicareRisk
                    ClaimType = "16"
                Case ClaimTypeEnum.ngClaimTypeAutomobileMedical
                    ClaimType = "AM"
                Case ClaimTypeEnum.ngClaimTypeBlueCrossBlueShield
                    ClaimType = "BL"
                Case ClaimTypeEnum.ngClaimTypeChampus
                    ClaimType = "CH"
                Case ClaimTypeEnum.ngClaimTypeCommercialInsurance
                    ClaimType = "CI"
                Case ClaimTypeEnum.ngClaimTypeDisability
                    ClaimType = "DS"
                Case ClaimTypeEnum.ngClaimTypeHMO
                    ClaimType = "HM"
                Case ClaimTypeEnum.ngClaimTypeLiability
                    ClaimType = "LI"
                Case ClaimTypeEnum.ngClaimTypeLiabilityMedical
                    ClaimType = "LM"
                Case ClaimTypeEnum.ngClaimTypeMedicarePartB
                    ClaimType = "MB"
                Case ClaimTypeEnum.ngClaimTypeMedicaid
                    ClaimType = "MC"
                Case ClaimTypeEnum.ngClaimTypeOtherFederalProgram
                    ClaimType = "OF"
                Case ClaimTypeEnum.ngClaimTypeTitleV
                    ClaimType = "TV"
                Case ClaimTypeEnum.ngClaimTypeVeteranAdministrationPlan
                    ClaimType = "VA"
                Case ClaimTypeEnum.ngClaimTypeWorkersCompHealthClaim
                    ClaimType = "WC"
                Case ClaimTypeEnum.ngClaimTypeMutuallyDefined
                    ClaimType = "ZZ"
                Case Else
                    ClaimType = String.Empty
                    ' TypeName(Me) yields the run-time class name, "MITAREXMisc" here, so the
                    ' message names the class and property where the unmapped value arrived.
                    Call ShowMessageBox("Internal coding error! [in " & TypeName(Me) & ".ClaimType (Property Get)]" _
                                    , MsgBoxStyle.Exclamation _
                                    , "")
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Maps each InsuranceTypeEnum member to its code, mixing letter codes such as "MB" with
    ''' numeric strings from "12" to "47" for the Medicare secondary cases; for example,
    ''' ngInsTypeMedicareSecBlackLung gives "41". Some codes, such as "HM", "MB" and "MC", also come
    ''' out of ClaimType, so a code alone does not show which lookup produced it. Unmapped values
    ''' behave as in ClaimType: an empty string plus a message box.
    ''' </summary>
    Public ReadOnly Property InsuranceType(ByVal eValue As InsuranceTypeEnum) As String
        Get
            Select Case eValue
                Case InsuranceTypeEnum.ngInsTypeMedigapPartB
                    InsuranceType = "MI"
                Case InsuranceTypeEnum.ngInsTypeAutoInsurancePolicy
                    InsuranceType = "AP" '  Automobile Insurance Policy or Medicare Secondary Working Aged Beneficiary
                Case InsuranceTypeEnum.ngInsTypeCommercial
                    InsuranceType = "C1"
                Case InsuranceTypeEnum.ngInsTypeMedicareConditionalPrimary
                    InsuranceType = "CP" '  Medicare Secondary Payer Conditional Payment
                Case InsuranceTypeEnum.ngInsTypeGroupPolicy
                    InsuranceType = "GP"
                Case InsuranceTypeEnum.ngInsTypeHMO
                    InsuranceType = "HM"
                Case InsuranceTypeEnum.ngInsTypeIndividualPolicy
                    InsuranceType = "IP"
                Case InsuranceTypeEnum.ngInsTypeLongTermPolicy
                    InsuranceType = "LD" '  Longterm Policy or Other Liability
                Case InsuranceTypeEnum.ngInsTypeLitigation
                    InsuranceType = "LT"
                Case InsuranceTypeEnum.ngInsTypeMedicarePartB
                    InsuranceType = "MB"
                Case InsuranceTypeEnum.ngInsTypeMedicaid
                    InsuranceType = "MC"
                Case InsuranceTypeEnum.ngInsTypeMedicarePrimary
                    InsuranceType = "MP"
                Case InsuranceTypeEnum.ngInsTypeOther
                    InsuranceType = "OT"
                Case InsuranceTypeEnum.ngInsTypePersonalPayemnt
                    InsuranceType = "PP"
                Case InsuranceTypeEnum.ngInsTypeSupplementalPolicy
                    InsuranceType = "SP"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecWorkingAgeBeneficiary
                    InsuranceType = "12"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecEndStageRenal
                    InsuranceType = "13"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecNoFault
                    InsuranceType = "14"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecWorkersComp
                    InsuranceType = "15"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecPublicHealth
                    InsuranceType = "16"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecBlackLung
                    InsuranceType = "41"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecVeteransAdmin
                    InsuranceType = "42"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecDisabledBene
                    InsuranceType = "43"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecOtherLiability
                    InsuranceType = "47"
                Case Else
                    InsuranceType = String.Empty
                    Call ShowMessageBox("Internal coding error! [in " & TypeName(Me) & ".InsuranceType (Property Get)]" _
                                    , MsgBoxStyle.Exclamation _
                                    , "")
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Held only in memory. Unlike the ERA and claim settings further down, these setters write
    ''' nothing to the INI file.
    ''' </summary>
    Public Property AlternateIns() As Boolean
        Get
            AlternateIns = mbAlternateIns
        End Get
        Set(ByVal Value As Boolean)
            mbAlternateIns = Value
        End Set
    End Property
    Public Property DisableHook() As Boolean
        Get
            DisableHook = mbDisableHook
        End Get
        Set(ByVal Value As Boolean)
            mbDisableHook = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as a string, so a caller that needs a number has to convert it.
    ''' </summary>
    Public Property OLEPollInt() As String
        Get
            OLEPollInt = msOLEPollInt
        End Get
        Set(ByVal Value As String)
            msOLEPollInt = Value
        End Set
    End Property
    Public Property ManagedCareServerPath() As String
        Get
            ManagedCareServerPath = msManagedCareServerPath
        End Get
        Set(ByVal Value As String)
            msManagedCareServerPath = Value
        End Set
    End Property
    Public Property ManagedCareDemoMode() As String
        Get
            ManagedCareDemoMode = msManagedCareDemoMode
        End Get
        Set(ByVal Value As String)
            msManagedCareDemoMode = Value
        End Set
    End Property
    Public Property PreServiceDemoMode() As String
        Get
            PreServiceDemoMode = msPreServiceDemoMode
        End Get
        Set(ByVal Value As String)
            msPreServiceDemoMode = Value
        End Set
    End Property
    Public Property ManagedCareClientPath() As String
        Get
            ManagedCareClientPath = msManagedCareClientPath
        End Get
        Set(ByVal Value As String)
            msManagedCareClientPath = Value
        End Set
    End Property
    Public Property AddModifyPatientPersonID() As String
        Get
            AddModifyPatientPersonID = _addModifyPatientPersonID
        End Get
        Set(ByVal Value As String)
            _addModifyPatientPersonID = Value
        End Set
    End Property
    Public Property SplashBitmap() As String
        Get
            SplashBitmap = msSplashBitmap
        End Get
        Set(ByVal Value As String)
            msSplashBitmap = Value
        End Set
    End Property
    Public Property UnloadChart() As Boolean
        Get
            UnloadChart = mbUnloadChart
        End Get
        Set(ByVal Value As Boolean)
            mbUnloadChart = Value
        End Set
    End Property
    ''' <summary>
    ''' Keeps the untrimmed value in memory but writes the trimmed value to the ERA_PostING section.
    ''' Until the INI file is read back, the getter and the file can differ by surrounding spaces: "
    ''' abc " is returned as given while "abc" is written.
    ''' </summary>
    Public Property TrackingDesc() As String
        Get
            TrackingDesc = msTrackingDesc
        End Get
        Set(ByVal Value As String)
            msTrackingDesc = Value
            ' The file written is whatever IniFileName returns at the moment of the set, so it has
            ' to be assigned before any of these saving properties are used.
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ERA_PostING", "TrackingDesc", Trim(Value), IniFileName)
        End Set
    End Property
    ''' <summary>
    ''' Booleans are saved as upper-case text: True.ToString gives "True", Trim leaves it unchanged,
    ''' and ToUpper turns it into "TRUE"; False becomes "FALSE".
    ''' </summary>
    Public Property NoZero() As Boolean
        Get
            NoZero = mbNoZero
        End Get
        Set(ByVal Value As Boolean)
            mbNoZero = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ERA_PostING", "NoZero", Value.ToString.Trim.ToUpper, IniFileName)
        End Set
    End Property
    ''' <summary>
    ''' Saved the same way as NoZero, as "TRUE" or "FALSE" under key CreditBal in ERA_PostING.
    ''' </summary>
    Public Property CreditBal() As Boolean
        Get
            CreditBal = mbCreditBal
        End Get
        Set(ByVal Value As Boolean)
            mbCreditBal = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ERA_PostING", "CreditBal", Value.ToString.Trim.ToUpper, IniFileName)
        End Set
    End Property
    ''' <summary>
    ''' TransDate, PosCapitation, NegCapitation, TransStatusOption and TransStatusCode follow the
    ''' TrackingDesc pattern. Each keeps the value as given and writes it trimmed under a key with
    ''' the property's name in ERA_PostING.
    ''' </summary>
    Public Property TransDate() As String
        Get
            TransDate = msTransDate
        End Get
        Set(ByVal Value As String)
            msTransDate = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ERA_PostING", "TransDate", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property PosCapitation() As String
        Get
            PosCapitation = msPosCapitation
        End Get
        Set(ByVal Value As String)
            msPosCapitation = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ERA_PostING", "PosCapitation", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property NegCapitation() As String
        Get
            NegCapitation = msNegCapitation
        End Get
        Set(ByVal Value As String)
            msNegCapitation = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ERA_PostING", "NegCapitation", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property TransStatusOption() As String
        Get
            TransStatusOption = msTransStatusOption
        End Get
        Set(ByVal Value As String)
            msTransStatusOption = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ERA_PostING", "TransStatusOption", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property TransStatusCode() As String
        Get
            TransStatusCode = msTransStatusCode
        End Get
        Set(ByVal Value As String)
            msTransStatusCode = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ERA_PostING", "TransStatusCode", Trim(Value), IniFileName)
        End Set
    End Property
    ''' <summary>
    ''' The key name differs from the property name: the DASHBOARD section uses ReportDirectory.
    ''' </summary>
    Public Property DashReportDirectory() As String
        Get
            DashReportDirectory = msDashReportDirectory
        End Get
        Set(ByVal Value As String)
            msDashReportDirectory = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("DASHBOARD", "ReportDirectory", Trim(Value), IniFileName)
        End Set
    End Property
    ''' <summary>
    ''' Saved under the key spelled EraFilename in ERA_PostING.
    ''' </summary>
    Public Property ERAFileName() As String
        Get
            ERAFileName = msERAFileName
        End Get
        Set(ByVal Value As String)
            msERAFileName = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ERA_PostING", "EraFilename", Trim(Value), IniFileName)
        End Set
    End Property
    ''' <summary>
    ''' Saved under the ENVIRONMENT section rather than the ERA section used by its neighbours.
    ''' </summary>
    Public Property EPMActiveInfoFileLocation() As String
        Get
            EPMActiveInfoFileLocation = msEPMActiveInfoFileLocation
        End Get
        Set(ByVal Value As String)
            msEPMActiveInfoFileLocation = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ENVIRONMENT", "EPMActiveInfoFileLocation", Trim(Value), IniFileName)
        End Set
    End Property
    ''' <summary>
    ''' FormTemplateID and LabelTemplateID share the TEMPLATE_PRINTING section, with keys
    ''' FormTemplate_Id and LabelTemplate_Id.
    ''' </summary>
    Public Property FormTemplateID() As String
        Get
            FormTemplateID = msFormTemplateID
        End Get
        Set(ByVal Value As String)
            msFormTemplateID = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("TEMPLATE_PRINTING", "FormTemplate_Id", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property LabelTemplateID() As String
        Get
            LabelTemplateID = msLabelTemplateID
        End Get
        Set(ByVal Value As String)
            msLabelTemplateID = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("TEMPLATE_PRINTING", "LabelTemplate_Id", Trim(Value), IniFileName)
        End Set
    End Property
    ''' <summary>
    ''' LastEnterprise, LastProvider and LastOperator each write to the LOGON section under
    ''' Last_-prefixed keys, so every assignment updates the file at once.
    ''' </summary>
    Public Property LastEnterprise() As String
        Get
            LastEnterprise = msLastEnterprise
        End Get

        Set(ByVal Value As String)
            msLastEnterprise = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("LOGON", "Last_Enterprise", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property LastProvider() As String
        Get
            LastProvider = msLastProvider
        End Get
        Set(ByVal Value As String)
            msLastProvider = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("LOGON", "Last_Provider", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property LastOperator() As String
        Get
            LastOperator = msLastOperator
        End Get
        Set(ByVal Value As String)
            msLastOperator = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("LOGON", "Last_Operator", Trim(Value), IniFileName)
        End Set
    End Property
    ''' <summary>
    ''' Held only in memory with no INI write, in contrast to the LOGON properties just above.
    ''' </summary>
    Public Property LogonOverride() As Boolean
        Get
            LogonOverride = mbLogonOverride
        End Get
        Set(ByVal Value As Boolean)
            mbLogonOverride = Value
        End Set
    End Property
    ''' <summary>
    ''' Written to section Export, key DefaultFolder.
    ''' </summary>
    Public Property ExportDefaultFolder() As String
        Get
            ExportDefaultFolder = msExportDefaultFolder
        End Get
        Set(ByVal Value As String)
            msExportDefaultFolder = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("Export", "DefaultFolder", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property SuppressAnimation() As Boolean
        Get
            SuppressAnimation = mbSuppressAnimation
        End Get
        Set(ByVal Value As Boolean)
            mbSuppressAnimation = Value
        End Set
    End Property
    ''' <summary>
    ''' Each claim form keeps its offsets in its own section (UB92Settings, 1500Settings or
    ''' ADASettings) under the same XOffSet and YOffSet keys. The section name alone keeps the forms
    ''' apart, and values are stored as trimmed strings.
    ''' </summary>
    Public Property UB92YOffSet() As String
        Get
            UB92YOffSet = msUB92YOffSet
        End Get
        Set(ByVal Value As String)
            msUB92YOffSet = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("UB92Settings", "YOffSet", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property UB92XOffSet() As String
        Get
            UB92XOffSet = msUB92XOffSet
        End Get
        Set(ByVal Value As String)
            msUB92XOffSet = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("UB92Settings", "XOffSet", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property HCFA1500YOffSet() As String
        Get
            HCFA1500YOffSet = msHCFA1500YOffSet
        End Get
        Set(ByVal Value As String)
            msHCFA1500YOffSet = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("1500Settings", "YOffSet", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property HCFA1500XOffSet() As String
        Get
            HCFA1500XOffSet = msHCFA1500XOffSet
        End Get
        Set(ByVal Value As String)
            msHCFA1500XOffSet = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("1500Settings", "XOffSet", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property ADAYOffSet() As String
        Get
            ADAYOffSet = msADAYOffSet
        End Get
        Set(ByVal Value As String)
            msADAYOffSet = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ADASettings", "YOffSet", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property ADAXOffSet() As String
        Get
            ADAXOffSet = msADAXOffSet
        End Get
        Set(ByVal Value As String)
            msADAXOffSet = Value
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ADASettings", "XOffSet", Trim(Value), IniFileName)
        End Set
    End Property
    ''' <summary>
    ''' Held only in memory, while the neighbouring SendDirectory is saved to the INI file.
    ''' </summary>
    Public Property ArchivedClaimsLog() As String
        Get
            ArchivedClaimsLog = msArchivedClaimsLog
        End Get
        Set(ByVal Value As String)
            msArchivedClaimsLog = Value
        End Set
    End Property
    Public Property SendDirectory() As String
        Get
            SendDirectory = msSendDirectory
        End Get
        Set(ByVal Value As String)
            msSendDirectory = Value
            ' Written to section ClaimS, key Send_Directory.
            Call GalraNo.Epm.Utilities.IniHelper.WriteString("ClaimS", "Send_Directory", Trim(Value), IniFileName)
        End Set
    End Property
    Public Property SiteName() As String
        Get
            SiteName = msSiteName
        End Get
        Set(ByVal Value As String)
            msSiteName = Value
        End Set
    End Property
    ''' <summary>
    ''' SystemStable, LocalDirectory and ReportServerDSN are held only in memory. LocalDirectory
    ''' also supplies the folder for the ExceptionLogfile fallback.
    ''' </summary>
    Public Property SystemStable() As Boolean
        Get
            SystemStable = mbSystemStable
        End Get
        Set(ByVal Value As Boolean)
            mbSystemStable = Value
        End Set
    End Property
    Public Property LocalDirectory() As String
        Get
            LocalDirectory = msLocalDirectory
        End Get
        Set(ByVal Value As String)
            msLocalDirectory = Value
        End Set
    End Property
    Public Property ReportServerDSN() As String
        Get
            ReportServerDSN = msReportServerDSN
        End Get
        Set(ByVal Value As String)
            msReportServerDSN = Value
        End Set
    End Property

    ''' <summary>
    ''' Separate from mbIsReportServer, which the constructor sets; this property neither reads nor
    ''' changes that field.
    ''' </summary>
    Public Property ReportServerSite() As Boolean
        Get
            ReportServerSite = mbReportServerSite
        End Get
        Set(ByVal Value As Boolean)
            mbReportServerSite = Value
        End Set
    End Property


    ''' <summary>
    ''' Backed by its own field and independent of ReportServerDSN, so assigning one leaves the
    ''' other unchanged.
    ''' </summary>
    Public Property RptServerDsn() As String
        Get
            Return _rptServerDsn
        End Get
        Set(Value As String)
            _rptServerDsn = Value
        End Set
    End Property


    Public Property ODBCINISectionName() As String
        Get
            ODBCINISectionName = msODBCINISectionName
        End Get
        Set(ByVal Value As String)
            msODBCINISectionName = Value
        End Set
    End Property
    ''' <summary>
    ''' Set this before the first ExceptionLogfile read, because that getter takes its folder from
    ''' this value and caches the result.
    ''' </summary>
    Public Property ErrorLogfile() As String
        Get
            ErrorLogfile = msErrorLogfile
        End Get
        Set(ByVal Value As String)
            msErrorLogfile = Value
        End Set
    End Property
    ''' <summary>
    ''' Computes the path only while the cached field is null or empty, then returns the cached
    ''' value on every later read. A later change to ErrorLogfile or LocalDirectory therefore does
    ''' not change what this property returns.
    ''' </summary>
    Public ReadOnly Property ExceptionLogfile() As String
        Get
            If String.IsNullOrEmpty(msExceptionLogfile) Then
                ' The Contains check guarantees that LastIndexOf finds a backslash, so Substring
                ' never gets a negative length. A root path also works: "C:\err.log" gives "C:"
                ' and then "C:\NGExceptions.log".
                If Not String.IsNullOrEmpty(msErrorLogfile) AndAlso msErrorLogfile.Contains("\") Then
                    ' Keeps the error log's folder and swaps in a fixed file name. For example,
                    ' "C:\Logs\err.log" gives "C:\Logs" and then "C:\Logs\NGExceptions.log".
                    Dim sExceptionLogfile As String = msErrorLogfile.Substring(0, msErrorLogfile.LastIndexOf("\"))
                    ' The backslash is added back here because Substring stopped just before the
                    ' last separator.
                    msExceptionLogfile = sExceptionLogfile & "\NGExceptions.log"
                Else
                    ' Falls back to LocalDirectory when no error log folder is set, so
                    ' LocalDirectory should be assigned before the first read.
                    msExceptionLogfile = msLocalDirectory & "\NGExceptions.log"
                End If
            End If
            ' If LocalDirectory was still empty on the fallback branch, the cached value is
            ' "\NGExceptions.log". That value keeps being returned, because the field is no longer
            ' empty.
            Return msExceptionLogfile
        End Get
    End Property
    ''' <summary>
    ''' StationID and ComputerName are held only in memory; nothing here fills them from the
    ''' environment.
    ''' </summary>
    Public Property StationID() As String
        Get
            StationID = msStationID
        End Get
        Set(ByVal Value As String)
            msStationID = Value
        End Set
    End Property
    Public Property ComputerName() As String
        Get
            ComputerName = msComputerName
        End Get
        Set(ByVal Value As String)
            msComputerName = Value
        End Set
    End Property
End Class
