' Builds the launch URL for a child session in an external system. The URL draws on the user's
' security groups, the external system setup row and the current patient and encounter. The class
' also tracks the child session's workflow state and queries session status. BuildUnencryptedParms
' checks group access, loads the setup row into fields, resolves external patient and encounter
' IDs and forms a per-system query string. BuildURL then joins those fields with the parent
' session ID and the encrypted part into msChildURL, so it must run second. Database work goes
' through UserSecurityDBClient, whose connection string DBConnectionString sets.
Imports GalraNo.Data
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.Core
Imports System.Text.RegularExpressions

Partial Public Class NGCUserAccessToken

    Public Enum PERSISTENCE
        TRANSIENT = 0
        PERSISTENT = 1
    End Enum

    Public Enum DEPTH_MODES
        FLAT = 0
        SHALLOW = 1
        NO_ONDEMAND = 2
        DEEP = 3
    End Enum

    ''' <summary>
    ''' Matches the standard EventHandler signature (sender plus EventArgs), so a handler written
    ''' for EventHandler fits it.
    ''' </summary>
    Public Delegate Sub LoginScreenDisplayedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The first four values say what must happen to the stored row, while the last three mark a
    ''' connect, store or read in progress.
    ''' </summary>
    Public Enum DATA_AGE
        DATA_UNCHANGED = 0              'no changes to data 
        DATA_OBJECT_CHANGED = 1         'underlying table data has been changed 
        DATA_NEW_OBJECT = 2             'create data in underlying table 
        DATA_OBJECT_DELETED = 3         'delete data in underlying table 
        DATA_CONNECTING = 4 ' state change only - reading requested
        DATA_STORING = 5
        DATA_READING = 6
    End Enum


    ''' <summary>
    ''' Values are distinct powers of two, so rights combine with Or and are tested with And: view
    ''' plus update is 1 Or 4 = 5, and 5 And TBF_DELETE is 0.
    ''' </summary>
    Public Enum TOKEN_BIT_FLAG
        TBF_VIEW = 1
        TBF_ADD = 2
        TBF_UPDATE = 4
        TBF_DELETE = 8
        TBF_PRINT = 16
    End Enum

    Enum USER_VALIDATION_ERROR_CODES
        VALIDATION_FAILED = 0
        VALIDATION_SUCCESSFUL = 1
        LICENSE_ERROR = 2
    End Enum

    ''' <summary>
    ''' Returns True only after the group check passes, the setup row is read and any required
    ''' patient ID is found; each False path sets msErrorMsg first.
    ''' </summary>
    Private Function BuildUnencryptedParms() As Boolean
        Dim bNeedPatientContext As Boolean = False
        Dim bNeedEncounterContext As Boolean = False
        Dim sSQL As New Text.StringBuilder
        Dim oParams As New List(Of SmartParam)
        Dim sQueryName As String = String.Empty
        Dim sExternalSystemPatientID As String = String.Empty
        Dim sExternalSystemEncounterID As String = String.Empty
        Dim sPatIDSystem As String = String.Empty
        Dim sPatIDType As String = String.Empty
        Dim sPatIDSource As String = String.Empty
        Dim sHospRegionCode As String = String.Empty
        Dim iCharCount As Integer = 0
        Dim bRtnVal As Boolean = False
        Dim oDB As DatabaseClient = UserSecurityDBClient.GetDatabaseClient()

        ' The scalar is the literal 1 only when the setup row is not deleted and the user belongs
        ' to a security group of this practice that is linked to it; otherwise it is DBNull.
        oParams.Add(New SmartParam("@ext_system_setup_id", New Guid(msGSMExtSystemSetupID), ParameterDirection.Input))
        oParams.Add(New SmartParam("@user_id", msUserID, ParameterDirection.Input))
        oParams.Add(New SmartParam("@gsm_practice_id", msGSMPracticeID, ParameterDirection.Input))
        sSQL.Append("SELECT 1 access_allowed ")
        sSQL.Append("FROM ext_system_setup B, ext_system_setup_group_xref es, security_groups sg, user_group_xref ugx ")
        sSQL.Append("WHERE B.ext_system_setup_id = @ext_system_setup_id ")
        sSQL.Append("AND B.delete_ind <> 'Y' AND ugx.user_id = @user_id AND sg.practice_id = @gsm_practice_id ")
        sSQL.Append("AND B.ext_system_setup_id = es.ext_system_setup_id  ")
        sSQL.Append("AND es.group_id = sg.group_id ")
        sSQL.Append("AND sg.group_id = ugx.group_id ")

        ' On denial nothing from the setup row has been loaded yet, so the fields below keep their
        ' earlier values.
        If oDB.ExecuteSmartValue(sSQL.ToString, oParams.ToArray).IsDBNull Then
            msErrorMsg = "User does not have group access to this link. "
            Return bRtnVal
        End If

        oParams.Clear()
        oParams.Add(New SmartParam("@ext_system_setup_id", msGSMExtSystemSetupID, ParameterDirection.Input))
        sSQL = sSQL.Clear
        sSQL.Append("SELECT url, query_name, include_pat_context_ind, include_enc_context_ind, addl_parms, addl_parms_encrypt, ")
        sSQL.Append("pat_ext_system_id, pat_id_type, pat_id_source, hosp_region_code ")
        sSQL.Append("FROM ext_system_setup e ")
        sSQL.Append("WHERE e.ext_system_setup_id = @ext_system_setup_id ")



        ' If no setup row exists, the locals stay empty and both context flags stay False, so no
        ' patient or encounter context is requested later.
        Using oRS As New SmartDataReader(sSQL.ToString, oDB, oParams.ToArray)

            If oRS.Read Then

                msExtSystemSetupURL = oRS("url").GetString.Trim
                sQueryName = oRS("query_name").GetString.Trim
                ' Only an exact uppercase Y turns a context flag on; any other text leaves it off.
                bNeedPatientContext = oRS("include_pat_context_ind").GetString = "Y"
                bNeedEncounterContext = oRS("include_enc_context_ind").GetString = "Y"
                msGSMUnencryptedAddlParms = oRS("addl_parms").GetString
                msGSMEncryptedAddlParms = oRS("addl_parms_encrypt").GetString
                ' Each optional column becomes Nothing when empty, so later Trim calls and the
                ' region-code test treat missing and blank values alike.
                If String.IsNullOrEmpty(oRS("pat_ext_system_id").GetString) Then
                    sPatIDSystem = Nothing
                Else
                    sPatIDSystem = oRS("pat_ext_system_id").GetInt32Safe
                End If

                If String.IsNullOrEmpty(oRS("pat_id_type").GetString) Then
                    sPatIDType = Nothing
                Else
                    sPatIDType = oRS("pat_id_type").GetString
                End If

                If String.IsNullOrEmpty(oRS("pat_id_source").GetString) Then
                    sPatIDSource = Nothing
                Else
                    sPatIDSource = oRS("pat_id_source").GetString
                End If

                If String.IsNullOrEmpty(oRS("hosp_region_code").GetString) Then
                    sHospRegionCode = Nothing
                Else
                    sHospRegionCode = oRS("hosp_region_code").GetString.Trim
                End If
            End If
        End Using

        ' In VB, comparing a String to Nothing with = is also true for an empty string, so a blank
        ' person ID fails this check too.
        If bNeedPatientContext And msNGPersonID = Nothing Then
            msErrorMsg = "A patient must be selected for this function to work properly.  Please select a patient in EMR."
            Return False
        End If

        oParams.Clear()
        sSQL = sSQL.Clear
        ' Reset here so an ID left from an earlier call cannot satisfy the missing-ID check below.
        msExternalPersonID = Nothing

        If bNeedPatientContext Then
            If Not String.IsNullOrEmpty(msNGPersonID) Then

                ' Each system type chooses where the external patient ID is read from: the
                ' cross-reference table keyed by the setup's patient ID system, or the person
                ' row's other_id_number.
                Select Case msExtSystemTypeParent
                    Case "INVISION"
                        oParams.Add(New SmartParam("@external_system_id", sPatIDSystem, ParameterDirection.Input))
                        oParams.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                        sSQL.Append("SELECT external_id ")
                        sSQL.Append("FROM person_external_xref ")
                        sSQL.Append("WHERE external_system_id = @external_system_id ")
                        sSQL.Append("AND person_id = @person_id ")


                    Case "SIGNATURE"
                        If bNeedPatientContext Then
                            ' A source code of X reads the cross-reference table; any other
                            ' source, including none, uses other_id_number.
                            If Trim(sPatIDSource) = "X" Then
                                oParams.Add(New SmartParam("@external_system_id", sPatIDSystem, ParameterDirection.Input))
                                oParams.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                                sSQL.Append("SELECT external_id FROM person_external_xref pe ")
                                sSQL.Append("where external_system_id = @external_system_id and person_id = @person_id ")
                            Else
                                oParams.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                                sSQL.Append("SELECT other_id_number AS external_id ")
                                sSQL.Append("FROM person ")
                                sSQL.Append("WHERE person_id = @person_id ")
                            End If
                        End If

                    Case "SOARIAN"
                        If Trim(sPatIDSource) = "O" Then
                            ' Other Id is always stored unchanged in person.other_id_number
                            oParams.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                            sSQL.Append("SELECT other_id_number AS external_id ")
                            sSQL.Append("FROM person ")
                            sSQL.Append("WHERE person_id = @person_id ")
                        Else
                            ' otherwise get it from the Person External XRef table
                            oParams.Add(New SmartParam("@external_system_id", sPatIDSystem, ParameterDirection.Input))
                            oParams.Add(New SmartParam("@person_id", New Guid(msNGPersonID), ParameterDirection.Input))
                            sSQL.Append("SELECT external_id ")
                            sSQL.Append("FROM person_external_xref ")
                            sSQL.Append("WHERE external_system_id = @external_system_id ")
                            sSQL.Append("AND person_id = @person_id ")
                        End If

                    Case "SYNGO"
                        'Siemens syngo (Vessel)
                        'recordID = patient_external_id


                End Select


                ' Only the first row is read. A null external_id becomes an empty string, which
                ' the check below still treats as missing.
                Using oRS As New SmartDataReader(sSQL.ToString, oDB, oParams.ToArray)

                    If oRS.Read Then
                        If oRS("external_id").IsDBNull Then
                            sExternalSystemPatientID = String.Empty
                        Else
                            sExternalSystemPatientID = oRS("external_id").GetString
                        End If
                        msExternalPersonID = sExternalSystemPatientID ' set only if there is a NG person ID
                    End If
                End Using

            End If

            ' Reached only when patient context is required. A missing row or empty ID stops the
            ' launch here with a message for the user.
            If msExternalPersonID = Nothing Then
                msErrorMsg = "Patient context is required for this function and no external cross reference could be found for this patient for this external system. " & vbNewLine & _
                    "Please choose another patient or a different link."
                Return False
            End If

        End If

        oParams.Clear()
        sSQL = sSQL.Clear

        ' The encounter lookup runs only for the two types named here, with an encounter ID and
        ' with encounter context requested; otherwise sExternalSystemEncounterID stays empty.
        If msNGEncounterID <> Nothing AndAlso (msExtSystemTypeParent = "SIGNATURE" Or msExtSystemTypeParent = "INVISION") Then
            ' Invision (Harris-Meditech)
            'recordID = enc_id
            If bNeedEncounterContext Then
                ' Reuses the patient ID system from the setup row as the external system for the
                ' encounter cross-reference.
                oParams.Add(New SmartParam("@external_system_id", sPatIDSystem, ParameterDirection.Input))
                oParams.Add(New SmartParam("@internal_rec_id", New Guid(msNGEncounterID), ParameterDirection.Input))
                sSQL.Append("SELECT external_rec_id ")
                sSQL.Append("FROM intrf_enc_xref ")
                sSQL.Append("WHERE external_system_id = @external_system_id ")
                sSQL.Append("AND internal_rec_id = @internal_rec_id ")
                Using oRS As New SmartDataReader(sSQL.ToString, oDB, oParams.ToArray)
                    If oRS.Read Then
                        If oRS("external_rec_id").IsDBNull Then
                            sExternalSystemEncounterID = String.Empty
                        Else
                            sExternalSystemEncounterID = oRS("external_rec_id").GetString
                        End If
                        ' Strips a leading hospital region code, compared without regard to case:
                        ' with code AB, an external ID ab1234 becomes 1234, while 1234AB is left
                        ' as it is.
                        If sHospRegionCode <> Nothing Then
                            iCharCount = Len(sHospRegionCode)
                            If UCase(Left(sExternalSystemEncounterID, iCharCount)) = UCase(sHospRegionCode) Then
                                sExternalSystemEncounterID = Right(sExternalSystemEncounterID, Len(sExternalSystemEncounterID) - iCharCount)
                            End If
                        End If
                    End If
                End Using
            End If
        End If

        ' Forms the plain query-string part per type. Each piece starts with &, so BuildURL can
        ' append it directly after the encrypted part.
        Select Case msExtSystemTypeParent
            Case "INVISION"
                ' With patient context the menu type is PI and the ID type, patient ID and
                ' encounter number follow: type M, ID 123 and no encounter give
                ' &PTIDT=M&PTID=123&PTNO= with an empty number. Without it the menu type is LP and
                ' no patient fields are sent.
                If bNeedPatientContext Then
                    'recordID = Person.OtherIDNumber
                    msGSMUnencryptedParms = "&NGCHILD=Y&ACTION=CZNAME&CZNAME=" & sQueryName & "&CZMENUTYPE=PI" & _
                        "&PTIDT=" & Trim(sPatIDType) & "&PTID=" & Trim(msExternalPersonID) & "&PTNO=" & Trim(sExternalSystemEncounterID) & "&WORKFLOW_STATE_PREFIX=SIEMENS"
                Else
                    'recordID = Patient Last Name + patient DOB
                    msGSMUnencryptedParms = "&NGCHILD=Y&ACTION=CZNAME&CZNAME=" & sQueryName & "&CZMENUTYPE=LP&WORKFLOW_STATE_PREFIX=SIEMENS"
                End If

            Case "SIGNATURE"
                'recordId = platient_external_id
                If bNeedPatientContext Then
                    msGSMUnencryptedParms = "&_STK_%24T=NPRSGSM0&_DVA_%25IQNUM=" & msExternalPersonID & "&_DVA_%25IQENC=" & Trim(sExternalSystemEncounterID) & "&P115=SIEMENS"
                Else
                    ' Without patient context msExternalPersonID was reset to Nothing above, so
                    ' the ID parameter goes out with an empty value.
                    msGSMUnencryptedParms = "&_STK_%24T=NPRSGSM0&_DVA_%25IQNUM=" & msExternalPersonID & "&P115=SIEMENS"
                End If

            Case "SOARIAN"
                '----------------------------------------------------------------------------------------------------
                '  SOARIAN  - 
                '  recordID = External System Person ID
                '----------------------------------------------------------------------------------------------------
                If bNeedPatientContext Then
                    msGSMUnencryptedParms = "&PTIDType=" & Trim(sPatIDType) & "&PTID=" & msExternalPersonID
                Else
                    ' Nothing concatenates as an empty string in BuildURL, so the URL then carries
                    ' only the additional parameters.
                    msGSMUnencryptedParms = Nothing
                End If

            Case "SYNGO"
                'Siemens syngo (Vessel)
                'recordID = patient_external_id

        End Select

        ' A type matching no case leaves msGSMUnencryptedParms as it was and still returns True.
        bRtnVal = True

        Return bRtnVal

    End Function
    ''' <summary>
    ''' Looks up the external user ID mapped to the numeric internal user ID for the parent external
    ''' system and stores it in msGSMExternalUserIDParent. Returns True only when that ID is
    ''' non-empty.
    ''' </summary>
    Private Function SetGSMExternalUserFromNGUser() As Boolean
        Dim sSQL As New Text.StringBuilder
        Dim oParams As New List(Of SmartParam)
        Dim bRtnVal As Boolean = False

        ' Convert.ToInt32 throws if msUserID is not a whole number, whereas the group check passes
        ' the same ID as a string.
        oParams.Add(New SmartParam("@internal_rec_id", Convert.ToInt32(msUserID), ParameterDirection.Input))
        oParams.Add(New SmartParam("@external_system_id", mlExtSystemIDParent, ParameterDirection.Input))
        sSQL.Append("SELECT external_rec_id ")
        sSQL.Append("FROM external_user_xref ")
        sSQL.Append("WHERE internal_rec_id = @internal_rec_id ")
        sSQL.Append("and external_system_id = @external_system_id ")

        Using oDB As DatabaseClient = UserSecurityDBClient.GetDatabaseClient
            msGSMExternalUserIDParent = oDB.ExecuteSmartValue(sSQL.ToString, oParams.ToArray).GetString
        End Using

        If Not String.IsNullOrEmpty(msGSMExternalUserIDParent) Then
            bRtnVal = True
        End If

        Return bRtnVal

    End Function
    ''' <summary>
    ''' Joins the setup URL, the parent session ID, the encrypted part and the plain parameters into
    ''' msChildURL. It reads fields filled by BuildUnencryptedParms, so that method must run first.
    ''' </summary>
    Private Sub BuildURL()
        Dim sFullURL As String = String.Empty
        On Error GoTo errHandler
        Select Case msExtSystemTypeParent
            Case "INVISION"
                '----------------------------------------------------------------------------------------------------
                '  INVISION  - 
                '    <ext_system_setup.url> ?GSM=<GSM_WC_Id>:<Encrypted URL> <secured GSM Immutable Parameter>
                '      These strings are not encrypted, obfuscated, or padded.
                '      &NGCHILD=Y&
                '      ACTION=CZNAME&
                '      CZNAME=<HHA | TCC>&
                '      CZMENUTYPE=LP&
                '      WORKFLOW_STATE_PREFIX=SIEMENS
                '      Append the following if the Patient ID is passed:
                '      CZMENUTYPE=PI&PTIDT=E.g("M")&PTID=E.g("CJ133420")&PTNO=E.g("078620-       ")
                '----------------------------------------------------------------------------------------------------
                sFullURL = msExtSystemSetupURL & "?GSM=" & msGSMIDParent & ":" & msEncryptedHashedURL & msGSMUnencryptedParms & msGSMUnencryptedAddlParms

            ' This type appends only the additional parameters; the msGSMUnencryptedParms value
            ' built for it is not part of this string.
            Case "SIGNATURE"
                '----------------------------------------------------------------------------------------------------
                '  SIGNATURE  - 
                '    <ext_system_setup.url> ?GSM=<GSM_WC_Id>:<Encrypted URL> <secured GSM Immutable Parameter>
                '      These strings are not encrypted, obfuscated, or padded.
                '      &NGCHILD=Y          !! Identify this child session as launching from our system
                '      &_STK_%24T=NPRSGSM0 !! The "query name" - Canned query in eImage
                '      &_DVA_%25IQNUM      !! Use our patient_external_id for "Find" processing - search Person.OtherIDNumber
                '      &_DVA_%25IQEND      !! Populated from person_external_xref.external_id
                '----------------------------------------------------------------------------------------------------
                sFullURL = msExtSystemSetupURL & "?GSM=" & msGSMIDParent & ":" & msEncryptedHashedURL & msGSMUnencryptedAddlParms

            Case "SOARIAN"
                '----------------------------------------------------------------------------------------------------
                '  SOARIAN  - 
                '    <ext_system_setup.url> ?GSM=<GSM_WC_Id>:<Encrypted URL> <unsecured GSM Immutable Parameter> <unsecured Additional Parameter>
                '    Query String format is:   &PTIDType=XX&PTID=###
                '        unEncrypted Parms: &PTIDType=XX&PTID=###
                '        unEncrypted AddlParms: e.g. "&PAT_TYP=I&PAT_MGT_SETG=1"
                '----------------------------------------------------------------------------------------------------
                sFullURL = msExtSystemSetupURL & "?GSM=" & msGSMIDParent & ":" & msEncryptedHashedURL & msGSMUnencryptedParms & msGSMUnencryptedAddlParms

            ' This case adds nothing, so sFullURL stays empty, as it does for any unmatched type,
            ' and msChildURL becomes empty.
            Case "SYNGO"
                'Siemens syngo (Vessel)

        End Select

        msChildURL = sFullURL
        Exit Sub

' On an error, msChildURL keeps its earlier value and the caller gets no signal beyond the message
' box.
errHandler:
        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)

    End Sub
    ''' <summary>
    ''' Stores the child workflow state under a name made from msChildStatePrefix plus _WF_STATE.
    ''' The state is recorded before any reset logic, so it is kept even when the session is then
    ''' ended.
    ''' </summary>
    Function GSMSetChildWorkflowState( _
        ByVal sValue As String _
        ) As Boolean

        On Error GoTo ErrHandler

        GSMSetChildWorkflowState = True

        GsmRegisterUserMapping( _
            mlSessionHandleChild, _
            msGSMIDChild, _
            msChildStatePrefix & "_WF_STATE", _
            sValue)

        ' Only a value equal to zero triggers session teardown and clearing of context; any other
        ' value is just recorded.
        Select Case sValue
            Case 0
                If miGSMMode = 2 Or miGSMMode = 3 Then    ' Web Client or EIE Browser
                    InsertActiveStations("DELETE")   ' By Terminating "myGSM" first, the call to status will throw an appropriate Session Expired message.
                    If GSMGetSessionStateNG() <> 0 Then
                        ' If the session is still live and termination reports success, the
                        ' function returns False at once and the context fields below are not
                        ' cleared.
                        If GSMTerminateSession(0) Then
                            GSMSetChildWorkflowState = False
                            Exit Function
                        End If
                    End If
                End If
                ' Clears practice, enterprise, patient and encounter context so a later launch
                ' cannot carry over the previous patient or encounter.
                msGSMPracticeID = Nothing
                msGSMEnterpriseID = Nothing
                msExternalPersonID = Nothing
                msExternalEncounterID = Nothing
                msNGEncounterID = Nothing
                msNGPersonID = Nothing
                mlExtSystemIDChild = Nothing
                mbPersonIDPassed = Nothing
        End Select

        Exit Function
' Any error, including one from the registration call, returns False after the message box.
ErrHandler:
        MsgBox("Error: " & Err.Description, MsgBoxStyle.Critical)
        GSMSetChildWorkflowState = False

    End Function

    ''' <summary>
    ''' The setter also pushes the string into UserSecurityDBClient, which the database methods here
    ''' reach through GetDatabaseClient, so it must be set before they run. The getter returns only
    ''' the local copy.
    ''' </summary>
    Public Property DBConnectionString() As String
        Set(ByVal DBConnectionString As String)
            msConnectionString = DBConnectionString
            UserSecurityDBClient.ConnectionString = DBConnectionString
        End Set
        Get
            Return msConnectionString
        End Get
    End Property

    Public Property GSMEvaluatedCommandLine() As Boolean
        Set(Value As Boolean)
            mbEvaluatedCommandLine = Value
        End Set
        Get
            GSMEvaluatedCommandLine = mbEvaluatedCommandLine
        End Get
    End Property

    ''' <summary>
    ''' A mode of 0 means use the stored miGSMMode. Mode 2 uses the child handle and ID, and every
    ''' other value uses the parent's.
    ''' </summary>
    Function GSMNotifySessionNG(Optional ByVal gsmMode As Short = 0) As Long

        If gsmMode = 0 Then
            gsmMode = miGSMMode
        End If

        If gsmMode = 2 Then     ' child of NG
            GSMNotifySessionNG = GsmNotifySessionVB(mlSessionHandleChild, msGSMIDChild)
        Else
            GSMNotifySessionNG = GsmNotifySessionVB(mlSessionHandleParent, msGSMIDParent)
        End If

    End Function

    ''' <summary>
    ''' Uses the same mode choice as GSMNotifySessionNG, passing the activity interval and timeout
    ''' fields along with the handle and ID.
    ''' </summary>
    Function GSMGetSessionStateNG(Optional ByVal gsmMode As Short = 0) As Long
        If gsmMode = 0 Then
            gsmMode = miGSMMode
        End If
        '****** Three variations (Technical, iEHS, TIE)
        If gsmMode = 2 Then     ' child of NG
            GSMGetSessionStateNG = GsmGetSessionState(mlSessionHandleChild, msGSMIDChild, mlActivityInterval, mlTimeout)
        Else
            GSMGetSessionStateNG = GsmGetSessionState(mlSessionHandleParent, msGSMIDParent, mlActivityInterval, mlTimeout)
        End If

    End Function

    ''' <summary>
    ''' Read by GSMGetSessionStateNG, which passes it to GsmGetSessionState.
    ''' </summary>
    Public Property GSMActivityInterval() As Long
        Get
            GSMActivityInterval = mlActivityInterval
        End Get
        Set(ByVal Value As Long)
            mlActivityInterval = Value
        End Set
    End Property

    ''' <summary>
    ''' The form is given this token, and the message reads GSMEnterpriseID and GSMPracticeID back
    ''' from it after Go returns. Using disposes the form afterwards.
    ''' </summary>
    Public Sub TestShowEnterprisePractice(sEnterprises As String, sPractices As String)
        Using oForm As New frmEnterprisePractice
            oForm.UserAccessToken = Me
            oForm.Enterprises = sEnterprises
            oForm.Practices = sPractices
            oForm.Go()
            MessageBox.Show("EnterpriseID = " & GSMEnterpriseID & "; PracticeID = " & GSMPracticeID)
        End Using
    End Sub

    Public Property NoEncAlwaysCreate() As Boolean
        Get
            NoEncAlwaysCreate = mbNoEncAlwaysCreate
        End Get
        Set(ByVal Value As Boolean)
            mbNoEncAlwaysCreate = Value
        End Set
    End Property

    Public Property EncExistsAlwaysCreate() As Boolean
        Get
            EncExistsAlwaysCreate = mbEncExistsAlwaysCreate
        End Get
        Set(ByVal Value As Boolean)
            mbEncExistsAlwaysCreate = Value
        End Set
    End Property

    Public Property AddToExistingEnc() As Boolean
        Get
            AddToExistingEnc = mbAddToExistingEnc
        End Get
        Set(ByVal Value As Boolean)
            mbAddToExistingEnc = Value
        End Set
    End Property

    ''' <summary>
    ''' A blank value or Nothing counts as valid, so an optional URL may be left empty.
    ''' </summary>
    Public Function IsValidWebURL(ByVal sURL As String) As Boolean

        Select Case sURL
            Case "", Nothing
                IsValidWebURL = True
                Exit Function
        End Select

        ' The pattern needs an http or https scheme, a host, an optional numeric port and an
        ' optional path with query and fragment. Only the start is anchored, so text after a
        ' matching prefix is not checked.
        If Not Regex.IsMatch(sURL, "^http[s]?://(([^/:\.[:space:]]+(\.[^/:\.[:space:]]+)*)|([0-9](\.[0-9]{3})))(:[0-9]+)?((/[^?#[:space:]]+)(\?[^#[:space:]]+)?(\#.+)?)?") Then
            IsValidWebURL = False
            Exit Function
        End If

        IsValidWebURL = True

    End Function

    Public Property EntPractCancelled() As Boolean
        Get
            Return mbEntPractCancelled
        End Get
        Set(value As Boolean)
            mbEntPractCancelled = value
        End Set
    End Property

End Class
