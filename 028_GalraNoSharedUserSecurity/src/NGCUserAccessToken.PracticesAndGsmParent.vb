' Works out which enterprise and practice the current user acts in, and opens the session that a
' child URL is built from. GetPracticeList first tries the open encounter, then the patient's
' charts, then the user's security groups. A single match is stored in msGSMEnterpriseID and
' msGSMPracticeID, and several matches go to frmEnterprisePractice for the user to pick one.
' CreateGSMChildURL runs its steps in a fixed order and stops at the first that fails, leaving a
' prefix in GSMErrorMsg. InitializeGSMParentSession sets up the parent session handle and ID, and
' RegisterUserMappings then registers the user's other external systems on that handle.
Imports GalraNo.Shared.PermissionSets
Imports GalraNo.Data

Partial Public Class NGCUserAccessToken
    Implements IUserAccessToken

    ''' <summary>
    ''' Resolves the enterprise and practice from the encounter first, then the patient, then the
    ''' user's security groups. It returns False only when the user lacks access to the encounter's
    ''' practice, the patient's single practice or the given practice that holds the patient's
    ''' chart, or cancels the selection.
    ''' </summary>
    Public Function GetPracticeList(Optional sEnterpriseIDIn As String = Nothing, Optional sPracticeIDIn As String = Nothing, Optional iUserID As Integer = Nothing) As Boolean
        ' One builder serves every query in turn and is emptied with Clear before each new
        ' statement, so text from an earlier query never leaks into the next one.
        Dim sSQL As New Text.StringBuilder
        Dim spList As New List(Of SmartParam)
        Dim iCount As Integer
        ' These two hold quoted, comma-separated lists such as 'E1','E2', built in matching order
        ' so the Nth enterprise pairs with the Nth practice.
        Dim sEnterpriseID As String = String.Empty
        Dim sPracticeID As String = String.Empty
        Dim sEntID As String = String.Empty
        Dim sPractID As String = String.Empty
        Dim fEnterprisePractice As frmEnterprisePractice = Nothing
        Dim hDBClient As DatabaseClient = Nothing

        WriteToLoginLogFile("Entering NGCUserAccessToken.GetPracticeList iUserID=" & CStr(iUserID))
        Try
            ' Each return path below ends in the outer Finally, which disposes this client and
            ' writes the exit log line.
            hDBClient = UserSecurityDBClient.GetDatabaseClient()

            ' In Visual Basic, comparing a string to Nothing also matches an empty string, so both
            ' null and "" become String.Empty here, and the later .Length and IsNullOrEmpty checks
            ' never see a null.
            If sEnterpriseIDIn = Nothing Then
                sEnterpriseIDIn = String.Empty
            End If
            If sPracticeIDIn = Nothing Then
                sPracticeIDIn = String.Empty
            End If
            ' For an Integer, Nothing is 0, so an omitted argument and an explicit 0 both end up
            ' as 0, and 0 later chooses msGSMNGUserID over iUserID.
            If iUserID = Nothing Then
                iUserID = 0
            End If

            ' A 36-character value is a GUID in its hyphenated text form. An encounter found here
            ' takes precedence over the patient and the user's groups, and its practice must be in
            ' one of the user's security groups as a patient's single practice must; if no row
            ' matches, the lookup falls through to the patient.
            If msNGEncounterID.Length = 36 Then
                ' New Guid throws on 36 characters that do not parse as a GUID; the exception
                ' leaves the method after the Finally block has run.
                spList.Add(New SmartParam("@enc_id", New Guid(msNGEncounterID), ParameterDirection.Input))
                sSQL.Append("SELECT enterprise_id, practice_id ")
                sSQL.Append("FROM patient_encounter ")
                sSQL.Append("WHERE enc_id = @enc_id ")

                Using rdrServers As New SmartDataReader(sSQL.ToString, hDBClient, spList.ToArray)
                    ' Only the first row is read; iCount becomes 1 only if a row was found, and
                    ' that decides whether the access check below runs.
                    If rdrServers.Read Then
                        msGSMEnterpriseID = CType(rdrServers("enterprise_id"), Core.NGValue).GetString
                        msGSMPracticeID = CType(rdrServers("practice_id"), Core.NGValue).GetString
                        iCount = 1
                    End If
                End Using
                If iCount = 1 Then
                    spList.Clear()
                    spList.Add(New SmartParam("@user_id", msGSMNGUserID, ParameterDirection.Input))
                    spList.Add(New SmartParam("@practice_id", msGSMPracticeID, ParameterDirection.Input))
                    spList.Add(New SmartParam("@enterprise_id", msGSMEnterpriseID, ParameterDirection.Input))
                    sSQL = sSQL.Clear
                    sSQL.Append("SELECT sg.enterprise_id, sg.practice_id ")
                    sSQL.Append("FROM security_groups sg join user_group_xref ugx on sg.group_id = ugx.group_id ")
                    sSQL.Append("where ugx.user_id = @user_id and sg.enterprise_id  = @enterprise_id and sg.practice_id = @practice_id")
                    ' A null or empty first value means no security group row ties this user to
                    ' that enterprise and practice, so the method fails with the message rather
                    ' than falling through.
                    If DirectCast(hDBClient.ExecuteSmartValue(sSQL.ToString, spList.ToArray), Core.NGValue).IsNullOrEmpty Then
                        msErrorMsg = "." & vbCrLf & "User is not authorized in the practice where the patient's chart exists.  Please grant user access to proper practice(s)."
                        Return False
                    End If
                    Return True
                End If
            End If

            ' Because of the same Nothing comparison rule, this is true only for a non-empty
            ' person ID.
            If msNGPersonID <> Nothing Then
                If msNGPersonID.Length = 36 Then
                    ' With both IDs supplied, a chart of the patient in that practice makes them the
                    ' stored IDs, and the practice must be in one of the user's security groups as
                    ' the patient's single practice must. A count of zero falls through to the
                    ' security group lookup below instead of failing.
                    If sEnterpriseIDIn.Length = 36 AndAlso sPracticeIDIn.Length = 36 Then 'user passes in specific enterprise ID and practice ID
                        iCount = 0
                        spList.Clear()
                        spList.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                        spList.Add(New SmartParam("@practice_id", sPracticeIDIn, ParameterDirection.Input))
                        spList.Add(New SmartParam("@enterprise_id", sEnterpriseIDIn, ParameterDirection.Input))
                        sSQL = sSQL.Clear
                        ' The count only confirms that the patient has a chart in the requested
                        ' practice; the practice itself comes from the arguments, not from this
                        ' row.
                        sSQL.Append("SELECT count(*) count ")
                        sSQL.Append("FROM patient ")
                        sSQL.Append("WHERE person_id = @person_id and practice_id = @practice_id and enterprise_id = @enterprise_id  ")

                        ' A count of zero leaves the stored IDs untouched, and control drops to
                        ' the security group lookup.
                        Dim iReturnCount As Integer = CType(hDBClient.ExecuteSmartValue(sSQL.ToString, spList.ToArray), Core.NGValue).GetInt32Safe
                        If iReturnCount > 0 Then
                            msGSMEnterpriseID = sEnterpriseIDIn
                            msGSMPracticeID = sPracticeIDIn

                            spList.Clear()
                            spList.Add(New SmartParam("@user_id", msGSMNGUserID, ParameterDirection.Input))
                            spList.Add(New SmartParam("@practice_id", msGSMPracticeID, ParameterDirection.Input))
                            spList.Add(New SmartParam("@enterprise_id", msGSMEnterpriseID, ParameterDirection.Input))
                            sSQL = sSQL.Clear
                            sSQL.Append("SELECT sg.enterprise_id, sg.practice_id ")
                            sSQL.Append("FROM security_groups sg join user_group_xref ugx on sg.group_id = ugx.group_id ")
                            sSQL.Append("where ugx.user_id = @user_id and sg.enterprise_id  = @enterprise_id and sg.practice_id = @practice_id")
                            If DirectCast(hDBClient.ExecuteSmartValue(sSQL.ToString, spList.ToArray), Core.NGValue).IsNullOrEmpty Then
                                msErrorMsg = "." & vbCrLf & "User is not authorized in the practice where the patient's chart exists.  Please grant user access to proper practice(s)."
                                Return False
                            End If
                            Return True
                        End If
                    Else
                        ' Without a requested practice, every chart of the patient is gathered, so
                        ' iCount ends as the number of practices holding a chart.
                        iCount = 0
                        sEnterpriseID = String.Empty
                        sPracticeID = String.Empty

                        spList.Clear()
                        spList.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                        sSQL = sSQL.Clear
                        sSQL.Append("SELECT enterprise_id, practice_id ")
                        sSQL.Append("FROM patient ")
                        sSQL.Append("WHERE person_id = @person_id ")
                        Using rdrServers As New SmartDataReader(sSQL.ToString, hDBClient, spList.ToArray)
                            ' Two charts, in E1/P1 and E1/P2, give sEnterpriseID = 'E1','E1',
                            ' sPracticeID = 'P1','P2' and iCount = 2.
                            Do While rdrServers.Read
                                iCount = iCount + 1
                                If Not String.IsNullOrEmpty(sEnterpriseID) Then
                                    sEnterpriseID = sEnterpriseID & ","
                                End If
                                sEnterpriseID = sEnterpriseID & "'" & CType(rdrServers("enterprise_id"), Core.NGValue).GetString & "'"
                                If Not String.IsNullOrEmpty(sPracticeID) Then
                                    sPracticeID = sPracticeID & ","
                                End If
                                sPracticeID = sPracticeID & "'" & CType(rdrServers("practice_id"), Core.NGValue).GetString & "'"
                            Loop
                        End Using
                        ' With zero or several charts, no practice is chosen here and the security
                        ' group lookup decides instead.
                        If iCount = 1 Then 'it belongs to a single practice
                            ' With a single row the lists hold one quoted value, so removing the
                            ' quotes turns 'E1' into E1.
                            msGSMEnterpriseID = sEnterpriseID.Replace("'", "")
                            msGSMPracticeID = sPracticeID.Replace("'", "")

                            spList.Clear()
                            spList.Add(New SmartParam("@user_id", msGSMNGUserID, ParameterDirection.Input))
                            spList.Add(New SmartParam("@practice_id", msGSMPracticeID, ParameterDirection.Input))
                            spList.Add(New SmartParam("@enterprise_id", msGSMEnterpriseID, ParameterDirection.Input))
                            sSQL = sSQL.Clear
                            sSQL.Append("SELECT sg.enterprise_id, sg.practice_id ")
                            sSQL.Append("FROM security_groups sg join user_group_xref ugx on sg.group_id = ugx.group_id ")
                            sSQL.Append("where ugx.user_id = @user_id and sg.enterprise_id  = @enterprise_id and sg.practice_id = @practice_id")

                            If DirectCast(hDBClient.ExecuteSmartValue(sSQL.ToString, spList.ToArray), Core.NGValue).IsNullOrEmpty Then
                                msErrorMsg = "." & vbCrLf & "User is not authorized in the practice where the patient's chart exists.  Please grant user access to proper practice(s)."
                                Return False
                            End If

                            Return True
                        End If
                    End If
                End If
            End If

            ' The counter and lists are reset so that the security group rows are counted on their
            ' own, not added to any patient rows gathered above.
            iCount = 0
            sEnterpriseID = String.Empty
            sPracticeID = String.Empty
            spList.Clear()
            sSQL = sSQL.Clear

            If Not String.IsNullOrEmpty(sEnterpriseID) AndAlso Not String.IsNullOrEmpty(sPracticeID) Then
                spList.Add(New SmartParam("@user_id", Convert.ToInt32(msGSMNGUserID), ParameterDirection.Input))
                spList.Add(New SmartParam("@enterprise_id_list", sEnterpriseID, ParameterDirection.Input))
                spList.Add(New SmartParam("@practice_id_list", sPracticeID, ParameterDirection.Input))

                sSQL.Append("SELECT sg.enterprise_id, sg.practice_id ")
                sSQL.Append("FROM security_groups sg ")
                sSQL.Append("JOIN user_group_xref ugx ON sg.group_id = ugx.group_id ")
                sSQL.Append("WHERE ugx.user_id = @user_id ")
                sSQL.Append("AND sg.enterprise_id IN (@enterprise_id_list) ")
                sSQL.Append("AND sg.practice_id IN (@practice_id_list)")
            ElseIf Not String.IsNullOrEmpty(sPracticeIDIn) AndAlso Not String.IsNullOrEmpty(sEnterpriseIDIn) Then
                spList.Add(New SmartParam("@user_id", Convert.ToInt32(iUserID), ParameterDirection.Input))
                spList.Add(New SmartParam("@practice_id", sPracticeIDIn, ParameterDirection.Input))
                spList.Add(New SmartParam("@enterprise_id", sEnterpriseIDIn, ParameterDirection.Input))

                sSQL.Append("SELECT count(*) count ")
                sSQL.Append("FROM security_groups sg ")
                sSQL.Append("JOIN user_group_xref ugx ON sg.group_id = ugx.group_id ")
                sSQL.Append("WHERE ugx.user_id = @user_id and sg.practice_id = @practice_id and sg.enterprise_id = @enterprise_id ")
            Else
                ' A caller-supplied user ID lists that user's groups with duplicates removed;
                ' otherwise the token's own user is used without DISTINCT.
                If iUserID <> 0 Then
                    spList.Add(New SmartParam("@user_id", Convert.ToInt32(iUserID), ParameterDirection.Input))
                    sSQL.Append("SELECT distinct sg.enterprise_id, sg.practice_id ")
                    sSQL.Append("FROM security_groups sg ")
                    sSQL.Append("JOIN user_group_xref ugx ON sg.group_id = ugx.group_id ")
                    sSQL.Append("WHERE ugx.user_id = @user_id ")
                Else

                    ' Convert.ToInt32 throws if msGSMNGUserID is not numeric text.
                    spList.Add(New SmartParam("@user_id", Convert.ToInt32(msGSMNGUserID), ParameterDirection.Input))
                    sSQL.Append("SELECT sg.enterprise_id, sg.practice_id ")
                    sSQL.Append("FROM security_groups sg ")
                    sSQL.Append("JOIN user_group_xref ugx ON sg.group_id = ugx.group_id ")
                    sSQL.Append("WHERE ugx.user_id = @user_id ")
                End If
            End If

            Using rdrServers As New SmartDataReader(sSQL.ToString, hDBClient, spList.ToArray)
                Do While rdrServers.Read
                    ' This is the same test as the branch that built the count query, so in this
                    ' case the reader yields the single count row, not group rows.
                    If Not String.IsNullOrEmpty(sPracticeIDIn) AndAlso Not String.IsNullOrEmpty(sEnterpriseIDIn) Then
                        ' Any matching group accepts the requested enterprise and practice as they
                        ' stand and returns at once.
                        If CType(rdrServers("count"), Core.NGValue).GetInt32Safe > 0 Then
                            msGSMEnterpriseID = sEnterpriseIDIn
                            msGSMPracticeID = sPracticeIDIn
                            Return True
                        Else
                            ' With no match, the lookup widens to all of the caller's groups so
                            ' that the user can pick from them below.
                            spList.Clear()
                            spList.Add(New SmartParam("@user_id", Convert.ToInt32(iUserID), ParameterDirection.Input))
                            sSQL = sSQL.Clear
                            sSQL.Append("SELECT sg.enterprise_id, sg.practice_id ")
                            sSQL.Append("FROM security_groups sg ")
                            sSQL.Append("JOIN user_group_xref ugx ON sg.group_id = ugx.group_id ")
                            sSQL.Append("WHERE ugx.user_id = @user_id ")

                            ' A second client is opened because the outer reader is still open on
                            ' hDBClient; Using disposes both the client and its reader when the
                            ' inner loop ends.
                            Using hDBClientSecond = UserSecurityDBClient.GetDatabaseClient(), rdrServers_second As New SmartDataReader(sSQL.ToString, hDBClientSecond, spList.ToArray)
                                Do While rdrServers_second.Read
                                    iCount = iCount + 1
                                    If Not String.IsNullOrEmpty(sEnterpriseID) Then
                                        sEnterpriseID = sEnterpriseID & ","
                                    End If
                                    sEnterpriseID = sEnterpriseID & "'" & CType(rdrServers_second("enterprise_id"), Core.NGValue).GetString & "'"
                                    If Not String.IsNullOrEmpty(sPracticeID) Then
                                        sPracticeID = sPracticeID & ","
                                    End If
                                    sPracticeID = sPracticeID & "'" & CType(rdrServers_second("practice_id"), Core.NGValue).GetString & "'"
                                Loop
                            End Using
                        End If
                    Else
                        ' Group rows build the same paired lists as the patient rows, one entry
                        ' per row.
                        iCount = iCount + 1
                        If Not String.IsNullOrEmpty(sEnterpriseID) Then
                            sEnterpriseID = sEnterpriseID & ","
                        End If
                        sEnterpriseID = sEnterpriseID & "'" & CType(rdrServers("enterprise_id"), Core.NGValue).GetString & "'"
                        If Not String.IsNullOrEmpty(sPracticeID) Then
                            sPracticeID = sPracticeID & ","
                        End If
                        sPracticeID = sPracticeID & "'" & CType(rdrServers("practice_id"), Core.NGValue).GetString & "'"
                    End If
                Loop
            End Using

            'Cache Current User's practice list
            If iCount = 1 Then 'it belongs to a single practice
                ' Exactly one group row is taken as the user's practice without asking.
                msGSMEnterpriseID = Replace(sEnterpriseID, "'", "")
                msGSMPracticeID = Replace(sPracticeID, "'", "")

                Return True
            ElseIf iCount > 1 Then 'let the user select which practice
                ' Several rows mean the user must choose, and the form receives the paired lists
                ' along with this token.
                Try
                    fEnterprisePractice = New frmEnterprisePractice()
                    ' The form gets this token as well as the lists.
                    fEnterprisePractice.UserAccessToken = Me
                    fEnterprisePractice.Enterprises = sEnterpriseID
                    fEnterprisePractice.Practices = sPracticeID
                    With fEnterprisePractice
                        ' A False Status after Go is treated as a cancel.
                        .Go()
                        If Not .Status Then
                            mbEntPractCancelled = True
                            ' Exit Function in a Boolean function returns False, and
                            ' mbEntPractCancelled tells the caller that it was a cancel and not a
                            ' denial.
                            Exit Function
                        End If
                    End With
                Finally
                    ' The Finally disposes the form even when the cancel path leaves the function.
                    If fEnterprisePractice IsNot Nothing Then
                        fEnterprisePractice.Dispose()
                    End If
                End Try
            End If

            ' This is also reached with iCount = 0, and then True is returned with the stored
            ' enterprise and practice IDs left as they were before the call.
            Return True
        Finally
            If hDBClient IsNot Nothing Then hDBClient.Dispose()
            ' sEntID and sPractID are never assigned in this method, so the logged IDs are always
            ' empty.
            WriteToLoginLogFile("Returning NGCUserAccessToken.GetPracticeList iUserID=" & CStr(iUserID) & " sEnterpriseID=" & sEntID & " sPracticeID=" & sPractID)
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when every step in the chain succeeds. On failure, GSMErrorMsg holds a
    ''' prefix naming the step, and msErrorMsg has been reset at the start.
    ''' </summary>
    Public Function CreateGSMChildURL() As Boolean
        Dim bResult As Boolean = False
        Dim sParentIniFile As String
        msErrorMsg = Nothing

        If SetExternalSystem(1) Then
            sParentIniFile = GetIniFileName()

            If sParentIniFile <> Nothing Then
                ' The default is returned when the key or file is missing; the check below treats
                ' that default, like an empty value, as a missing session address.
                msSessionAddress = NGGetProfileString("GSM", "SessionAddress", "1.1.1.1:28241", sParentIniFile)
            End If

            ' And, unlike AndAlso, evaluates both comparisons, which does no harm for string
            ' comparisons.
            If msSessionAddress <> Nothing And msSessionAddress <> "1.1.1.1:28241" Then
                ' Each step relies on state from the one before: the external user, then the
                ' parent session handle and ID, then the parameters that GSMCrypto turns into the
                ' URL.
                If SetGSMExternalUserFromNGUser() Then
                    If InitializeGSMParentSession() Then
                        If BuildUnencryptedParms() Then
                            If GSMCrypto(1) Then
                                bResult = True
                                ' BuildURL runs only after GSMCrypto(1) has succeeded.
                                BuildURL()
                            Else
                                GSMErrorMsg = "Error building URL - "
                            End If
                        Else
                            GSMErrorMsg = "Error obtaining parms for URL - "
                        End If
                    Else
                        GSMErrorMsg = "Error initializing the parent session - "
                    End If
                Else
                    GSMErrorMsg = "Error obtaining external user ID - "
                End If
            Else
                GSMErrorMsg = "Error obtaining session address from INI file - "
            End If
        Else
            GSMErrorMsg = "Error obtaining the external system - "
        End If

        Return bResult
    End Function
    ''' <summary>
    ''' Returns True only when every call it makes reports 0. A nonzero code is written to
    ''' GSMErrorMsg and the function returns False, and so does a runtime error after the error
    ''' handler has shown its message box.
    ''' </summary>
    Private Function InitializeGSMParentSession() As Boolean
        Dim lReturnCode As Long
        Dim sIniFile As String = String.Empty
        Dim sSourceName As String = String.Empty

        On Error GoTo errorhandler
        Dim bResult As Boolean = True
        msErrorMsg = Nothing

        ' mlTimeout holds minutes, so 20 becomes 1200 seconds for GsmStartSession.
        Dim lTimeout As Integer = mlTimeout * 60  'convert minutes to seconds
        lReturnCode = 0

        ' Modes 0 and 1 open a new parent session; any other mode reuses the child session that
        ' already exists.
        If miGSMMode = 0 Or miGSMMode = 1 Then  'not reverse launchpad
            sSourceName = String.Empty

            sIniFile = GetIniFileName()
            If sIniFile <> Nothing Then
                ' The data source name, "NGProd" unless the INI file gives another, is used to
                ' build the session's source label.
                sSourceName = NGGetProfileString("Data Sources", "Source1", "NGProd", sIniFile)
            End If

            ' Each library call returns 0 on success; any other code stops the sequence, so later
            ' calls never run on a session that failed to set up.
            lReturnCode = GsmInitialize(0)

            If lReturnCode <> 0 Then
                GSMErrorMsg = CStr(lReturnCode)
                Return False
            End If

            'This is required due to licensing requirements implemented by Plexus effective
            '3Q10.
            lReturnCode = GsmOpenSessionManager(msSessionAddress, CType(67, Byte), mlSessionHandleParent)

            If lReturnCode <> 0 Then
                GSMErrorMsg = CStr(lReturnCode)
                Return False
            End If

            ' The source label is "NG" followed by the data source name, so "NGProd" gives
            ' "NGNGProd"; the minute-based timeout is passed in seconds.
            lReturnCode = GsmStartSession(mlSessionHandleParent, "NG", _
                                                "NG" & sSourceName, Nothing, Nothing, Nothing, lTimeout, _
                                                          msGSMNGUserID, msGSMIDParent, msSessionKey)
            If lReturnCode <> 0 Then
                GSMErrorMsg = CStr(lReturnCode)
                Return False
            End If

            'Register the current user as a user mapping
            lReturnCode = GsmRegisterUserMapping(mlSessionHandleParent, _
                msGSMIDParent, _
                msExtSystemOtherIDParent, _
                msGSMExternalUserIDParent)
            ' The other mappings are registered before the return code of the primary mapping is
            ' checked, so they are attempted even when that call failed.
            Call RegisterUserMappings()
            If lReturnCode <> 0 Then
                GSMErrorMsg = CStr(lReturnCode)
                Return False
            End If

        Else  'reverse launcpad

            ' In reverse mode the child session's handle and ID stand in for the parent's, so the
            ' mappings that follow are registered on the child session.
            mlSessionHandleParent = mlSessionHandleChild
            msGSMIDParent = msGSMIDChild

            'Register the current user as a user mapping in the child session
            lReturnCode = GsmRegisterUserMapping(mlSessionHandleParent, _
                msGSMIDParent, _
                msExtSystemOtherIDParent, _
                msGSMExternalUserIDParent)
            ' Here a nonzero code only clears bResult, and the code is checked again below.
            Call RegisterUserMappings()
            If lReturnCode <> 0 Then
                GSMErrorMsg = CStr(lReturnCode)
                bResult = False
            End If

        End If

        ' Any nonzero lReturnCode skips this return and reaches Exit Function, which returns the
        ' default False.
        If lReturnCode = 0 Then
            Return bResult
        End If
        Exit Function

errorhandler:
        ' A runtime error shows a message box and returns False through Exit Function, without
        ' setting GSMErrorMsg.
        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)
        Exit Function

    End Function
    ''' <summary>
    ''' Registers, on the parent session, every external system the user is linked to other than the
    ''' parent's own system. Each call's return code overwrites the last and none are checked, so
    ''' one failed mapping does not stop the rest.
    ''' </summary>
    Private Sub RegisterUserMappings()
        Dim sSQL As New Text.StringBuilder
        Dim spList As New List(Of SmartParam)
        Dim lReturnCode As Long
        Dim sExternalID As String = String.Empty
        Dim sExternalRecID As String = String.Empty
        ' this query relies upon the fact that users ids are the same across all databases

        Try
            ' Convert.ToInt32 throws on a non-numeric msUserID; the Catch below reports it in a
            ' message box instead of raising it.
            spList.Add(New SmartParam("@internal_rec_id", Convert.ToInt32(msUserID), ParameterDirection.Input))
            spList.Add(New SmartParam("@external_system_id", mlExtSystemIDParent, ParameterDirection.Input))

            sSQL.Append("select ex.external_rec_id, es.external_gsm_id ")
            sSQL.Append("From external_user_xref ex join external_system es on ex.external_system_id = es.external_system_id ")
            sSQL.Append("where ex.internal_rec_id = @internal_rec_id and ")
            ' The parent's own system is excluded because InitializeGSMParentSession registers
            ' that mapping itself.
            sSQL.Append("ex.external_system_id <> @external_system_id")
            Using hDBClient As DatabaseClient = UserSecurityDBClient.GetDatabaseClient

                Using rdrServers As New SmartDataReader(sSQL.ToString, hDBClient, spList.ToArray)
                    ' Each row pairs the user's record ID in another external system with that
                    ' system's external GSM ID, and both are passed to the register call for this
                    ' row.
                    Do While rdrServers.Read
                        sExternalID = CType(rdrServers("external_gsm_id"), Core.NGValue).GetString
                        sExternalRecID = CType(rdrServers("external_rec_id"), Core.NGValue).GetString
                        'make a GSM system call for each of the records returned
                        lReturnCode = GsmRegisterUserMapping(mlSessionHandleParent, _
                                                msGSMIDParent, _
                                                sExternalID, _
                                                sExternalRecID)
                    Loop
                End Using
            End Using
        Catch ex As Exception
            ' Errors appear only as a message box; the caller gets no failure result, since this
            ' is a Sub.
            MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
