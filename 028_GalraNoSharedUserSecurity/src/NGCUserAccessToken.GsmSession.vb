' Drives the child side of a GSM single sign-on handoff: a command line is parsed into session,
' person, encounter and function fields, a GSM child session is opened, and on success the user's
' station is recorded in the active_stations table. EvaluateGSMCommandLine is the entry point. It
' calls ParseGSMCommandLine, which opens the child session through InitializeGSMChildSession when
' it meets the GSM token, then resolves the external system, user, encounter and person, and
' finally rewrites the station's active_stations rows. Most failure branches set the child
' workflow state to "0" and leave a message in GSMErrorMsg. Class fields written by parsing and
' GSM calls carry the data from step to step, while GSMCrypto, GSMTerminateSession and
' VerifySamlToken handle encryption, teardown and session-id checks.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.SqlClient
Imports System.Text
Imports System.Runtime.InteropServices
Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Epm.Components
Imports GalraNo.Ccow
Imports GalraNo.Shared.AppAccess
Imports System.ServiceModel.Channels
Imports System.IO
Imports GalraNo.Epm.Components.VB6Helper
Imports System.ServiceModel

Partial Public Class NGCUserAccessToken


#Region " GSM1.1 Variables and declares "

#End Region

#Region " Imported Code "

    '***********************************************
    Public Function EvaluateGSMCommandLine() As Boolean
        '***********************************************

        EvaluateGSMCommandLine = False
        ' Cleared first so the branch at the end can tell whether parsing left its own message or
        ' needs the generic parse error.
        msErrorMsg = vbNullString

        ' Parsing must run first, because it fills the external person, encounter, prefix and
        ' function fields and opens the GSM child session that the following steps rely on.
        If ParseGSMCommandLine() Then
            If SetExternalSystem(GSMExternalSystem.eChild) Then

                'moved to here from CalculateExternalSystem because we no longer care
                'if the GSMExternalSystemID field was populated or checked.
                'If we didn't return a person id (msNGPersonID) then GSMIDChild was invalid.  FYI.
                If SetGSMNGUserFromExternalUser() Then
                    ' Encounter is resolved before person; both only write class fields, and the
                    ' result is judged by the person check below.
                    SetNGEncounterID()
                    SetNGPersonID()

                    ' Passes when both person IDs are empty (no patient was requested) or both are
                    ' set (the requested patient was matched). An external ID with no internal
                    ' match fails as "External person not found".
                    If (msNGPersonID = vbNullString And msExternalPersonID = vbNullString) Or _
                        (msNGPersonID <> vbNullString And msExternalPersonID <> vbNullString) Then
                        ' A child state prefix from the command line is required; without one the
                        ' workflow state cannot be set and the call fails with the same message as
                        ' a state-setting failure.
                        If msChildStatePrefix <> vbNullString Then
                            ' "1" marks the child workflow as active; every failing branch in this
                            ' chain writes "0" back so the state does not stay active.
                            If GSMSetChildWorkflowState("1") Then
                                ' A practice list for msUserID is required before the station row
                                ' can be written.
                                If GetPracticeList(Nothing, Nothing, msUserID) Then
                                    ' Old rows for this station and external system are removed
                                    ' before inserting, so each station keeps a single current
                                    ' row.
                                    If InsertActiveStations("DELETE") Then
                                        If InsertActiveStations("INSERT") Then
                                            ' True is returned only when every step in the chain
                                            ' succeeded; all other paths leave the initial False.
                                            EvaluateGSMCommandLine = True
                                        End If
                                    Else
                                        ' Reached only through DELETE, which otherwise always
                                        ' reports success; a failed INSERT returns False without
                                        ' this reset.
                                        GSMSetChildWorkflowState("0")
                                        GSMErrorMsg = "Error inserting into active stations table" & " - "
                                    End If
                                Else
                                    GSMSetChildWorkflowState("0")
                                    GSMErrorMsg = "Error obtaining practice list - This is required"
                                End If
                            Else
                                GSMSetChildWorkflowState("0")
                                GSMErrorMsg = "Error setting workflow state" & " - "
                            End If
                        Else
                            GSMSetChildWorkflowState("0")
                            GSMErrorMsg = "Error setting workflow state" & " - "
                        End If
                    Else
                        GSMSetChildWorkflowState("0")
                        GSMErrorMsg = "External person not found" & " - "
                    End If
                Else
                    GSMSetChildWorkflowState("0")
                    GSMErrorMsg = "Error obtaining internal user ID" & " - "
                End If
            Else
                GSMSetChildWorkflowState("0")
                GSMErrorMsg = "Error obtaining external system" & " - "
            End If
        ElseIf msErrorMsg = vbNullString Then
            'the error in msErrorMsg occured because an error occured parsing the command line
            GSMSetChildWorkflowState("0")
            ' Only set when parsing failed without leaving a message in msErrorMsg, so a more
            ' specific message is not overwritten.
            GSMErrorMsg = "Error parsing command line" & " - "
        End If

    End Function

    ''' <summary>
    ''' Only GSMErrorMsg is cleared; msErrorMsg is left as it is.
    ''' </summary>
    Private Sub ClearErrInfo()
        ' Purpose: Clears the global error information
        GSMErrorMsg = vbNullString ' general errors
    End Sub


    '***********************************************
    Private Function ParseGSMCommandLine() As Boolean
        '***********************************************
        Dim VBQ As Long
        Dim StartIndex As Integer

        'Declared a string called 'newFile ' to receive the NGConfig.ini file name for CIAB environment;
        Dim newFile As String

        '***********************************************
        'Begin main
        '***********************************************

        On Error GoTo ErrorHandler

        ' Any early Exit Function or trip to the error handler returns this False.
        ParseGSMCommandLine = False

        ' Tokens are read as #NAME=[value]. For "#GSM=[abc]#PERSONID=[123]": # at 1, = at 5, [ at
        ' 6, ] at 10, giving name Mid(s,2,3)="GSM" and value Mid(s,7,3)="abc"; the next search
        ' starts at 11.
        StartIndex = 1
        ' Seeded non-zero so the loop is entered; the real position is found on the first pass.
        VBQ = 1

        Do While VBQ <> 0
            Dim vVariable, vValue As String
            Dim VBEQ, VOB1, VCB1 As Long

            VBQ = InStr(StartIndex, msGSMCommandLine, "#", CompareMethod.Binary)
            ' Each delimiter is searched from StartIndex on its own, so a token missing "=", "["
            ' or "]" pairs with a later token's delimiters or gives a negative Mid length, which
            ' raises an error into the handler.
            VBEQ = InStr(StartIndex, msGSMCommandLine, "=", CompareMethod.Binary)
            VOB1 = InStr(StartIndex, msGSMCommandLine, "[", CompareMethod.Binary)
            VCB1 = InStr(StartIndex, msGSMCommandLine, "]", CompareMethod.Binary)

            If VBQ = 0 Then
                Exit Do
            End If

            ' The name sits between "#" and "="; the value sits between "[" and "]".
            vVariable = Mid(msGSMCommandLine, VBQ + 1, VBEQ - (VBQ + 1))
            vValue = Mid(msGSMCommandLine, VOB1 + 1, VCB1 - (VOB1 + 1))

            ' Names match in any case. Unknown names are skipped silently.
            Select Case UCase$(vVariable)

                Case "GSM"
                    ' The first GSM value is taken as the child session ID; a later GSM token with
                    ' a different value aborts parsing.
                    If GSMIDChild = vbNullString Then
                        msGSMIDChild = vValue
                    ElseIf msGSMIDChild <> vValue Then
                        GSMErrorMsg = "Error initializing child session - " & vbCrLf & msGSMCommandLine
                        Exit Function
                    Else
                        'This GSM ID is the same as the one used the first time.
                        msGSMIDChild = vValue
                    End If

                    newFile = GetIniFileName()

                    If newFile <> vbNullString Then
                        msSessionAddress = NGGetProfileString("GSM", "SessionAddress", "1.1.1.1", newFile)
                    End If

                    ' The child session is opened while parsing, so the GSM token must be present
                    ' for a session to exist; tokens after it are still parsed.
                    If Not InitializeGSMChildSession() Then
                        GSMErrorMsg = "Error initializing child session" & " - "
                        Exit Function
                    End If

                Case "PERSONID"

                    ' Values other than the GSM ID are stored in lower case, so later comparisons
                    ' see lower-case text.
                    msExternalPersonID = LCase$(vValue)

                    ' An empty PERSONID token ends parsing with a "no valid match" error rather
                    ' than being taken as "no patient".
                    If msExternalPersonID <> vbNullString Then
                        mbPersonIDPassed = True
                    Else
                        mbPersonIDPassed = False
                        GSMErrorMsg = "Error initializing child session." & Chr(13) & Chr(10) & "There is not a valid match for the patient that you are requesting." & vbCrLf & msGSMCommandLine
                        Exit Function
                    End If

                Case "PERSONIDTYPE"
                    msPersonIDType = LCase$(vValue)

                Case "PERSONIDEXTERNALSYSTEM"
                    msPersonIDExternalSystem = LCase$(vValue)

                Case "TYPEOFFUNCTION"
                    msTypeOfFunction = LCase$(vValue)

                Case "NAMEOFFUNCTION"
                    msNameOfFunction = LCase$(vValue)

                Case "ENCOUNTERID"
                    msSiemensEncounterID = LCase$(vValue)

                Case "ACTION"
                    msAction = LCase$(vValue)

                Case "CHILDSTATEPREFIX"
                    msChildStatePrefix = LCase$(vValue)

                Case "USERIDEXTERNALSYSTEM"
                    msUserIDExternalSystem = LCase$(vValue)

                ' These three flags are only ever set to True here; a value other than "Y" leaves
                ' the current setting as it is.
                Case "NOENCALWAYSCREATE"
                    If UCase$(vValue) = "Y" Then
                        mbNoEncAlwaysCreate = True
                    End If

                Case "ENCEXISTSALWAYSCREATE"
                    If UCase$(vValue) = "Y" Then
                        mbEncExistsAlwaysCreate = True
                    End If

                Case "ADDTOEXISTINGENC"
                    If UCase$(vValue) = "Y" Then
                        mbAddToExistingEnc = True
                    End If


            End Select

            ' The next search begins just after this token's closing bracket.
            StartIndex = VCB1 + 1
        Loop

        ' Reached once no further "#" is found, including when the command line holds no tokens at
        ' all.
        Return True

ErrorHandler:
        ' The error is shown to the user and the function returns False.
        MsgBox("Error: " & Err.Description, vbCritical)
    End Function


#End Region

#Region "Imported GSM Code"


    '***********************************************
    Private Function InitializeGSMChildSession() As Boolean
        '***********************************************

        On Error GoTo ErrorHandler

        Dim lRet As Integer

        ' Set True up front; each GSM failure below returns False explicitly with the nonzero
        ' return code stored in GSMErrorMsg.
        InitializeGSMChildSession = True
        msErrorMsg = vbNullString

        'Changed 10/17/05 to handle the change of time to minutes
        mlTimeout = mlTimeout * 60

        ' Each GSM call returns 0 on success; the calls must run in this order (library init, open
        ' manager, get session), each using the previous one's result.
        lRet = GsmInitialize(0)
        If lRet = 0 Then

            ' The handle for the child session manager is kept in mlSessionHandleChild and is
            ' later used by GSMTerminateSession to end and close it.
            lRet = GsmOpenSessionManager(msSessionAddress, 67, mlSessionHandleChild)
            If lRet = 0 Then

                ' Passes the child session ID with the language, logoff, timeout, external user
                ' and session-key fields; msSessionKey is the key GSMCrypto later imports.
                lRet = GsmGetSession(mlSessionHandleChild, msGSMIDChild, msAuthServType, msAuthServName, msLanguage, msLogoffUrl, msLogoffTargetFrame, mlTimeout, msGSMExternalUserIDChild, msSessionKey)

                If lRet <> 0 Then
                    GSMErrorMsg = lRet
                    Return False
                End If

            Else
                GSMErrorMsg = lRet
                Return False
            End If

        Else
            GSMErrorMsg = lRet
            Return False
        End If

        Exit Function
ErrorHandler:
        ' The message box is shown and the function returns the True set at the start.
        MsgBox("Error: " & Err.Description, vbCritical)
        Exit Function

    End Function

    '***********************************************
    Private Function GSMCrypto(Optional ByVal gsmMode As Short = 0) As Boolean
        '***********************************************
        Dim lRet As Integer

        ' A mode of 0 means "use the stored miGSMMode".
        If gsmMode = 0 Then
            gsmMode = miGSMMode
        End If

        ' Starts as True; every failing GSM call below sets it to False and stores the code in
        ' GSMErrorMsg.
        GSMCrypto = True

        'Changed 10/17/05 to handle the change of time to minutes
        Dim lTimeout As Integer = mlTimeout * 60

        ' Cryptography must be initialized and the session key imported before any decrypt, hash
        ' or encrypt call.
        lRet = GsmInitializeCryptography(mlSessionHandleCrypto)
        If lRet = 0 Then

            lRet = GsmImportKey(mlSessionHandleCrypto, msSessionKey)
            If lRet = 0 Then

                Select Case gsmMode

                    ' Mode 2 decrypts msEncryptedCommandLine into msUnencryptedCommandLine;
                    ' cryptography is ended whether or not decryption succeeded.
                    Case 2
                        lRet = GsmDecryptData(mlSessionHandleCrypto, msEncryptedCommandLine, msUnencryptedCommandLine)
                        If lRet <> 0 Then
                            GSMErrorMsg = lRet
                            GSMCrypto = False
                        End If
                        GsmTerminateCryptography(mlSessionHandleCrypto)

                    Case Else  'mbGSMModeAccept
                        ' The setup URL is hashed only when one is set; otherwise msHashedURL
                        ' keeps whatever it already held.
                        If msExtSystemSetupURL <> vbNullString Then
                            lRet = GsmCreateHash(mlSessionHandleCrypto, msExtSystemSetupURL, msHashedURL)
                        End If

                        ' For a SIGNATURE parent the unencrypted parameters are added between the
                        ' hash and the encrypted extra parameters; e.g. "GSH=" & hash &
                        ' unencrypted & addl, while other parents get "GSH=" & hash & addl.
                        If msExtSystemTypeParent = "SIGNATURE" Then
                            lRet = GsmEncryptData(mlSessionHandleCrypto, "GSH=" & msHashedURL & msGSMUnencryptedParms & msGSMEncryptedAddlParms, msEncryptedHashedURL)
                        Else
                            lRet = GsmEncryptData(mlSessionHandleCrypto, "GSH=" & msHashedURL & msGSMEncryptedAddlParms, msEncryptedHashedURL)
                        End If

                        ' Only the encryption result is checked here; a failed hash leaves lRet
                        ' overwritten by the encrypt call.
                        If lRet <> 0 Then
                            '6/7/02 added so that error values were actually assigned/returned
                            GSMErrorMsg = lRet
                            GSMCrypto = False
                            GsmTerminateCryptography(mlSessionHandleCrypto)
                            Exit Function
                        End If

                        ' On this path, cryptography is ended after encryption has succeeded.
                        lRet = GsmTerminateCryptography(mlSessionHandleCrypto)

                End Select

            Else
                GSMErrorMsg = lRet
                GSMCrypto = False
            End If
        Else
            GSMErrorMsg = lRet
            GSMCrypto = False
        End If

    End Function

    '***********************************************

    Public Function GSMTerminateSession(Optional ByVal gsmMode As Short = 0) As Boolean
        '***********************************************
        '  Terminates (logs out) the GSM session
        '***********************************************
        Dim lRet As Long

        ' As in GSMCrypto, 0 falls back to miGSMMode; mode 2 ends the child session, any other
        ' mode the parent session.
        If gsmMode = 0 Then
            gsmMode = miGSMMode
        End If

        GSMTerminateSession = False
        ' Each of the three calls runs only if the one before it returned 0; True comes back only
        ' when all three succeed, otherwise the first nonzero code is stored in GSMErrorMsg.
        If gsmMode = 2 Then
            lRet = GsmEndSession(mlSessionHandleChild, msGSMIDChild)
            If lRet = 0 Then
                lRet = GsmCloseSessionManager(mlSessionHandleChild)
                If lRet = 0 Then
                    lRet = GsmTerminate()
                    If lRet = 0 Then
                        GSMTerminateSession = True
                    Else
                        GSMErrorMsg = lRet
                    End If
                Else
                    GSMErrorMsg = lRet
                End If
            Else
                GSMErrorMsg = lRet
            End If
        Else
            '6/7/02 re-fixed 6/6/02 comments (reversed if conditional)
            If mlSessionHandleChild = mlSessionHandleParent Then
                ' When parent and child share one handle, the parent handle is only cleared and no
                ' GSM call is made, so the function returns False.
                mlSessionHandleParent = 0
            Else
                lRet = GsmEndSession(mlSessionHandleParent, msGSMIDParent)
                If lRet = 0 Then
                    lRet = GsmCloseSessionManager(mlSessionHandleParent)
                    If lRet = 0 Then
                        lRet = GsmTerminate()
                        If lRet = 0 Then
                            GSMTerminateSession = True
                        Else
                            GSMErrorMsg = lRet
                        End If
                    Else
                        GSMErrorMsg = lRet
                    End If
                Else
                    GSMErrorMsg = lRet
                End If
            End If
        End If

    End Function

#End Region

#Region "Breaking out Gsm session area"


    Private Function InsertActiveStations(ByVal sActivity As String) As Boolean
        Dim sStationID As String = String.Empty
        Dim sbSql As New StringBuilder
        Dim listParam As New List(Of SmartParam)
        Dim fResult As Boolean = False

        'Change variables to one dimentional fixed string
        Dim NGIni As New FixedLengthString(50)

        'Create Station ID
        sStationID = GetStationID()

        ' The activity is matched in any case; values other than DELETE or INSERT return False
        ' with no database work.
        If UCase(sActivity) = "DELETE" Then

            ' Rows are matched by the external system ID and this machine's station ID.
            DeleteActiveStationRecords(Convert.ToString(mlExtSystemIDChild), sStationID)

            fResult = True

        ElseIf UCase(sActivity) = "INSERT" Then
            ' Guid is a value type, so Nothing gives Guid.Empty; an ID that is not exactly 36
            ' characters after trimming is sent as Guid.Empty.
            Dim guidPersonId As Guid = Nothing
            Dim guidEncounterId As Guid

            'populate person id
            If Not msNGPersonID = vbNullString Then
                ' The 36-character check guards the Guid constructor, which needs a full
                ' hyphenated GUID string.
                If msNGPersonID.Trim.Length = 36 Then
                    guidPersonId = New Guid(msNGPersonID)
                End If
            End If

            'populate encounter
            If msNGEncounterID.Trim.Length = 36 Then
                guidEncounterId = New Guid(msNGEncounterID)
            Else
                guidEncounterId = Nothing
            End If

            ' Reads the ActiveStations Tag from ngconfig.ini into a fixed 50-character buffer; the
            ' buffer's full padded value is sent as @tag.
            GetPrivateProfileString("ActiveStations", "Tag", vbNullString, NGIni.Value, Len(NGIni.Value), "ngconfig.ini")
            listParam.Add(New SmartParam("@station_id", sStationID, ParameterDirection.Input))

            listParam.Add(New SmartParam("@enterprise_id", msGSMEnterpriseID, ParameterDirection.Input))
            listParam.Add(New SmartParam("@practice_id", msGSMPracticeID, ParameterDirection.Input))
            listParam.Add(New SmartParam("@person_id", guidPersonId, ParameterDirection.Input))
            ' Convert.ToInt32 throws if msGSMNGUserID is empty or not numeric, so the user must be
            ' resolved before INSERT.
            listParam.Add(New SmartParam("@user_id", Convert.ToInt32(msGSMNGUserID), ParameterDirection.Input))
            listParam.Add(New SmartParam("@enc_id", guidEncounterId, ParameterDirection.Input))
            listParam.Add(New SmartParam("@product_id", Convert.ToString(mlExtSystemIDChild), ParameterDirection.Input))
            listParam.Add(New SmartParam("@function_name", msNameOfFunction, ParameterDirection.Input))
            listParam.Add(New SmartParam("@function_type", msTypeOfFunction, ParameterDirection.Input))
            ' The SAML token is stored in the jsession_id column.
            listParam.Add(New SmartParam("@jsession_id", msSamlToken, ParameterDirection.Input))
            'Add tag for active stations table
            listParam.Add(New SmartParam("@tag", NGIni.Value, ParameterDirection.Input))

            sbSql.Append("INSERT INTO active_stations ( ")
            sbSql.Append("station_id, enterprise_id, practice_id, person_id, ")
            sbSql.Append("user_id, enc_id, product_id, function_name, function_type, create_timestamp, modify_timestamp, jsession_id, tag ")
            sbSql.Append(") VALUES (")
            sbSql.Append("@station_id, @enterprise_id, @practice_id, @person_id, ")
            ' Both timestamps come from the database server clock via GETDATE(), not the client.
            sbSql.Append("@user_id, @enc_id, @product_id, @function_name, @function_type, GETDATE(), GETDATE(), @jsession_id, @tag ")
            sbSql.Append(") ")
            ' The database client is disposed after the insert; an exception from the insert
            ' propagates to the caller.
            Using db = UserSecurityDBClient.GetDatabaseClient()
                db.ExecuteNonQuery(sbSql.ToString(), listParam.ToArray)
            End Using

            ' True is returned once ExecuteNonQuery returns without an exception.
            fResult = True
        End If

        Return fResult
    End Function

#End Region

    ''' <summary>
    ''' The stored JSessionId is checked first; clJsessionId is checked only when JSessionId is
    ''' empty. A session ID that fails validation is cleared so it is not reused.
    ''' </summary>
    Public Function VerifySamlToken(ByVal sSamlToken As String) As USER_VALIDATION_ERROR_CODES
        Dim xCodes As USER_VALIDATION_ERROR_CODES
        Dim xClaims As Dictionary(Of String, String)

        If AALayer.JSessionId <> "" And AALayer.JSessionId <> Nothing Then
            'check to see if anonymous token is still valid
            xClaims = AALayer.JSessionIdIsValid(AALayer.JSessionId)
            ' An empty claim set, or one without HttpResponseCode, counts as failure.
            If xClaims.Count = 0 Then
                xCodes = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                AALayer.JSessionId = ""
            ElseIf xClaims.ContainsKey("HttpResponseCode") Then
                ' If HttpResponseCode is present but not "OK", xCodes keeps its default and the
                ' stored ID is not cleared.
                If xClaims.Item("HttpResponseCode").ToUpper = "OK" Then
                    xCodes = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                End If
            Else
                xCodes = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                AALayer.JSessionId = ""
            End If
        ElseIf AALayer.clJsessionId <> "" And AALayer.clJsessionId <> Nothing Then
            'check to see if anonymous token is still valid
            xClaims = AALayer.JSessionIdIsValid(AALayer.clJsessionId)
            If xClaims.Count = 0 Then
                xCodes = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                AALayer.clJsessionId = ""
            ElseIf xClaims.ContainsKey("HttpResponseCode") Then
                If xClaims.Item("HttpResponseCode").ToUpper = "OK" Then
                    Dim dSession As Dictionary(Of String, String)
                    Dim sUserId As String = ""
                    ' For the clJsessionId path, success also needs an SSO session for this
                    ' station carrying a sessionUserId.
                    dSession = AALayer.DoesSSOSessionExist(GetStationID)
                    If dSession.ContainsKey("sessionUserId") Then
                        sUserId = dSession.Item("sessionUserId")
                        msUserID = sUserId
                        If msUserID <> "" Or msUserID <> Nothing Then
                            Dim dt As SmartDataTable
                            ' User, practice and enterprise fields are taken from the first row
                            ' returned for the user, so at least one row must come back.
                            dt = AALayer.GetExistingSSOSessionInformation(msUserID)
                            msLoginID = CType(dt(0)("login_id"), NGValue).GetString
                            msPracticeID = CType(dt(0)("practice_id"), NGValue).GetString
                            msPracticeName = CType(dt(0)("practice_name"), NGValue).GetString
                            msEnterpriseID = CType(dt(0)("enterprise_id"), NGValue).GetString
                            msEnterpriseName = CType(dt(0)("enterprise_name"), NGValue).GetString
                            xCodes = USER_VALIDATION_ERROR_CODES.VALIDATION_SUCCESSFUL
                        End If
                    Else
                        xCodes = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                    End If
                End If
            Else
                xCodes = USER_VALIDATION_ERROR_CODES.VALIDATION_FAILED
                AALayer.clJsessionId = ""
            End If
        End If
        Return xCodes
    End Function

    Private Function FormatGUIDValues(ByVal sValue As String) As String

        ' Turns a GUID string into a SQL literal: a 36-character value becomes '...' in single
        ' quotes, while empty or any other length becomes NULL; e.g. "abc" yields NULL.
        If sValue = vbNullString Or String.IsNullOrEmpty(sValue) Or Not Len(sValue) = 36 Then
            sValue = "NULL"
        Else
            sValue = "'" & sValue & "'"
        End If

        Return sValue
    End Function


End Class
