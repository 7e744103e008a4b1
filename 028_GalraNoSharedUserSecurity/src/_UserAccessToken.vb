Imports GalraNo.Shared.Licensing.License

''' <summary>
''' The COM-visible face of NGCUserAccessToken: the session properties and the GSM single sign-on
''' values a caller reads and sets after logon.
''' </summary>
Public Interface _UserAccessToken
    Property ForceUserSignOn As Boolean
    Property SupressWIAuth As Boolean
    Property SamlToken As String
    Property AuthorizationMode As Integer
    Property UserGroupCount() As Integer
    Function GetUserGroups() As NGCUserSec_SecurityGroup()
    ReadOnly Property EnterpriseID() As String
    ReadOnly Property UserDeactivated As String
    ReadOnly Property EnterpriseName() As String
    ReadOnly Property PracticeID() As String
    ReadOnly Property PracticeName() As String
    Property UserID() As String
    Property UserName() As String
    Property DBPwd() As String
    Property DBUser() As String
    Property DSN() As String
    ReadOnly Property GroupID() As String
    ReadOnly Property LoginID() As String
    ReadOnly Property PrivacyLevel() As Integer
    ReadOnly Property DayPwdExpires() As String
    ReadOnly Property DaysSincePwdExpired() As Integer
    ReadOnly Property AllowPasswordChange() As Boolean
    ReadOnly Property PasswordExpires() As Boolean
    ReadOnly Property ForceNewPWD() As Boolean
    Property LogonCaption() As String
    Property ProductType() As Product
    Property Caption1() As String
    Property Caption2() As String
    Property PasswordMode() As String
    Property ForceODBConnection() As Boolean
    ReadOnly Property ProductDescription() As String
    ReadOnly Property EncryptedPassword() As String
    ReadOnly Property EncryptedPinID() As String
    Property NGLicense As NGCLicense
    Property CoreLicenseCheck() As Boolean
    WriteOnly Property IgnoreSingleSignOnPref() As Boolean
    Property SupervisorUserID As Integer
    Property CCOWHelper() As GalraNo.Ccow.CcowHelper
    Property GSMMode() As Short
    Property GSMCommandLine() As String
    Property GSMIDChild() As String
    Property GSMIDParent() As String
    Property GSMEnterpriseID() As String
    Property GSMPracticeID() As String
    Property GSMNGPersonID() As String
    Property GSMNGEncounterID() As String
    Property GSMExtSystemSetupID() As String
    Property ChildURL() As String
    Property GSMTimeout() As Integer
    Property GSMErrorMsg() As String
    Property GSMSessionIDChild() As String
    Property GSMSessionHandleChild() As Integer
    Property GSMSessionIDParent() As String
    Property GSMSessionHandleParent() As Integer
    Property GSMSessionHandleCrypto() As Integer
    Property GSMPersonIDPassed() As Boolean
    Property GSMAction() As String
    WriteOnly Property GSMModeByVal() As Short
    WriteOnly Property GSMCommandLineByVal() As String
    WriteOnly Property GSMIDByVal() As String
    WriteOnly Property GSMEnterpriseIDByVal() As String
    WriteOnly Property GSMPracticeIDByVal() As String
    WriteOnly Property GSMNGPersonIDByVal() As String
    WriteOnly Property GSMNGEncounterIDByVal() As String
    WriteOnly Property GSMExtSystemSetupIDByVal() As String
    WriteOnly Property ChildURLByVal() As String
    WriteOnly Property GSMTimeoutByVal() As Integer
    WriteOnly Property GSMErrorMsgByVal() As String
    WriteOnly Property GSMSessionIDByValChild() As String
    WriteOnly Property GSMSessionHandleByValChild() As Integer
    WriteOnly Property GSMSessionIDByValParent() As String
    WriteOnly Property GSMSessionHandleByValParent() As Integer
End Interface

Partial Public Class NGCUserAccessToken
    Implements _UserAccessToken
End Class
