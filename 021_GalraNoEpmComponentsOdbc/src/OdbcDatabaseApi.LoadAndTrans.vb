Option Strict Off
Option Explicit On

Imports System.Threading

Partial Public Class OdbcDatabaseApi
    Implements IDatabase

    ''' <summary>Connects through the connection's DSN (DBConnect with its handles).</summary>
    Public Sub Connect() Implements IDatabase.Connect
        DBConnect(Nothing, macConstants(meConnectionID).DSN, True)
    End Sub

    Public Sub Disconnect() Implements IDatabase.Disconnect
        DBDisconnect()
    End Sub

    ''' <summary>
    ''' Native error numbers as the common NGDBERROR codes; a number with no common code comes
    ''' back unchanged. On Oracle 1 (unique constraint) is a duplicate.
    ''' </summary>
    Public Function DBDescribeErrorCode(ByVal lError As Integer) As Integer Implements IDatabase.DBDescribeErrorCode
        If _dbms = DBMSList.ngOracle Then Return IIf(lError = 1, NGDBERROR.Duplicates, lError)
        Select Case lError
            Case 2601, -196
                Return NGDBERROR.Duplicates
            Case -1500
                Return NGDBERROR.ForeignKey
            Case 102
                Return NGDBERROR.Concatenate_Error
            Case 10054
                Return NGDBERROR.ConnectionReset
            Case 105
                Return NGDBERROR.SqlServerUnclosedString
            Case 1205
                Return NGDBERROR.ResourceContentionDeadlock
        End Select
        Return lError
    End Function

    ''' <summary>
    ''' OdbcDatabase.DBLoadArray over the raw ODBC calls: the SELECT (BuildLoadSQL, or cTrans.Sql
    ''' when GenSQL is 2; any other nonzero GenSQL only builds it) runs on a new statement handle,
    ''' each fetched row is read with SQLGetData into asSQLData(column, row), both 1-based.
    ''' </summary>
    Public Function DBLoadArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, Optional ByRef abBinOut As Object = Nothing) As Short Implements IDatabase.DBLoadArray
        Dim iStatus As Short
        Dim sSQL As String
        Dim iVarCols As Short = CountListItems(cTrans.VarColumns)
        Dim lMaxRows As Integer = -1
        Dim iCol As Short
        Dim iFormat As TransTypeFormat
        Dim iFetch As Short
        Dim colRows As New List(Of String())

        If cTrans.GenSQL <> USE_SQL Then
            sSQL = BuildLoadSQL(cTrans)
            cTrans.Sql = sSQL
            If cTrans.GenSQL <> 0 Then Return -1
        Else
            sSQL = cTrans.Sql
        End If
        If cTrans.PreCount Then
            lMaxRows = DBGetCount(cTrans)
            cTrans.PreCountRows = lMaxRows
        End If
        If cTrans.Subset AndAlso cTrans.SubsetInc <= cTrans.PreCountRows Then lMaxRows = cTrans.SubsetInc

        Dim lHstmt As Integer = 0
        Monitor.Enter(mobjLock)
        Try
            iStatus = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadArray", sSQL, iNumCols)
            If iStatus <> -1 Then Return iStatus
            lHstmt = macConstants(meConnectionID).Hstmt
            iFetch = SQLFetch(lHstmt)
            While (iFetch = SQL_SUCCESS OrElse iFetch = SQL_SUCCESS_WITH_INFO) AndAlso (lMaxRows < 0 OrElse colRows.Count < lMaxRows)
                Dim asRow(iNumCols) As String
                For iCol = 1 To iNumCols
                    iFormat = IIf(iCol > iVarCols, cTrans.FormatCol(iCol - iVarCols), cTrans.VarFormat(iCol))
                    If iFormat Mod 1000 = TransTypeFormat.mmFormatBinaryImage Then
                        DBGetData(lHstmt, asRow(iCol), iCol, TransTypeFormat.mmFormatBinaryImage, abBinOut)
                    Else
                        DBGetData(lHstmt, asRow(iCol), iCol, TransTypeFormat.mmFormatLongText)
                        If cTrans.DBSys <> 0 AndAlso iCol > iVarCols AndAlso iFormat <> 0 Then asRow(iCol) = FormatBase(asRow(iCol), iFormat, True)
                    End If
                Next
                colRows.Add(asRow)
                iFetch = SQLFetch(lHstmt)
            End While
            lNumRows = colRows.Count
            asSQLData = RowsToArray(colRows, iNumCols)
            cTrans.Rows = lNumRows
            If cTrans.Subset Then cTrans.SubsetLast = (iFetch = SQL_NO_DATA)
        Finally
            If lHstmt <> 0 Then DBEndTrans(macConstants(meConnectionID).Hdbc, lHstmt, "DBLoadArray")
            Monitor.Exit(mobjLock)
        End Try
        Return iStatus
    End Function

    ''' <summary>As OdbcDatabase.DBLoadCodeListFile: a combo or list filled from a code list file.</summary>
    Public Function DBLoadCodeListFile(ByVal cCtrl As Object, ByVal sCodeListFile As String, ByVal iFormat As Integer, Optional ByVal bShowHiddenItems As Boolean = False) As Short Implements IDatabase.DBLoadCodeListFile
        Return LoadCodeListControl(Me, cCtrl, sCodeListFile, iFormat, bShowHiddenItems)
    End Function

    ''' <summary>A code list file as a table Column1..ColumnN (code, description), optionally "&lt;none&gt;" first.</summary>
    Public Function DBLoadCodeListFileToTable(ByVal sCodeListFile As String, ByVal iFormat As Short, Optional ByVal bShowHiddenItems As Boolean = True, Optional ByVal bBypassRefresh As Boolean = False, Optional ByVal bAddNone As Boolean = False) As DataTable Implements IDatabase.DBLoadCodeListFileToTable
        Dim asCodeDesc(,) As String = Nothing
        Dim dt As New DataTable()
        DBLoadCodeListFileArray(asCodeDesc, sCodeListFile, iFormat, bShowHiddenItems, bBypassRefresh)
        Dim iCols As Integer = IIf(asCodeDesc Is Nothing, 0, UBound(asCodeDesc, 1))
        For i As Integer = 1 To Math.Max(iCols, 2)
            dt.Columns.Add("Column" & i)
        Next
        If bAddNone Then dt.Rows.Add(ngComboDeselectItem, 0)
        If iCols > 0 Then
            For j As Integer = 1 To UBound(asCodeDesc, 2)
                Dim dr As DataRow = dt.NewRow()
                For i As Integer = 1 To iCols
                    dr(i - 1) = asCodeDesc(i, j)
                Next
                dt.Rows.Add(dr)
            Next
        End If
        Return dt
    End Function

    ''' <summary>
    ''' Loads the rows into a combo (tab-joined columns per item, the "&lt;none&gt;" item first
    ''' unless FormatCol(0) is mmFormatNoDeselect) or a list box (column 1). Returns DBLoadArray's
    ''' result, 0 for a control of another kind.
    ''' </summary>
    Public Function DBLoadMulti(ByVal oCtrl As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer) As Short Implements IDatabase.DBLoadMulti
        Dim asData(,) As String = Nothing
        Dim bCombo As Boolean = IsComboEx(oCtrl)
        If Not bCombo AndAlso InStr(1, ",LISTBOX,NGEPMCLISTBOX,", "," & UCase(TypeName(oCtrl)) & ",") = 0 Then Return 0

        cTrans.DBSys = 0
        Dim rc As Short = DBLoadArray(cTrans, asData, iNumCols, lNumRows, Nothing)
        If rc <> -1 OrElse cTrans.GenSQL <> 0 Then Return rc
        If bCombo Then
            oCtrl.Clear()
            If cTrans.FormatCol(0) <> TransTypeFormat.mmFormatNoDeselect Then DBAddComboDeselect(oCtrl)
        Else
            oCtrl.Items.Clear()
        End If
        For lRow As Integer = 1 To lNumRows
            If bCombo Then
                Dim asItem(iNumCols - 1) As String
                For iCol As Integer = 1 To iNumCols
                    asItem(iCol - 1) = Replace(Trim(asData(iCol, lRow)), vbTab, " ")
                Next
                oCtrl.AddItem(Join(asItem, vbTab))
            Else
                oCtrl.Items.Add(Trim(asData(1, lRow)))
            End If
        Next
        Return rc
    End Function

    ''' <summary>
    ''' A SELECT or stored procedure loads oTrans (DBLoadSingle). INSERT, UPDATE and DELETE are
    ''' built from Columns with Values (or the controls' data) and SetStr, with the audit columns
    ''' of the Signature, and run unless GenSQL is set; cTrans.Sql keeps the statement and Rows the
    ''' rows affected.
    ''' </summary>
    Public Function DBTransSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short Implements IDatabase.DBTransSingle
        Dim sSql As String
        Dim lRows As Integer
        Dim sUser As String = mcMisc.User
        Dim sValues As String = cTrans.Values
        Dim sSetStr As String = cTrans.SetStr
        Dim iCol As Short
        Dim iReturn As Short = -1

        Select Case UCase(Left(cTrans.Trans, 3))
            Case "SEL", "SP_"
                Return DBLoadSingle(oTrans, cTrans, abBinOut)
            Case "INS"
                If Trim(sValues) = String.Empty Then
                    For iCol = 1 To CountListItems(cTrans.Columns)
                        sValues = sValues & IIf(iCol > 1, ",", "") & GetControlData(oTrans(iCol), cTrans.FormatCol(iCol))
                    Next
                End If
                Select Case cTrans.Signature
                    Case SignatureFormat.mmSigPartial
                        sSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,modified_by,modify_timestamp) values (" & sValues & "," & sUser & "," & sUser & ",getdate())"
                    Case SignatureFormat.mmSigFull
                        sSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,create_timestamp,modified_by,modify_timestamp) values (" & sValues & "," & sUser & ",getdate()," & sUser & ",getdate())"
                    Case Else
                        sSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ") values (" & sValues & ")"
                End Select
            Case "UPD"
                If Trim(sSetStr) = String.Empty Then
                    For iCol = 1 To CountListItems(cTrans.Columns)
                        sSetStr = sSetStr & IIf(iCol > 1, ",", "SET ") & Trim(String_parse(cTrans.Columns, ",", iCol, iCol)) & "=" & GetControlData(oTrans(iCol), cTrans.FormatCol(iCol))
                    Next
                End If
                If cTrans.Signature <> SignatureFormat.ngAllowNulls Then sSetStr = sSetStr & ",modified_by=" & sUser & ",modify_timestamp=getdate()"
                sSql = "UPDATE " & cTrans.Table & " " & sSetStr & " " & cTrans.Where
            Case "DEL"
                sSql = "DELETE FROM " & cTrans.Table & " " & cTrans.Where
            Case Else
                Return 0
        End Select

        cTrans.Sql = sSql
        If cTrans.GenSQL = 0 Then
            iReturn = DBExecOne(sSql, lRows, True)
            If iReturn = -1 Then cTrans.Rows = lRows
        End If
        Return iReturn
    End Function

    ''' <summary>As OdbcDatabase.DBTransMulti.</summary>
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

    Private Function CheckCache(ByVal eCacheName As CacheNameEnum) As Boolean
        Return CheckAppCache(Me, mcApp, eCacheName)
    End Function
End Class
