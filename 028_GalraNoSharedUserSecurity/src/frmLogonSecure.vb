' Defines the fields, constructor and cleanup of a Windows Forms logon window that gathers a user
' name, password, PIN, authentication mode, domain, enterprise and practice, and hosts a biometric
' ActiveX control. The constructor builds the controls through InitializeComponent and then
' adjusts the product image button. Form-level fields hold the chosen enterprise and practice
' lists, the access token, attempt counters, option flags and the authentication mode. Dispose
' frees the designer's component container before the base form releases its own resources.
Imports System.Diagnostics
Imports System.Security.Principal
Imports System.DirectoryServices.AccountManagement
Imports System.Drawing.Image
Imports System.IO
Imports System.Windows.Forms
Imports System.Threading
Imports GalraNo.Shared.AppAccess
Imports GalraNo.Epm.Components.VB6
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmLogonSecure
    Inherits System.Windows.Forms.Form

    Dim mbMoved As Boolean = False

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents picBlockPIN As GalraNo.Epm.Components.UI.ImageHoverButton
    Public WithEvents txtPIN As System.Windows.Forms.TextBox
    Public WithEvents BioAuth1 As AxBIOAUTHLib.AxBioAuth
    Public WithEvents fraBio As System.Windows.Forms.Panel
    Public WithEvents cboPractice As System.Windows.Forms.ComboBox
    Public WithEvents cboEnterprise As System.Windows.Forms.ComboBox
    Public WithEvents cboDomain As System.Windows.Forms.ComboBox
    Public WithEvents cboAuthMode As System.Windows.Forms.ComboBox
    Public WithEvents txtPassword As System.Windows.Forms.TextBox
    Public WithEvents txtUserName As System.Windows.Forms.TextBox
    Public WithEvents btnLogon As System.Windows.Forms.Button
    Public WithEvents btnExit As System.Windows.Forms.Button
    Public WithEvents lblCopyright As System.Windows.Forms.Label
    Public WithEvents lblVersion As System.Windows.Forms.Label
    Public WithEvents lblAuthMode As System.Windows.Forms.Label
    Public WithEvents imgBackReg As GalraNo.Epm.Components.UI.ImageHoverButton
    Public WithEvents img8Reg As GalraNo.Epm.Components.UI.ImageHoverButton
    Public WithEvents img6Reg As GalraNo.Epm.Components.UI.ImageHoverButton
    Public WithEvents img5Reg As GalraNo.Epm.Components.UI.ImageHoverButton
    Public WithEvents img9Reg As GalraNo.Epm.Components.UI.ImageHoverButton
    Public WithEvents img3Reg As GalraNo.Epm.Components.UI.ImageHoverButton
    Public WithEvents picProduct As GalraNo.Epm.Components.UI.ImageHoverButton
    Friend WithEvents lblSystemMessage As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

	Private Const MESSAGE_BOX_TITLE As String = "GalraNo Security Logon"

	'List Collectors
	Private mcolEnterprises As NGCEnterprises
	Private mcolPractices As NGCPractices

	Private msDataBaseName As String = String.Empty

	'User Access Token Object
	Private moUserAccessToken As NGCUserAccessToken

	'System Status Flags
	Private mbValidUser As Boolean 

	'Form Level Variables used for storage between procedures & modules
	Private msLastEnterprise As String = String.Empty
	Private msLastPractice As String = String.Empty
	Private mbPINFocus As Boolean 
	Private msLastUserName As String = String.Empty
	Private msIniFile As String = String.Empty
	''' <summary>
	''' As a Short with no initializer, the attempt counter starts at zero.
	''' </summary>
	Private miLoginAttempts As Short
	Private mbInactiveLoginAttemptUser As Boolean
    Private mbLoading As Boolean
	Private mbAllowADAuth As Boolean
	Private mbAllowWIAuth As Boolean
	Private mbSupressWIAuth As Boolean = False
	''' <summary>
	''' The authentication mode starts as the client database mode rather than the enumeration's
	''' zero value.
	''' </summary>
	Private mbAuthMode As AuthenticationMode = AuthenticationMode.GalraNoClientDb

	'CUSTOM CLIENT VARIABLES
	Private mbAllowPIN As Boolean 
	Private mbBypassEntPract As Boolean 
	Private mbCCHITEnabled As Boolean 

	Private mbPINFocused As Boolean

    ''' <summary>
    ''' Unlike the other string fields, which start as String.Empty, the connection string has no
    ''' initializer and is Nothing until assigned.
    ''' </summary>
    Private msConnectionString As String
	Private miUseBioAuth As Integer 
	Private miBioAuthEnabled As Integer 
	Private miEnrollmentCount As Integer 

	' Bio-Metric Flags
	Const BIOAUTH_LOGIN As Short = 2
	Const BIOAUTH_PRESCRIBE As Short = 4
	Const BIOAUTH_LOCK As Short = 8

	' New Custom Client Constant Variables used in the Reg db
	Const SET_FOCUS_2_PIN As Short = 117 ' Set focus to PIN instead of username (Boolean)
	Const ALLOW_PIN As Short = 165 ' Allows PIN logon (boolean)
	Const ALLOW_LDAP As Short = 1719 'Allow LDAP Authentication (BOOLEAN)
	Const ALLOW_WIA As Short = 1721 ' ALlow Windows INtegrated Authentication (Boolean)
	Const WIA_COMPUTER_GROUP As Short = 1722 ' WIA Computer Group (string)

	' Audit Type Constants
	Const AUDIT_LOGIN_INVALID_PIN As Short = 71
	Const AUDIT_LOGIN_INVALID_USER As Short = 72
	Const AUDIT_LOGIN As Short = 73
	Const MAX_CONCURRENT_LOGONS As Short = 184
	Const LOGON_MULT_STATIONS As Short = 185
	Const SUPPRESS_PROMPT As Short = 179
	Const BYPASS_ENTERPRISE_PRACTICE As Short = 189
	Const SYSTEM_MESSAGE As Short = 1505

    ''' <summary>
    ''' With no initializers, the mouse flag starts False and the point starts at (0, 0).
    ''' </summary>
    Private mbMouseDown As Boolean
    Private mptOrig As Point

    Public Sub New()

        'This call is required by the  Windows Form Designer.
        InitializeComponent()

        ' picProduct has no initializer, so it is Nothing until InitializeComponent assigns it.
        ' This line must therefore follow that call, and it overrides any AutoSize value the
        ' designer set.
        picProduct.AutoSize = False

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call, not from a finalizer, and
        ' only when the designer created one.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both branches, so the form's own resources are released even when
        ' there is no container.
        MyBase.Dispose(Disposing)
    End Sub

End Class
