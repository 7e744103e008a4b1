' Drives the authentication-mode side of the secure logon form. It builds the list of allowed
' modes, and on each mode change it rebuilds the layout, switching between a numeric PIN keypad, a
' domain picker and a locked display of the Windows account. Preference lookups and an optional
' directory group check decide whether Windows Integrated sign-in is offered, and the biometric
' result event sets the ValidUser flag that callers read after ShowDialog returns. State such as
' mbAuthMode, mbAllowPIN and mbBypassEntPract is shared with the rest of the form. LoadImages must
' run before PositionImages, and it calls PopulateDomainList itself so that the list's enable and
' disable choices override the defaults LoadImages sets first.
Imports CCOW
Imports System.Data.SqlClient
Imports GalraNo.Shared.AppAccess
Imports GalraNo.Shared.PermissionSets
Imports Epm = GalraNo.Epm.Components
Imports GalraNo.Shared.UserSecurity.USDB
Imports GalraNo.Shared
Imports GalraNo.Shared.Licensing.License
Imports Microsoft.Win32
Imports GalraNo.Data
Imports System.IO
Imports GalraNo.Audit.Client
Imports GalraNo.RTS.Cryptography
Imports GalraNo.Epm.Components.Support
Imports GalraNo.Core
Imports GalraNo.Epm.Components.Images
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.Net.NetworkInformation
Imports System.DirectoryServices.ActiveDirectory

Partial Friend Class frmLogonSecure
    Inherits Form

    ''' <summary>
    ''' These display strings serve both as the combo items and as the keys that
    ''' cboAuthMode_SelectedIndexChanged compares against to choose mbAuthMode, so the list and the
    ''' mapping stay in step only because both use these constants.
    ''' </summary>
    Private Const AUTH_OPTION_ACTIVE_DIRECTORY As String = "Active Directory"
    Private Const AUTH_OPTION_WINDOWS_INTEGRATED As String = "Windows Integrated"
    Private Const AUTH_OPTION_GALRANO_CLIENT_DB As String = "GalraNo Database"

    ''' <summary>
    ''' Rebuilds the controls for the current mbAuthMode and flags. Re-enabling the three inputs and
    ''' clearing the password first undoes any lock left by an earlier Windows Integrated pass,
    ''' since PopulateDomainList may lock them again further down.
    ''' </summary>
    Private Sub LoadImages()

        txtUserName.Enabled = True
        txtPassword.Enabled = True
        cboDomain.Enabled = True


        txtPassword.Text = ""


        ' The digit keypad appears only when PIN entry is allowed and the mode is the database
        ' mode. Every other combination takes the Else branch, which hides all twelve keypad
        ' buttons.
        If mbAllowPIN = True And mbAuthMode = modUtilityModule.AuthenticationMode.GalraNoClientDb Then

            img0Reg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            img0Reg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)
            img1Reg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            img1Reg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)
            img2Reg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            img2Reg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)
            img3Reg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            img3Reg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)
            img4Reg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            img4Reg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)
            img5Reg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            img5Reg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)
            img6Reg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            img6Reg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)
            img7Reg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            img7Reg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)
            img8Reg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            img8Reg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)
            img9Reg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            img9Reg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)

            ' Each digit button shows its own digit as text over the shared off and hover bitmaps;
            ' the erase button shows "C" in a larger bold font.
            img0Reg.Text = "0"
            img1Reg.Text = "1"
            img2Reg.Text = "2"
            img3Reg.Text = "3"
            img4Reg.Text = "4"
            img5Reg.Text = "5"
            img6Reg.Text = "6"
            img7Reg.Text = "7"
            img8Reg.Text = "8"
            img9Reg.Text = "9"

            imgEraseReg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            imgEraseReg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)
            imgEraseReg.Text = "C"
            imgEraseReg.Font = New Font("Arial", 14, FontStyle.Bold)

            imgBackReg.ImageForeground = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_FGRND)
            imgBackReg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_OFF)
            imgBackReg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGON_HOVER)

            ' In PIN mode the background depends only on mbBypassEntPract.
            If mbBypassEntPract = True Then
                pnlBG.BackgroundImage = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGONBG_PIN)
            Else
                pnlBG.BackgroundImage = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGONBG_ENTPIN)
            End If


            ' PIN mode uses txtPIN and hides the domain list.
            txtPIN.Visible = True
            cboDomain.Visible = False

            img0Reg.Visible = True
            img1Reg.Visible = True
            img2Reg.Visible = True
            img3Reg.Visible = True
            img4Reg.Visible = True
            img5Reg.Visible = True
            img6Reg.Visible = True
            img7Reg.Visible = True
            img8Reg.Visible = True
            img9Reg.Visible = True
            imgEraseReg.Visible = True
            imgBackReg.Visible = True

        Else
            img0Reg.Visible = False
            img1Reg.Visible = False
            img2Reg.Visible = False
            img3Reg.Visible = False
            img4Reg.Visible = False
            img5Reg.Visible = False
            img6Reg.Visible = False
            img7Reg.Visible = False
            img8Reg.Visible = False
            img9Reg.Visible = False
            imgEraseReg.Visible = False
            imgBackReg.Visible = False

            ' Any nonzero mode gets the domain list filled and shown. With a mode of zero the
            ' combo is only hidden and its items are left as they were.
            If mbAuthMode <> 0 Then
                PopulateDomainList()
                cboDomain.Visible = True
            Else
                cboDomain.Visible = False
            End If

            txtPIN.Visible = False

            ' fraBio is hidden only on this branch; the PIN branch leaves its visibility
            ' unchanged.
            fraBio.Visible = False


            ' Two flags choose one of four backgrounds. For example, bypass set with a nonzero
            ' mode gives LOGONBG_EXT, and neither set gives LOGONBG.
            If mbBypassEntPract = True Then
                If mbAuthMode <> 0 Then
                    pnlBG.BackgroundImage = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGONBG_EXT)
                Else
                    pnlBG.BackgroundImage = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGONBG_PRACT_EXT)
                End If
            Else

                If mbAuthMode <> 0 Then
                    pnlBG.BackgroundImage = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGONBG_ENT)
                Else

                    pnlBG.BackgroundImage = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.LOGONBG)
                End If

            End If

        End If

        ' The close button bitmaps are set on every path, whatever the mode.
        imgCloseReg.ImageReg = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.MAIN_MENU_CLOSE_BUTTON_REG)
        imgCloseReg.ImageHover = Epm.Components.Images.MITAREXImages.LoadImageBitmap(Epm.Components.Images.MITAREXImages.BitmapType.MAIN_MENU_CLOSE_BUTTON_HOVER)

    End Sub

    ''' <summary>
    ''' Fills cboDomain for the current mode. Because it is called on every mode switch, the items
    ''' are cleared first so entries don't pile up.
    ''' </summary>
    Private Sub PopulateDomainList()
        'Populates the DOMAIN combo box contents

        'Enumerate the domains for the user selection, if mode set to AD
        'else, show the Windows Integrated Auth User/Domain
        cboDomain.Items.Clear()
        ' In Active Directory mode the choices are the distinct LDAP_Domain values stored in
        ' user_mstr. Blank or whitespace-only values are skipped, and nothing is preselected, so
        ' the user must pick one.
        If mbAuthMode = modUtilityModule.AuthenticationMode.ActiveDirectory Then
            Dim lsSQL As String = String.Empty
            Dim aParams As New List(Of SmartParam)
            lsSQL = "SELECT DISTINCT LDAP_Domain FROM user_mstr ORDER BY LDAP_Domain"
            Using oClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()
                Using oRdr As New SmartDataReader(lsSQL, oClient, aParams.ToArray)
                    While oRdr.Read
                        If oRdr("LDAP_Domain").GetString().Trim().Length > 0 Then
                            cboDomain.Items.Add(oRdr("LDAP_Domain").GetString().Trim())
                        End If
                    End While
                End Using
            End Using
        Else
            ' In any other mode there is a single entry, the current user's domain, and it is
            ' selected. The inputs are filled with the Windows account name and a fixed asterisk
            ' placeholder, then disabled.
            Dim ndx As Integer
            'add domain name to combo box to use as domain for WI Auth
            ndx = cboDomain.Items.Add(GetUserDomainName())
            cboDomain.SelectedIndex = ndx
            'if user is login via WI Auth disable other domain options
            txtUserName.Text = System.Environment.UserName
            txtPassword.Text = "*****"
            cboDomain.Enabled = False
            txtUserName.Enabled = False
            txtPassword.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The database option is always added, after the Windows Integrated and Active Directory
    ''' options, each of which appears only when its allow flag is set. The selection follows
    ''' mbAuthMode, and any other mode value falls back to the database option.
    ''' </summary>
    Private Sub PopulateAuthModeList()

        If mbAllowWIAuth Then
            cboAuthMode.Items.Add(AUTH_OPTION_WINDOWS_INTEGRATED)
        End If

        If mbAllowADAuth Then
            cboAuthMode.Items.Add(AUTH_OPTION_ACTIVE_DIRECTORY)
        End If

        cboAuthMode.Items.Add(AUTH_OPTION_GALRANO_CLIENT_DB)

        If mbAuthMode = modUtilityModule.AuthenticationMode.WindowsIntegrated Then
            cboAuthMode.SelectedItem = AUTH_OPTION_WINDOWS_INTEGRATED
        ElseIf mbAuthMode = modUtilityModule.AuthenticationMode.ActiveDirectory Then
            cboAuthMode.SelectedItem = AUTH_OPTION_ACTIVE_DIRECTORY
        Else
            cboAuthMode.SelectedItem = AUTH_OPTION_GALRANO_CLIENT_DB
        End If

    End Sub

    ''' <summary>
    ''' Hides the base ShowDialog and discards its DialogResult; the logon outcome is read through
    ''' ValidUser once the call returns.
    ''' </summary>
    Public Overloads Sub ShowDialog()

        MyBase.ShowDialog()

    End Sub

    ''' <summary>
    ''' The signature matches EventHandler, so this method can be attached to an event to bring the
    ''' form to the front.
    ''' </summary>
    Public Sub DoActivate(ByVal sender As Object, ByVal args As System.EventArgs)

        MyBase.Activate()

    End Sub

    ''' <summary>
    ''' In this code the flag becomes True only on biometric success; the exit button and a failed
    ''' scan set it False.
    ''' </summary>
    Public Property ValidUser() As Boolean
        Get
            Return mbValidUser
        End Get
        Set(ByVal Value As Boolean)
            mbValidUser = Value
        End Set
    End Property

    ''' <summary>
    ''' An lResult of zero counts as success: login is re-enabled, the biometric control is unloaded
    ''' and the form closes. The Finally block restores the cursor on every exit, including the
    ''' early Exit Sub.
    ''' </summary>
    Private Sub BioAuth1_OnUserAuthenticated(ByVal eventSender As Object, ByVal eventArgs As AxBIOAUTHLib._DBioAuthEvents_OnUserAuthenticatedEvent) Handles BioAuth1.OnUserAuthenticated

        Dim sStatus As String = String.Empty

        Try

            If eventArgs.lResult = 0 Then
                'the eventArgs.lResult<0 if access is denied
                mbValidUser = True
                ToggleLogin(True)
                BioAuth1.Unload()
                Me.Close()
                Exit Sub
            Else


                ' Known negative codes get a specific message, and any other nonzero code gets the
                ' generic denial text.
                If eventArgs.lResult = -11 Then
                    'scan has been aborted
                    sStatus = "Fingerprint scan has been aborted."
                ElseIf eventArgs.lResult = -32 Then
                    'no enrollment ino
                    sStatus = "No fingerprint enrollment information exist for the current user." &
                        vbNewLine & "Please contact the system administrator to enroll user fingerprints."
                ElseIf eventArgs.lResult = -51 Then
                    'cache never found on startup
                    sStatus = "User fingerprint cache information could not be found." &
                        vbNewLine & "Cache file may have expired or been deleted." & vbNewLine & vbNewLine &
                        "Please reconnect the fingerprint scan device to your system to renew your cache."
                ElseIf eventArgs.lResult = -72 Then
                    'cache expired when reconnected
                    sStatus = "User fingerprint cache information has expired." &
                        vbNewLine & "Please reconnect the fingerprint scan device to your system to renew your cache."
                ElseIf eventArgs.lResult = 0 Then
                    'good to go
                Else
                    sStatus = "Access Denied via Fingerprint Authentication"
                End If

                If Len(sStatus) > 0 Then
                    MsgBox(sStatus, MsgBoxStyle.Exclamation, "Login Failed")
                End If

                ' After a failure the biometric controls are re-armed, with white passed as its
                ' OLE colour integer in text form, login is re-enabled and the user is left
                ' invalid.
                ToggleBiometric(True, ColorTranslator.ToOle(Color.White).ToString)
                ToggleLogin(True)
                mbValidUser = False

            End If

        Finally
            Cursor.Current = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Leaves the user invalid before closing, so the caller sees a failed logon.
    ''' </summary>
    Private Sub btnExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnExit.Click
        mbValidUser = False
        Me.Close()

    End Sub

    ''' <summary>
    ''' Changing the enterprise reloads the practice information with an empty argument and enables
    ''' the practice picker.
    ''' </summary>
    Private Sub cboEnterprise_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEnterprise.SelectedIndexChanged

        FillPracticeInfo("")
        cboPractice.Enabled = True


    End Sub

    ''' <summary>
    ''' While mbLoading is set, selection changes are ignored, so filling and preselecting the list
    ''' during load does not trigger a rebuild.
    ''' </summary>
    Private Sub cboAuthMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAuthMode.SelectedIndexChanged

        If mbLoading Then Exit Sub

        If cboAuthMode.SelectedItem = AUTH_OPTION_WINDOWS_INTEGRATED Then
            mbAuthMode = modUtilityModule.AuthenticationMode.WindowsIntegrated
        ElseIf cboAuthMode.SelectedItem = AUTH_OPTION_ACTIVE_DIRECTORY Then
            mbAuthMode = modUtilityModule.AuthenticationMode.ActiveDirectory
        Else
            mbAuthMode = modUtilityModule.AuthenticationMode.GalraNoClientDb
        End If

        'refresh display based on mbAuthMode
        Me.Visible = False
        ' The form stays hidden while LoadImages and PositionImages rebuild the layout in that
        ' order, then it is shown again.
        LoadImages()
        PositionImages()
        Me.Visible = True

        ' In Windows Integrated mode the domain text is written again from the current user's
        ' domain.
        If mbAuthMode = modUtilityModule.AuthenticationMode.WindowsIntegrated Then
            cboDomain.SelectedText = GetUserDomainName()
        End If

    End Sub

    ''' <summary>
    ''' Prefers the domain of the current user's directory context. If that lookup throws, for
    ''' example off a domain, it falls back to the host's IP DNS domain name, which may be an empty
    ''' string.
    ''' </summary>
    Private Function GetUserDomainName() As String
        Dim cDomainName As String

        Try
            Using oDomain As Domain = Domain.GetCurrentDomain
                cDomainName = oDomain.Name
            End Using
        Catch ex As Exception
            cDomainName = IPGlobalProperties.GetIPGlobalProperties.DomainName
        End Try

        Return cDomainName
    End Function

    ''' <summary>
    ''' Decides mbAllowWIAuth from preferences 1721 and 1722, the LDAP user for the current Windows
    ''' account, and an optional computer group check.
    ''' </summary>
    Private Sub SetAllowWIAAuthPref()
        Dim lsDomain As String
        Dim lsUser As String
        Dim lsLDAP As String
        Dim lsPrefVal As String
        ' The current mode is saved here and restored at the end, so mbAuthMode reads Windows
        ' Integrated only during the lookups in between and the caller's mode is unchanged.
        Dim lsOldMode As AuthenticationMode = mbAuthMode

        'on WI Auth is available for users with a valid LDAP
        'user record, pref setting exist for the user, and pref setting is set to '1'
        'pref determines if WI Auth is enabled domain wide, local PC, or both
        mbAuthMode = modUtilityModule.AuthenticationMode.WindowsIntegrated

        ' The global value of preference 1721 gives the starting answer.
        If GetPreferenceValue(1721, "") = "1" Then
            mbAllowWIAuth = True
        Else
            mbAllowWIAuth = False
        End If

        lsDomain = GetUserDomainName()
        lsUser = System.Environment.UserName
        lsLDAP = GetLDAPUser(lsDomain, lsUser, "", True)

        ' A user-level value of the same preference overrides only when it is exactly "1" or "0";
        ' any other value keeps the global answer. For example, global "1" with user "" stays
        ' True, while global "1" with user "0" becomes False. With no matching LDAP user the
        ' answer is False regardless.
        If Not String.IsNullOrEmpty(lsLDAP) Then
            lsPrefVal = GetPreferenceValue(1721, lsLDAP)

            If lsPrefVal = "1" Then
                mbAllowWIAuth = True
            ElseIf lsPrefVal = "0" Then
                mbAllowWIAuth = False
            End If
        Else
            mbAllowWIAuth = False
        End If

        ' When still allowed, preference 1722 may name a directory group. An empty value or the
        ' literal "NULL" means no restriction; otherwise the computer must belong to that group.
        If mbAllowWIAuth = True Then
            lsPrefVal = GetPreferenceValue(1722, "")

            If Not String.IsNullOrEmpty(lsPrefVal) AndAlso lsPrefVal <> "NULL" Then
                If IsComputerInGroup(lsPrefVal) = False Then
                    mbAllowWIAuth = False
                End If
            End If
        End If

        mbAuthMode = lsOldMode
    End Sub

    ''' <summary>
    ''' Same fallback pattern as GetUserDomainName, but for the machine's domain rather than the
    ''' user's.
    ''' </summary>
    Private Function GetComputerDomainName() As String
        Dim cDmnName As String

        Try
            cDmnName = Domain.GetComputerDomain.Name
        Catch ex As Exception
            'gets ip domain name for non-domain environments
            cDmnName = IPGlobalProperties.GetIPGlobalProperties.DomainName
        End Try

        Return cDmnName
    End Function

    ''' <summary>
    ''' Check if the current PC is a part of AD group. Maks sure that you have Proxy User account defined in appdb.appuser_mstr  and 
    ''' in registry /hklm/software/galrano/service_app_key/PROXY_USER
    ''' </summary>
    ''' <param name="sGroupName">AD group name to check</param>
    ''' <remarks></remarks>
    Private Function IsComputerInGroup(ByVal sGroupName As String) As Boolean

        ' Binds to the computer's domain, using proxy credentials when GetProxyAccount finds them
        ' and the current process identity otherwise.
        Dim lsComputerName As String = Environment.MachineName
        Dim lsComputerDomain As String = GetComputerDomainName()
        Dim sAcctName As String = String.Empty
        Dim sAcctPassword As String = String.Empty
        Dim pcCtx As PrincipalContext = Nothing
        Dim pcComputer As ComputerPrincipal = Nothing
        Dim searcher As PrincipalSearcher = Nothing

        Try
            'Retrieve associated proxy account info  
            'GetProxyAccount checks registry for proxy user account name for services and returns account name and password from the appdb
            If GetProxyAccount(lsComputerDomain, sAcctName, sAcctPassword) Then
                pcCtx = New PrincipalContext(ContextType.Domain, lsComputerDomain, Nothing, ContextOptions.Negotiate, sAcctName, sAcctPassword)
            Else
                pcCtx = New PrincipalContext(ContextType.Domain, lsComputerDomain)
            End If

            ' Searches for a computer principal by machine name. Groups are checked only when
            ' exactly one principal matches; zero or several matches give False.
            pcComputer = New ComputerPrincipal(pcCtx)

            'Find Computer's principal object
            pcComputer.Name = lsComputerName
            searcher = New PrincipalSearcher
            searcher.QueryFilter = pcComputer

            Using srch = searcher.FindAll
                If srch.Count = 1 Then
                    Dim oCompClass = CType(srch.First, ComputerPrincipal)
                    Using grps = oCompClass.GetGroups()

                        ' Groups are matched on their Name property alone, and the first match
                        ' returns True.
                        For Each grp As GroupPrincipal In grps
                            'compare group names
                            If grp.Name = sGroupName Then
                                Return True
                            End If
                        Next
                    End Using
                End If
            End Using

        Catch ex As Exception
        Finally
            ' Any exception, such as a failed bind or search, falls through to return False. The
            ' Finally block disposes the context, the query principal and the searcher on every
            ' path, including the early Return True.
            If pcCtx IsNot Nothing Then
                pcCtx.Dispose()
            End If
            If pcComputer IsNot Nothing Then
                pcComputer.Dispose()
            End If
            If searcher IsNot Nothing Then
                searcher.Dispose()
            End If
        End Try

        Return False

    End Function


End Class
