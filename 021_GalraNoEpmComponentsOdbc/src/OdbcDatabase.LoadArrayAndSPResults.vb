Option Strict Off
Option Explicit On

Imports System.Threading

Partial Public Class OdbcDatabase
    Implements IDatabase

    ''' <summary>
    ''' Runs the transaction's SELECT (or its stored procedure) and returns the rows in
    ''' asSQLData(column, row), both 1-based, with the counts in iNumCols and lNumRows. The SQL is
    ''' built as DBLoadArrayDS builds it (a procedure with a ParmList: "name parms"; one without
    ''' runs through DBExecStoredProcedure) and kept in cTrans.Sql; GenSQL 2 runs cTrans.Sql as given,
    ''' any other nonzero GenSQL only builds it. With DBSys nonzero the screen columns (those after
    ''' VarColumns) are formatted for display by their FormatCol. PreCount/Subset limit the rows
    ''' read; a later SubsetPass reads on from the open result. Returns -1 when done, otherwise
    ''' the DBStartTrans/DBExecStoredProcedure result.
    ''' </summary>
    Public Function DBLoadArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, Optional ByRef abBinOut As Object = Nothing) As Short Implements IDatabase.DBLoadArray
        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
            Try
                Return moParent.RemoteDB.DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, abBinOut)
            Catch ex As Exception
                CheckRemotingException(ex)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If

        Dim iStatus As Short = -1
        Dim sForTrans As String
        Dim iVarCols As Short = CountListItems(cTrans.VarColumns)
        Dim lMaxRows As Integer = -1
        Dim lMouseCount As Integer

        DBMousePointer(True, lMouseCount)
        Monitor.Enter(mobjLock)
        Try
            If cTrans.SubsetPass = 0 Then
                Dim bProcedure As Boolean = cTrans.Procedure IsNot Nothing AndAlso cTrans.Procedure.ProcedureName <> String.Empty
                If cTrans.GenSQL <> 2 Then
                    sForTrans = BuildLoadSQL(cTrans)
                    If bProcedure AndAlso cTrans.Procedure.ParmList <> String.Empty Then sForTrans = cTrans.Procedure.ProcedureName & " " & cTrans.Procedure.ParmList
                    cTrans.Sql = sForTrans
                    If cTrans.GenSQL <> 0 Then Return -1
                Else
                    sForTrans = cTrans.Sql
                End If

                If cTrans.PreCount Then
                    lMaxRows = DBGetCount(cTrans)
                    cTrans.PreCountRows = lMaxRows
                End If
                If cTrans.Subset AndAlso cTrans.SubsetInc <= cTrans.PreCountRows Then lMaxRows = cTrans.SubsetInc
                If lMaxRows = 0 Then
                    ReDim asSQLData(0, 0)
                    If cTrans.Subset Then cTrans.SubsetLast = True
                    lNumRows = 0
                    Return -1
                End If

                If bProcedure AndAlso cTrans.Procedure.ParmList = String.Empty Then
                    iStatus = DBLoadProcedureParms(cTrans.Procedure.ProcedureName)
                    If iStatus = -1 Then iStatus = DBExecStoredProcedure(macConstants(meConnectionID).Hstmt, cTrans.Procedure, True)
                Else
                    iStatus = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray", sForTrans, iNumCols)
                End If
                If iStatus <> -1 Then Return iStatus
            ElseIf cTrans.Subset Then
                lMaxRows = cTrans.SubsetInc
            End If

            iNumCols = CShort(mDbReader.FieldCount)
            Dim colRows As New List(Of String())
            Dim iCol As Short
            Dim iFormat As TransTypeFormat
            Dim abBytes() As Byte
            Dim bMore As Boolean = mDbReader.Read()
            While bMore AndAlso (lMaxRows < 0 OrElse colRows.Count < lMaxRows)
                Dim asRow(iNumCols) As String
                For iCol = 1 To iNumCols
                    iFormat = IIf(iCol > iVarCols, cTrans.FormatCol(iCol - iVarCols), cTrans.VarFormat(iCol))
                    If iFormat Mod 1000 = TransTypeFormat.mmFormatBinaryImage Then
                        abBytes = Nothing
                        If abBinOut Is Nothing Then
                            DBGetData(macConstants(meConnectionID).Hstmt, asRow(iCol), iCol, TransTypeFormat.mmFormatBinaryImage)
                        Else
                            abBytes = New Byte() {}
                            DBGetData(macConstants(meConnectionID).Hstmt, asRow(iCol), iCol, TransTypeFormat.mmFormatBinaryImage, abBytes)
                            abBinOut = abBytes
                        End If
                    Else
                        DBGetData(macConstants(meConnectionID).Hstmt, asRow(iCol), iCol, TransTypeFormat.mmFormatString)
                        If cTrans.DBSys <> 0 AndAlso iCol > iVarCols AndAlso iFormat <> 0 Then
                            asRow(iCol) = FormatBase(asRow(iCol), iFormat, True)
                        End If
                    End If
                Next
                colRows.Add(asRow)
                bMore = mDbReader.Read()
            End While

            lNumRows = colRows.Count
            asSQLData = RowsToArray(colRows, iNumCols)
            cTrans.Rows = lNumRows

            ' A subset leaves the result open for the next pass until its last rows are read.
            If cTrans.Subset AndAlso bMore Then
                cTrans.SubsetPass = cTrans.SubsetPass + 1
            Else
                If cTrans.Subset Then cTrans.SubsetLast = True
                DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray")
            End If
        Catch ex As Exception
            msSaveLastSQL = cTrans.Sql
            mcMisc.LastSQL = msSaveLastSQL
            mcMisc.LastSQLError = ex.Message
            LogDBError(ex, Nothing)
            iStatus = 0
        Finally
            DBMousePointer(False, lMouseCount)
            Monitor.Exit(mobjLock)
        End Try
        Return iStatus
    End Function

    ''' <summary>
    ''' Fills a combo or list with a code list file (CT_, ML_, MF..., PM...): the description is the
    ''' text and the code the item's tag, as DBLoadSingle looks them up. Unless iFormat is
    ''' mmFormatNoDeselect a combo gets the "&lt;none&gt;" item first. Returns the
    ''' DBLoadCodeListFileArray result.
    ''' </summary>
    Public Function DBLoadCodeListFile(ByVal cCtrl As Object, ByVal sCodeListFile As String, ByVal iFormat As Integer, Optional ByVal bShowHiddenItems As Boolean = False) As Short Implements IDatabase.DBLoadCodeListFile
        Return LoadCodeListControl(Me, cCtrl, sCodeListFile, iFormat, bShowHiddenItems)
    End Function

    ''' <summary>
    ''' The multi-row form of DBTransSingle: a SELECT or stored procedure loads the rows into the
    ''' control (DBLoadMulti); any other statement runs through DBTransSingle on its Values/SetStr
    ''' and gives the affected rows in lNumRows.
    ''' </summary>
    Public Function DBTransMulti(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short Implements IDatabase.DBTransMulti
        Select Case UCase(Left(cTrans.Trans, 3))
            Case "SEL", "SP_"
                Return DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)
            Case Else
                Dim iReturn As Short = DBTransSingle(New Object() {oTrans}, cTrans)
                lNumRows = cTrans.Rows
                Return iReturn
        End Select
    End Function

    ''' <summary>
    ''' Rows of a stored procedure. On SQL Server the procedure's own result is loaded; on Oracle
    ''' the procedure fills sTable for this session (its po_columns output names the columns),
    ''' the rows are read from there and then deleted.
    ''' </summary>
    Public Function LoadSPResultsArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short Implements IDatabase.LoadSPResultsArray
        If _dbms = DBMSList.ngSqlServer Then Return DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, Nothing)
        If _dbms <> DBMSList.ngOracle Then Return 0

        Dim cSP As MITAREXTransTSType() = RunSPIntoTable(cTrans)
        Dim iReturn As Short = mcMisc.Process(DBExecManyTS(cSP, False, False))
        If iReturn = -1 Then
            Dim sSaveTrans As String = cTrans.Trans, sSaveTable As String = cTrans.Table, sSaveColumns As String = cTrans.Columns
            cTrans.Procedure = Nothing
            cTrans.Trans = "Select"
            cTrans.Table = sTable
            cTrans.Columns = cSP(1).Procedure.Item("po_columns").ParmValue
            cTrans.Where = "WHERE session_id = " & mlSessionID
            iReturn = DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, Nothing)
            cTrans.Trans = sSaveTrans : cTrans.Table = sSaveTable : cTrans.Columns = sSaveColumns
            DeleteSessionRows(sTable)
        End If
        Return iReturn
    End Function

    ''' <summary>LoadSPResultsArray's rows as a DataSet (DBLoadArrayDS); Nothing on other than SQL Server.</summary>
    Public Function LoadSPResultsArrayDS(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Object Implements IDatabase.LoadSPResultsArrayDS
        If _dbms = DBMSList.ngSqlServer Then Return DBLoadArrayDS(cTrans, asSQLData, iNumCols, lNumRows, Nothing)
        Return Nothing
    End Function

    ''' <summary>
    ''' LoadSPResultsArray into a control (DBLoadMulti). On Oracle a po_SQLSelect output is run
    ''' as given, else the rows come from sTable by po_columns.
    ''' </summary>
    Public Function LoadSPResultsObject(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short Implements IDatabase.LoadSPResultsObject
        If _dbms = DBMSList.ngSqlServer Then Return DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)
        If _dbms <> DBMSList.ngOracle Then Return 0

        Dim cSP As MITAREXTransTSType() = RunSPIntoTable(cTrans)
        Dim iReturn As Short = mcMisc.Process(DBExecManyTS(cSP, False, False))
        cTrans.Procedure.ProcedureName = String.Empty
        If iReturn = -1 Then
            Dim sSaveTrans As String = cTrans.Trans, sSaveTable As String = cTrans.Table, sSaveColumns As String = cTrans.Columns
            If cSP(1).Procedure.Item("po_SQLSelect").ParmValue <> String.Empty Then
                cTrans.GenSQL = 2
                cTrans.Sql = cSP(1).Procedure.Item("po_SQLSelect").ParmValue
            Else
                cTrans.Trans = "Select"
                cTrans.Table = sTable
                cTrans.Columns = cSP(1).Procedure.Item("po_columns").ParmValue
            End If
            iReturn = DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)
            cTrans.Trans = sSaveTrans : cTrans.Table = sSaveTable : cTrans.Columns = sSaveColumns
            DeleteSessionRows(sTable)
        End If
        Return iReturn
    End Function

    ''' <summary>The DDL text (not run) of an Oracle session table for results: col1..colN, all varchar2(4000).</summary>
    Public Function GetTempTableCreate(ByVal sTable As String, ByVal iNumCols As Short, ByVal sColumns As String) As Object Implements IDatabase.GetTempTableCreate
        Dim sSQL As String = "create global temporary table " & sTable & " ("
        For iCol As Short = 1 To iNumCols
            sSQL = sSQL & IIf(iCol = 1, "", ", ") & "col" & CStr(iCol) & " varchar2(4000)"
        Next
        Return sSQL & ") on commit preserve rows"
    End Function

    Private Function RunSPIntoTable(ByVal cTrans As MITAREXTransType) As MITAREXTransTSType()
        Dim cSP(1) As MITAREXTransTSType
        cSP(1) = New MITAREXTransTSType
        cSP(1).Procedure = cTrans.Procedure
        Return cSP
    End Function

    Private Sub DeleteSessionRows(ByVal sTable As String)
        Dim cSP(1) As MITAREXTransTSType
        cSP(1) = New MITAREXTransTSType
        cSP(1).Sql = "delete from " & sTable & " where session_id = " & mlSessionID
        mcMisc.Process(DBExecManyTS(cSP, False, False))
    End Sub

    Private Function CheckCache(ByVal eCacheName As CacheNameEnum) As Boolean
        Return CheckAppCache(Me, mcApp, eCacheName)
    End Function

    ''' <summary>DBGetCodeFileDesc with no format: the description as stored.</summary>
    Private Function DBGetCodeFileDesc(ByVal sCodeListFile As String, ByVal sCodeValue As String) As String
        Return DBGetCodeFileDesc(sCodeListFile, sCodeValue, 0, Nothing)
    End Function

    Private Function ConnectToAlternateDSN() As Short
        Return ConnectToAlternateDSN(Nothing)
    End Function

    ''' <summary>Moves the open result to its next row; False at its end or with no result open.</summary>
    Private Function DbDataReaderRead() As Boolean
        Return mDbReader IsNot Nothing AndAlso mDbReader.Read()
    End Function
End Class
