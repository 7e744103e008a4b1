Imports System.Runtime.CompilerServices
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Data
Imports CoreData = GalraNo.Core.Data
Imports CoreMigration = GalraNo.Core.Migration
Imports GalraNo.[Shared].Crypto
Imports GalraNo.[Shared].UserSecurity.ldap
Imports GalraNo.[Shared].Crypto.Cryptography
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.VB6

Module modUtilityModule
    Private Const ngUserKey = "<user-key>"
    Private Const ngPasswordKey = "<password-key>"

    Public Const ngDefaultPracticeID = "0001"

    Public gsLastLogonDate As String
    Public gsEntityInactiveDays As String
    Public gsEntityPasswordExpDays As String
    Public giInvalidLoginAttempts As Short
    Public gbInvalidLoginDeactivate As Boolean

    ''' <summary>
    ''' Normal is an alias with the same value 0 as GalraNoClientDb, so a test for either name
    ''' matches the same setting; ActiveDirectory is 1 and WindowsIntegrated is 2.
    ''' </summary>
    Public Enum AuthenticationMode
        GalraNoClientDb = 0
        ActiveDirectory
        WindowsIntegrated
        Normal = GalraNoClientDb
    End Enum


#Region " Declares "

    ''' <summary>
    ''' Win32 call that stops drawing in the given window until it is called again with 0, which
    ''' turns drawing back on.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' Win32 call that writes the session ID of the given process into pSessionId;
    ''' WriteToLoginLogFile uses it to tag each line with its session.
    ''' </summary>
    Private Declare Function ProcessIdToSessionId Lib "kernel32" (dwProcessId As Integer, ByRef pSessionId As Integer) As Int32

#End Region

#Region " Constants "
    ''' <summary>
    ''' Text mixed into the SHA1 input for the PIN and login-password lookups in
    ''' GetUserLastNameFirstName; those queries compare against stored hashes, so changing it makes
    ''' the lookups find no user.
    ''' </summary>
    Public Const ngHash As String = "nghash"
    ''' <summary>
    ''' Cache for GetIniFileName; empty means the name has not been resolved yet.
    ''' </summary>
    Private msIniFile As String = String.Empty
#End Region

#Region " Properties "
    ''' <summary>
    ''' Set by InitiLoginLog; while False, WriteToLoginLogFile returns at once without writing.
    ''' </summary>
    Public Property IsLoginLogMode As Boolean = False
    ''' <summary>
    ''' After InitiLoginLog this ends in a backslash, because WriteToLoginLogFile appends the file
    ''' name directly.
    ''' </summary>
    Public Property LoginLogPath As String = String.Empty
    ''' <summary>
    ''' Filled only when login logging is on; printed in the DSN field of every login log line.
    ''' </summary>
    Public Property UtilDSN As String = String.Empty
    ''' <summary>
    ''' Printed in the Product field of every login log line; nothing in this module assigns it.
    ''' </summary>
    Public Property UtilProductType As String = String.Empty
#End Region

    Public Const _sAES128 As String = "AES128-"

    ''' <summary>
    ''' Nothing until the property below first runs, then the sys_info value or the text "NULL".
    ''' </summary>
    Private sSysInfoHideEncVoidInd As String
    Public ReadOnly Property IsSysInfoHideEncVoidIndSet() As Boolean
        Get
            ' One query per process: once the cache holds anything, including "NULL", the table is
            ' not read again.
            If String.IsNullOrEmpty(sSysInfoHideEncVoidInd) Then
                Dim sSql As String = String.Empty
                Dim params As New List(Of SmartParam)
                Try
                    sSql = "SELECT hide_enc_void_ind FROM sys_info"
                    Using client = UserSecurityDBClient.GetDatabaseClient
                        sSysInfoHideEncVoidInd = client.ExecuteSmartValue(sSql, params.ToArray()).GetString()
                    End Using
                Catch
                    Throw
                Finally
                    ' Runs even when the query throws, so a failed read caches "NULL" before the
                    ' exception leaves; later calls then return False without retrying.
                    If String.IsNullOrEmpty(sSysInfoHideEncVoidInd) Then sSysInfoHideEncVoidInd = "NULL"
                End Try
            End If
            ' Only the exact value "Y" counts as set; "N", "NULL" and anything else give False.
            If sSysInfoHideEncVoidInd = "Y" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Decrypts with the shared user key, then strips the per-user salt; a decryption exception and
    ''' a value without the matching salt both come back as an empty string, so callers cannot tell
    ''' them apart.
    ''' </summary>
    Public Function DecryptValue(ByVal sEncryptedValue As String, ByVal sUsername As String) As String
        Dim sNGKey As String = GalraNo.Core.Cryptography.NGEncrypt.sNG_USER_KEY
        Try
            Return RemoveAESSalt(GalraNo.Core.Cryptography.NGEncrypt.DecryptAES(sEncryptedValue, sNGKey), sUsername)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The marker is "-" &amp; _sAES128 &amp; "-" &amp; user &amp; "-": for user "user1" it is
    ''' "-AES128--user1-", and the cut prefix "XX-AES128--user1-" is 17 characters, so
    ''' "XX-AES128--user1-abc" gives "abc". The check finds the marker anywhere, but the cut always
    ''' drops the first prefix-length characters, so the value must begin with two characters and
    ''' then the marker.
    ''' </summary>
    Public Function RemoveAESSalt(ByVal sWithSalt As String, ByVal sUsername As String) As String
        Const sSALTFormat As String = "-{0}-{1}-"
        Const sSALTPreFix As String = "XX"
        If sWithSalt.Contains(String.Format(sSALTFormat, _sAES128, sUsername)) Then 'strip out the salt
            Dim sPrefix As String = String.Format(sSALTPreFix & sSALTFormat, _sAES128, sUsername)
            Return sWithSalt.Substring(sPrefix.Length)
        Else
            ' A value salted for a different user name lacks this user's marker and yields an
            ' empty string.
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Writes one significant event: loads ini settings into a misc object, resolves the user's
    ''' display name, reuses or opens the database object kept in the AppDomain, adds one layer
    ''' holding one event, saves it and removes the layer. Lookup and conversion exceptions are not
    ''' caught here and reach the caller.
    ''' </summary>
    Public Sub LogSigEvents(ByVal eEventID As EventIDConstants, ByVal sPreMod As String, ByVal sPostMod As String, ByVal sPracticeID As String, ByVal sEnterpriseID As String, Optional ByVal iLoginAttempts As Integer = 1, Optional ByVal oUserAccessToken As NGCUserAccessToken = Nothing)

        Dim oLayer As MITAREXLayer
        Dim oEvent As MITAREXEvent
        Dim oEvents As MITAREXEvents
        Dim oLayers As MITAREXLayers

        Dim oSigEvents As New MITAREXSigEvents

        Dim oMisc As New MITAREXMisc
        Dim sUserFullName As String

        oMisc.IniFileName = "ngconfig.ini"
        oMisc.LoadMicroMedINICache()

        ' Published under "gcMisc" before any database work, so code reading that slot sees this
        ' call's settings.
        AppDomain.CurrentDomain.SetData("gcMisc", oMisc)
        oMisc.EnterpriseID = sEnterpriseID
        oMisc.PracticeID = sPracticeID

        ' Without a token the event is written for no user, through the database settings that
        ' every token passes to UserSecurityDBClient.
        If oUserAccessToken Is Nothing Then oUserAccessToken = New NGCUserAccessToken With {.DBConnectionString = UserSecurityDBClient.ConnectionString, .DSN = UserSecurityDBClient.DbDsn, .DBUser = UserSecurityDBClient.DbUser, .DBPwd = UserSecurityDBClient.DbPwd}

        ' In VB a String compared with Nothing is also equal when empty. With no user ID, sPreMod
        ' is taken as a PIN, or as a login ID when sPostMod holds the password; otherwise the
        ' token's own user ID is looked up.
        If oUserAccessToken.UserID = Nothing Then
            If sPostMod = Nothing Then
                sUserFullName = GetUserLastNameFirstName(sPreMod, "GET_USERNAME_FROM_PIN")
            Else
                sUserFullName = GetUserLastNameFirstName(sPreMod, "GET_USERNAME_FROM_LOGINID", sPostMod)
            End If
        Else
            sUserFullName = GetUserLastNameFirstName(oUserAccessToken.UserID, "GET_USERNAME_FROM_USERID")
        End If

        ' The "gcODBC" slot is shared across calls; a new database object is built only when the
        ' slot is empty, using the token's DSN when set and its connection string otherwise.
        Dim oODBCDB As NGEPMCDB = AppDomain.CurrentDomain.GetData("gcODBC")
        If oODBCDB Is Nothing Then
            oODBCDB = New NGEPMCDB
            oODBCDB.MMMisc = oMisc
            If oUserAccessToken.DSN <> Nothing Then
                oODBCDB.DBInitDSN(oUserAccessToken.DSN, oUserAccessToken.DBUser, oUserAccessToken.DBPwd)
            Else
                oODBCDB.DBConnectionString = oUserAccessToken.DBConnectionString
                oODBCDB.DBInitEnvironment()
            End If
        End If
        AppDomain.CurrentDomain.SetData("gcODBC", oODBCDB)

        ' Set again on a reused object so it carries this call's enterprise and practice IDs.
        oODBCDB.MMMisc = oMisc

        oSigEvents.MMODBC = oODBCDB

        ' Blank or whitespace IDs log as user "0"; others pass through Short, so "0042" becomes
        ' "42", and a non-numeric ID or one beyond 32767 throws before the event is saved.
        If oUserAccessToken.UserID Is Nothing Then
            oMisc.User = "0"
        Else
            If oUserAccessToken.UserID.Trim.Length = 0 Then
                oMisc.User = "0"
            Else
                oMisc.User = CType(CType(oUserAccessToken.UserID, Short), String)
                oMisc.UnclearedUserID = CType(CType(oUserAccessToken.UserID, Short), String)
            End If
        End If

        oSigEvents.MMMisc = oMisc
        oLayers = oSigEvents.MMLayers

        oLayer = oLayers.Add(Nothing)

        oEvents = oLayer.MMEvents

        oEvent = oEvents.Add(Nothing)
        oEvent.ID = eEventID

        oEvent.PracticeID = sPracticeID
        oEvent.EnterpriseID = sEnterpriseID
        oEvent.OldData = sPreMod
        oEvent.NewData = sPostMod

        oEvent.UserFullName = sUserFullName
        oEvent.Product = oUserAccessToken.ProductDescription
        oEvent.NumberofLogonAttempts = iLoginAttempts

        ' The event collection saves through the token's connection settings, not through the
        ' shared database object; Clear empties it after the write.
        With oEvents
            .DBConnectionString = oUserAccessToken.DBConnectionString
            .DSN = oUserAccessToken.DSN
            .DBUser = oUserAccessToken.DBUser
            .DBPassword = oUserAccessToken.DBPwd

            .Save()
            .Clear()

        End With

        With oSigEvents.MMLayers
            .Remove(oLayer.Index)
        End With

        oLayer = Nothing

        ' Also disconnects an object reused from the "gcODBC" slot; the slot still refers to it
        ' afterwards.
        oODBCDB.DBDisconnect()
        oODBCDB = Nothing

        oMisc = Nothing


    End Sub

    ''' <summary>
    ''' Appends one timestamped line to sFileName and returns -1 on success or 0 on failure. The
    ''' open is tried at most four times with no pause, and stops at once on errors 53 (file not
    ''' found), 75 (path/file access) or 76 (path not found), which retrying would not cure.
    ''' </summary>
    Public Function WriteToLogFile(ByVal sFileName As String, ByVal sMessage As String) As Short
        ' Errors do not throw: FileOpen failures are read from Err.Number, and any other failure
        ' is skipped silently.
        On Error Resume Next

        WriteToLogFile = 0

        ' One file number is taken up front and reused for every attempt.
        Dim iFileNum As Short = FreeFile()
        Dim iNumOfAttempts As Short = 0
        Dim iError As Short

        Do
            Err.Clear()
            FileOpen(iFileNum, sFileName, OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite, -1)
            iError = Err.Number
            If iError = 0 Then
                ' Timer is seconds since midnight, so 45296.37 gives the suffix "37" and the line
                ' carries ".37" after the time. The digits are copied as text, so .05 prints "05";
                ' a whole second, or a culture whose decimal separator is not a period, prints
                ' "0".
                Dim sSeconds As String = Trim(DateAndTime.Timer)
                If InStr(1, sSeconds, ".") > 0 And InStr(1, sSeconds, ".") < Len(sSeconds) Then
                    sSeconds = Mid(sSeconds, InStr(1, sSeconds, ".") + 1)
                Else
                    sSeconds = "0"
                End If
                PrintLine(iFileNum, VB6Helper.Format(Now(), "MM-dd-yyyy") & "; " & VB6Helper.Format(Now(), "hh:mm:ss") & "." & sSeconds & "; " & sMessage)
                FileClose(iFileNum)
                WriteToLogFile = -1
                Exit Do
            Else
                iNumOfAttempts += 1
            End If
        Loop While Not (iError = 0 Or iNumOfAttempts > 3 Or iError = &H35 Or iError = 75 Or iError = 76)


    End Function
    ''' <summary>
    ''' Turns login logging on from the /loginlog command-line switch in any case, or from
    ''' LOGON/Login_Log = "Y" in the ini file, then fills the log folder and DSN; it must run before
    ''' WriteToLoginLogFile will write anything.
    ''' </summary>
    Public Sub InitiLoginLog()
        Dim sTempLog As String = String.Empty
        If (InStr(1, Command(), "/loginlog", vbTextCompare) > 0) Then
            IsLoginLogMode = True
        Else
            If NGGetProfileString("LOGON", "Login_Log", String.Empty) = "Y" Then
                IsLoginLogMode = True
            Else
                IsLoginLogMode = False
            End If
        End If
        If (IsLoginLogMode = True) Then
            LoginLogPath = NGGetProfileString("ENVIRONMENT", "LocalDirectory", String.Empty)
            If Len(Trim(LoginLogPath)) = 0 Then
                ' An empty LocalDirectory falls back to the application folder.
                LoginLogPath = My.Application.Info.DirectoryPath
            Else
                LoginLogPath = Trim(LoginLogPath)
            End If
            If Right(LoginLogPath, 1) <> "\" Then
                LoginLogPath += "\"
            End If
            UtilDSN = NGGetProfileString("Data Sources", "Source1", String.Empty)

        End If
    End Sub

    ''' <summary>
    ''' Returns 0 without writing while logging is off. Otherwise appends to GalraNoLoginLog.txt in
    ''' LoginLogPath a line tagged with date and time, machine, process ID, session ID and name,
    ''' Windows user, OS major version, DSN and product, using the same retry and stop rules as
    ''' WriteToLogFile.
    ''' </summary>
    Public Function WriteToLoginLogFile(ByVal sMessage As String) As Short
        If (IsLoginLogMode = False) Then
            Exit Function
        End If
        Dim iFileNum As Short
        Dim iNumOfAttempts As Short
        Dim iError As Short
        Dim sSeconds As String
        Dim sSessionName As String = String.Empty
        Dim sMachineName As String = String.Empty
        Dim sLoggedUser As String = String.Empty
        Dim iSessionId As Integer
        Dim oCurrentProcess As Process
        Dim iOSVersion As Integer
        ' Set after the declarations, so a failing session-ID call or environment read leaves its
        ' value at 0 or empty instead of stopping the log line.
        On Error Resume Next
        iOSVersion = System.Environment.OSVersion.Version.Major
        oCurrentProcess = Process.GetCurrentProcess
        ProcessIdToSessionId(oCurrentProcess.Id, iSessionId)
        sSessionName = System.Environment.GetEnvironmentVariable("SESSIONNAME")
        sMachineName = System.Environment.MachineName
        sLoggedUser = System.Environment.UserName
        WriteToLoginLogFile = 0
        iFileNum = FreeFile()
        iNumOfAttempts = 0
        Do
            Err.Clear()
            FileOpen(iFileNum, LoginLogPath & "GalraNoLoginLog.txt", OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite, -1)
            iError = Err.Number
            If iError = 0 Then
                sSeconds = Trim(DateAndTime.Timer)
                If InStr(1, sSeconds, ".") > 0 And InStr(1, sSeconds, ".") < Len(sSeconds) Then
                    sSeconds = Mid(sSeconds, InStr(1, sSeconds, ".") + 1)
                End If
                PrintLine(iFileNum, "[" & VB6Helper.Format(Now(), "MM-dd-yyyy") & "; " & VB6Helper.Format(Now(), "hh:mm:ss") & "] " & "[Machine:" & sMachineName & "] " & "[PID:" & oCurrentProcess.Id.ToString() & "] " & "[SID:" & iSessionId & "] " & "[SN:" & sSessionName & "] " & "[User:" & sLoggedUser & "] " & "[OS:" & iOSVersion & "] " & "[DSN:" & UtilDSN & "] " & "[Product:" & UtilProductType & "] " & sMessage)
                FileClose(iFileNum)
                WriteToLoginLogFile = -1
                Exit Do
            Else
                iNumOfAttempts = iNumOfAttempts + 1
            End If
        Loop While Not (iError = 0 Or iNumOfAttempts > 3 Or iError = &H35 Or iError = 75 Or iError = 76)
    End Function

    ''' <summary>
    ''' Returns "Last, First" from user_mstr for the first matching row, or an empty string when
    ''' nothing matches or bMode is none of the four modes. Each mode leaves the Try after its
    ''' query, so at most one runs; the Finally has no Catch, so database and conversion errors
    ''' reach the caller.
    ''' </summary>
    Public Function GetUserLastNameFirstName(ByVal sID As String, ByVal bMode As String, Optional sPassword As String = Nothing) As String


        Dim sUserLastNameFirstName As String = String.Empty
        Dim sSQL As String = String.Empty
        Dim params As New List(Of SmartParam)


        Dim oHasher As New SHA1
        Dim sEncryptedPin As String = String.Empty
        Dim sEncryptedPwd As String = String.Empty

        Try
            WriteToLoginLogFile("Entering modUtilityModule.GetUserLastNameFirstName bMode=" & bMode)

            If bMode = "GET_USERNAME_FROM_LDAP" Then

                ' In LDAP mode the third argument carries the domain, not a password.
                params.Add(New SmartParam("@ldap_username", sID, ParameterDirection.Input))
                params.Add(New SmartParam("@ldap_domain", sPassword, ParameterDirection.Input))

                sSQL = "SELECT last_name + ', ' + first_name as name FROM user_mstr where ldap_username = @ldap_username and ldap_domain = @ldap_domain"

                Using client = UserSecurityDBClient.GetDatabaseClient

                    Using reader = New SmartDataReader(sSQL, client, params.ToArray())

                        If reader.Read Then

                            sUserLastNameFirstName = DirectCast(reader.Item("name"), GalraNo.Core.NGValue).GetString

                            WriteToLoginLogFile("Returning frmLogonSecure.GetUser @user_id=" & sID & " USERNAME=" & sUserLastNameFirstName)
                        End If

                    End Using

                End Using

                Exit Try
            End If

            If bMode = "GET_USERNAME_FROM_USERID" Then

                ' Convert.ToInt32 throws on a non-numeric ID before any query runs.
                params.Add(New SmartParam("@user_id", Convert.ToInt32(sID), ParameterDirection.Input))

                sSQL = "SELECT last_name + ', ' + first_name as name FROM user_mstr where user_id = @user_id"

                Using client = UserSecurityDBClient.GetDatabaseClient

                    Using reader = New SmartDataReader(sSQL, client, params.ToArray())

                        If reader.Read Then

                            sUserLastNameFirstName = DirectCast(reader.Item("name"), GalraNo.Core.NGValue).GetString
                            WriteToLoginLogFile("Returning frmLogonSecure.GetUser @login_id=" & sID & " @encpwd=" & sEncryptedPwd & " USERNAME=" & sUserLastNameFirstName)
                        End If

                    End Using

                End Using

                'technically there is no userid, but this is used when logging new passwords. 

                Exit Try
            End If

            If bMode = "GET_USERNAME_FROM_LOGINID" Then

                ' The hash input is the lowercased login ID, ngHash and the trimmed password:
                ' "Admin" with "pw " hashes "adminnghashpw". A Nothing password throws here.
                sEncryptedPwd = oHasher.GetHash(LCase(sID) & ngHash & sPassword.Trim(), HashType.SHA1)

                params.Add(New SmartParam("@login_id", sID, ParameterDirection.Input))
                params.Add(New SmartParam("@password", sEncryptedPwd, ParameterDirection.Input))

                sSQL = "SELECT last_name + ', ' + first_name as name FROM user_mstr where login_id = @login_id and password = @password "

                Using client = UserSecurityDBClient.GetDatabaseClient


                    Using reader = New SmartDataReader(sSQL, client, params.ToArray())

                        If reader.Read Then

                            sUserLastNameFirstName = DirectCast(reader.Item("name"), GalraNo.Core.NGValue).GetString
                            WriteToLoginLogFile("Returning frmLogonSecure.GetUser @encpin=" & sEncryptedPin & " USERNAME=" & sUserLastNameFirstName)
                        End If

                    End Using

                End Using

                Exit Try
            End If

            If bMode = "GET_USERNAME_FROM_PIN" Then

                ' The hash input is ngHash followed by the trimmed PIN, so " 1234 " hashes
                ' "nghash1234".
                sEncryptedPin = oHasher.GetHash(ngHash & sID.Trim(), HashType.SHA1)

                params.Add(New SmartParam("@pin", sEncryptedPin, ParameterDirection.Input))

                sSQL = "SELECT last_name + ', ' + first_name as name FROM user_mstr where pin_id = @pin "

                Using client = UserSecurityDBClient.GetDatabaseClient

                    ' Takes the query's single value instead of reading rows.
                    sUserLastNameFirstName = client.ExecuteSmartValue(sSQL, params.ToArray()).GetString()

                    Exit Try
                End Using

            End If
        Finally
            oHasher = Nothing
        End Try


        Return sUserLastNameFirstName

    End Function
    ''' <summary>
    ''' Resolves the ngconfig.ini path once and caches it; an empty result is asked for again on the
    ''' next call.
    ''' </summary>
    Public Function GetIniFileName() As String

        If String.IsNullOrEmpty(msIniFile) Then
            msIniFile = GalraNo.Epm.Utilities.IniHelper.GetNgConfigIniFileName
        End If

        Return msIniFile
    End Function

    ''' <summary>
    ''' Reads and trims a value, using the module's ini file when sFileName is empty. A value of at
    ''' least three characters wrapped in percent signs gets SESSIONNAME appended, not substituted:
    ''' "%LOG%" in session "RDP-Tcp#3" returns "%LOG%RDP-Tcp#3", while "%%" is returned as is. A
    ''' returned default goes through the same rule.
    ''' </summary>
    Public Function NGGetProfileString(ByVal sSectionName As String, ByVal sKeyName As String, ByVal sDefault As String, Optional ByVal sFileName As String = "") As String

        Dim sReturnString As String = String.Empty

        If String.IsNullOrEmpty(sFileName) Then sFileName = GetIniFileName()

        Dim sProfileString As String = GalraNo.Epm.Utilities.IniHelper.ReadString(sSectionName, sKeyName, sDefault, sFileName).Trim

        If (sProfileString.Length >= 3 AndAlso sProfileString.StartsWith("%") AndAlso sProfileString.EndsWith("%")) Then
            sReturnString = System.Environment.GetEnvironmentVariable("SESSIONNAME")
            If (String.IsNullOrEmpty(sReturnString)) Then
                ' InitiLoginLog does not catch this, so a wrapped value read there with no session
                ' name stops it.
                Throw New System.ApplicationException("Unable to find SESSIONNAME environment variable value")
            End If
            sProfileString = sProfileString + sReturnString
        End If

        Return sProfileString

    End Function

End Module
