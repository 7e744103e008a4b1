' This part of a COM-visible user access token class holds the state behind a logon: cached
' password, privacy and licensing facts about the current user, location overrides, CCOW context
' settings, and the handles and flags for a GSM session manager. The GSM library is reached
' through Declare statements, most of them in two forms: one that passes String arguments and a
' "VBW" form that passes the first Byte of a buffer by reference. Win32 calls cover window
' activation, terminal session lookup and INI file reads. initcom puts the cached user and
' licensing fields back to their starting values and fills the product-to-executable name table,
' which is indexed by the integer value of each Product member.
Imports System.Runtime.InteropServices
Imports System.Timers
Imports GalraNo.Ccow
Imports GalraNo.[Shared].Crypto
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.[Shared].PermissionSets
Imports System.Environment
Imports System.Security.Permissions
Imports GalraNo.[Shared].AppAccess

<ComClass(NGCUserAccessToken.ClassId, NGCUserAccessToken.InterfaceId, NGCUserAccessToken.EventsId)> _
Partial Public Class NGCUserAccessToken
    Implements IUserAccessToken

#Region "Member Declarations"

    ''' <summary>
    ''' ComClass binds these three GUIDs, in this order, as the COM class, default interface and
    ''' event interface identifiers. Changing any of them breaks existing COM clients that bound to
    ''' the registered identifiers.
    ''' </summary>
    Public Const ClassId As String = "D5F0F095-1D3B-4700-AC01-53B70B9D836B"
    Public Const InterfaceId As String = "0944EFD1-5F0E-470A-A207-5480171C7127"
    Public Const EventsId As String = "2F2CBE4A-B9AF-471E-9681-1BAF384B413D"

    Private Const MESSAGE_BOX_TITLE As String = "GalraNo Security Logon"
    ''' <summary>
    ''' The value is a fixed cap of 1000, declared beside miUserGroupCount, which initcom resets to
    ''' 0.
    ''' </summary>
    Private Const MAX_USER_GROUP_MEMBERSHIP As Integer = 1000

    Private miUserGroupCount As Integer

    Private mcolSecurityItems As NGCSecurityItems

    Private moLocationOverrides As NGLocationOverrides

    'Cached Items
    Private mlPrivacyLevel As Integer
    ''' <summary>
    ''' The fields from here down to mbGotUserInfo hold per-user and licensing answers so they can
    ''' be read again without another lookup. initcom clears most of them back to their defaults.
    ''' </summary>
    Private miDaysSincePwdExpired As Integer
    Private mbAllowPasswordChange As Boolean
    Private mbPasswordExpires As Boolean
    Private mbForceNewPWD As Boolean
    Private mlDaysPwdExpires As Integer
    Private mdtDateModified As Date
    Private mdtDateNow As Date
    Private mlLoginTimeOut As Integer
    Private mbSetLicense As Boolean
    Private mbCoreLicenseCheck As Boolean
    Private mbSingleSignOn As Boolean
    Private mbUnlimitedProviderLicenses As Boolean
    Private mbGotUserInfo As Boolean

    Private mbIgnoreSingleSignOnPref As Boolean      ' Bypass the Setting for "Use Single Sign on Logon"
    Private mbUserDeactivated As Boolean  'make sure user is not marked as in-active

    Private miSupervisorUserID As Integer

    'Cancel/dismissed came from clinic/practice?

    'Windows/Active Directory = 2
    'Mixed Mode/Windows & SA = 1
    Private miAuthMode As Integer

    ''' <summary>
    ''' Both Boolean arrays are indexed per item. Each one needs a bound large enough for any index
    ''' passed to it, or the access throws IndexOutOfRangeException.
    ''' </summary>
    Private mabIsProductLicensedCache() As Boolean
    Private mabIsLimitUnlimitedCache() As Boolean
    Private mobjCCOWHelper As CcowHelper
    Private mbCCOWTerminateAppLogon As Boolean
    Private mbCCOWContinueAppLogonInBrokenState As Boolean

#End Region

#Region "GSM Constants"

    ''' <summary>
    ''' The window handle parameter is declared as a 32-bit Integer. ShowWindow takes a command
    ''' value such as SW_MAXIMIZE.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Private Declare Function ShowWindow Lib "user32" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer
    ''' <summary>
    ''' The Win32 call returns nonzero on success. The terminal session id comes back through the
    ''' ByRef pSessionId argument, so that value only counts when the return value is nonzero.
    ''' </summary>
    Private Declare Function ProcessIdToSessionId Lib "kernel32" (ByVal dwProcessId As Integer, ByRef pSessionId As Integer) As Integer

    Private Const ngChangePasswordSecure As Short = 160
    Private Const USE_SINGLE_SIGN_ON As Integer = 120

    ' SINGLESIGNON
    ' Window API for Single Sign on
    Private Const SW_MAXIMIZE As Short = 3

    'GSM Autentication

    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Each alias maps a friendly name to a native export ending in "VB". The matching "VBW"
    ''' declarations take ByRef Byte, so the caller passes the first element of a byte buffer and
    ''' the native code receives its address.
    ''' </summary>
    Private Declare Function GsmInitialize Lib "Gsm01Api.DLL" Alias "GsmInitializeVB" (ByVal flags As Integer) As Integer
    Private Declare Function GsmTerminate Lib "Gsm01Api.DLL" Alias "GsmTerminateVB" () As Integer
    Private Declare Function GsmOpenSessionManager Lib "Gsm01Api.DLL" Alias "GsmOpenSessionManagerVB" (ByVal smAddress As String, ByVal ConnectionType As Byte, ByRef smHandle As Integer) As Integer
    ''' <summary>
    ''' The first byte of the address buffer is passed by reference in place of the String used by
    ''' GsmOpenSessionManager. The new handle is returned through smHandle.
    ''' </summary>
    Private Declare Function GsmOpenSessionManagerVBW Lib "Gsm01Api.DLL" (ByRef smAddress As Byte, ByVal ConnectionType As Byte, ByRef smHandle As Integer) As Integer
    Private Declare Function GsmOpenSessionManager2 Lib "Gsm01Api.DLL" Alias "GsmOpenSessionManager2VB" (ByVal smAddress As String, ByVal ConnectionType As Byte, ByVal flags As Integer, ByVal digitalSignatureKey As String, ByRef smHandle As Integer) As Integer
    ''' <summary>
    ''' This variant takes open flags and a signature key in addition to the plain open call. The
    ''' flags can combine OPEN_FLAGS_USE_ENCRYPTION and OPEN_FLAGS_TRUST_UNSIGNED_MSGS with Or, for
    ''' example &amp;H1 Or &amp;H2 = &amp;H3.
    ''' </summary>
    Private Declare Function GsmOpenSessionManager2VBW Lib "Gsm01Api.DLL" (ByRef smAddress As Byte, ByVal ConnectionType As Byte, ByVal flags As Integer, ByRef digitalSignatureKey As Byte, ByRef smHandle As Integer) As Integer
    Private Declare Function GsmCloseSessionManager Lib "Gsm01Api.DLL" Alias "GsmCloseSessionManagerVB" (ByVal smHandle As Integer) As Integer
    Private Declare Function GsmStartSessionVB Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByVal AuthServType As String, ByVal AuthServName As String, ByVal language As String, ByVal logoffUrl As String, ByVal logoffTargetFrame As String, ByVal timeout As Integer, ByVal UserID As String, ByVal sessionId As String, ByVal sessionKey As String) As Integer
    Private Declare Function GsmStartSessionVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef AuthServType As Byte, ByRef AuthServName As Byte, ByRef language As Byte, ByRef logoffUrl As Byte, ByRef logoffTargetFrame As Byte, ByVal timeout As Integer, ByRef UserID As Byte, ByRef sessionId As Byte, ByRef sessionKey As Byte) As Integer
    Private Declare Function GsmEndSession Lib "Gsm01Api.DLL" Alias "GsmEndSessionVB" (ByVal smHandle As Integer, ByVal sessionId As String) As Integer
    Private Declare Function GsmEndSessionVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte) As Integer
    ''' <summary>
    ''' Only timeout is ByRef among the scalar arguments. The other session details are passed as
    ''' String here, or as byte buffers in the VBW form.
    ''' </summary>
    Private Declare Function GsmGetSessionVB Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByVal sessionId As String, ByVal AuthServType As String, ByVal AuthServName As String, ByVal language As String, ByVal logoffUrl As String, ByVal logoffTargetFrame As String, ByRef timeout As Integer, ByVal UserID As String, ByVal sessionKey As String) As Integer
    Private Declare Function GsmGetSessionVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte, ByRef AuthServType As Byte, ByRef AuthServName As Byte, ByRef language As Byte, ByRef logoffUrl As Byte, ByRef logoffTargetFrame As Byte, ByRef timeout As Integer, ByRef UserID As Byte, ByRef sessionKey As Byte) As Integer
    Private Declare Function GsmRegisterCallback Lib "Gsm01Api.DLL" Alias "GsmRegisterCallbackVB" (ByVal smHandle As Integer, ByVal sessionId As String, ByVal CallbackURL As String, ByVal CallbackType As Integer) As Integer
    Private Declare Function GsmRegisterCallbackVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte, ByRef CallbackURL As Byte, ByRef CallbackType As Byte) As Integer
    Private Declare Function GsmNotifySession Lib "Gsm01Api.DLL" Alias "GsmNotifySessionVB" (ByVal smHandle As Integer, ByVal sessionId As String) As Integer
    Private Declare Function GsmNotifySessionVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte) As Integer
    ''' <summary>
    ''' Activity interval and timeout are both written back through ByRef Integer arguments.
    ''' </summary>
    Private Declare Function GsmGetSessionState Lib "Gsm01Api.DLL" Alias "GsmGetSessionStateVB" (ByVal smHandle As Integer, ByVal sessionId As String, ByRef ActivityInterval As Integer, ByRef timeout As Integer) As Integer
    Private Declare Function GsmGetSessionStateVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte, ByRef ActivityInterval As Integer, ByRef timeout As Integer) As Integer
    Private Declare Function GsmRegisterUserMapping Lib "Gsm01Api.DLL" Alias "GsmRegisterUserMappingVB" (ByVal smHandle As Integer, ByVal sessionId As String, ByVal mapName As String, ByVal UserID As String) As Integer
    Private Declare Function GsmRegisterUserMappingVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte, ByRef mapName As Byte, ByRef UserID As Byte) As Integer
    Private Declare Function GsmGetUserMappingVB Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByVal sessionId As String, ByVal mapName As String, ByVal UserID As String) As Integer
    Private Declare Function GsmGetUserMappingVBW Lib "Gsm01Api.DLL" (ByVal smHandle As Integer, ByRef sessionId As Byte, ByRef mapName As Byte, ByRef UserID As Byte) As Integer
    ''' <summary>
    ''' The crypto handle is passed ByRef to both the initialize and terminate calls. Every other
    ''' crypto call takes it ByVal, so it must be initialized first and terminated last.
    ''' </summary>
    Private Declare Function GsmInitializeCryptography Lib "Gsm01Api.DLL" Alias "GsmInitializeCryptographyVB" (ByRef cmHandle As Integer) As Integer
    Private Declare Function GsmTerminateCryptography Lib "Gsm01Api.DLL" Alias "GsmTerminateCryptographyVB" (ByRef cmHandle As Integer) As Integer
    ''' <summary>
    ''' The output length arrives through the ByRef length argument, so the caller learns how much
    ''' of the output buffer was filled.
    ''' </summary>
    Private Declare Function GsmEncryptDataVB Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByVal clearText As String, ByVal cipherText As String, ByRef CipherTextLength As Integer) As Integer
    Private Declare Function GsmEncryptDataVBW Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef clearText As Byte, ByRef cipherText As Byte, ByRef CipherTextLength As Integer) As Integer
    Private Declare Function GsmDecryptDataVB Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByVal cipherText As String, ByVal clearText As String, ByRef ClearTextLength As Integer) As Integer
    Private Declare Function GsmDecryptDataVBW Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef cipherText As Byte, ByRef clearText As Byte, ByRef ClearTextLength As Integer) As Integer
    Private Declare Function GsmImportKey Lib "Gsm01Api.DLL" Alias "GsmImportKeyVB" (ByVal cmHandle As Integer, ByVal sessionKey As String) As Integer
    Private Declare Function GsmImportKeyVBW Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef sessionKey As Byte) As Integer
    Private Declare Function GsmCreateHashVB Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByVal clearText As String, ByVal hash As String, ByRef HashLength As Integer) As Integer
    Private Declare Function GsmCreateHashVBW Lib "Gsm01Api.DLL" (ByVal cmHandle As Integer, ByRef clearText As Byte, ByRef hash As Byte, ByRef HashLength As Integer) As Integer

    ''' <summary>
    '''  GSM declarations and constants
    ''' </summary>
    ''' <remarks></remarks>
    Private Const UDP_CONNECTION As Byte = 68 'D
    Private Const TCP_CONNECTION As Byte = 67 'C
    Private Const HTTP_CONNECTION As Byte = 72 'H
    Private Const OPEN_FLAGS_USE_ENCRYPTION As Integer = &H1
    Private Const OPEN_FLAGS_TRUST_UNSIGNED_MSGS As Integer = &H2
    ''' <summary>
    ''' The default flag value equals OPEN_FLAGS_TRUST_UNSIGNED_MSGS (&amp;H2) and leaves out
    ''' OPEN_FLAGS_USE_ENCRYPTION (&amp;H1). Opening with the default therefore trusts unsigned
    ''' messages and does not turn on encryption.
    ''' </summary>
    Private Const OPEN_FLAGS_DEFAULT As Integer = &H2
    Private Const GSM_MAX_INPUT_STRING As Integer = 1024
    ''' <summary>
    ''' Native GSM calls report success as 0, so GSM_FULL_RESULT and GSM_NO_ERROR share that value.
    ''' </summary>
    Private Const GSM_FULL_RESULT As Short = 0
    Private Const GSM_MODE_NONE As Short = 0
    Private Const GSM_MODE_PARENT As Short = 1
    Private Const GSM_MODE_CHILD As Short = 2
    Private Const GSM_MODE_MIDDLE As Short = 3
    Private Const GSM_NO_ERROR As Short = 0
    ''' <summary>
    ''' All of the error codes share the high part &amp;H1BA0000 and differ only in the low word,
    ''' for example &amp;H1BA0007 - &amp;H1BA0000 = 7. Each code is paired with the message constant
    ''' of the same name plus "_MSG".
    ''' </summary>
    Private Const GSM_SOCK_ERROR As Integer = &H1BA0007
    Private Const GSM_ALLOC_ERROR As Integer = &H1BA0001
    Private Const GSM_LOCK_ERROR As Integer = &H1BA0002
    Private Const GSM_SOCK_INVALID_ADDRESS As Integer = &H1BA0008
    Private Const GSM_INVALID_SESSIONHANDLE As Integer = &H1BA0019
    Private Const GSM_NOT_FOUND As Integer = &H1BA0012
    Private Const GSM_TIMEOUT As Integer = &H1BA0005
    Private Const GSM_CRYPTO_ERROR As Integer = &H1BA0021
    Private Const GSM_SOCK_ERROR_MSG As String = "socket error"
    Private Const GSM_ALLOC_ERROR_MSG As String = "cannot obtain memory"
    Private Const GSM_LOCK_ERROR_MSG As String = "could not obtain a resource lock"
    Private Const GSM_SOCK_INVALID_ADDRESS_MSG As String = "address could not be resolved to a valid address"
    Private Const GSM_INVALID_SESSIONHANDLE_MSG As String = "invalid smHandle input parameter"
    Private Const GSM_NOT_FOUND_MSG As String = "sessionId was unknown to the Session Manager"
    Private Const GSM_TIMEOUT_MSG As String = "session has expired"
    Private Const GSM_CRYPTO_ERROR_MSG As String = "underlying Microsoft Crypto API failed"
    Private Const GSM_NOT_IMPLEMENTED_MSG As String = "session not implemented"

    ''' <summary>
    ''' Each session handle and external system id pair is kept separately for the child and parent
    ''' roles named by GSM_MODE_CHILD and GSM_MODE_PARENT. All of them are Integer to match the
    ''' smHandle parameters above.
    ''' </summary>
    Private mlSessionHandleChild As Integer
    Private mlExtSystemIDChild As Integer

    Private mlSessionHandleParent As Integer
    Private mlExtSystemIDParent As Integer

    ''' <summary>
    ''' Typed as Integer to match the cmHandle parameter that the crypto declarations take ByRef or
    ''' ByVal.
    ''' </summary>
    Private mlSessionHandleCrypto As Integer

    Private mlTimeout As Integer

    ''' <summary>
    ''' Declared as Short to match the GSM_MODE_* constants, which range from 0 (none) to 3
    ''' (middle).
    ''' </summary>
    Private miGSMMode As Short
    Private mbPersonIDPassed As Boolean
    Private mbEvaluatedCommandLine As Boolean
    Private mlActivityInterval As Long
    Private mbNoEncAlwaysCreate As Boolean
    Private mbEncExistsAlwaysCreate As Boolean
    Private mbAddToExistingEnc As Boolean
    Private msConnectionString As String

    ''' <summary>
    ''' The reset covers only the fields named in its body. GSM handles, CCOW flags, miAuthMode,
    ''' miSupervisorUserID and mbUserDeactivated keep whatever value they held before the call.
    ''' </summary>
    Public Sub initcom()
        mlPrivacyLevel = 0
        mlDaysPwdExpires = 0
        miDaysSincePwdExpired = 0
        mbForceNewPWD = False
        mbPasswordExpires = False
        mbAllowPasswordChange = False
        mbGotUserInfo = False
        miUserGroupCount = 0
        ' The product is reset to -1 instead of the enum default of 0, so the cleared state
        ' differs from a zero-valued Product.
        meProduct = CType(-1, Product)
        mbSetLicense = False
        mbCoreLicenseCheck = False
        ' Single sign-on starts as True after a reset, unlike the other Boolean flags here, which
        ' start as False.
        mbSingleSignOn = True
        mbUnlimitedProviderLicenses = False
        mbIgnoreSingleSignOnPref = False
        ' Products that are not logged in to InitiateAppLogin must be dynamically assigned here
        ' New executables will be appended to the end of the list as the Product Enum is expanded
        msaExecutableNames(CInt(Product.ePM)) = "GalraNoEPM.exe"
        msaExecutableNames(CInt(Product.eMR)) = "GalraNoEMR.exe"
        msaExecutableNames(CInt(Product.eBill)) = "GalraNoICS.exe"
        msaExecutableNames(CInt(Product.ePRCenter)) = "CPSLauncher.exe"
        msaExecutableNames(CInt(Product.eEPM_FIN)) = "dorvilia_financials.exe"
        msaExecutableNames(CInt(Product.eIP_Admin)) = "GalraNoInpatient.exe"
        msaExecutableNames(CInt(Product.eMeasureAdmin)) = "MeasureBuilder.exe"
        msaExecutableNames(CInt(Product.eEHROptik)) = "NGOptikClient.exe"
        msaExecutableNames(CInt(Product.eDashboard)) = "NGDashboard.exe"
        msaExecutableNames(CInt(Product.ePMReportService)) = "GalraNoEPMRptSvr.exe"
        msaExecutableNames(CInt(Product.eBhAcrCde)) = ""
        msaExecutableNames(CInt(Product.eOptRescue)) = ""
    End Sub

#End Region

End Class
