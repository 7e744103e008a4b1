''' <summary>
''' There is no member for 39, 58 to 90, or 99. Casting those numbers gives an unnamed value,
''' and Enum.IsDefined returns False for it.
''' </summary>
Public Enum Product
    ''' <summary>
    ''' Negative, so it cannot be confused with talbeTra, which is 0 and therefore the enum's
    ''' default.
    ''' </summary>
    ngUndefined = -1
    ''' <summary>
    ''' EPM and GalraNoEPM below also equal 0, so a Product field that is never assigned reads as
    ''' this member under any of those three names.
    ''' </summary>
    talbeTra = 0
    ''' <summary>
    ''' EHR, GalraNoEMR and eMR below also equal 1; because a value can carry several names,
    ''' ToString or Enum.GetName may return any of them, so code should compare values, not text.
    ''' </summary>
    ngEMR = 1
    ngPDA = 2
    ngMedicalNecessity = 3
    ngManagedCareServer = 4
    ngPatientEducation = 5
    ngEAS = 6
    ngNCSConversionUtil = 7
    ngNextMD = 8
    ngChangeOfAddressUpdate = 9
    ngCCIEdits = 10
    ngICS = 11
    ngBasicChartTracking = 12
    ngAdvancedChartTracking = 13
    ngOptik = 14
    ngICSRemoteScanning = 15
    ngGalraNoEMRExpress = 16
    ngDocumentFormat = 17
    ngDocumentImportExport = 18
    ngTemplateEditor = 19
    ngTemplateImportExport = 20
    ngFaxing = 21
    ngFormularies = 22                      ' Bug 19437
    ngACPPIER = 23                          ' Bug 19292
    ngRTFFileMonitor = 24                   ' Bug 31319
    ngImaging = 25                          ' CHG0033576 Imaging
    ngRegionEditor = 26                     ' CHG0033576 Imaging
    ngNoteMonitor = 27
    ngICSBarcode = 28
    ngICSOCR = 29
    ngVisionWeb = 30                        ' Bug 28677
    ngPatientSync = 31
    ngExternal3MEditsLevel1 = 32
    ngDashboard = 33
    ngAuditReportingTool = 34
    ngNextMDRTScheduling = 35
    ngMobile = 36
    ngHWPatientInstructions = 37                ' Bug 34710
    ngEMDPeds = 38                          'Bug 36156
    ngRTA = 40
    ngEDR = 41
    ngNPD = 42
    ngNPP = 43
    ngPopHealth = 44
    ngPatReg = 45
    ngAPG = 46
    ngDemographicOCR = 47
    ngVSP = 48
    ngGo = 49
    ngCCow = 50
    ngAPI = 51
    ''' <summary>
    ''' Limit also has a member named ngEPC, but with value 65; the two enums are distinct types,
    ''' and converting one to the other by number does not keep the name.
    ''' </summary>
    ngEPC = 52
    ''' <summary>
    ''' Numbering jumps here from 52 to 91; this block runs 91 to 98, then 100, while the members at
    ''' 53 to 57 sit at the end of the enum.
    ''' </summary>
    ngRosettaMgmt = 91
    ngFinancials = 92
    ngClinicals = 93
    ngRosettaHolding = 94
    ngFileMaintenance = 95
    NGSystemAdmin = 96
    ngBBPManager = 97
    ngReportSvr = 98
    ngKBMUpgradeUtility = 100
    ' The names NGCDefinitions uses for the members above.
    ngART = ngAuditReportingTool
    ngNextPenDesktop = ngNPD
    ngNextPenPR = ngNPP
    ngMEDNEC = ngMedicalNecessity
    ngRTS = ngManagedCareServer
    ngPATED = ngPatientEducation
    ngNCSCONUTIL = ngNCSConversionUtil
    ngCHADDRUPD = ngChangeOfAddressUpdate
    ngBASICCT = ngBasicChartTracking
    ngADVANCEDCT = ngAdvancedChartTracking
    ngDASH = ngDashboard
    ngICSBAR = ngICSBarcode
    ngICSRS = ngICSRemoteScanning
    ngEMREXP = ngGalraNoEMRExpress
    ngDOCFMT = ngDocumentFormat
    ngDOCIE = ngDocumentImportExport
    ngTMPED = ngTemplateEditor
    ngTMPIE = ngTemplateImportExport
    ngFAX = ngFaxing
    ngFORM = ngFormularies
    ngACPPR = ngACPPIER
    ngRTFFM = ngRTFFileMonitor
    ngIMG = ngImaging
    ngREGED = ngRegionEditor
    ngNOTEM = ngNoteMonitor
    ngPATSYNC = ngPatientSync
    ngVISWEB = ngVisionWeb
    ngEEDITS = ngExternal3MEditsLevel1
    ngNEXTMDRTS = ngNextMDRTScheduling
    ngHWPI = ngHWPatientInstructions
    ngDOCR = ngDemographicOCR
    ngNGGO = ngGo
    ngNGCCOW = ngCCow
    ngNGEPC = ngEPC
    ' The names 028 (user security) uses: products, their window captions and executables.
    EHR = ngEMR
    EPM = talbeTra
    PDA = ngPDA
    ICS = ngICS
    EDR = ngEDR
    ART = ngAuditReportingTool
    OPTIK = ngOptik
    TE = ngTemplateEditor
    TBC = ngTemplateImportExport
    Utilities = ngFileMaintenance
    SystemAdmin = NGSystemAdmin
    ReportServer = ngReportSvr
    TRPT = ngRosettaHolding
    KBM = ngKBMUpgradeUtility
    BBP = ngBBPManager
    IP = ngClinicals
    ''' <summary>
    ''' The brackets escape the keyword If so it can be used as a member name; its value is
    ''' ngFinancials, 92.
    ''' </summary>
    [IF] = ngFinancials
    GalraNoEMR = ngEMR
    GalraNoEPM = talbeTra
    GalraNoICS = ngICS
    NGFileMaint = ngFileMaintenance
    TemplateImportExport = ngTemplateImportExport
    TemplateEditor = ngTemplateEditor
    RosettaHoldingTank = ngRosettaHolding
    BatchBillingProcessing = ngBBPManager
    GalraNoDashBoard = ngDashboard
    InpatientClinicals = ngClinicals
    InpatientFinancials = ngFinancials
    GalraNoEPMRptSvr = ngReportSvr
    NGOptikClient = ngOptik
    RosettaManagementConsole = ngRosettaMgmt
    NextPenPrint = ngNPP
    Mobile = ngMobile
    Join = ngGo
    CCOW_TraceApp = ngCCow
    eMR = ngEMR
    eBill = ngICS
    eEPM_FIN = ngFinancials
    eIP_Admin = ngClinicals
    eEHROptik = ngOptik
    eDashboard = ngDashboard
    ePMReportService = ngReportSvr
    ePRCenter = ngEDR
    eMeasureAdmin = ngPopHealth
    FusionForm = ngNPD
    eBhAcrCde = ngICSBarcode
    eOptRescue = ngICSOCR
    ''' <summary>
    ''' Not an alias: LSO through APP_ENT_NOTES take the new values 53 to 57, just past ngEPC at 52,
    ''' so the next free number after 52 is 58.
    ''' </summary>
    LSO = 53
    TBS = 54
    APP_PRAC = 55
    APP_MD_PRAC = 56
    APP_ENT_NOTES = 57
End Enum

''' <summary>
''' Holds one product's identity, its limit and license text, and flags set by whatever checks
''' it.
''' </summary>
Public Class NGCProduct

    ''' <summary>
    ''' The identity is a string, separate from the Product enum, and this class does not convert
    ''' between them.
    ''' </summary>
    Private msProductID As String = String.Empty
    Private msProductName As String = String.Empty
    ''' <summary>
    ''' All limits are kept as one string; this class neither splits it nor links it to NGCLimit
    ''' objects.
    ''' </summary>
    Private msProductLimits As String = String.Empty
    ''' <summary>
    ''' Stored as given; this class never checks the key, and ValidLicense is not worked out from
    ''' it.
    ''' </summary>
    Private msLicenseKey As String = String.Empty
    Private mbHide As Boolean = False
    ''' <summary>
    ''' Set explicitly because the enum default, 0, is talbeTra, not ngUndefined.
    ''' </summary>
    Private meParentProduct As Product = Product.ngUndefined
    ''' <summary>
    ''' Validated and ValidLicense are separate flags, and both stay False until set.
    ''' </summary>
    Private mbValidated As Boolean = False
    Private mbValidLicense As Boolean = False

    Public Property ProductID() As String
        Get
            Return msProductID
        End Get
        Set(ByVal Value As String)
            ' No null check: assigning Nothing, as with every String property here, replaces the
            ' empty-string start value and the getter then returns Nothing.
            msProductID = Value
        End Set
    End Property

    Public Property ProductName() As String
        Get
            Return msProductName
        End Get
        Set(ByVal Value As String)
            msProductName = Value
        End Set
    End Property

    Public Property ProductLimits() As String
        Get
            Return msProductLimits
        End Get
        Set(ByVal Value As String)
            msProductLimits = Value
        End Set
    End Property

    Public Property LicenseKey() As String
        Get
            Return msLicenseKey
        End Get
        Set(ByVal Value As String)
            msLicenseKey = Value
        End Set
    End Property

    ''' <summary>
    ''' Only stored; nothing in this class reads Hide.
    ''' </summary>
    Public Property Hide() As Boolean
        Get
            Return mbHide
        End Get
        Set(ByVal Value As Boolean)
            mbHide = Value
        End Set
    End Property

    Public Property Validated() As Boolean
        Get
            Return mbValidated
        End Get
        Set(ByVal Value As Boolean)
            ' Setting Validated leaves ValidLicense unchanged, so a product can be marked as
            ' checked while its license still reads invalid.
            mbValidated = Value
        End Set
    End Property

    Public Property ValidLicense() As Boolean
        Get
            Return mbValidLicense
        End Get
        Set(ByVal Value As Boolean)
            mbValidLicense = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns ngUndefined until set; test for that value, not for 0, to tell that no parent was
    ''' assigned.
    ''' </summary>
    Public Property ParentProduct() As Product
        Get
            Return meParentProduct
        End Get
        Set(ByVal Value As Product)
            ' Any integer cast to Product is kept, including unnamed ones such as 39, so callers
            ' cannot assume the stored value is a named member.
            meParentProduct = Value
        End Set
    End Property

    ''' <summary>
    ''' Field initializers already set every default.
    ''' </summary>
    Public Sub New()

    End Sub

End Class
