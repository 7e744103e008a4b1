Option Strict Off
Option Explicit On

''' <summary>
''' The parts of a load that OdbcDatabase (GalraNo.Data) and OdbcDatabaseApi (raw ODBC) share:
''' the SELECT a transaction stands for and the filling of controls from loaded codes.
''' </summary>
Friend Module modDBLoad

    ''' <summary>The number of comma-separated entries before the first blank one.</summary>
    Public Function CountListItems(ByVal sList As String) As Short
        Dim iCount As Short = 0
        While Trim(String_parse(sList, ",", iCount + 1, iCount + 1)) <> String.Empty
            iCount = iCount + 1
        End While
        Return iCount
    End Function

    ''' <summary>
    ''' "Trans VarColumns,Columns from Table Where OrderBy"; a Trans starting "SP_" is the
    ''' statement itself after the prefix (as DBLoadArrayDS builds it).
    ''' </summary>
    Public Function BuildLoadSQL(ByVal cTrans As MITAREXTransType) As String
        Dim sSQL As String
        If UCase(Left(cTrans.Trans, 3)) = "SP_" Then Return Right(cTrans.Trans, Len(cTrans.Trans) - 3)
        sSQL = cTrans.Trans & " " & Trim(cTrans.VarColumns)
        If Trim(cTrans.VarColumns) <> String.Empty AndAlso Trim(cTrans.Columns) <> String.Empty Then sSQL = sSQL & ","
        sSQL = sSQL & cTrans.Columns
        If Trim(cTrans.Table) <> String.Empty Then sSQL = sSQL & " from " & cTrans.Table
        Return sSQL & " " & cTrans.Where & " " & cTrans.OrderBy
    End Function

    ''' <summary>
    ''' Puts codes and descriptions (asCodeDesc(1, row) code, (2, row) description) into a combo
    ''' (description as text, code as the item's tag) or a list (descriptions).
    ''' </summary>
    Public Sub FillCodeListControl(ByVal cCtrl As Object, ByVal asCodeDesc(,) As String)
        Dim lRow As Integer
        Select Case UCase(TypeName(cCtrl))
            Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
                For lRow = 1 To UBound(asCodeDesc, 2)
                    cCtrl.ListItems.Add(, , asCodeDesc(2, lRow), , , , , , asCodeDesc(1, lRow))
                Next
            Case "LISTBOX", "NGEPMCLISTBOX", "COMBOBOX"
                For lRow = 1 To UBound(asCodeDesc, 2)
                    cCtrl.Items.Add(asCodeDesc(2, lRow))
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Fills a combo or list with a code list file through the database's DBLoadCodeListFileArray:
    ''' unless iFormat is mmFormatNoDeselect a combo gets the "&lt;none&gt;" item first. Returns the
    ''' DBLoadCodeListFileArray result (both database classes' DBLoadCodeListFile).
    ''' </summary>
    Public Function LoadCodeListControl(ByVal oDB As IDatabase, ByVal cCtrl As Object, ByVal sCodeListFile As String, ByVal iFormat As Integer, ByVal bShowHiddenItems As Boolean) As Short
        Dim asCodeDesc(,) As String = Nothing
        Dim iReturn As Short

        If cCtrl Is Nothing Then Return -1
        iReturn = oDB.DBLoadCodeListFileArray(asCodeDesc, sCodeListFile, CShort(iFormat), bShowHiddenItems)
        If iReturn <> -1 OrElse asCodeDesc Is Nothing OrElse UBound(asCodeDesc, 1) < 2 Then Return iReturn

        If IsComboEx(cCtrl) Then
            cCtrl.Clear()
            If iFormat <> TransTypeFormat.mmFormatNoDeselect Then oDB.DBAddComboDeselect(cCtrl)
        Else
            cCtrl.Items.Clear()
        End If
        FillCodeListControl(cCtrl, asCodeDesc)
        Return iReturn
    End Function

    ''' <summary>Loaded rows (each indexed from 1 by column) as asSQLData(column, row), both from 1.</summary>
    Public Function RowsToArray(ByVal colRows As List(Of String()), ByVal iNumCols As Short) As String(,)
        Dim asSQLData(iNumCols, colRows.Count) As String
        For lRow As Integer = 1 To colRows.Count
            For iCol As Integer = 1 To iNumCols
                asSQLData(iCol, lRow) = colRows(lRow - 1)(iCol)
            Next
        Next
        Return asSQLData
    End Function

    ''' <summary>Whether a control is one of the combos that take the "&lt;none&gt;" item.</summary>
    Public Function IsComboEx(ByVal cCtrl As Object) As Boolean
        Return InStr(1, ",SSCOMBOBOXEX,AXSSCOMBOBOXEX,NGEPMCCOMBOEX,", "," & UCase(TypeName(cCtrl)) & ",") > 0
    End Function

    ''' <summary>
    ''' Makes sure an application cache (MITAREXApp) holds its rows: after ResetCache (timer 0) or
    ''' once its refresh interval (GetTimerInc, seconds) has passed, the cache's SELECT (GetTable,
    ''' GetColumns, GetWhere, GetOrderBy) is loaded again into it. False when that load fails.
    ''' </summary>
    Public Function CheckAppCache(ByVal oDB As IDatabase, ByVal oApp As GalraNo.Epm.Components.App.MITAREXApp, ByVal eCacheName As CacheNameEnum) As Boolean
        Dim lNow As Integer = Math.Max(1, CInt(DateAndTime.Timer))
        Dim lLast As Integer = oApp.GetLastTimer(eCacheName)
        If lLast <> 0 AndAlso lNow >= lLast AndAlso lNow - lLast < oApp.GetTimerInc(eCacheName) Then Return True

        Dim cTrans As New MITAREXTransType
        Dim asData(,) As String = Nothing
        Dim iCols As Short
        Dim lRows As Integer
        With cTrans
            .Trans = "Select"
            .Table = oApp.GetTable(eCacheName)
            .Columns = oApp.GetColumns(eCacheName)
            .Where = oApp.GetWhere(eCacheName)
            .OrderBy = oApp.GetOrderBy(eCacheName)
            .DBSys = oApp.GetCacheType(eCacheName)
        End With
        If oDB.DBLoadArray(cTrans, asData, iCols, lRows, Nothing) <> -1 Then Return False
        oApp.UpdateRawArray(eCacheName, asData)
        oApp.UpdateLastRows(eCacheName, CShort(lRows))
        oApp.UpdateLastTimer(eCacheName, lNow)
        Return True
    End Function
End Module
