Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Utilities
Imports GalraNo.[Shared].Crypto
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.Mobile.PLSR.ClientProxy
Imports GalraNo.[Shared].AppAccess
Imports GalraNo.[Shared].UserSecurity.GatewaySSO

Partial Public Class NGCUserAccessToken
    Implements IUserAccessToken

    '*** Set up Flag for Gateway object

    Dim msLogonCaption As String = String.Empty

    Dim msEnterpriseID As String = String.Empty
    Dim msPracticeID As String = String.Empty
    Dim msEnterpriseName As String = String.Empty
    Dim msPracticeName As String = String.Empty
    Dim msUserID As String = String.Empty
    Dim msUserName As String = String.Empty
    Dim msGroupID As String = String.Empty
    Dim msLoginID As String = String.Empty
    Dim msPassword As String = String.Empty
    Dim msPinID As String = String.Empty
    Dim msEncryptedPassword As String = String.Empty
    Dim msEncryptedPinID As String = String.Empty
    '** Not currently used
    Dim msDayPwdExpires As String = String.Empty
    '**************

    Dim maobjUserGroups(MAX_USER_GROUP_MEMBERSHIP) As NGCUserSec_SecurityGroup


    Dim msPasswordMode As String = String.Empty
    Dim msCaption2 As String = String.Empty
    Dim msCaption1 As String = String.Empty

    Dim mbForceUserSignOn As Boolean = False

    Dim msDBPwd As String = String.Empty
    Dim msDBUser As String = String.Empty
    Dim msDSN As String = String.Empty
    Dim mbEntPractCancelled As Boolean = False

    Dim mbSupressWIAuth As Boolean = False
    Dim mbForceODBConnection As Boolean = False

    Private maPracticePermissionReport As Dictionary(Of String, Integer()) = New Dictionary(Of String, Integer())()

    Private msaExecutableNames(99) As String

    Private mbUseCCOW As Boolean = False
    Private msSamlToken As String = ""
    '********************
    '*** GSM stuff ******
    '********************


    '*** GSM Login parameters
    '* for management of child sessions
    Private msExternalPersonID As String = String.Empty
    Private msExternalEncounterID As String = String.Empty
    Private msPersonIDType As String = String.Empty
    Private msPersonIDExternalSystem As String = String.Empty
    Private msTypeOfFunction As String = String.Empty
    Private msNameOfFunction As String = String.Empty
    Private msSiemensEncounterID As String = String.Empty
    Private msNGEncounterID As String = String.Empty
    Private msAction As String = String.Empty
    Private msGSMNGUserID As String = String.Empty

    '* Login/out
    Private msNGPersonID As String = String.Empty
    Private msGSMIDChild As String = String.Empty
    Private msGSMExternalUserIDChild As String = String.Empty
    Private msExtSystemNameChild As String = String.Empty
    Private msExtSystemOtherIDChild As String = String.Empty
    Private msExtSystemTypeChild As String = String.Empty
    Private msGSMIDParent As String = String.Empty
    Private msGSMExternalUserIDParent As String = String.Empty
    Private msExtSystemNameParent As String = String.Empty
    Private msExtSystemOtherIDParent As String = String.Empty
    Private msExtSystemTypeParent As String = String.Empty
    Private msGSMExtSystemSetupID As String = String.Empty
    Private msGSMPracticeID As String = String.Empty
    Private msGSMEnterpriseID As String = String.Empty

    '** UserGroup Tokens 
    Private msSessionAddress As String = String.Empty
    Private msAuthServType As String = String.Empty
    Private msAuthServName As String = String.Empty
    Private msLanguage As String = String.Empty
    Private msLogoffUrl As String = String.Empty
    Private msLogoffTargetFrame As String = String.Empty
    Private msSessionKey As String = String.Empty

    '** NG URL portions
    Private msExtSystemSetupURL As String = String.Empty
    Private msHashedURL As String = String.Empty
    Private msUnencryptedCommandLine As String = String.Empty
    Private msEncryptedCommandLine As String = String.Empty
    Private msGSMUnencryptedParms As String = String.Empty
    Private msGSMUnencryptedAddlParms As String = String.Empty
    Private msGSMEncryptedAddlParms As String = String.Empty
    Private msEncryptedHashedURL As String = String.Empty
    Private msChildURL As String = String.Empty
    Private msErrorMsg As String = String.Empty
    Private msGSMCommandLine As String = String.Empty
    Private msGSMTemplateID As String = String.Empty
    Private msChildStatePrefix As String = String.Empty
    Private msUserIDExternalSystem As String = String.Empty

    Private msSSOUrl As String = String.Empty
    Private msSSOErrorLog As String = "GatewaySSOErrorLog.txt"

    Public Sub New()
        mlPrivacyLevel = 0
        mlDaysPwdExpires = 0
        miDaysSincePwdExpired = 0
        mbForceNewPWD = False
        mbPasswordExpires = False
        mbAllowPasswordChange = False
        mbGotUserInfo = False
        miUserGroupCount = 0
        meProduct = CType(-1, Product)
        mbSetLicense = False
        mbCoreLicenseCheck = False
        mbSingleSignOn = True
        mbUnlimitedProviderLicenses = False
        mbIgnoreSingleSignOnPref = False
        msaExecutableNames(0) = "GalraNoEPM.exe"
        msaExecutableNames(1) = "GalraNoEMR.exe"
        msaExecutableNames(11) = "GalraNoICS.exe"
        msaExecutableNames(41) = "CPSLauncher.exe"
        msaExecutableNames(44) = "MeasureBuilder.exe"
        msaExecutableNames(92) = "qsi_financials.exe"
        msaExecutableNames(93) = "GalraNoInpatient.exe"
        msaExecutableNames(14) = "NGOptikClient.exe"
        msaExecutableNames(33) = "NGDashboard.exe"
        msaExecutableNames(98) = "GalraNoEPMRptSvr.exe"
        msaExecutableNames(42) = "FusionForm.exe"
        msaExecutableNames(43) = "NextPenPrint.exe"
        msaExecutableNames(28) = ""
        msaExecutableNames(29) = ""
        InitiLoginLog()
    End Sub

#Region "Interface Implementation"

    Public Property ForceUserSignOn As Boolean Implements _UserAccessToken.ForceUserSignOn
        Get
            Return mbForceUserSignOn
        End Get
        Set(value As Boolean)
            mbForceUserSignOn = value
        End Set
    End Property

    Public Property SupressWIAuth As Boolean Implements _UserAccessToken.SupressWIAuth
        Get
            Return mbSupressWIAuth
        End Get
        Set(value As Boolean)
            mbSupressWIAuth = value
        End Set
    End Property

    Public Property SamlToken As String Implements _UserAccessToken.SamlToken
        Get
            Return msSamlToken
        End Get
        Set(value As String)
            msSamlToken = value
        End Set
    End Property
    Public Property AuthorizationMode As Integer Implements _UserAccessToken.AuthorizationMode
        Get
            Return miAuthMode
        End Get
        Set(value As Integer)
            miAuthMode = value
        End Set
    End Property

    Public ReadOnly Property LimitEPMPrefLocations() As Boolean Implements IUserAccessToken.LimitEPMPrefLocations
        Get
            If Not IsNothing(moLocationOverrides) Then
                LimitEPMPrefLocations = moLocationOverrides.LimitEPMLists
            Else
                LimitEPMPrefLocations = False
            End If
        End Get
    End Property

    Public ReadOnly Property LimitEHRPrefLocations() As Boolean Implements IUserAccessToken.LimitEHRPrefLocations
        Get
            If Not IsNothing(moLocationOverrides) Then
                LimitEHRPrefLocations = moLocationOverrides.LimitEHRLists
            Else
                LimitEHRPrefLocations = False
            End If
        End Get
    End Property

    Public ReadOnly Property LimitEPMReportLocations() As Boolean Implements IUserAccessToken.LimitEPMReportLocations
        Get
            If Not IsNothing(moLocationOverrides) Then
                LimitEPMReportLocations = moLocationOverrides.LimitEPMReports
            Else
                LimitEPMReportLocations = False
            End If
        End Get
    End Property

    Public ReadOnly Property LimitEHRReportLocations() As Boolean Implements IUserAccessToken.LimitEHRReportLocations
        Get
            If Not IsNothing(moLocationOverrides) Then
                LimitEHRReportLocations = moLocationOverrides.LimitEHRReports
            Else
                LimitEHRReportLocations = False
            End If
        End Get
    End Property

    Public ReadOnly Property PreferredLocations() As List(Of String) Implements IUserAccessToken.PreferredLocations
        Get
            If Not IsNothing(moLocationOverrides) Then
                Dim loReturn As List(Of String) = moLocationOverrides.PreferredLocations
                Return loReturn
            Else
                Return New List(Of String)
            End If
        End Get
    End Property

    Public ReadOnly Property AllPreferredLocations() As List(Of String) Implements IUserAccessToken.AllPreferredLocations
        Get
            If Not IsNothing(moLocationOverrides) Then
                Dim loReturn As List(Of String) = moLocationOverrides.AllPreferredLocations
                Return loReturn
            Else
                Return New List(Of String)
            End If
        End Get
    End Property
    Public Property UserGroupCount() As Integer Implements _UserAccessToken.UserGroupCount
        Get
            Return miUserGroupCount
        End Get
        Set(value As Integer)
            miUserGroupCount = value
        End Set
    End Property

    Public Function GetUserGroups() As NGCUserSec_SecurityGroup() Implements _UserAccessToken.GetUserGroups
        Dim uResult As NGCUserSec_SecurityGroup() = VB6Helper.CopyArray(Me.maobjUserGroups)
        GetUserGroups = uResult
    End Function
    'Gateway properties
    ReadOnly Property EnterpriseID() As String Implements _UserAccessToken.EnterpriseID
        Get
            EnterpriseID = msEnterpriseID
        End Get
    End Property
    ReadOnly Property UserDeactivated As String Implements _UserAccessToken.UserDeactivated
        Get
            UserDeactivated = CStr(mbUserDeactivated)
        End Get
    End Property
    ReadOnly Property EnterpriseName() As String Implements _UserAccessToken.EnterpriseName
        Get
            EnterpriseName = msEnterpriseName
        End Get
    End Property

    ReadOnly Property PracticeID() As String Implements _UserAccessToken.PracticeID
        Get
            PracticeID = msPracticeID
        End Get
    End Property
    ReadOnly Property PracticeName() As String Implements _UserAccessToken.PracticeName
        Get
            PracticeName = msPracticeName
        End Get
    End Property

    Public Property UserID() As String Implements _UserAccessToken.UserID
        Get
            UserID = msUserID
        End Get
        Set(ByVal Value As String)
            'If User.ID is Nothing then delete any saved files for any previous User of the system.
            'This will ensure that the previous User's QR files or products are not available for others.
            msUserID = Value
            If UserID Is Nothing Then
                DeleteQRFiles()
            End If
        End Set
    End Property

    Public Property UserName() As String Implements _UserAccessToken.UserName
        Get
            UserName = msUserName
        End Get
        Set(ByVal Value As String)
            msUserName = Value
        End Set
    End Property
    Public Property DBPwd() As String Implements _UserAccessToken.DBPwd
        Get
            DBPwd = msDBPwd
        End Get

        Set(ByVal Value As String)
            msDBPwd = Value
            UserSecurityDBClient.DbPwd = msDBPwd
        End Set
    End Property
    Public Property DBUser() As String Implements _UserAccessToken.DBUser
        Get
            DBUser = msDBUser
        End Get

        Set(ByVal Value As String)
            msDBUser = Value
            UserSecurityDBClient.DbUser = msDBUser
        End Set
    End Property
    Public Property DSN() As String Implements _UserAccessToken.DSN
        Get
            DSN = msDSN
        End Get

        Set(ByVal Value As String)
            msDSN = Value
            UserSecurityDBClient.DbDsn = msDSN
        End Set
    End Property

    ReadOnly Property GroupID() As String Implements _UserAccessToken.GroupID
        Get
            GroupID = msGroupID
        End Get
    End Property
    ReadOnly Property LoginID() As String Implements _UserAccessToken.LoginID
        Get
            LoginID = msLoginID
        End Get
    End Property
    ReadOnly Property PrivacyLevel() As Integer Implements _UserAccessToken.PrivacyLevel
        Get
            PrivacyLevel = mlPrivacyLevel
        End Get
    End Property

    ReadOnly Property DayPwdExpires() As String Implements _UserAccessToken.DayPwdExpires
        Get
            DayPwdExpires = msDayPwdExpires
        End Get
    End Property
    ReadOnly Property DaysSincePwdExpired() As Integer Implements _UserAccessToken.DaysSincePwdExpired
        Get
            DaysSincePwdExpired = miDaysSincePwdExpired
        End Get
    End Property


    ''' <summary>
    '''   Per the _UserAccessToken interface:  This property will flag our App to direct the user to the Change 
    '''   Password window.  If the property = True, then change
    ''' </summary>
    ''' <value>
    '''   Gets the Allow Password Change flag (Boolean)
    ''' </value>
    ''' <remarks></remarks>
    ReadOnly Property AllowPasswordChange() As Boolean Implements _UserAccessToken.AllowPasswordChange
        Get
            AllowPasswordChange = mbAllowPasswordChange
        End Get
    End Property
    ReadOnly Property PasswordExpires() As Boolean Implements _UserAccessToken.PasswordExpires
        Get
            PasswordExpires = mbPasswordExpires
        End Get
    End Property
    ReadOnly Property ForceNewPWD() As Boolean Implements _UserAccessToken.ForceNewPWD
        Get
            ForceNewPWD = mbForceNewPWD
        End Get
    End Property

    Public Property LogonCaption() As String Implements _UserAccessToken.LogonCaption
        Get
            LogonCaption = msLogonCaption
        End Get
        Set(ByVal Value As String)
            msLogonCaption = Value
        End Set
    End Property
    Public Property ProductType() As Product Implements _UserAccessToken.ProductType
        Get
            ProductType = meProduct
        End Get
        Set(ByVal Value As Product)
            meProduct = Value
            UtilProductType = CStr(CInt(meProduct))
        End Set
    End Property

    Public Property Caption1() As String Implements _UserAccessToken.Caption1
        Get
            Caption1 = msCaption1
        End Get
        Set(ByVal Value As String)
            msCaption1 = Value
        End Set
    End Property
    Public Property Caption2() As String Implements _UserAccessToken.Caption2
        Get
            Caption2 = msCaption2
        End Get
        Set(ByVal Value As String)
            msCaption2 = Value
        End Set
    End Property
    Public Property PasswordMode() As String Implements _UserAccessToken.PasswordMode
        Get
            PasswordMode = msPasswordMode
        End Get
        Set(ByVal Value As String)
            msPasswordMode = Value
        End Set
    End Property


    Public Property ForceODBConnection() As Boolean Implements _UserAccessToken.ForceODBConnection
        Get
            ForceODBConnection = mbForceODBConnection
        End Get
        Set(ByVal Value As Boolean)
            mbForceODBConnection = Value
        End Set
    End Property


    ReadOnly Property ProductDescription() As String Implements _UserAccessToken.ProductDescription
        Get
            'NOTE: Value returned here is to format the window caption.
            'DO NOT CHANGE VALUES WITHOUT REVIEWING CODE IN MODULES using this property
            Select Case meProduct
                Case Product.EHR
                    ProductDescription = "EHR"
                Case Product.EPM
                    ProductDescription = "EPM"
                Case Product.PDA
                    ProductDescription = "PDA"
                Case Product.ICS
                    ProductDescription = "ICS"
                Case Product.IP
                    ProductDescription = "Inpatient Clinicals"
                Case Product.IF
                    ProductDescription = "Inpatient Financials"
                Case Product.EDR
                    ProductDescription = "EDR"
                Case Product.ART
                    ProductDescription = "ART"
                Case Product.BBP
                    ProductDescription = "BBP"
                Case Product.TE
                    ProductDescription = "Template Editor"
                Case Product.TBC
                    ProductDescription = "Template Import/Export"
                Case Product.OPTIK
                    ProductDescription = "Optik"
                Case Product.Utilities
                    ProductDescription = "File Maintenance"
                Case Product.SystemAdmin
                    ProductDescription = "System Administrator"
                Case Product.ReportServer
                    ProductDescription = "Report Server"
                Case Product.TRPT
                    ProductDescription = "Rosetta Holding Tank"
                Case Product.KBM
                    ProductDescription = "KBM Upgrade Utility"
                Case Else
                    ProductDescription = "Undefined"
            End Select
        End Get
    End Property


    ''' <summary>
    '''   Returns the User's logon Password (encrypted)
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    ReadOnly Property EncryptedPassword() As String Implements _UserAccessToken.EncryptedPassword
        Get
            EncryptedPassword = msEncryptedPassword
        End Get
    End Property

    ''' <summary>
    '''   Returns the User's logon PIN (encrypted)
    ''' </summary>
    ''' <value></value>
    ''' <returns>
    '''   Returns the User's logon PIN (encrypted)
    ''' </returns>
    ''' <remarks></remarks>
    ReadOnly Property EncryptedPinID() As String Implements _UserAccessToken.EncryptedPinID
        Get
            EncryptedPinID = msEncryptedPinID
        End Get
    End Property

    Public Property NGLicense As NGCLicense Implements _UserAccessToken.NGLicense
        Get
            Return mobjLicense
        End Get
        Set(ByVal Value As NGCLicense)
            mobjLicense = Value

            'Once the NGLicense is no longer Nothing we can check whether someone without a valid
            'Licence is trying to use the Application. If the NGLicense is
            'Nothing then the Application will not proceed
            If Not mobjLicense Is Nothing Then
                mbSetLicense = True
            End If
        End Set
    End Property

    Public Property CoreLicenseCheck() As Boolean Implements _UserAccessToken.CoreLicenseCheck
        Get
            Return mbCoreLicenseCheck
        End Get
        Set(ByVal value As Boolean)
            mbCoreLicenseCheck = value
        End Set
    End Property

    WriteOnly Property IgnoreSingleSignOnPref() As Boolean Implements _UserAccessToken.IgnoreSingleSignOnPref
        Set(ByVal value As Boolean)
            mbIgnoreSingleSignOnPref = value
        End Set
    End Property
    Property SupervisorUserID As Integer Implements _UserAccessToken.SupervisorUserID
        Get
            Return miSupervisorUserID
        End Get
        Set(ByVal value As Integer)
            miSupervisorUserID = value
        End Set
    End Property

    Property CCOWHelper() As Ccow.CcowHelper Implements _UserAccessToken.CCOWHelper
        Get
            Return mobjCCOWHelper
        End Get
        Set(ByVal value As Ccow.CcowHelper)
            mobjCCOWHelper = value
        End Set
    End Property

    ''' <summary>
    ''' GSM Mode = GSMmOn, GSMmOff, Create
    ''' </summary>
    ''' <returns></returns>
    Public Property GSMMode() As Short Implements _UserAccessToken.GSMMode
        Get
            GSMMode = miGSMMode
        End Get

        Set(ByVal Value As Short)
            miGSMMode = Value
        End Set
    End Property

    Public Property GSMCommandLine() As String Implements _UserAccessToken.GSMCommandLine
        Get
            Return msGSMCommandLine
        End Get

        Set(ByVal Value As String)
            msGSMCommandLine = Value
        End Set
    End Property

    Public Property GSMIDChild() As String Implements _UserAccessToken.GSMIDChild
        Get
            Return msGSMIDChild
        End Get

        Set(ByVal Value As String)
            msGSMIDChild = Value
        End Set
    End Property

    Public Property GSMIDParent() As String Implements _UserAccessToken.GSMIDParent
        Get
            Return msGSMIDParent
        End Get

        Set(ByVal Value As String)
            msGSMIDParent = Value
        End Set
    End Property


    Public Property GSMEnterpriseID() As String Implements _UserAccessToken.GSMEnterpriseID
        Get
            Return msGSMEnterpriseID
        End Get

        Set(ByVal Value As String)
            msGSMEnterpriseID = Value
        End Set
    End Property

    Public Property GSMPracticeID() As String Implements _UserAccessToken.GSMPracticeID
        Get
            Return msGSMPracticeID
        End Get

        Set(ByVal Value As String)
            msGSMPracticeID = Value
        End Set
    End Property

    Public Property GSMNGPersonID() As String Implements _UserAccessToken.GSMNGPersonID
        Get
            Return msNGPersonID
        End Get

        Set(ByVal Value As String)
            msNGPersonID = Value
        End Set
    End Property

    Public Property GSMNGEncounterID() As String Implements _UserAccessToken.GSMNGEncounterID
        Get
            Return msNGEncounterID
        End Get

        Set(ByVal Value As String)
            msNGEncounterID = Value
        End Set
    End Property

    Public Property GSMExtSystemSetupID() As String Implements _UserAccessToken.GSMExtSystemSetupID
        Get
            Return msGSMExtSystemSetupID
        End Get

        Set(ByVal Value As String)
            msGSMExtSystemSetupID = Value
        End Set
    End Property

    Public Property ChildURL() As String Implements _UserAccessToken.ChildURL
        Get
            Return msChildURL
        End Get

        Set(ByVal Value As String)
            msChildURL = Value
        End Set
    End Property

    Public Property GSMTimeout() As Integer Implements _UserAccessToken.GSMTimeout
        Get
            Return mlTimeout
        End Get

        Set(ByVal Value As Integer)
            mlTimeout = Value
        End Set
    End Property

    Public Property GSMErrorMsg() As String Implements _UserAccessToken.GSMErrorMsg
        Get
            Return msErrorMsg
        End Get

        Set(ByVal Value As String)
            Select Case Value
                Case CStr(GSM_SOCK_ERROR)
                    msErrorMsg = GSM_SOCK_ERROR_MSG

                Case CStr(GSM_ALLOC_ERROR)
                    msErrorMsg = GSM_ALLOC_ERROR_MSG

                Case CStr(GSM_LOCK_ERROR)
                    msErrorMsg = GSM_LOCK_ERROR_MSG

                Case CStr(GSM_SOCK_INVALID_ADDRESS)
                    msErrorMsg = GSM_SOCK_INVALID_ADDRESS_MSG

                Case CStr(GSM_INVALID_SESSIONHANDLE)
                    msErrorMsg = GSM_INVALID_SESSIONHANDLE_MSG

                Case CStr(GSM_NOT_FOUND)
                    msErrorMsg = GSM_NOT_FOUND_MSG

                Case CStr(GSM_TIMEOUT)
                    msErrorMsg = GSM_TIMEOUT_MSG

                Case Else
                    msErrorMsg = Value + msErrorMsg
            End Select
        End Set
    End Property

    Public Property GSMSessionIDChild() As String Implements _UserAccessToken.GSMSessionIDChild
        Get
            Return msGSMIDChild
        End Get

        Set(ByVal Value As String)
            msGSMIDChild = Value
        End Set
    End Property


    Public Property GSMSessionHandleChild() As Integer Implements _UserAccessToken.GSMSessionHandleChild
        Get
            Return mlSessionHandleChild
        End Get

        Set(ByVal Value As Integer)
            mlSessionHandleChild = Value
        End Set
    End Property

    Public Property GSMSessionIDParent() As String Implements _UserAccessToken.GSMSessionIDParent
        Get
            Return msGSMIDParent
        End Get

        Set(ByVal Value As String)
            msGSMIDParent = Value
        End Set
    End Property

    Public Property GSMSessionHandleParent() As Integer Implements _UserAccessToken.GSMSessionHandleParent
        Get
            Return mlSessionHandleParent
        End Get

        Set(ByVal Value As Integer)
            mlSessionHandleParent = Value
        End Set
    End Property

    Public Property GSMSessionHandleCrypto() As Integer Implements _UserAccessToken.GSMSessionHandleCrypto
        Get
            Return mlSessionHandleCrypto
        End Get

        Set(ByVal Value As Integer)
            mlSessionHandleCrypto = Value
        End Set
    End Property

    Public Property GSMPersonIDPassed() As Boolean Implements _UserAccessToken.GSMPersonIDPassed
        Get
            Return mbPersonIDPassed
        End Get

        Set(ByVal Value As Boolean)
            mbPersonIDPassed = Value
        End Set
    End Property

    Public Property GSMAction() As String Implements _UserAccessToken.GSMAction
        Get
            Return msAction
        End Get

        Set(ByVal Value As String)
            msAction = Value
        End Set
    End Property


    Public WriteOnly Property GSMModeByVal() As Short Implements _UserAccessToken.GSMModeByVal
        Set(ByVal Value As Short)
            miGSMMode = Value
        End Set
    End Property

    Public WriteOnly Property GSMCommandLineByVal() As String Implements _UserAccessToken.GSMCommandLineByVal
        Set(ByVal Value As String)
            msGSMCommandLine = Value
        End Set
    End Property

    Public WriteOnly Property GSMIDByVal() As String Implements _UserAccessToken.GSMIDByVal
        Set(ByVal Value As String)
            msGSMIDParent = Value
        End Set
    End Property


    Public WriteOnly Property GSMEnterpriseIDByVal() As String Implements _UserAccessToken.GSMEnterpriseIDByVal
        Set(ByVal Value As String)
            msGSMEnterpriseID = Value
        End Set
    End Property

    Public WriteOnly Property GSMPracticeIDByVal() As String Implements _UserAccessToken.GSMPracticeIDByVal
        Set(ByVal Value As String)
            msGSMPracticeID = Value
        End Set
    End Property

    Public WriteOnly Property GSMNGPersonIDByVal() As String Implements _UserAccessToken.GSMNGPersonIDByVal
        Set(ByVal Value As String)
            msNGPersonID = Value
        End Set
    End Property

    Public WriteOnly Property GSMNGEncounterIDByVal() As String Implements _UserAccessToken.GSMNGEncounterIDByVal
        Set(ByVal Value As String)
            msNGEncounterID = Value
        End Set
    End Property

    Public WriteOnly Property GSMExtSystemSetupIDByVal() As String Implements _UserAccessToken.GSMExtSystemSetupIDByVal
        Set(ByVal Value As String)
            msGSMExtSystemSetupID = Value
        End Set
    End Property

    Public WriteOnly Property ChildURLByVal() As String Implements _UserAccessToken.ChildURLByVal
        Set(ByVal Value As String)
            msChildURL = Value
        End Set
    End Property

    Public WriteOnly Property GSMTimeoutByVal() As Integer Implements _UserAccessToken.GSMTimeoutByVal
        Set(ByVal Value As Integer)
            mlTimeout = Value
        End Set
    End Property

    Public WriteOnly Property GSMErrorMsgByVal() As String Implements _UserAccessToken.GSMErrorMsgByVal
        Set(ByVal Value As String)
            Select Case Value
                Case CStr(GSM_SOCK_ERROR)
                    msErrorMsg = GSM_SOCK_ERROR_MSG

                Case CStr(GSM_ALLOC_ERROR)
                    msErrorMsg = GSM_ALLOC_ERROR_MSG

                Case CStr(GSM_LOCK_ERROR)
                    msErrorMsg = GSM_LOCK_ERROR_MSG

                Case CStr(GSM_SOCK_INVALID_ADDRESS)
                    msErrorMsg = GSM_SOCK_INVALID_ADDRESS_MSG

                Case CStr(GSM_INVALID_SESSIONHANDLE)
                    msErrorMsg = GSM_INVALID_SESSIONHANDLE_MSG

                Case CStr(GSM_NOT_FOUND)
                    msErrorMsg = GSM_NOT_FOUND_MSG

                Case CStr(GSM_TIMEOUT)
                    msErrorMsg = GSM_TIMEOUT_MSG


                Case Else
                    msErrorMsg = Value + msErrorMsg
            End Select
        End Set
    End Property

    Public WriteOnly Property GSMSessionIDByValChild() As String Implements _UserAccessToken.GSMSessionIDByValChild
        Set(ByVal Value As String)
            msGSMIDChild = Value
        End Set
    End Property


    Public WriteOnly Property GSMSessionHandleByValChild() As Integer Implements _UserAccessToken.GSMSessionHandleByValChild
        Set(ByVal Value As Integer)
            mlSessionHandleChild = Value
        End Set
    End Property

    Public WriteOnly Property GSMSessionIDByValParent() As String Implements _UserAccessToken.GSMSessionIDByValParent
        Set(ByVal Value As String)
            msGSMIDParent = Value
        End Set
    End Property


    Public WriteOnly Property GSMSessionHandleByValParent() As Integer Implements _UserAccessToken.GSMSessionHandleByValParent
        Set(ByVal Value As Integer)
            mlSessionHandleParent = Value
        End Set
    End Property


    Public Function VerifyUserPINAndUserID(ByVal sPIN As String, ByVal sUserID As String) As USER_VALIDATION_ERROR_CODES
        Dim loSHA1 As New SHA1
        Dim lsEncyptedPIN As String = String.Empty
        Dim lsHashedPassword As String
        Dim eReturn As USER_VALIDATION_ERROR_CODES

        '** We're only going to pass a SHA1 ecrypted password.
        msPinID = sPIN
        lsHashedPassword = "nghash" & sPIN.Trim
        lsEncyptedPIN = loSHA1.GetHash(lsHashedPassword, HashType.SHA1)

        WriteToLoginLogFile("Entering NGCUserAccessToken.VerifyUserPINAndUserID userID=" & sUserID)

        eReturn = VerifyEncryptedUserPINAndUserID(lsEncyptedPIN, sUserID)

        WriteToLoginLogFile("Returned NGCUserAccessToken.VerifyUserPINAndUserID code=" & eReturn)

        VerifyUserPINAndUserID = eReturn

    End Function
    Public Function VerifyUserPIN(ByVal sPIN As String, Optional ByVal sPracticeID As String = "0001") As USER_VALIDATION_ERROR_CODES
        Return VerifyUserPIN(sPIN, sPracticeID, False)
    End Function
    Public Function VerifyUserPIN(ByVal sPIN As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean) As USER_VALIDATION_ERROR_CODES
        Dim loSHA1 As New SHA1
        Dim lsEncyptedPIN As String = String.Empty
        Dim lsHashedPassword As String
        Dim eReturn As USER_VALIDATION_ERROR_CODES

        '** We're only going to pass a SHA1 ecrypted password.
        msPinID = sPIN
        lsHashedPassword = "nghash" & sPIN.Trim
        lsEncyptedPIN = loSHA1.GetHash(lsHashedPassword, HashType.SHA1)

        WriteToLoginLogFile("Entering NGCUserAccessToken.VerifyUserPIN prac=" & sPracticeID)

        eReturn = VerifyEncryptedUserPIN(lsEncyptedPIN, sPracticeID, AuthOnly)

        WriteToLoginLogFile("Returned NGCUserAccessToken.VerifyUserPIN code=" & eReturn)

        VerifyUserPIN = eReturn

    End Function

    Public Function VerifyUser(ByVal sLoginID As String, ByVal sPassword As String, Optional ByVal sPracticeID As String = "0001") As USER_VALIDATION_ERROR_CODES
        Return VerifyUser(sLoginID, sPassword, sPracticeID, False)
    End Function
    Public Function VerifyUser(ByVal sLoginID As String, ByVal sPassword As String, ByVal sPracticeID As String, ByVal AuthOnly As Boolean) As USER_VALIDATION_ERROR_CODES
        Dim loSHA1 As New SHA1
        Dim lsEncyptedPassword As String = String.Empty
        Dim lsHashedPassword As String
        Dim eReturn As USER_VALIDATION_ERROR_CODES
        '** We're only going to pass a SHA1 ecrypted password.
        msPassword = sPassword
        lsHashedPassword = LCase(sLoginID) & "nghash" & sPassword.Trim
        lsEncyptedPassword = loSHA1.GetHash(lsHashedPassword, HashType.SHA1)

        WriteToLoginLogFile("Entering NGCUserAccessToken.VerifyUser login_id=" & sLoginID & " prac=" & sPracticeID)

        eReturn = VerifyEncryptedUser(sLoginID, lsEncyptedPassword, sPracticeID, AuthOnly)

        WriteToLoginLogFile("Returned NGCUserAccessToken.VerifyUser code=" & eReturn)

        VerifyUser = eReturn

    End Function

    Public Property SSOUrl() As String
        Get
            If String.IsNullOrEmpty(msSSOUrl) Then
                Dim sql As String = String.Empty
                Dim oSmartParams As New List(Of GalraNo.Data.SmartParam)
                sql = "select url from ext_system_setup where description='GalraNo Gateway SSO - AMA'"

                Using loDbClient = UserSecurityDBClient.GetDatabaseClient()
                    msSSOUrl = loDbClient.ExecuteSmartValue(sql, oSmartParams.ToArray).GetString()
                End Using
            End If
            Return msSSOUrl
        End Get
        Set(ByVal value As String)
            msSSOUrl = value
        End Set
    End Property


    Private Function CreateGalraNoGatewaySSOClient() As GalraNoGatewaySSOClient
        Dim codeBinding As Binding = New BasicHttpBinding(If(SSOUrl.StartsWith("https://", StringComparison.OrdinalIgnoreCase), BasicHttpSecurityMode.Transport, BasicHttpSecurityMode.None))
        Dim codeEndPointAddress As EndpointAddress = New EndpointAddress(SSOUrl)
        Return New GalraNoGatewaySSOClient(codeBinding, codeEndPointAddress)
    End Function

    ''' <summary>
    ''' Display an alert message and write to the error log
    ''' </summary>
    Private Sub SSOError(ByVal errorMsg As String, ByVal ex As Exception)
        MsgBox(errorMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "AMA SSO Token Login Failure")

        If ex IsNot Nothing Then
            errorMsg = errorMsg + vbCrLf + "Exception: " + ex.Message
        End If
        WriteToLogFile(msSSOErrorLog, errorMsg)
    End Sub


    Private Sub SSOLog(ByVal logMsg As String)
        logMsg = "AMA SSO Token Login Log: " & logMsg
        WriteToLogFile(msSSOErrorLog, logMsg)
    End Sub
    Private Sub StartupSSOLog()
        SSOLog("Full command-line received: " & System.Environment.CommandLine)
    End Sub


#End Region

End Class
