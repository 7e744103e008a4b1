Imports System.Math
Imports System.Threading
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.VB6
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images

Partial Public Class OdbcDatabaseApi
    Implements IDatabase

#Region "TALBETRA6.0 Procedures"

    Public Function DBTransText(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType) As Short Implements IDatabase.DBTransText
        Dim lStatus As Short, sSql As String = String.Empty
        Dim lRows, lDataLen As Integer, sSign As String = String.Empty, sId As String = String.Empty
        Dim sString As String = String.Empty, sAlias As String = String.Empty, sNewData As String = String.Empty
        Dim lTextLen As Integer, ii As Short
        Dim lStmtHandle As Integer
        Dim cTransTS As New MITAREXTransTSType
        lTextLen = 25601
        Try
            Monitor.Enter(mobjLock)

            Select Case UCase(Left(cTrans.Trans, 3))
                    ' DATA RETRIEVAL
                Case "SEL", "SP_"

                    msBuff = New String(vbNullChar, CInt(lTextLen))

                    sAlias = String.Empty

                    If Trim(String_parse(cTrans.Table, ",", 1, 1)) <> String.Empty Then
                        sAlias = Trim(String_parse(cTrans.Table, ",", 1, 1)) + "."
                        If (Left(sAlias, 3)) = "{oj" Then
                            sAlias = Trim(String_parse(sAlias, " ", 2, 2)) + "."
                        ElseIf InStr(1, sAlias, " ") > 0 Then
                            sAlias = Trim(String_parse(sAlias, " ", 2, 2))
                        End If
                    End If

                    If UCase(Left(cTrans.Trans, 3)) = "SP_" Then ' Legacy stored procedures
                        sSql = cTrans.Trans
                    Else
                        Select Case _dbms
                            Case DBMSList.ngSqlServer
                                sSql =
                                    cTrans.Trans + " " + cTrans.Columns + "," + sAlias + "modify_timestamp from " + cTrans.Table + " " +
                                    cTrans.
                                        Where + " " + cTrans.OrderBy
                            Case Else
                                sSql =
                                    cTrans.Trans + " " + cTrans.Columns + "," + sAlias + "row_timestamp from " + cTrans.Table + " " + cTrans.Where +
                                    " " +
                                    cTrans.OrderBy
                        End Select
                    End If

                    cTrans.Sql = sSql

                    If cTrans.GenSQL Then
                        DBTransText = -1
                        Exit Function
                    End If

                    '---------------------------------------------------------------------
                    ' Execute SQL Statement
                    '---------------------------------------------------------------------
                    lStatus = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBTransText", sSql, ii)

                    lStmtHandle = macConstants(meConnectionID).Hstmt
                    If lStatus <> -1 Then
                        DBTransText = lStatus
                        Exit Function
                    End If

                    '---------------------------------------------------------------------
                    ' Get Counter Information
                    '---------------------------------------------------------------------
                    Try
                        If SQLFetch(lStmtHandle) = SQL_SUCCESS Then
                            lStatus =
                                Attempt(
                                    SQLGetData(lStmtHandle, 1, SQL_CHAR, gsBuff.Value, 256, lDataLen),
                                    "DBTransText SQLGetData", 1)
                            If lDataLen > 0 Then
                                sId = Trim(Left(gsBuff.Value, lDataLen))
                            Else
                                sId = String.Empty
                            End If
                            lStatus = DBGetData(lStmtHandle, sSign, 2, 53, Nothing)
                            lStatus =
                                Attempt(
                                    SQLGetData(lStmtHandle, 3, SQL_CHAR, gsBuff.Value, 256, lDataLen),
                                    "DBTransText SQLGetData", 1)
                            If lDataLen > 0 Then
                                cTrans.Timestamp = Trim(Left(gsBuff.Value, lDataLen))
                            Else
                                cTrans.Timestamp = String.Empty
                            End If
                        End If
                    Finally
                        lStatus = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBTransText")
                    End Try
                    msBuff = String.Empty
                    If sId <> String.Empty Then
                        oTrans.Text = sId
                    Else
                        oTrans.Text = sSign
                    End If

                Case "INS"

                    If UCase(TypeName(oTrans)) = "TEXTBOX" Then
                        sString = DBCheckSingleQuotes(oTrans.Text)
                    End If

                    If Len(Trim(sString)) > lTextLen Then
                        sString = Left(sString, lTextLen)
                    End If

                    If Len(Trim(sString)) <= 255 Then
                        sNewData = "'" + sString + "',NULL"
                    Else
                        sNewData = "''" + ",'" + sString + "'"
                    End If

                    If cTrans.Signature = SignatureFormat.mmSigPartial Then
                        sSql =
                            "INSERT INTO " + cTrans.Table + "(" + cTrans.Columns + ",created_by,modified_by,modify_timestamp) values (" +
                            sNewData + "," + mcMisc.User + "," + mcMisc.User + ",getdate())"
                    ElseIf cTrans.Signature = SignatureFormat.mmSigFull Then
                        sSql =
                            "INSERT INTO " + cTrans.Table + "(" + cTrans.Columns + ",created_by,create_timestamp,modified_by,modify_timestamp) values (" +
                            sNewData + "," + mcMisc.User + ",getdate()," + mcMisc.User + ",getdate())"
                    Else
                        sSql = "INSERT INTO " + cTrans.Table + "(" + cTrans.Columns + ") values (" + sNewData + ")"
                    End If

                    cTrans.Sql = sSql

                    If cTrans.GenSQL Then
                        DBTransText = -1
                        Exit Function
                    End If

                    lStatus = DBExecOne(sSql, lRows, True)

                    If lStatus = -1 Then
                        cTrans.Rows = lRows
                    End If

                Case "UPD"

                    If UCase(TypeName(oTrans)) = "TEXTBOX" Then
                        sString = DBCheckSingleQuotes(oTrans.Text)
                    End If

                    If Len(Trim(sString)) > lTextLen Then
                        sString = Left(sString, lTextLen)
                    End If

                    If Len(Trim(sString)) <= 255 Then
                        sNewData = Trim(String_parse(cTrans.Columns, ",", 1, 1)) + "='" + sString + "'"
                    Else
                        sNewData =
                            Trim(String_parse(cTrans.Columns, ",", 1, 1)) + "=" + "''," +
                            Trim(String_parse(cTrans.Columns, ",", 2, 2)) + "='" + sString + "'"
                    End If

                    sString = String.Empty

                    If cTrans.Signature Then
                        sSql =
                            cTrans.Trans + " " + cTrans.Table + " Set " + sNewData + ",modified_by=" + mcMisc.User + ",modify_timestamp=getdate() " +
                            cTrans.Where
                    Else
                        sSql = cTrans.Trans + " " + cTrans.Table + " Set " + sNewData + cTrans.Where
                    End If

                    cTrans.Sql = sSql

                    If cTrans.GenSQL Then
                        DBTransText = -1
                        Exit Function
                    End If

                    If gbTSEnableFlag Then
                        If Trim(cTrans.Timestamp) <> String.Empty Then
                            cTransTS.Table = cTrans.Table
                            cTransTS.Where = cTrans.Where
                            lStatus = DBGetTimeStamp(cTransTS, "SINGLE")
                            If Trim(cTransTS.Timestamp) = Trim(cTrans.Timestamp) Then
                                lStatus = DBExecOne(sSql, lRows, True)
                            Else
                                lStatus = -1500
                            End If
                        Else
                            lStatus = DBExecOne(sSql, lRows, True)
                        End If
                    Else
                        lStatus = DBExecOne(sSql, lRows, True)
                    End If

                    If lStatus <> -1 Then Exit Select
                    cTrans.Rows = lRows

                Case "DEL"

                    sSql = cTrans.Trans + " from " + cTrans.Table + " " + cTrans.Where
                    cTrans.Sql = sSql
                    If cTrans.GenSQL Then
                        DBTransText = -1
                        Exit Function
                    End If

                    If gbTSEnableFlag Then
                        If Trim(cTrans.Timestamp) <> String.Empty Then
                            cTransTS.Table = cTrans.Table
                            cTransTS.Where = cTrans.Where
                            lStatus = DBGetTimeStamp(cTransTS, "SINGLE")
                            If Trim(cTransTS.Timestamp) = Trim(cTrans.Timestamp) Then
                                lStatus = DBExecOne(sSql, lRows, True)
                            Else
                                lStatus = -1500
                            End If
                        Else
                            lStatus = DBExecOne(sSql, lRows, True)
                        End If
                    Else
                        lStatus = DBExecOne(sSql, lRows, True)
                    End If

                    If lStatus = -1 Then
                        cTrans.Rows = lRows
                    End If

            End Select
        Catch
            lStatus = 0
        Finally
            Monitor.Exit(mobjLock)
        End Try

        DBTransText = lStatus

    End Function

    ' Common Code below

    '****************************************************************************************
    ' Private Support Functions
    '****************************************************************************************
    Private Function ParseCount(ByVal sInput As String, ByVal sDelim As String) As Short
        Dim iCount, iPos As Short
        iCount = 0
        iPos = 0
        Do
            iPos = InStr(iPos + 1, sInput, sDelim)
            iCount = iCount + 1
        Loop Until iPos = 0
        ParseCount = iCount
    End Function

    'Added following function (6/19/04) to support Mousepointer changes

    Public Sub DBMousePointer(ByVal bMode As Boolean, ByVal iSavePointer As Integer) Implements IDatabase.DBMousePointer

        'MODULE SCOPE VARIABLES IN DB Functions:
        'giCursorsDeep
        'gbDBProcessing
        'gbShowDBMousePointer
        'mpSaveCursor

        On Error Resume Next
        If gbShowDBMousePointer Then
            If bMode Then
                If DBGlobals.giCursorsDeep = 0 Then
                    mpSaveCursor = System.Windows.Forms.Cursor.Current
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
                    gbDBProcessing = True

                End If
                DBGlobals.giCursorsDeep = DBGlobals.giCursorsDeep + 1
            Else
                DBGlobals.giCursorsDeep = DBGlobals.giCursorsDeep - 1
                If DBGlobals.giCursorsDeep = 0 Then
                    System.Windows.Forms.Cursor.Current = mpSaveCursor
                    gbDBProcessing = False

                End If
            End If
        End If

    End Sub

    Public Function DBCounter(ByVal eType As CounterType, ByVal sMode As CounterMode, Optional ByVal sUpdateValue As String = "",
                              Optional ByRef bExecFlag As Boolean = False) As String Implements IDatabase.DBCounter
        Dim counter As Short
        Dim sSql As String = "-1"
        Dim cTrans As New MITAREXTransType
        Dim vTransVars(0) As Object
        Dim sTable As String
        Dim sLastModified As String = String.Empty
        On Error GoTo DBErr
        sUpdateValue = Trim(sUpdateValue)

        ' Get SiteID (4-digit) and PracticeID (3-digit) to form the 7-digit Key.
        sTable = mcMisc.SiteID + mcMisc.PracticeID

        If Len(sTable) <> 7 Then
            mcMisc.ShowMessageBox(
                "NGEPMODBC::NGEPMCDB::DBCounter - Error: The length of Site ID + Practice ID is not equal to 7 characters." + vbCrLf +
                vbCrLf + mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
            DBCounter = String.Empty
        ElseIf mcMisc.SiteID = String.Empty Or mcMisc.PracticeID = String.Empty Then
            mcMisc.ShowMessageBox(
                "NGEPMODBC::NGEPMCDB::DBCounter - Error: Practice ID and/or Site ID is blank." + vbCrLf + vbCrLf +
                mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
            DBCounter = String.Empty
        Else
            Select Case sMode
                Case CounterMode.ngCounterModeGetNext
                    If sUpdateValue = String.Empty Then
                        counter = 1
                    Else
                        counter = CShort(sUpdateValue)
                    End If

                Case CounterMode.ngCounterModeGetUpdatesSQL
                    If sUpdateValue = String.Empty Then
                        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBCounter - Update Value is required for Update SQL Mode.", MsgBoxStyle.Exclamation, "")
                        DBCounter = String.Empty
                        GoTo ExitHere
                    End If

                Case CounterMode.ngCounterModePrint, CounterMode.ngCounterModeDatabase, CounterMode.ngCounterModeDisplay
                    If sUpdateValue = String.Empty Then
                        DBCounter = String.Empty
                        GoTo ExitHere
                    End If
            End Select

            Select Case eType

                Case CounterType.ngCounterEncounterInvoice
                    Select Case sMode
                        Case CounterMode.ngCounterModeGetNext
                            DBCounterSharedtTransSelect(cTrans)
                            cTrans.Where = "where counter_type = 'invoice'"
                            mcMisc.Process(DBTransSingle(vTransVars, cTrans, Nothing))
                            If DBCounterCheckError(cTrans.Rows, "Encounter/Invoice number") Then sSql = String.Empty : GoTo ExitHere
                            sSql = cTrans.Vars(1)
                            sSql = CounterSequence(sSql, 16, True, counter, sTable)
                        Case CounterMode.ngCounterModeGetUpdatesSQL
                            DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                            cTrans.Vars(1) = Right(sUpdateValue, 9)
                            cTrans.Where = "where counter_type = 'invoice'"
                            DBCounterProcesstTransUpdate(vTransVars, cTrans, bExecFlag, sSql)
                        Case CounterMode.ngCounterModeDisplay
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
                        Case CounterMode.ngCounterModeDatabase
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
                        Case CounterMode.ngCounterModePrint
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
                    End Select

                Case CounterType.ngCounterMedRec
                    Select Case sMode
                        Case CounterMode.ngCounterModeGetNext
                            DBCounterSharedtTransSelect(cTrans)
                            cTrans.Where = "where counter_type = 'med_rec'"
                            mcMisc.Process(DBTransSingle(vTransVars, cTrans, Nothing))
                            If DBCounterCheckError(cTrans.Rows, "Medical Record number") Then sSql = String.Empty : GoTo ExitHere
                            sSql = cTrans.Vars(1)
                            sSql = CounterSequence(sSql, 16, True, counter, sTable)
                        Case CounterMode.ngCounterModeGetUpdatesSQL
                            DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                            cTrans.Vars(1) = Right(sUpdateValue, 9)
                            cTrans.Where = "where counter_type = 'med_rec'"
                            DBCounterProcesstTransUpdate(vTransVars, cTrans, bExecFlag, sSql)
                        Case CounterMode.ngCounterModeDisplay
                            If (GetPracticePref(PreferenceKeyID.MedicalNumberCounter, False) = "C") Or
                               (GetPracticePref(PreferenceKeyID.MedicalNumberCounter, False) = "D") Then
                                sSql = Right(sUpdateValue, 9) 'for med_rec internally Julian date typed counter
                            Else
                                sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
                            End If
                        Case CounterMode.ngCounterModeDatabase
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
                        Case CounterMode.ngCounterModePrint
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
                    End Select

                Case CounterType.ngCounterApptNbr
                    Select Case sMode
                        Case CounterMode.ngCounterModeGetNext
                            msApptNbrLastModified = Now
                            DBCounterSharedtTransSelect(cTrans)
                            cTrans.Where = "where counter_type = 'appt_nbr'"
                            mcMisc.Process(DBTransSingle(vTransVars, cTrans, Nothing))
                            If DBCounterCheckError(cTrans.Rows, "Appt Nbr") Then sSql = String.Empty : GoTo ExitHere
                            sSql = cTrans.Vars(1)
                            msApptNbrLastModified = cTrans.Vars(2)
                            sSql = CounterSequence(sSql, 16, False, counter, sTable)
                        Case CounterMode.ngCounterModeGetUpdatesSQL
                            DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                            cTrans.Vars(1) = Right(sUpdateValue, 9)
                            If _dbms = DBMSList.ngOracle Then
                                sLastModified =
                                    "TO_TIMESTAMP(" + FormatQuotesBase(msApptNbrLastModified, TransTypeFormat.mmFormatBlanktoNull) + ",'YYYY-MM-DD HH24:MI:SS.FF9')"
                            Else
                                sLastModified = "'" + msApptNbrLastModified + "'"
                            End If

                            ' Use a datetime or timestamp column for update verification and get rid of concurrency conflict errors, instead of varchar(n) data type
                            ' column storing the current date and time.
                            cTrans.Where =
                                "where counter_type = 'appt_nbr' and modify_timestamp=" + sLastModified

                            DBCounterProcesstTransUpdate(vTransVars, cTrans, bExecFlag, sSql)
                            If cTrans.Rows <> 0 Then GoTo ExitHere
                            sSql = 9
                        Case CounterMode.ngCounterModeDisplay
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
                        Case CounterMode.ngCounterModeDatabase
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
                        Case CounterMode.ngCounterModePrint
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
                    End Select

                Case CounterType.ngCounterAccount
                    Select Case sMode
                        Case CounterMode.ngCounterModeGetNext
                            DBCounterSharedtTransSelect(cTrans)
                            cTrans.Where = "where counter_type = 'account'"
                            mcMisc.Process(DBTransSingle(vTransVars, cTrans, Nothing))
                            If DBCounterCheckError(cTrans.Rows, "Account number") Then sSql = String.Empty : GoTo ExitHere
                            sSql = cTrans.Vars(1)
                            sSql = CounterSequence(sSql, 16, True, counter, sTable)
                        Case CounterMode.ngCounterModeGetUpdatesSQL
                            DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                            cTrans.Vars(1) = Right(sUpdateValue, 9)
                            cTrans.Where = "where counter_type = 'account'"
                            DBCounterProcesstTransUpdate(vTransVars, cTrans, bExecFlag, sSql)
                        Case CounterMode.ngCounterModeDisplay
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
                        Case CounterMode.ngCounterModeDatabase
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
                        Case CounterMode.ngCounterModePrint
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
                    End Select

                Case CounterType.ngCounterGrpCnrlNbr
                    Select Case sMode
                        Case CounterMode.ngCounterModeGetNext
                            DBCounterSharedtTransSelect(cTrans)
                            cTrans.Where = "where counter_type = 'grpctlnbr'"
                            mcMisc.Process(DBTransSingle(vTransVars, cTrans, Nothing))
                            If DBCounterCheckError(cTrans.Rows, "Group control number") Then sSql = String.Empty : GoTo ExitHere
                            sSql = cTrans.Vars(1)
                            sSql = CounterSequence(sSql, 16, False, counter, sTable)
                            sSql = DBFormat(sSql, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)
                        Case CounterMode.ngCounterModeGetUpdatesSQL
                            DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                            cTrans.Vars(1) = sUpdateValue
                            cTrans.Where = "where counter_type = 'grpctlnbr'"
                            DBCounterProcesstTransUpdate(vTransVars, cTrans, bExecFlag, sSql)
                        Case CounterMode.ngCounterModeDisplay
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)
                        Case CounterMode.ngCounterModeDatabase
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, False)
                        Case CounterMode.ngCounterModePrint
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)
                    End Select

                Case CounterType.ngCounterClaimIdNbr
                    Select Case sMode
                        Case CounterMode.ngCounterModeGetNext
                            DBCounterSharedtTransSelect(cTrans)
                            cTrans.Where = "where counter_type = 'claim_id_nbr'"
                            mcMisc.Process(DBTransSingle(vTransVars, cTrans, Nothing))
                            If DBCounterCheckError(cTrans.Rows, "claim ID number") Then sSql = String.Empty : GoTo ExitHere
                            sSql = cTrans.Vars(1)
                            sSql = CounterSequence(sSql, 16, False, counter, sTable)
                        Case CounterMode.ngCounterModeGetUpdatesSQL
                            DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                            cTrans.Vars(1) = sUpdateValue
                            cTrans.Where = "where counter_type = 'claim_id_nbr'"
                            DBCounterProcesstTransUpdate(vTransVars, cTrans, bExecFlag, sSql)
                        Case CounterMode.ngCounterModeDisplay
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, True)
                        Case CounterMode.ngCounterModeDatabase
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, False)
                        Case CounterMode.ngCounterModePrint
                            sSql = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, True)
                    End Select

            End Select
        End If

ExitHere:
        cTrans = Nothing
        Array.Clear(vTransVars, 0, vTransVars.Length)
        vTransVars = Nothing
        If DBCounter IsNot Nothing Then sSql = DBCounter
        Return sSql

        'Error handling Section
DBErr:
        RaiseError(Err)

    End Function

    Private Sub DBCounterSharedtTransUpdate(ByRef cTrans As MITAREXTransType, ByVal bExecFlag As Boolean)
        With cTrans
            .Init()
            .Trans = "Update"
            .Table = "system_counters"
            .VarColumns = "last_generated"
            .GenSQL = CShort(Not bExecFlag)
            .Signature = SignatureFormat.mmSigFull
        End With
    End Sub

    Private Sub DBCounterSharedtTransSelect(ByRef cTrans As MITAREXTransType)
        With cTrans
            .Init()
            .Trans = "Select"
            .Table = "system_counters"
            .VarColumns = "last_generated,modify_timestamp"
        End With
    End Sub

    Private Function DBCounterCheckError(ByVal lRows As Integer, ByVal sCounterType As String) As Boolean
        If lRows = 0 Then
            mcMisc.ShowMessageBox(
                "The " + sCounterType + " counter for practice " + mcMisc.PracticeID + " is missing from system_counters." + vbCrLf + vbCrLf +
                mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
            DBCounterCheckError = True
        Else
            DBCounterCheckError = False
        End If
    End Function

    Private Sub DBCounterProcesstTransUpdate(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, ByVal bExecFlag As Boolean, ByRef sCounter As String)
        Dim vCount As Short
        vCount = mcMisc.Process(DBTransSingle(oTrans, cTrans, Nothing))
        If bExecFlag Then
            sCounter = vCount
        Else
            sCounter = cTrans.Sql
        End If
    End Sub


#End Region

End Class
