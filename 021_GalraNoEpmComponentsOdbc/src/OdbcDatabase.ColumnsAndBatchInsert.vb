Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports System.Runtime.InteropServices
Imports VB6Helper
Imports System.Drawing
Imports GalraNo.Epm.Components.UI
Partial Public Class OdbcDatabase
	Implements IDatabase

    '! BEGIN ADO.NET !

    '! END ADO.NET !

    Public Function DBLoadColumns(ByVal iIndex As Short, ByRef dtCols As Object) As Short Implements IDatabase.DBLoadColumns
        Dim sSql As String
        Dim hStmt As Integer
        Dim objDBColumns As NGEPMCDBColumns
        Dim drow As DataColumn
        Dim sColName As String

        Const MAX_SQLTABLE_DESIG_LEN As Short = 30

        If (moParent.IsDistributed AndAlso Not moParent.IsServerSide) Then
            Try
                moParent.RemoteDB.DBLoadColumns(iIndex, dtCols)
            Catch ex As Exception
                Call CheckRemotingException(ex)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If

        Dim bEndTranReturn As Short = NG_SUCCESS
        Dim fsName As New FixedLengthString(MAX_SQLTABLE_DESIG_LEN)

        If (matTableMaxLengths(iIndex).bLoaded AndAlso dtCols Is Nothing) Then
            DBLoadColumns = NG_SUCCESS 'Already Loaded
            Exit Function
        End If

        sSql = matTableMaxLengths(iIndex).sName

        System.Threading.Monitor.Enter(mobjLock)
        Try

            If (moParent.IsServerSide OrElse Not moParent.IsDistributed) Then
                macConstants(meConnectionID).Hstmt = hStmt

                Select Case (Me.DatabaseKind)
                End Select

                OpenConnection()

                mDbCommand.CommandType = CommandType.Text
                If Me.DatabaseKind = DBMSList.ngOracle Then
                    mDbCommand.CommandText = "select * from " & sSql & " where rownum <= 1"
                Else
                    mDbCommand.CommandText = "select top 1 * from " & sSql
                End If

                If Not (mDbReader Is Nothing) Then
                    mDbReader.Close()
                End If

                Using dt As New GalraNo.Data.SmartDataTable(mDbCommand.CommandText, GetDatabaseClient())
                    dtCols = dt.DataTable
                End Using
            End If

            If Not bEndTranReturn Then
                DBLoadColumns = NG_FAILURE
                Exit Function
            End If

            ' Determine the column widths
            For Each drow In dtCols.Columns
                sColName = drow.ColumnName
                If (drow.DataType.Equals(GetType(String)) AndAlso Not matTableMaxLengths(iIndex).bLoaded) Then
                    objDBColumns = New NGEPMCDBColumns
                    objDBColumns.ColumnLength = drow.MaxLength
                    mcolDBColumns.Add(objDBColumns, sSql & "." & sColName)
                End If
            Next

            drow = Nothing

            matTableMaxLengths(iIndex).bLoaded = True

            If (moParent.IsServerSide OrElse Not moParent.IsDistributed) Then
                bEndTranReturn = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadColumns")
            End If

            DBLoadColumns = NG_SUCCESS

        Catch ex As Exception
            Throw
        Finally
            CloseConnection()
            System.Threading.Monitor.Exit(mobjLock)
        End Try

        objDBColumns = Nothing
    End Function

    Public Function DBLoadProcedureParms(ByVal sProcedureName As String) As Short Implements IDatabase.DBLoadProcedureParms
        Dim fNumParms As Short
        Dim hStmt As Integer
        Dim objOwner As MITAREXProcedureParm
        Dim objDBIndex As MITAREXIndex
        Dim lStartIndex As Short
        Dim row As System.Data.Common.DbParameter
        Dim sParmName As String

        Const MAX_PROC_DESIG_LEN As Short = 50

        If (moParent.IsDistributed AndAlso Not moParent.IsServerSide) Then
            Try
                moParent.RemoteDB.DBLoadProcedureParms(sProcedureName)
            Catch ex As Exception
                Call CheckRemotingException(ex)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If

        Dim bEndTranReturn As Short = NG_SUCCESS

        Dim fsName As New FixedLengthString(MAX_PROC_DESIG_LEN)


        sProcedureName = LCase(sProcedureName)

        Try

            If (mcolCachedProcedureParms.Count > 0) Then
                If (mcolCachedProcedureParms.ContainsKey(sProcedureName) = True) Then
                    DBLoadProcedureParms = NG_SUCCESS
                    Exit Function ' Already Loaded
                End If
            End If
        Catch e As Exception
            Call LogDBError(e, Nothing)
            DBLoadProcedureParms = NG_FAILURE
            Exit Function
        End Try

        System.Threading.Monitor.Enter(mobjLock)
        Try

            macConstants(meConnectionID).Hstmt = hStmt

            OpenConnection()

            mDbCommand.CommandText = UCase(sProcedureName)
            mDbCommand.CommandType = CommandType.StoredProcedure

            System.Data.SqlClient.SqlCommandBuilder.DeriveParameters(mDbCommand)

            If Not bEndTranReturn Then
                DBLoadProcedureParms = NG_FAILURE
                Exit Function
            End If

            fNumParms = 0
            lStartIndex = CShort(mcolCachedProcedureParms.Count)

            ' for each parm
            For Each row In mDbCommand.Parameters
                sParmName = row.ParameterName
                If Left(sParmName, 1) = "@" Then
                    sParmName = Right(sParmName, Len(sParmName) - 1)
                End If

                If sParmName <> "RETURN_VALUE" Then
                    fNumParms = fNumParms + 1

                    objOwner = New MITAREXProcedureParm
                    objOwner.ParmName = sParmName
                    If (row.Direction = ParameterDirection.Input) Then
                        objOwner.ParmDirection = ParmDirection.ngParmDirectionInput
                    ElseIf (row.Direction = ParameterDirection.InputOutput) Then
                        objOwner.ParmDirection = ParmDirection.ngParmDirectionInputOutput
                    Else
                        objOwner.ParmDirection = ParmDirection.ngParmDirectionOutput
                    End If
                    objOwner.ParmSQLDataType = row.DbType
                    objOwner.ParmLength = row.Size
                    objOwner.ParmDefault = Not (row.IsNullable)
                    mcolCachedProcedureParms.Add(objOwner, sProcedureName & "." & sParmName)

                End If

            Next
            row = Nothing

            objOwner = New MITAREXProcedureParm
            mcolCachedProcedureParms.Add(objOwner, sProcedureName)
            objDBIndex = New MITAREXIndex
            objDBIndex.StartIndex = lStartIndex
            objDBIndex.EndIndex = lStartIndex + fNumParms - 1
            mcolProcedureIndex.Add(objDBIndex, sProcedureName)

            DBLoadProcedureParms = NG_SUCCESS

        Finally
            CloseConnection()

            System.Threading.Monitor.Exit(mobjLock)
        End Try
        objOwner = Nothing
    End Function

    Private Function DBCheckImageCache(ByVal sImageTimestamp As String, Optional ByVal bCacheInd As Boolean = False) As String
        Dim sCacheFilePath As String = String.Empty
        Dim sSaveCachePath As String = String.Empty
        sCacheFilePath = DBGetImageCacheFile(sImageTimestamp, bCacheInd)

        On Error GoTo ErrorHandler

        If Dir(sCacheFilePath) = String.Empty Then
            sSaveCachePath = sCacheFilePath
            sCacheFilePath = DBGetImageCacheFile(sImageTimestamp, Not bCacheInd)
            If Dir(sCacheFilePath) = String.Empty Then
                sCacheFilePath = sSaveCachePath
            End If
        End If

        If (System.IO.File.Exists(sCacheFilePath) = True AndAlso (FileLen(sCacheFilePath) > 0)) Then
            DBCheckImageCache = sCacheFilePath
        Else
            DBCheckImageCache = String.Empty
        End If

        Exit Function

ErrorHandler:
        DBCheckImageCache = String.Empty
    End Function

    Private Function DBGetImageCacheFile(ByVal sImageTimestamp As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bAddExtension As Boolean = True) As Object
        If bCacheInd Then
            If bAddExtension Then
                DBGetImageCacheFile = UCase(msTempDirPath & ngCacheTempFilePrefix & sImageTimestamp & ".SAV")
            Else
                DBGetImageCacheFile = UCase(msTempDirPath & ngCacheTempFilePrefix & sImageTimestamp)
            End If
        Else
            If bAddExtension Then
                DBGetImageCacheFile = UCase(msTempDirPath & ngNonCacheTempFilePrefix & sImageTimestamp & ".SAV")
            Else
                DBGetImageCacheFile = UCase(msTempDirPath & ngNonCacheTempFilePrefix & sImageTimestamp)
            End If
        End If
    End Function

#Region "Special Functions for the Combo Plus and Fund Control from ngODBC.bas"

    Public Function DBBuildMultiSelectSQL(ByVal sColumn As String, ByVal oCtrl As Object, ByVal iKeyColumn As Short) As String Implements IDatabase.DBBuildMultiSelectSQL

        Dim iCount As Integer
        Dim bAllSelected As Boolean
        Dim sConcat As String
        sConcat = String.Empty
        bAllSelected = False

        sConcat = sColumn & " IN ("

        Select Case UCase(TypeName(oCtrl))
            Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
                For iCount = 0 To oCtrl.ListItems.Count - 1
                    If oCtrl.ListItems.Item(iCount).Text <> "All" Then
                        If oCtrl.ListItems.Item(iCount).Selected Then
                            If String_parse(oCtrl.ListItems.Item(iCount).TagVariant, vbTab, iKeyColumn, iKeyColumn) <> "SELF" Then
                                sConcat = sConcat & "'" & Replace(String_parse(oCtrl.ListItems.Item(iCount).TagVariant, vbTab, iKeyColumn, iKeyColumn), "'", "''") & "',"
                            End If
                            bAllSelected = True
                        End If
                    End If
                Next iCount
        End Select

        If Not bAllSelected Then
            Dim ctrl As MITAREXComboEx
            ctrl = oCtrl
            ' if no items in the list view are selected check the first text item.
            Dim sSearchString As String = ctrl.Text.Trim
            Dim ctrllvi As MITAREXComboEx.NGComboExItem

            For Each ctrllvi In ctrl.ListItems
                If (ctrllvi.Text.ToString.Trim.Contains(sSearchString)) Then
                    If (String_parse(ctrllvi.TagVariant, vbTab, iKeyColumn, iKeyColumn) <> "SELF" AndAlso String_parse(ctrllvi.TagVariant, vbTab, iKeyColumn, iKeyColumn) <> Nothing) Then
                        sConcat = sConcat & "'" & Replace(String_parse(ctrllvi.TagVariant, vbTab, iKeyColumn, iKeyColumn), "'", "''") & "',"
                    End If
                    bAllSelected = True
                End If
            Next
        End If

        If Right(sConcat, 1) = "," Then
            sConcat = Left(sConcat, Len(sConcat) - 1) & ")"
        Else
            bAllSelected = False
        End If

        'Clear the out string and return
        If Not bAllSelected Then
            sConcat = Nothing
        End If

        DBBuildMultiSelectSQL = sConcat
    End Function

#End Region 'Special Functions for the Combo Plus and Fund Control from ngODBC.bas

    Public Function EncryptPassword(ByVal sUncryptPassword As String, ByVal sKey As String) As String Implements IDatabase.EncryptPassword

        Dim sEncryptStr As String

        With New GalraNo.Shared.Crypto.Blowfish
            sEncryptStr = .EncryptString(sUncryptPassword, sKey)
        End With

        Return sEncryptStr

    End Function

    Public Function DecryptPassword(ByVal sEncryptPassword As String, ByVal sKey As String) As String Implements IDatabase.DecryptPassword

        Dim sDecryptStr As String

        With New GalraNo.Shared.Crypto.Blowfish
            sDecryptStr = .DecryptString(sEncryptPassword, sKey)
        End With

        Return sDecryptStr

    End Function

    Public Function DBBatchInsert(ByVal sBatchInsertTable As String, ByVal sBatchInsertFile As String, ByVal sBatchInsertColumns As String, ByVal sBatchInsertFormats As String, ByVal sBatchInsertBatchSize As String, ByVal sDelimiter As String, ByVal bTruncateTable As Boolean) As Short Implements IDatabase.DBBatchInsert
        Dim iDummy As Short
        Dim iStatus As Short
        Dim iMousePointer As Integer
        Dim udtTrans(1) As MITAREXTransTSType 'parent may also declare these
        Dim usTrans As New MITAREXTransType 'parent may also declare these
        Dim aDataSheet(,) As String
        Dim iFileNumber As Short
        Dim sOneLine As String
        Dim sSql As String
        Dim sInsertColumns As String
        Dim sInsertValues As String
        Dim iNumRows As Short
        Dim iColCount As Short
        Dim bEOF As Boolean
        Dim iRowCount As Integer
        Dim iMaxRowLength As Integer
        Dim sInsertColumnValue As String
        Dim bRVUGreaterThanLimit As Boolean = False

        On Error Resume Next

        DBMousePointer((True), iMousePointer)
        ' open sql file
        aDataSheet = Nothing
        ReDim udtTrans(1)

        udtTrans(1) = New MITAREXTransTSType

        If (bTruncateTable) Then
            udtTrans(1).Sql = "DELETE FROM " & sBatchInsertTable
            iStatus = DBExecManyTS(udtTrans, False, False)
            If iStatus <> NG_SUCCESS Then
                DBMousePointer((False), iMousePointer)
                DBBatchInsert = iStatus
                Exit Function
            End If
        End If


        iFileNumber = FreeFile()

        ' This file numbers will adjust according to the number of files opened at the same time or not closed properly(ex: due to error).
        ' But there is a limit to the number of files the file numbers can reach,
        ' somewhere about 264, so it's considered to be like recycle bin and empty it at cleanup but whenever a file opens after,
        ' It gets the first available empty file number which is closed not opened.
        ' This File open is used on some other module, V82000 Check in module gets the file number as 1,2,3
        ' So if the file close at the end is ignored somewhere, then while file opens somewhere have to check for atleast one of the files open and use the empty one.

        FileOpen(iFileNumber, sBatchInsertFile, OpenMode.Input)

        If Err.Number <> 0 Then
            DBBatchInsert = NG_FAILURE
            Exit Function
        End If

        sOneLine = LineInput(iFileNumber)
        If (EOF(iFileNumber) And (sOneLine = vbNullString)) Then
            FileClose(iFileNumber)
            DBMousePointer((False), iMousePointer)
            DBBatchInsert = NG_SUCCESS
            Exit Function
        End If

        iRowCount = 0
        iStatus = NG_SUCCESS
        bEOF = False
        Do While ((iStatus = NG_SUCCESS) And (Not bEOF))
            sSql = ""
            For iDummy = 1 To sBatchInsertBatchSize
                If (sOneLine <> vbNullString) Then
                    sInsertColumns = ""
                    sInsertValues = ""

                    For iColCount = 1 To ParseCount(sBatchInsertColumns, ",")
                        Select Case Val(String_parse(sBatchInsertFormats, ",", iColCount, iColCount)) Mod 100
                            Case 0
                                sInsertColumns = sInsertColumns & String_parse(sBatchInsertColumns, ",", iColCount, iColCount) & ","
                                sInsertValues = sInsertValues & "'" & RTrim(DBCheckSingleQuotes(String_parse(sOneLine, sDelimiter, iColCount, iColCount))) & "',"
                            Case 1
                                sInsertColumns = sInsertColumns & String_parse(sBatchInsertColumns, ",", iColCount, iColCount) & ","
                                sInsertColumnValue = String_parse(sOneLine, sDelimiter, iColCount, iColCount)
                                If sInsertColumnValue = vbNullString Then : sInsertColumnValue = ngStoredProcedureNullParm : End If

                                ' Remove the hidden values for the relative value unit that are included in the export file
                                If (rvuImportCheckFlag) Then
                                    If (CDbl(sInsertColumnValue) > 999.99) Then
                                        If Not (sInsertColumnValue.Equals(ngStoredProcedureNullParm)) Then
                                            sInsertColumnValue = "0"
                                        End If
                                        bRVUGreaterThanLimit = True
                                    End If
                                End If

                                ' A value that is not a number goes in as quoted text, which the server refuses rather than runs.
                                If Not IsNumeric(sInsertColumnValue) And sInsertColumnValue <> ngStoredProcedureNullParm Then sInsertColumnValue = "'" & DBCheckSingleQuotes(sInsertColumnValue) & "'"
                                sInsertValues = sInsertValues & sInsertColumnValue & ","

                            Case 2
                                sInsertColumns = sInsertColumns & String_parse(sBatchInsertColumns, ",", iColCount, iColCount) & ","
                                sInsertColumnValue = String_parse(sOneLine, sDelimiter, iColCount, iColCount)
                                If sInsertColumnValue = vbNullString Then : sInsertColumnValue = ngStoredProcedureNullParm : End If
                                If sInsertColumnValue Like "*[!0-9A-Fa-f]*" And sInsertColumnValue <> ngStoredProcedureNullParm Then sInsertColumnValue = "'" & DBCheckSingleQuotes(sInsertColumnValue) & "'"
                                sInsertValues = sInsertValues & If(sInsertColumnValue = ngStoredProcedureNullParm, "", "0x") & sInsertColumnValue & ","
                            Case Else
                        End Select
                    Next iColCount

                    sInsertColumns = Left(sInsertColumns, Len(sInsertColumns) - 1)
                    sInsertValues = Left(sInsertValues, Len(sInsertValues) - 1)

                    sSql = sSql & "INSERT INTO " & sBatchInsertTable & " (" & sInsertColumns & ") " & _
                                  "VALUES (" & sInsertValues & ")" & vbNewLine
                    iRowCount = iRowCount + 1
                End If

                If EOF(iFileNumber) Then
                    bEOF = True
                    Exit For
                Else
                    sOneLine = LineInput(iFileNumber)
                End If
            Next iDummy


            If (sSql <> vbNullString) Then
                ReDim udtTrans(1)

                udtTrans(1) = New MITAREXTransTSType

                udtTrans(1).Sql = sSql
                iStatus = mcMisc.Process(DBExecManyTS(udtTrans, False, False))
                sSql = ""
            End If
        Loop 'not EOF

        'close the open file
        FileClose(iFileNumber)

        ' verification step, is the number of records in the file equal to the number of records inserted

        If iStatus = NG_SUCCESS AndAlso bTruncateTable Then
            With usTrans
                .Init()
                .Trans = "select"
                .Table = sBatchInsertTable
                .Columns = "count(*)"
            End With
            If mcMisc.Process(DBLoadArray((usTrans), aDataSheet, iNumRows, iMaxRowLength)) = NG_SUCCESS Then
                If iRowCount <> Val(Trim(aDataSheet(1, 1))) Then
                    ' error: the number of records in the file doesn't match the ones inserted.
                    mcMisc.ShowMessageBox("Error: The number of inserted rows (" & Trim(aDataSheet(1, 1)) & ") does not match with number of records in the supplied file (" & Trim(iRowCount) & ")." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                End If
            End If

        End If

        If (bRVUGreaterThanLimit) Then
            mcMisc.ShowMessageBox("Relative value units that are greater than 999.99 will not be imported.", MsgBoxStyle.OkOnly + MsgBoxStyle.DefaultButton1, "RVU Import Information")
        End If

        ' clean up
        usTrans = Nothing
        udtTrans(0) = Nothing
        udtTrans(1) = Nothing
        udtTrans = Nothing
        aDataSheet = Nothing
        rvuImportCheckFlag = False

        DBBatchInsert = iStatus

        On Error GoTo 0
        DBMousePointer((False), iMousePointer)

    End Function
    ' End BatchInsert

    Private Function GetSQLLogDirectory() As String
        If mcMisc.LocalDirectory = vbNullString Then
            GetSQLLogDirectory = "C:\GalraNoEPM\"
        ElseIf Right(mcMisc.LocalDirectory, 1) = "\" Then
            GetSQLLogDirectory = mcMisc.LocalDirectory
        Else
            GetSQLLogDirectory = mcMisc.LocalDirectory & "\"
        End If
    End Function

    Private Function GetShortName(ByVal sLongName As String) As String
        Dim fs As New FixedLengthString(255)

        GetShortPathName(sLongName, fs.Value, 255)
        GetShortName = Left(fs.Value, InStr(1, fs.Value, vbNullChar) - 1)
    End Function

    Public Function CheckValidCache() As Boolean Implements IDatabase.CheckValidCache

        Dim uTrans As New MITAREXTransTSType
        Dim iStatus As Short
        Dim iNumRows As Integer
        Dim oTmp As Object
        Dim aDataSheet(,) As String
        Dim usTrans As New MITAREXTransType
        Dim bSilentMode As Boolean

        On Error GoTo ERROR_TRAP

        CheckValidCache = True

        bSilentMode = mcMisc.SilentMode
        If Not bSilentMode Then
            mcMisc.SilentMode = True
        End If

        ' check PP cache table
        With usTrans
            .Init()
            .Trans = "Select"
            .Table = mcApp.GetTable(CacheNameEnum.NG_CACHE_PP)
            .Where = mcApp.GetWhere(CacheNameEnum.NG_CACHE_PP)
            .Columns = mcApp.GetColumns(CacheNameEnum.NG_CACHE_PP)
            .OrderBy = mcApp.GetOrderBy(CacheNameEnum.NG_CACHE_PP)
            .DBSys = mcApp.GetCacheType(CacheNameEnum.NG_CACHE_PP)
        End With
        oTmp = Nothing
        iStatus = mcMisc.Process(DBLoadArray(usTrans, aDataSheet, iStatus, iNumRows, oTmp))
        If iNumRows <> 1 Then
            mcMisc.ShowMessageBox("Rebuilding the practice pref cache did not return the expected amount of rows.  Database: " & Me.DBServer & "." & Me.DBName & vbNewLine & _
                                        "Number of rows returned was :  " & iNumRows & vbNewLine & _
                                        "If the problem persists, please contact technical support." & vbNewLine & _
                                        usTrans.Sql, MsgBoxStyle.Exclamation)
            CheckValidCache = False
        End If

        ' check EP cache table
        With usTrans
            .Init()
            .Trans = "Select"
            .Table = mcApp.GetTable(CacheNameEnum.NG_CACHE_EP)
            .Where = mcApp.GetWhere(CacheNameEnum.NG_CACHE_EP)
            .Columns = mcApp.GetColumns(CacheNameEnum.NG_CACHE_EP)
            .OrderBy = mcApp.GetOrderBy(CacheNameEnum.NG_CACHE_EP)
            .DBSys = mcApp.GetCacheType(CacheNameEnum.NG_CACHE_EP)
        End With
        oTmp = Nothing
        iStatus = mcMisc.Process(DBLoadArray(usTrans, aDataSheet, iStatus, iNumRows, oTmp))
        If iNumRows <> 1 Then
            mcMisc.ShowMessageBox("Rebuilding the enterprise pref cache did not return the expected amount of rows.  Database: " & Me.DBServer & "." & Me.DBName & vbNewLine & _
                                        "Number of rows returned was :  " & iNumRows & vbNewLine & _
                                        "If the problem persists, please contact technical support." & vbNewLine & _
                                        usTrans.Sql, MsgBoxStyle.Exclamation)
            CheckValidCache = False
        End If

EXIT_HERE:
        If bSilentMode Then
            Exit Function
        Else
            mcMisc.SilentMode = False
        End If

        Exit Function

ERROR_TRAP:
        CheckValidCache = False

        mcMisc.MMErrorMsg(Err, "NGEPMDBADO:", "CheckValidCache")

        GoTo EXIT_HERE

    End Function

End Class
