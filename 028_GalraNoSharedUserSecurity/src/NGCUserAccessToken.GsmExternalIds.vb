' Resolves identities that come from an external system into this application's own database keys:
' the signed-in user, the person, the encounter, a template and the external system's details.
' Every result is written to the token's member fields instead of being returned; the Boolean
' results are True on most paths. Because of that, the fields each lookup reads, such as
' msAuthServName, msExternalPersonID, msNGEncounterID or msGSMExtSystemSetupID, must already be
' set before it runs. Each query opens its own database client and passes values as SmartParam
' parameters rather than in the SQL text.
#Region "Options"
Option Explicit On
#End Region

#Region "Imports Statements"
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports GalraNo.Data
Imports System.Security.Cryptography.X509Certificates
Imports GalraNo.Core
Imports GalraNo.Shared
Imports System.Data
#End Region

Partial Public Class NGCUserAccessToken
    Implements IUserAccessToken
#Region "Class Variables"
#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Finds the internal user ID for the externally signed-in user and copies it to msUserID. When
    ''' msUserIDExternalSystem is set, it first reads that system's external_gsm_id. A non-empty
    ''' result routes through GsmGetUserMapping with the child session handle and child GSM ID;
    ''' otherwise the xref table is searched directly by msGSMExternalUserIDChild. Returns True only
    ''' when the found ID parses as a non-negative integer.
    ''' </summary>
    Private Function SetGSMNGUserFromExternalUser() As Boolean
        Dim strSQLQuery As New StringBuilder
        Dim SqlParams As New List(Of SmartParam)
        ' Despite its prefix, this holds the external_gsm_id text from external_system. It stays
        ' empty when msUserIDExternalSystem is empty or the lookup finds nothing.
        Dim intExtSystemID As String = String.Empty
        Dim strExtUsrID As String = String.Empty
        Dim fRtnVal As Boolean = False

        Try

            SqlParams.Add(New SmartParam("@UserIDExternalSystem", msUserIDExternalSystem))

            ' VB compares a string with Nothing as if it were an empty string, so this test and
            ' the later ones treat Nothing and "" alike.
            If msUserIDExternalSystem <> Nothing Then
                strSQLQuery.Append("SELECT external_gsm_id FROM external_system WHERE external_system_id = @UserIDExternalSystem")

                Using db = UserSecurityDBClient.GetDatabaseClient()
                    intExtSystemID = db.ExecuteSmartValue(strSQLQuery.ToString, SqlParams.ToArray).GetString
                End Using
            End If

            'Clear the params and strSQL
            SqlParams.Clear()
            ' The builder and parameter list are reused, so they must be emptied here. Otherwise
            ' the old SELECT text and a duplicate @UserIDExternalSystem parameter would carry into
            ' the next query.
            strSQLQuery = strSQLQuery.Clear

            If intExtSystemID <> Nothing Then  'Search for UserID based on the GSMUserID and sGSMExternalUserID
                ' Cleared so a value from an earlier call cannot survive when the mapping below is
                ' skipped or finds no user.
                msGSMNGUserID = String.Empty
                If Not String.IsNullOrEmpty(mlSessionHandleChild) AndAlso Not String.IsNullOrEmpty(msGSMIDChild) Then
                    ' The query below runs only if strExtUsrID is non-empty after this call.
                    GsmGetUserMapping(mlSessionHandleChild, msGSMIDChild, intExtSystemID, strExtUsrID)
                    SqlParams.Add(New SmartParam("@GSMSessionUserID", strExtUsrID))
                    SqlParams.Add(New SmartParam("@UserIDExternalSystem", msUserIDExternalSystem))

                    ' An empty mapping result skips the query and leaves msGSMNGUserID empty.
                    If Not String.IsNullOrEmpty(strExtUsrID) Then
                        ' Joining user_mstr keeps only xref rows that point to an existing user.
                        ' Unlike the queries in the other branch, this one does not filter on
                        ' delete_ind.
                        strSQLQuery.Append("SELECT i.internal_rec_id NGUserID FROM external_user_xref i ")
                        strSQLQuery.Append("INNER JOIN user_mstr u ON i.internal_rec_id = u.user_id ")
                        strSQLQuery.Append("WHERE i.external_rec_id = @GSMSessionUserID ")
                        strSQLQuery.Append("AND i.external_system_id = @UserIDExternalSystem")

                        Using db = UserSecurityDBClient.GetDatabaseClient()
                            msGSMNGUserID = db.ExecuteSmartValue(strSQLQuery.ToString, SqlParams.ToArray).GetString
                        End Using
                    End If
                End If
            Else   'We have the GSMUserID already, so find the NGUserID
                ' Reached when no external_gsm_id was found. The external system is then
                ' identified through msAuthServName instead.
                If msUserIDExternalSystem = Nothing Then
                    SqlParams.Add(New SmartParam("@external_rec_id", msGSMExternalUserIDChild))
                    SqlParams.Add(New SmartParam("@external_gsm_id", msAuthServName))

                    ' Here msAuthServName is matched against external_system.external_gsm_id, and
                    ' only users whose delete_ind is 'N' are returned.
                    strSQLQuery.Append("SELECT i.internal_rec_id NGUserID FROM external_user_xref i ")
                    strSQLQuery.Append("JOIN external_system e on i.external_system_id = e.external_system_id ")
                    strSQLQuery.Append("INNER JOIN user_mstr u on i.internal_rec_id = u.user_id ")
                    strSQLQuery.Append("WHERE i.external_rec_id = @external_rec_id ")
                    strSQLQuery.Append("and e.external_gsm_id = @external_gsm_id ")
                    strSQLQuery.Append("and u.delete_ind = 'N' ")

                    Using db = UserSecurityDBClient.GetDatabaseClient()
                        msGSMNGUserID = db.ExecuteSmartValue(strSQLQuery.ToString, SqlParams.ToArray).GetString
                    End Using
                Else
                    ' Here msUserIDExternalSystem is set but its external_gsm_id lookup gave
                    ' nothing. This query compares msAuthServName directly with
                    ' external_user_xref.external_system_id rather than going through
                    ' external_system.
                    SqlParams.Add(New SmartParam("@external_rec_id", msGSMExternalUserIDChild))
                    SqlParams.Add(New SmartParam("@external_gsm_id", msAuthServName))

                    strSQLQuery.Append("SELECT internal_rec_id NGUserID FROM external_user_xref i ")
                    strSQLQuery.Append("INNER JOIN user_mstr u on i.internal_rec_id = u.user_id ")
                    strSQLQuery.Append("WHERE external_rec_id = @external_rec_id ")
                    strSQLQuery.Append("and external_system_id = @external_gsm_id ")
                    strSQLQuery.Append("and u.delete_ind = 'N' ")

                    Using db = UserSecurityDBClient.GetDatabaseClient()
                        msGSMNGUserID = db.ExecuteSmartValue(strSQLQuery.ToString, SqlParams.ToArray).GetString
                    End Using
                End If
            End If

            ' An empty or non-numeric ID makes Convert.ToInt32 throw, so it ends in the Catch with
            ' False. A negative ID leaves msUserID unchanged and also returns False.
            If Convert.ToInt32(msGSMNGUserID) >= 0 Then
                msUserID = msGSMNGUserID
                fRtnVal = True
            End If
        Catch ex As Exception
            ' Errors are shown to the user in a message box rather than rethrown, so callers only
            ' see the False result.
            MessageBox.Show(ex.Message)
        End Try

        Return fRtnVal
    End Function


    ''' <summary>
    ''' Reads the template_id whose template_name equals msNameOfFunction into msGSMTemplateID.
    ''' There is no Try here, so database errors reach the caller.
    ''' </summary>
    Private Sub GetGSMTemplateIDFromTemplateName()
        Dim strSQLQuery As String = String.Empty
        Dim SqlParams As New List(Of SmartParam)

        SqlParams.Add(New SmartParam("@template_name", msNameOfFunction))

        strSQLQuery = "SELECT template_id FROM templates WHERE template_name = @template_name"

        Using db = UserSecurityDBClient.GetDatabaseClient()
            msGSMTemplateID = db.ExecuteSmartValue(strSQLQuery, SqlParams.ToArray).GetString
        End Using
    End Sub

    ''' <summary>
    ''' Fills msNGPersonID from the first source that applies, in this order: the encounter GUID, an
    ''' other_id_number, a person_external_xref entry, and finally person_nbr. It always returns
    ''' True, so a missing match shows only in msNGPersonID. Conversion and database errors
    ''' propagate because there is no Try.
    ''' </summary>
    Private Function SetNGPersonID() As Boolean
        Dim strSQLQuery As New StringBuilder
        Dim SqlParams As New List(Of SmartParam)
        Dim lPersonNbr As Integer = -1
        Dim fRtnVal As Boolean = False

        ' A length of 36 matches the hyphenated GUID text form of 8-4-4-4-12 hex digits.
        ' msNGEncounterID must not be Nothing here, and a 36-character string that is not a valid
        ' GUID makes New Guid throw.
        If msNGEncounterID.Length = 36 Then
            SqlParams.Add(New SmartParam("@enc_id", New Guid(msNGEncounterID)))

            ' person_id is cast to text so GetString returns the GUID as a string, the same form
            ' the other branches produce.
            strSQLQuery.Append("SELECT CAST(person_id AS VARCHAR(36)) person_id ")
            strSQLQuery.Append("FROM patient_encounter pe ")
            strSQLQuery.Append("WHERE enc_id = @enc_id ")

            Using db = UserSecurityDBClient.GetDatabaseClient()
                msNGPersonID = db.ExecuteSmartValue(strSQLQuery.ToString, SqlParams.ToArray).GetString
            End Using

        ElseIf msPersonIDType = "other_id" Then
            SqlParams.Add(New SmartParam("@other_id_number", msExternalPersonID))

            strSQLQuery.Append("SELECT CAST(person_id AS VARCHAR(36)) person_id ")
            strSQLQuery.Append("FROM person ")
            strSQLQuery.Append("WHERE other_id_number = @other_id_number ")

            Using db = UserSecurityDBClient.GetDatabaseClient()
                msNGPersonID = db.ExecuteSmartValue(strSQLQuery.ToString, SqlParams.ToArray).GetString
            End Using

        ElseIf msPersonIDExternalSystem <> Nothing Then ' for other external systems like peoplesoft
            SqlParams.Add(New SmartParam("@external_person_id", msExternalPersonID))
            SqlParams.Add(New SmartParam("@person_id_external_system", msPersonIDExternalSystem))


            strSQLQuery.Append("SELECT cast(person_id as varchar(36)) person_id ")
            strSQLQuery.Append("FROM person_external_xref where external_id = @external_person_id ")
            strSQLQuery.Append("and external_system_id = @person_id_external_system ")


            Using db = UserSecurityDBClient.GetDatabaseClient()
                msNGPersonID = db.ExecuteSmartValue(strSQLQuery.ToString, SqlParams.ToArray).GetString
            End Using

        Else
            ' A non-numeric msExternalPersonID makes Convert.ToInt32 throw. An empty one falls
            ' back to -1, and the query still runs with that number.
            If msExternalPersonID <> Nothing Then
                lPersonNbr = Convert.ToInt32(msExternalPersonID)
            Else
                lPersonNbr = -1
            End If

            SqlParams.Add(New SmartParam("@person_nbr", lPersonNbr))

            strSQLQuery.Append("SELECT CAST(person_id AS VARCHAR(36)) person_id ")
            strSQLQuery.Append("FROM person ")
            strSQLQuery.Append("WHERE person_nbr = @person_nbr ")

            Using db = UserSecurityDBClient.GetDatabaseClient()
                msNGPersonID = db.ExecuteSmartValue(strSQLQuery.ToString, SqlParams.ToArray).GetString
            End Using
        End If

        fRtnVal = True
        Return fRtnVal
    End Function

    ''' <summary>
    ''' Maps the external encounter ID through intrf_enc_xref, limited to the system whose
    ''' external_gsm_id equals msAuthServName, and stores the internal enc_id in msNGEncounterID.
    ''' Always returns True.
    ''' </summary>
    Private Function SetNGEncounterID() As Boolean
        Dim strSQLQuery As New StringBuilder
        Dim SqlParams As New List(Of SmartParam)
        Dim fRtnVal As Boolean = False

        SqlParams.Add(New SmartParam("@external_rec_id", msSiemensEncounterID))
        SqlParams.Add(New SmartParam("@external_gsm_id", msAuthServName))

        strSQLQuery.Append("SELECT CAST(enc_id AS VARCHAR(36)) enc_id ")
        strSQLQuery.Append("FROM patient_encounter pe ")
        strSQLQuery.Append("JOIN intrf_enc_xref i ON pe.enc_id = i.internal_rec_id ")
        strSQLQuery.Append("JOIN external_system e ON i.external_system_id = e.external_system_id ")
        strSQLQuery.Append("WHERE i.external_rec_id = @external_rec_id ")
        strSQLQuery.Append("AND e.external_gsm_id = @external_gsm_id ")

        Using db = UserSecurityDBClient.GetDatabaseClient()
            Dim sValue As SmartValue = db.ExecuteSmartValue(strSQLQuery.ToString, SqlParams.ToArray)
            ' Only a non-null result overwrites msNGEncounterID, so with no match the earlier
            ' value is kept. SetNGPersonID's GUID branch reads that same field.
            If sValue.Value IsNot Nothing Then
                msNGEncounterID = sValue.GetString
            End If
        End Using

        fRtnVal = True

        Return fRtnVal
    End Function
    ''' <summary>
    ''' Loads one external_system row into the child fields in open-windows mode, or into the parent
    ''' fields in any other mode. Only the first row is read; if none is found, the fields keep
    ''' their previous values. Always returns True.
    ''' </summary>
    Private Function SetExternalSystem(Optional iGsmMode As Short = 0) As Boolean

        Dim strSQLQuery As New StringBuilder
        Dim SqlParams As New List(Of SmartParam)
        Dim fRtnVal As Boolean = False

        ' When the caller passes GsmModeNotKnown, the token's stored miGSMMode decides the branch
        ' instead.
        If iGsmMode = UserSecurity.GsmMode.GsmModeNotKnown Then iGsmMode = miGSMMode

        If iGsmMode = UserSecurity.GsmMode.GsmModeOpenWindows Then
            strSQLQuery.Append("SELECT external_system_id, external_system_name, external_gsm_id, external_type ")
            strSQLQuery.Append("FROM external_system e ")

            ' An explicit person external system ID takes priority. Otherwise the system is found
            ' by matching msAuthServName to its external_gsm_id.
            If msPersonIDExternalSystem <> Nothing Then
                strSQLQuery.Append("where e.external_system_id = @external_system_id ")
                SqlParams.Add(New SmartParam("@external_system_id", msPersonIDExternalSystem))
            Else
                strSQLQuery.Append("WHERE e.external_gsm_id = @external_gsm_id ")
                SqlParams.Add(New SmartParam("@external_gsm_id", msAuthServName))
            End If

            Using db = UserSecurityDBClient.GetDatabaseClient()
                Using sdr = New SmartDataReader(strSQLQuery.ToString, db, SqlParams.ToArray)
                    If sdr.Read Then
                        mlExtSystemIDChild = sdr("external_system_id").GetInt32Safe
                        msExtSystemNameChild = sdr("external_system_name").GetString.Trim
                        msExtSystemOtherIDChild = sdr("external_gsm_id").GetString.Trim
                        msExtSystemTypeChild = sdr("external_type").GetString.Trim

                        If Not String.IsNullOrEmpty(msExtSystemOtherIDChild) Then
                            ' When an other ID is present, the type is cut to the text after the
                            ' first colon and uppercased. For example, 'abc:def' gives InStr 4,
                            ' Mid starts at 5, and the result is 'DEF'. With no colon, InStr
                            ' returns 0, Mid starts at 1, and the whole type is uppercased.
                            msExtSystemTypeChild = UCase(Mid(msExtSystemTypeChild, InStr(1, msExtSystemTypeChild, ":") + 1, Len(msExtSystemTypeChild)))
                        End If
                    End If
                End Using
            End Using
        Else
            ' msGSMExtSystemSetupID must be valid GUID text, or New Guid throws before any query
            ' runs.
            SqlParams.Add(New SmartParam("@ext_system_setup_id", New Guid(msGSMExtSystemSetupID)))

            strSQLQuery.Append("SELECT external_system_id, external_system_name, external_gsm_id, external_type ")
            strSQLQuery.Append("FROM external_system e ")
            strSQLQuery.Append("JOIN ext_system_setup es ON e.external_system_id = es.ext_system_id ")
            strSQLQuery.Append("WHERE es.ext_system_setup_id = @ext_system_setup_id")

            Using db = UserSecurityDBClient.GetDatabaseClient()
                Using sdr = New SmartDataReader(strSQLQuery.ToString, db, SqlParams.ToArray)
                    If sdr.Read Then
                        mlExtSystemIDParent = sdr("external_system_id").GetInt32Safe
                        msExtSystemNameParent = sdr("external_system_name").GetString.Trim
                        msExtSystemOtherIDParent = sdr("external_gsm_id").GetString.Trim
                        msExtSystemTypeParent = sdr("external_type").GetString.Trim

                        If Not String.IsNullOrEmpty(msExtSystemOtherIDParent) Then
                            ' Applies the same colon-stripping and uppercasing used for the child
                            ' fields.
                            msExtSystemTypeParent = UCase(Mid(msExtSystemTypeParent, InStr(1, msExtSystemTypeParent, ":") + 1, Len(msExtSystemTypeParent)))
                        End If
                    End If
                End Using
            End Using
        End If

        fRtnVal = True

        Return fRtnVal
    End Function
#End Region

End Class
