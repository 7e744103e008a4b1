' Identifies this workstation, launches or focuses product applications, records login details and
' wraps the native session-manager (Gsm) calls for NGCUserAccessToken. GetStationID builds and
' caches a station identifier that LaunchApp passes to the launch layer. BringAppInFocus,
' LaunchApp, LaunchExternalApp and LaunchWebURI find the target executable in msaExecutableNames
' or in the application table that GetApplicationExeByProductName queries. The Gsm wrappers turn
' managed strings into null-terminated buffers, call their native counterparts and, for string
' results, assign the ByRef outputs only on a zero return code, cutting each buffer at its first
' null character. Encryption and decryption call the native side twice: once to learn the output
' size and once to fill a buffer of that size.
Imports System.IO
Imports System.Threading
Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared.AppAccess
Imports GalraNo.Shared.PermissionSets
Imports Product = GalraNo.Shared.Licensing.License.Product

Partial Public Class NGCUserAccessToken

    '========================================================================================
    ''' <Summary>
    ''' Name     : Function GetStationID() As String
    ''' Input    : 
    ''' Output   : nNone
    ''' Purpose  : Gets the current station ID
    ''' Remarks  :
    ''' </Summary>
    '========================================================================================
    Public Function GetStationID() As [String] Implements IUserAccessToken.GetStationID
        ' The identifier is computed once and then served from the Static variable. It comes
        ' either from the ActiveStations profile entry or from the machine name plus a session
        ' suffix. Later changes to the session or profile are not picked up by an object that
        ' already holds a value.
        Dim siSessionID As Integer
        Dim sRetValue As [String]
        Dim tStationId = [String].Empty
        Dim tWinStation = [String].Empty
        ' A Static local in an instance method lives as long as its object, so each
        ' NGCUserAccessToken keeps its own cached station ID.
        Static sStationID As [String] = [String].Empty
        Dim ssActivestations As [String] = [String].Empty
        Dim lsActiveStations As New List(Of SmartParam)()
        Try
            ' A cached value returns here, so the login log line at the end is written only when
            ' the ID is freshly computed.
            If Not [String].IsNullOrEmpty(sStationID) Then
                sRetValue = sStationID
                Return sRetValue
            End If

            ' The profile is read only when SESSIONNAME is empty or Console. For any other session
            ' name the ID is always built from the machine name below.
            tWinStation = Environment.GetEnvironmentVariable("SESSIONNAME")
            If [String].IsNullOrEmpty(tWinStation) Then
                sStationID = NGGetProfileString("ActiveStations", "Station_id", "", "")
            ElseIf tWinStation.Equals("Console", StringComparison.CurrentCultureIgnoreCase) Then
                'Station_Id is fetched from NGRegistry under ActiveStation 
                sStationID = NGGetProfileString("ActiveStations", "Station_id", "", "")
            End If

            ' Reached when the profile had no entry or was skipped. Example: machine WS01 on an OS
            ' with major version 10, in session 2, gives WS01:2. On a major version below 6, a
            ' console session gives WS01 and a session named RDP-Tcp#1 gives WS01:RDP-Tcp#1.
            If [String].IsNullOrEmpty(sStationID) Then
                tStationId = Environment.MachineName

                ' The fixed fallback keeps the prefix non-empty, so the result never starts with a
                ' bare colon.
                If [String].IsNullOrEmpty(tStationId) Then
                    tStationId = "Unknown"
                End If

                Dim majorid As Integer = Environment.OSVersion.Version.Major
                ' The session number obtained here is used only on the branch for major version 6
                ' and above.
                ProcessIdToSessionId(Process.GetCurrentProcess().Id, siSessionID)
                If majorid < 6 Then
                    If [String].IsNullOrEmpty(tWinStation) OrElse tWinStation.ToUpper().Trim() = "Console".ToUpper() Then
                        sStationID = tStationId
                    Else
                        sStationID = tStationId & ":" & tWinStation.ToString()
                    End If
                Else
                    sStationID = tStationId & ":" & siSessionID.ToString()
                End If

            End If

        Catch ex As Exception
            Throw
        End Try

        WriteToLoginLogFile("GetStationID: " & sStationID)
        sRetValue = sStationID
        Return sRetValue


    End Function

    '========================================================================================
    ''' <Summary>
    ''' Name     : Sub LaunchApp(sPath As String)
    ''' Input    : sPath : Application path
    ''' Output   : None
    ''' Purpose  : Launches the IDX Finder or Gateway in the sPath supplied
    ''' Remarks  : This is not called if you launch from the Enterprise-Admin Menu
    ''' </Summary>
    '========================================================================================
    Public Sub BringAppInFocus(eProduct As GalraNo.Shared.Licensing.License.Product, sStationID As String, iUserID As Integer) Implements IUserAccessToken.BringAppInFocus

        ' Looks for a running process of the product's executable, in this process's Windows
        ' session, that has a main window, then shows that window and brings it to the foreground.
        ' Process.GetProcessesByName expects names without the extension, which is why the
        ' extension is stripped in both branches.
        Dim sProcName As String

        Dim iSession As Integer = 0

        ' For EDR the executable comes from the application table rather than from
        ' msaExecutableNames.
        If eProduct = Product.EDR Then
            'Getting an error when launching the bug reporting tool.  switching to 
            'call the main launch logic used by all other products
            Dim cpsAppName = System.IO.Path.GetFileNameWithoutExtension(GetApplicationExeByProductName("EDR"))
            ' When the configured executable is CPSLauncher, the window searched for belongs
            ' to a process named dorvilia_cps instead. The comparison ignores case.
            If String.Equals(cpsAppName, "CPSLauncher", StringComparison.InvariantCultureIgnoreCase) Then
                cpsAppName = "dorvilia_cps"
            End If

            sProcName = cpsAppName
        Else
            sProcName = msaExecutableNames(eProduct)
            sProcName = Path.GetFileNameWithoutExtension(sProcName)
        End If

        ' GetProcessesByName already filters by name. The loop also requires the same session as
        ' the current process and a non-zero main window handle, and it takes the first match. If
        ' nothing matches, iSession stays 0 and that value is passed to both window calls.
        Dim myProcess = Process.GetProcessesByName(sProcName)
        For Each p In myProcess
            If (p.SessionId = Process.GetCurrentProcess().SessionId And p.ProcessName.ToUpper = sProcName.ToUpper And p.MainWindowHandle.ToInt32() <> 0) Then
                iSession = p.MainWindowHandle
                Exit For
            End If
        Next

        ShowWindow(iSession, 3)
        SetForegroundWindow(iSession)

    End Sub


    Public Sub LaunchApp(ByRef sPath As String) Implements IUserAccessToken.LaunchApp

        ' sPath is joined directly to the executable name, so it must end with a path separator.
        ' Example: C:\Apps\ plus app.exe gives C:\Apps\app.exe.
        Dim sExeName As String
        Dim sCallingApp As String = ""
        Dim sStationID As String = GetStationID()

        sExeName = msaExecutableNames(ProductType)

        ' Dir$ returns the matching file name when the file exists and an empty string otherwise.
        ' A missing executable therefore fails here, before any launch is attempted.
        If Dir$(sPath & sExeName) <> sExeName Then
            Throw New ApplicationException("Failed to start " & sPath & sExeName)
        End If

        ' The launch layer receives the full path and this object's station ID. Any non-empty
        ' return is treated as a failed start.
        sCallingApp = AppLaunchLayer.LaunchApplication(sPath & sExeName, sStationID, "", "", "", "", "")

        If sCallingApp <> "" Then
            Throw New ApplicationException("Failed to start " & sPath & sExeName)
        End If

    End Sub

    '========================================================================================
    ''' <Summary>
    ''' Name     : Sub LaunchExternalApp(sPath As String)
    ''' Input    : sPath : Application path
    ''' Output   : None
    ''' Purpose  : Launches an application not listed in enum ssProduct
    ''' Remarks  : 
    ''' </Summary>
    '========================================================================================
    Public Sub LaunchExternalApp(sPath As String) Implements IUserAccessToken.LaunchExternalApp

        Dim sExeName As String
        Dim iProcess As Double

        ' With no path, the app_exe value stored for ProductDescription is run exactly as
        ' returned. With a path, the msaExecutableNames entry for ProductType is appended, so
        ' sPath needs a trailing separator.
        If [String].IsNullOrEmpty(sPath) Then
            sExeName = GetApplicationExeByProductName(ProductDescription)
        Else
            sExeName = msaExecutableNames(ProductType)
            sExeName = sPath & sExeName

        End If

        ' Shell returns the new process ID, and zero is treated as a failed start. The window
        ' opens minimized with focus.
        iProcess = Shell(sExeName, AppWinStyle.MinimizedFocus)
        If iProcess = 0 Then
            Throw New ApplicationException("Failed to start " & sExeName)
        End If

    End Sub

    '========================================================================================
    ''' <Summary>
    ''' Name     : Sub LaunchWebURI()
    ''' Input    : sUri : URI path
    ''' Output   : None
    ''' Purpose  : Launches the Web URI configured in Enterprise Admin form Application Setup - DORVILIA.MessagingBus
    ''' Remarks  : This is used to send epm menu bus message to SED
    ''' </Summary>
    ''' <history>
    ''' </history>
    '========================================================================================
    Public Sub LaunchWebURI(Optional ByVal sUri As String = "") Implements IUserAccessToken.LaunchWebURI
        ' Declared outside the Try so that the catch message can name the target.
        Dim sProcess As String = String.Empty

        Try
            ' Without a URI, the msaExecutableNames entry for ProductType is what gets started.
            If [String].IsNullOrEmpty(sUri) Then
                sProcess = msaExecutableNames(ProductType)
            Else
                sProcess = sUri
            End If
            Process.Start(sProcess, 1)
        Catch ex As Exception
            ' Any exception from the start is replaced by an ApplicationException naming the
            ' target. The original exception is not attached as an inner exception.
            Throw New ApplicationException("Failed to start " & sProcess)
        End Try

    End Sub
    '========================================================================================
    ''' <Summary>
    ''' Name     : Function GetApplicationExeByProductName(productName As String) As String
    ''' Input    : application name
    ''' Output   : returns exe name
    ''' Purpose  : Get exe file name by product name
    ''' Remarks  : 
    ''' </Summary>
    '========================================================================================
    Public Function GetApplicationExeByProductName(productName As String) As String Implements IUserAccessToken.GetApplicationExeByProductName
        Dim sSql = [String].Empty
        Dim lsParams = New List(Of SmartParam)()

        ' The product name is bound as a parameter rather than concatenated into the SQL text.
        lsParams.Add(New SmartParam("@productName", productName, ParameterDirection.Input))
        sSql = "SELECT DISTINCT a.app_exe FROM application a WHERE a.app_name=@productName"

        ' Using disposes the database client on both return paths.
        Using oClient = UserSecurityDBClient.GetDatabaseClient()
            Dim sv = DirectCast(oClient.ExecuteSmartValue(sSql, lsParams.ToArray()), SmartValue)

            ' A null Value yields an empty string instead of a GetString call. LaunchExternalApp
            ' passes such a result straight to Shell.
            If sv.Value IsNot Nothing Then
                Return sv.GetString()
            Else
                Return [String].Empty
            End If
        End Using

    End Function

    '========================================================================================
    ''' <Summary>
    ''' Name     : Public Sub WriteLoginInfoToINI()
    ''' Input    : None
    ''' Output   : None
    ''' Purpose  : Writes last login info to the ini file
    ''' Remarks  :
    ''' </Summary>
    '========================================================================================
    Public Sub WriteLoginInfoToINI() Implements IUserAccessToken.WriteLoginInfoToINI

        ' Each value is written only when it is set, so an empty field keeps whatever the INI file
        ' already holds. Values are trimmed before writing, all under the LOGON section.
        If Not [String].IsNullOrEmpty(msEnterpriseID) Then
            Call IniHelper.WriteString("LOGON", "Last_Enterprise", Trim(msEnterpriseID), GetIniFileName)
        End If
        If Not [String].IsNullOrEmpty(msPracticeID) Then
            Call IniHelper.WriteString("LOGON", "Last_Provider", Trim(msPracticeID), GetIniFileName)
        End If
        If Not [String].IsNullOrEmpty(msUserID) Then
            Call IniHelper.WriteString("LOGON", "Last_Operator", Trim(msUserID), GetIniFileName)
        End If

    End Sub

    Public Sub frmLogin_Shown(sender As Object, e As EventArgs) Implements IUserAccessToken.frmLogin_Shown
        ' Handlers of LoginScreenDisplayed run before the old QR_ logs are removed, so they can
        ' still see the previous run's files.
        RaiseEvent LoginScreenDisplayed(sender, e)
        DeleteQRFiles()
    End Sub

    Public Sub DeleteQRFiles() Implements IUserAccessToken.DeleteQRFiles
        '--Clear previous run logs---
        Dim logFilesPath = Directory.GetFiles(Windows.Forms.Application.StartupPath, "*.log")
        Dim fileName As String

        ' Only .log files directly in the application's startup folder are checked; subfolders are
        ' not searched. Only names starting with QR_ (a case-sensitive test) are deleted. An
        ' exception from File.Delete, for example on a locked file, leaves the loop.
        For Each quickresultFile In logFilesPath
            ' The name is the text after the last backslash, so the QR_ test looks at the file
            ' name only, not the folder.
            fileName = quickresultFile.Substring(quickresultFile.LastIndexOf("\") + 1)

            If fileName.StartsWith("QR_") Then
                File.Delete(quickresultFile)
            End If
        Next
    End Sub


    Public Function GsmOpenSessionManagerW(smAddress As String, ByVal ConnectionType As [Byte], ByRef smHandle As Integer) As Integer
        ' The address is encoded as UTF-16 with a trailing null character, and its first byte is
        ' passed so the native call receives the start of the buffer. smHandle is ByRef so the
        ' native side can set it.
        Return GsmOpenSessionManagerVBW(System.Text.Encoding.Unicode.GetBytes(smAddress & vbNullChar)(0), ConnectionType, smHandle)
    End Function

    Public Function GsmOpenSessionManager2W(smAddress As String, ByVal ConnectionType As [Byte], flags As Integer, digitalSignatureKey As String, ByRef smHandle As Integer) As Integer
        ' Both strings get the same null-terminated UTF-16 encoding before their first bytes are
        ' handed to the native call.
        Dim smAddressBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(smAddress & vbNullChar)
        Dim digitalSignatureKeyBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(digitalSignatureKey & vbNullChar)
        Return GsmOpenSessionManager2VBW(smAddressBytes(0), ConnectionType, flags, digitalSignatureKeyBytes(0), smHandle)
    End Function

    ''' Not used SSO during login
    Public Function GsmStartSession(ByRef smHandle As Integer, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionId As String, ByRef sessionKey As String) As Integer
        ' The session ID and key come back in buffers of 256 null characters, and after a zero
        ' return each is cut at its first null. Example: a buffer holding abc followed by nulls
        ' gives InStr 4, Left 3, so abc. A buffer with no null would make InStr return 0 and Left
        ' receive -1, which throws.
        Dim sessionIDBuffer As String = New [String](Chr(0), 256)
        Dim sessionKeyBuffer As String = New [String](Chr(0), 256)
        Dim rtn As Integer

        ' The zero timeout is replaced before the call. Because timeout is ByRef, the caller sees
        ' the new value too.
        If timeout = 0 Then timeout = MAX_USER_GROUP_MEMBERSHIP

        ' quick workaround for null string due to VBNet bug
        If AuthServType = vbNullString Then AuthServType = ""
        If AuthServName = vbNullString Then AuthServName = ""
        If language = vbNullString Then language = ""
        If logoffUrl = vbNullString Then logoffUrl = ""
        If logoffTargetFrame = vbNullString Then logoffTargetFrame = ""
        If sUserID = vbNullString Then sUserID = ""
        If sessionIDBuffer = vbNullString Then sessionIDBuffer = ""
        If sessionKeyBuffer = vbNullString Then sessionKeyBuffer = ""
        ' VB string comparison treats Nothing as equal to an empty string, so the checks above
        ' turn Nothing inputs into empty strings. Because the parameters are ByRef, the caller's
        ' variables change as well.
        rtn = GsmStartSessionVB(smHandle, AuthServType, AuthServName, language, logoffUrl, logoffTargetFrame, timeout, sUserID, sessionIDBuffer, sessionKeyBuffer)
        If rtn = 0 Then
            sessionId = Left(sessionIDBuffer, InStr(sessionIDBuffer, vbNullChar) - 1)
            sessionKey = Left(sessionKeyBuffer, InStr(sessionKeyBuffer, vbNullChar) - 1)
        End If
        Return rtn

    End Function


    Public Function GsmStartSessionW(ByRef smHandle As Integer, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionId As String, ByRef sessionKey As String) As Integer

        ' Every input string becomes null-terminated UTF-16 bytes. The two outputs use 1025-byte
        ' buffers that the native call fills.
        Dim authServTypeBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(AuthServType & vbNullChar)
        Dim authServNameBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(AuthServName & vbNullChar)
        Dim languageBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(language & vbNullChar)
        Dim sUserIDBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(sUserID & vbNullChar)
        Dim logoffUrlBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(logoffUrl & vbNullChar)
        Dim logoffTargetFrameBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(logoffTargetFrame & vbNullChar)
        Dim sessionIDBuffer As Byte() = New Byte(1024) {}
        Dim sessionKeyBuffer As Byte() = New Byte(1024) {}

        Dim sessionIdText As String
        Dim sesssionKey As String

        Dim Rtn As Integer
        Rtn = GsmStartSessionVBW(smHandle, authServTypeBytes(0), authServNameBytes(0), languageBytes(0), logoffUrlBytes(0), logoffTargetFrameBytes(0), timeout, sUserIDBytes(0), sessionIDBuffer(0), sessionKeyBuffer(0))
        If Rtn = 0 Then
            ' Each output is decoded, limited to GSM_MAX_INPUT_STRING characters and cut at the
            ' first null. sessionId and sessionKey keep their previous values unless the return is
            ' zero.
            sessionIdText = Left(System.Text.Encoding.Unicode.GetString(sessionIDBuffer), GSM_MAX_INPUT_STRING)
            sesssionKey = Left(System.Text.Encoding.Unicode.GetString(sessionKeyBuffer), GSM_MAX_INPUT_STRING)

            sessionId = Left(sessionIdText, InStr(sessionIdText, vbNullChar) - 1)
            sessionKey = Left(sesssionKey, InStr(sesssionKey, vbNullChar) - 1)
        End If
        Return Rtn
    End Function


    ''' End SSO session
    Public Function GsmEndSessionW(ByRef smHandle As Integer, ByRef sessionId As String) As Integer
        ' The session ID goes out as null-terminated UTF-16, and the native return code is passed
        ' back unchanged.
        Dim sessionIdBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        Return GsmEndSessionVBW(smHandle, sessionIdBytes(0))
    End Function

    Public Function GsmGetSessionStateW(smHandle As Integer, sessionId As String, ByRef ActivityInterval As Integer, ByRef timeout As Integer) As Integer
        Dim sessionIdBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        Dim GsmGetSessionStateRtn As Integer
        ' ActivityInterval and timeout are ByRef so the native call can write them. The return
        ' code is handed back as is.
        GsmGetSessionStateRtn = GsmGetSessionStateVBW(smHandle, sessionIdBytes(0), ActivityInterval, timeout)
        Return GsmGetSessionStateRtn
    End Function

    ' Not used SSO during login
    Public Function GsmNotifySessionW(ByRef smHandle As Integer, ByRef sessionId As String) As Integer
        ' Same encoding as GsmEndSessionW; the native notify call's code is returned unchanged.
        Dim sessionIdBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        Dim gsmNotifySessionCtrl As Integer
        gsmNotifySessionCtrl = GsmNotifySessionVBW(smHandle, sessionIdBytes(0))
        Return gsmNotifySessionCtrl
    End Function


    Public Function GsmNotifySessionVB(ByRef smHandle As Integer, ByRef sessionId As String) As Integer
        Dim GsmNotifySessionRtn As Integer
        GsmNotifySessionRtn = GsmNotifySession(smHandle, sessionId) 'this is under source control under Crypto2.bas
        Return GsmNotifySessionRtn
    End Function

    Public Function GsmGetSession(ByRef smHandle As Integer, ByRef sessionId As String, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionKey As String) As Integer
        ' The output buffers hold 256 null characters each, except the logoff URL, which holds
        ' 512. On a zero return every field is cut at its first null; on any other code none of
        ' the ByRef outputs change.
        Dim sAuthServType As String = New [String](Chr(0), 256)
        Dim sAuthServName As String = New [String](Chr(0), 256)
        Dim sLanguage As String = New [String](Chr(0), 256)
        Dim sLogOffUrl As String = New [String](Chr(0), 512)
        Dim sLogOffTargetFrame As String = New [String](Chr(0), 256)
        Dim sUserName As String = New [String](Chr(0), 256)
        Dim sKey As String = New [String](Chr(0), 256)

        Dim retval As Integer

        retval = GsmGetSessionVB(smHandle, sessionId, sAuthServType, sAuthServName, sLanguage, sLogOffUrl, sLogOffTargetFrame, timeout, sUserName, sKey)
        If retval = 0 Then
            AuthServType = Left(sAuthServType, InStr(sAuthServType, vbNullChar) - 1)
            AuthServName = Left(sAuthServName, InStr(sAuthServName, vbNullChar) - 1)
            language = Left(sLanguage, InStr(sLanguage, vbNullChar) - 1)
            logoffUrl = Left(sLogOffUrl, InStr(sLogOffUrl, vbNullChar) - 1)
            logoffTargetFrame = Left(sLogOffTargetFrame, InStr(sLogOffTargetFrame, vbNullChar) - 1)
            sUserID = Left(sUserName, InStr(sUserName, vbNullChar) - 1)
            sessionKey = Left(sKey, InStr(sKey, vbNullChar) - 1)

        End If
        Return retval
    End Function


    Public Function GsmGetSessionW(ByRef smHandle As Integer, ByRef sessionId As String, ByRef AuthServType As String, ByRef AuthServName As String, ByRef language As String, ByRef logoffUrl As String, ByRef logoffTargetFrame As String, ByRef timeout As Integer, ByRef sUserID As String, ByRef sessionKey As String) As Integer
        ' Unlike the string version, sessionId is sent as null-terminated UTF-16 bytes. Seven
        ' 1025-byte buffers receive the outputs.
        Dim sessionIdBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        Dim sAuthServType As Byte() = New Byte(1024) {}
        Dim sAuthServName As Byte() = New Byte(1024) {}
        Dim sLanguage As Byte() = New Byte(1024) {}
        Dim sLogOffUrl As Byte() = New Byte(1024) {}
        Dim sLogOffTargetFrame As Byte() = New Byte(1024) {}
        Dim sUserName As Byte() = New Byte(1024) {}
        Dim sKey As Byte() = New Byte(1024) {}
        Dim Retval As Integer
        Retval = GsmGetSessionVBW(smHandle, sessionIdBytes(0), sAuthServType(0), sAuthServName(0), sLanguage(0), sLogOffUrl(0), sLogOffTargetFrame(0), timeout, sUserName(0), sKey(0))
        If Retval = 0 Then
            ' sessionId is decoded again from the bytes that were passed in, so it comes back as
            ' its own text up to the first null. Every other field is decoded from its buffer,
            ' limited to GSM_MAX_INPUT_STRING characters and cut at its first null.
            sessionId = Left(System.Text.Encoding.Unicode.GetString(sessionIdBytes), GSM_MAX_INPUT_STRING)
            sessionId = Left(sessionId, InStr(sessionId, vbNullChar) - 1)
            sessionKey = Left(System.Text.Encoding.Unicode.GetString(sKey), GSM_MAX_INPUT_STRING)
            sessionKey = Left(sessionKey, InStr(sessionKey, vbNullChar) - 1)
            AuthServType = Left(System.Text.Encoding.Unicode.GetString(sAuthServType), GSM_MAX_INPUT_STRING)
            AuthServType = Left(AuthServType, InStr(AuthServType, vbNullChar) - 1)
            AuthServName = Left(System.Text.Encoding.Unicode.GetString(sAuthServName), GSM_MAX_INPUT_STRING)
            AuthServName = Left(AuthServName, InStr(AuthServName, vbNullChar) - 1)
            language = Left(System.Text.Encoding.Unicode.GetString(sLanguage), GSM_MAX_INPUT_STRING)
            language = Left(language, InStr(language, vbNullChar) - 1)
            logoffUrl = Left(System.Text.Encoding.Unicode.GetString(sLogOffUrl), GSM_MAX_INPUT_STRING)
            logoffUrl = Left(logoffUrl, InStr(logoffUrl, vbNullChar) - 1)
            logoffTargetFrame = Left(System.Text.Encoding.Unicode.GetString(sLogOffTargetFrame), GSM_MAX_INPUT_STRING)
            logoffTargetFrame = Left(logoffTargetFrame, InStr(logoffTargetFrame, vbNullChar) - 1)
            sUserID = Left(System.Text.Encoding.Unicode.GetString(sUserName), GSM_MAX_INPUT_STRING)
            sUserID = Left(sUserID, InStr(sUserID, vbNullChar) - 1)
        End If
        Return Retval
    End Function

    Public Function GsmRegisterCallbackW(smHandle As Integer, sessionId As String, CallbackURL As String, CallbackType As Integer) As Integer
        ' The session ID and callback URL are both null-terminated UTF-16. CallbackType and the
        ' return code pass through unchanged.
        Dim sessionIdBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        Dim urlUnicode As Byte() = System.Text.Encoding.Unicode.GetBytes(CallbackURL & vbNullChar)
        Dim gsmCallbackControl As Integer
        gsmCallbackControl = GsmRegisterCallbackVBW(smHandle, sessionIdBytes(0), urlUnicode(0), CallbackType)
        Return gsmCallbackControl
    End Function

    Public Function GSMGetChildWorkflowState() As String

        ' Reads the workflow-state mapping for the parent session named by mlSessionHandleParent
        ' and msGSMIDParent, using whatever those fields hold at call time. The result buffer
        ' holds 256 null characters.
        Dim sWfState As New [String](Chr(0), 256)
        Dim lRtn As Long
        Dim sRtn As String
        lRtn = GsmGetUserMappingVB(mlSessionHandleParent, msGSMIDParent, "SIEMENS_WF_STATE", sWfState)
        ' Zero gives the mapped text cut at its first null. The one specific code tested next is
        ' reported as "0". Any other code gives a fixed message in place of a state, so callers
        ' have to compare the text to tell the cases apart.
        If lRtn = 0 Then
            sRtn = Left(sWfState, InStr(sWfState, vbNullChar) - 1)
        ElseIf lRtn = 28966948 Then
            sRtn = "0"
        Else
            sRtn = "Error retrieving child workflow state"
        End If
        Return sRtn
    End Function

    ' Get user name granted access to specified session
    Public Function GsmGetUserMapping(ByRef smHandle As Integer, ByRef sessionId As String, ByRef mapName As String, ByRef sUserID As String) As Integer
        ' mapName selects which mapping is read. The answer arrives in 256 null characters, and
        ' sUserID changes only on a zero return.
        Dim sUserName As String = New [String](Chr(0), 256)
        Dim retVal As Integer
        retVal = GsmGetUserMappingVB(smHandle, sessionId, mapName, sUserName)
        If retVal = 0 Then
            sUserID = Left(sUserName, InStr(sUserName, vbNullChar) - 1)
        End If
        Return retVal
    End Function


    Public Function GsmGetUserMappingW(ByRef smHandle As Integer, ByRef sessionId As String, ByRef mapName As String, ByRef sUserID As String) As Integer
        ' This is the same lookup as GsmGetUserMapping, with UTF-16 inputs. The 1025-byte result
        ' is decoded, limited to GSM_MAX_INPUT_STRING characters and cut at its first null.
        Dim sUserName As Byte() = New Byte(1024) {}
        Dim sessionIdBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        Dim mapNameBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(mapName & vbNullChar)
        Dim Retval As Integer
        Retval = GsmGetUserMappingVBW(smHandle, sessionIdBytes(0), mapNameBytes(0), sUserName(0))
        If Retval = 0 Then
            sUserID = Left(System.Text.Encoding.Unicode.GetString(sUserName), GSM_MAX_INPUT_STRING)
            sUserID = Left(sUserID, InStr(sUserID, vbNullChar) - 1)
        End If
        Return Retval
    End Function

    Public Function GsmRegisterUserMappingW(smHandle As Integer, sessionId As String, mapName As String, ByVal sUserID As String) As Integer
        ' The session ID, mapping name and user ID are all sent as null-terminated UTF-16, and the
        ' native code is returned as is.
        Dim sessionIdBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(sessionId & vbNullChar)
        Dim MapNameUC As Byte() = System.Text.Encoding.Unicode.GetBytes(mapName & vbNullChar)
        Dim sUserIDUnicode As Byte() = System.Text.Encoding.Unicode.GetBytes(sUserID & vbNullChar)
        Dim gsmMappingCtrlCode As Integer
        gsmMappingCtrlCode = GsmRegisterUserMappingVBW(smHandle, sessionIdBytes(0), MapNameUC(0), sUserIDUnicode(0))
        Return gsmMappingCtrlCode
    End Function


    ' Import Session Key from SessionMgr. Does not verify.
    Public Function GsmImportKeyW(cmHandle As Integer, sessionKey As String) As Integer
        ' The key text is encoded as null-terminated UTF-16. The native code is returned without
        ' checking it.
        Dim sessionKeyBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(sessionKey & vbNullChar)
        Dim GsmImportKeyCtrl As Integer
        GsmImportKeyCtrl = GsmImportKeyVBW(cmHandle, sessionKeyBytes(0))
        Return GsmImportKeyCtrl
    End Function

    Public Function GsmEncryptData(ByRef cmHandle As Integer, ByRef clearText As String, ByRef cipherText As String) As Integer
        Dim EncryptDataRet As Integer = 0
        Dim tempCipherText As String

        Dim encryptedDataBuffSize As Integer

        ' An empty clearText skips both native calls, returns 0 and leaves cipherText as it was.
        If Len(clearText) = 0 Then
        Else
            ' set the cipherText param length to 0 to signal a query for the
            ' length of the output buffer.
            EncryptDataRet = GsmEncryptDataVB(cmHandle, clearText, Nothing, encryptedDataBuffSize)

            If EncryptDataRet <> 0 Then Return EncryptDataRet

            ' The buffer is sized from the length the first call reported, and the second call
            ' fills it. cipherText receives the text before the first null, and only on a zero
            ' return.
            tempCipherText = New [String](Chr(0), encryptedDataBuffSize)
            EncryptDataRet = GsmEncryptDataVB(cmHandle, clearText, tempCipherText, encryptedDataBuffSize)

            If EncryptDataRet = 0 Then
                cipherText = Left(tempCipherText, InStr(tempCipherText, vbNullChar) - 1)
            End If
        End If

        Return EncryptDataRet
    End Function

    Public Function GsmEncryptDataW(ByRef cmHandle As Integer, ByRef clearText As String, ByRef cipherText As String) As Integer

        Dim EncryptDataRetCode As Integer = 0
        Dim dataSize As Integer = 0
        Dim clearTextBytes As Byte()
        Dim tempCipherText As Byte()
        ' An empty clearText skips both native calls, returns 0 and leaves cipherText unchanged.
        If Len(clearText) = 0 Then
        Else
            clearTextBytes = System.Text.Encoding.Unicode.GetBytes(clearText & vbNullChar)

            '' set the cipherText param length to 0 to signal a query for the
            '' length of the output buffer.
            EncryptDataRetCode = GsmEncryptDataVBW(cmHandle, clearTextBytes(0), vbNullString, dataSize)

            If EncryptDataRetCode <> 0 Then Return EncryptDataRetCode

            '' allocate the output buffer
            dataSize = dataSize * 2
            ' Before allocating, the size from the first call is doubled, matching two bytes per
            ' UTF-16 character, and ReDim 0 To dataSize adds one more byte. Example: a reported 40
            ' becomes 80 and gives an 81-byte buffer.
            ReDim tempCipherText(0 To dataSize)
            EncryptDataRetCode = GsmEncryptDataVBW(cmHandle, clearTextBytes(0), tempCipherText(0), dataSize)
            If EncryptDataRetCode = 0 Then
                ' The decoded text is limited to dataSize characters, using dataSize as left by
                ' the second call, and then cut at the first null.
                cipherText = Left(System.Text.Encoding.Unicode.GetString(tempCipherText), dataSize)
                cipherText = Left(cipherText, InStr(cipherText, vbNullChar) - 1)
            End If

        End If

        Return EncryptDataRetCode
    End Function       'GsmEncryptDataW

    Public Function GsmDecryptData(ByRef cmHandle As Integer, ByRef cipherText As String, ByRef clearText As String) As Integer
        Dim DecryptDataRet As Integer = 0
        Dim tempClearText As String
        Dim clearTextSize As Integer

        ' An empty cipherText returns 0 at once and leaves clearText unchanged.
        If Len(cipherText) = 0 Then
            Return DecryptDataRet
        End If

        ' set the clearText param length to 0 to signal a query for the
        ' length of the decrypted output buffer.
        DecryptDataRet = GsmDecryptDataVB(cmHandle, cipherText, Nothing, clearTextSize)

        If DecryptDataRet = 0 Then

            ' allocate the output buffer
            tempClearText = New [String](Chr(0), clearTextSize)

            ' The second call fills a buffer of the size the first call reported. A failing first
            ' call skips this step, and its code is returned.
            DecryptDataRet = GsmDecryptDataVB(cmHandle, cipherText, tempClearText, clearTextSize)
            If DecryptDataRet = 0 Then
                clearText = Left(tempClearText, InStr(tempClearText, vbNullChar) - 1)
            End If
        End If

        Return DecryptDataRet
    End Function


    Public Function GsmDecryptDataW(ByRef cmHandle As Integer, ByRef cipherText As String, ByRef clearText As String) As Integer
        Dim DecryptDataRetCode As Integer = 0
        Dim dataSize As Integer = 0
        DecryptDataRetCode = 0
        Dim cipherTextBytes As Byte()
        Dim tempClearText As Byte()
        If Len(cipherText) = 0 Then
        Else
            ' cipherText goes out as null-terminated UTF-16. The first call, given no output
            ' buffer, reports the size needed.
            cipherTextBytes = System.Text.Encoding.Unicode.GetBytes(cipherText & vbNullChar)
            DecryptDataRetCode = GsmDecryptDataVBW(cmHandle, cipherTextBytes(0), vbNullString, dataSize)
            If DecryptDataRetCode = 0 Then
                '' allocate the output buffer (dataSize will be updated with 
                '' the decrypted string length
                dataSize = dataSize * 2
                ' As in GsmEncryptDataW, the reported size is doubled and ReDim adds one more
                ' byte. The result is cut to dataSize characters and then at its first null.
                ReDim tempClearText(0 To dataSize)

                DecryptDataRetCode = GsmDecryptDataVBW(cmHandle, cipherTextBytes(0), tempClearText(0), dataSize)
                If DecryptDataRetCode = 0 Then
                    clearText = Left(System.Text.Encoding.Unicode.GetString(tempClearText), dataSize)
                    clearText = Left(clearText, InStr(clearText, vbNullChar) - 1)
                End If
            End If
        End If

        Return DecryptDataRetCode
    End Function       'GsmDecryptDataW


    Public Function GsmCreateHash(ByRef cmHandle As Integer, ByRef clearText As String, ByRef hash As String) As Integer
        ' The output buffer and the size passed to the native call are both GSM_MAX_INPUT_STRING.
        Dim sHash As String = New [String](Chr(0), GSM_MAX_INPUT_STRING)
        Dim iBufferSize As Integer = GSM_MAX_INPUT_STRING
        Dim gsmCreateHashCtrl As Integer

        Dim clearTextLC As String = LCase(clearText)

        'process the URL request
        If InStr(clearTextLC, "://") > 0 Then
            clearTextLC = Right(clearTextLC, Len(clearTextLC) - (InStr(clearTextLC, "://") + 2))
        End If

        gsmCreateHashCtrl = GsmCreateHashVB(cmHandle, clearTextLC, sHash, iBufferSize)
        ' hash is set only on a zero return, cut at the first null of the buffer.
        If gsmCreateHashCtrl = 0 Then hash = Left(sHash, InStr(sHash, Chr(0)) - 1)
        Return gsmCreateHashCtrl

    End Function

    Public Function GsmCreateHashW(ByRef cmHandle As Integer, ByRef clearText As String, ByRef hash As String) As Integer
        Dim ret As Integer
        ' Unlike GsmCreateHash, the text is hashed as given, with no lower-casing or scheme
        ' removal, so the two functions receive different input for the same URL. The size passed
        ' is GSM_MAX_INPUT_STRING, while the buffer holds 1025 bytes.
        Dim hashBuffer As Byte() = New Byte(1024) {}
        Dim iBufferSize As Integer = GSM_MAX_INPUT_STRING

        Dim clearTextBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(clearText & vbNullChar)
        ret = GsmCreateHashVBW(cmHandle, clearTextBytes(0), hashBuffer(0), iBufferSize)
        If ret = 0 Then
            ' The decoded hash is limited to GSM_MAX_INPUT_STRING characters and cut at its first
            ' null.
            hash = Left(System.Text.Encoding.Unicode.GetString(hashBuffer), GSM_MAX_INPUT_STRING)
            hash = Left(hash, InStr(hash, vbNullChar) - 1)
        End If
        Return ret
    End Function


End Class
