#Region "Imports"

Imports GalraNo.Epm.Components.Misc
Imports System.Data.SqlClient
Imports System.Text

Imports System.Data.Common
Imports GalraNo.Epm.Collections

#End Region

Partial Public Class OdbcDatabase
    Implements IDatabase

#Region "Declarations"

#Region "Batch Variables Declarations/Definitions"

#End Region



#End Region


    Public Function DBExecStoredProcedure(ByVal lHstmt As Integer, ByVal cProcedure As MITAREXProcedure, ByVal Optional bResultSet As Boolean = False) As Short Implements IDatabase.DBExecStoredProcedure
        If moParent.IsDistributed Then
            If Not moParent.IsServerSide Then
                Return moParent.RemoteDB.DBExecStoredProcedure(lHstmt, cProcedure, bResultSet)
            End If
        End If

        Dim iStatus As Short
        Dim iCount As Short
        Dim sProcedure As String
        Dim iStartIndex As Short
        Dim iEndIndex As Short
        Dim lParmHandle As Integer
        Dim cUnBoundProcedure As New MITAREXProcedure
        Dim cParm As MITAREXProcedureParm
        Dim iLength As Short = 0
        Dim lBindParmCount As Short = 255
        Dim lNewBindCount As Short
        Dim bDefaultParm As Boolean

        For iCount = 0 To cProcedure.ParmCount - 1
            cParm = New MITAREXProcedureParm
            cUnBoundProcedure.CopyParm(cProcedure.Parm(iCount))
        Next

        bDefaultParm = False
        cProcedure.InitParms()

        If DatabaseKind = DBMSList.ngOracle Then
            lBindParmCount = 8000
        End If

        iStartIndex = CShort(mcolProcedureIndex(cProcedure.ProcedureName).StartIndex)
        iEndIndex = CShort(mcolProcedureIndex(cProcedure.ProcedureName).EndIndex)
        For iCount = iStartIndex To iEndIndex
            cParm = New MITAREXProcedureParm
            cProcedure.CopyParm(CType(mcolCachedProcedureParms.Item(iCount), MITAREXProcedureParm))

            'As we populate the second SP parm collection (for executing SP), set the ParmDefault flag accordingly and to a default state so we can use it to control performance and our security flag
            'Pulling the xref object and properties here minimizes an expensive lazy initialization and the overhead of a property ref
            cProcedure.Parm(mcolCachedProcedureParms.Item(iCount).ParmName).ParmDefault = True
        Next

        On Error Resume Next
        For iCount = 0 To cUnBoundProcedure.ParmCount - 1
            cProcedure.Parm(cUnBoundProcedure(iCount).ParmName).ParmValue = cUnBoundProcedure.Parm(cUnBoundProcedure(iCount).ParmName).ParmValue

            If Err.Number = 91 Then

                If Not bDefaultParm Then
                    mcMisc.ShowMessageBox("Invalid parameter name, " & cUnBoundProcedure(iCount).ParmName & ", or missing stored procedure, " & cProcedure.ProcedureName & ".", MsgBoxStyle.Exclamation, "")
                    bDefaultParm = True
                End If

            End If
            cProcedure.Parm(cUnBoundProcedure(iCount).ParmName).ParmScale = cUnBoundProcedure.Parm(cUnBoundProcedure(iCount).ParmName).ParmScale
            cProcedure.Parm(cUnBoundProcedure(iCount).ParmName).ParmFormat = cUnBoundProcedure.Parm(cUnBoundProcedure(iCount).ParmName).ParmFormat
            cProcedure.Parm(cUnBoundProcedure(iCount).ParmName).ParmDefault = False
        Next
        On Error GoTo 0
        lNewBindCount = 0
        For iCount = 0 To cProcedure.ParmCount - 1
            If (cProcedure.Parm(iCount).ParmDefault = True AndAlso
                    (cProcedure.Parm(iCount).ParmDirection = ParmDirection.ngParmDirectionOutput OrElse
                        cProcedure.Parm(iCount).ParmDirection = ParmDirection.ngParmDirectionInputOutput)) OrElse
                        cProcedure.Parm(iCount).ParmFormat = TransTypeFormat.mmFormatLongText Then
                lNewBindCount += 1
                cProcedure.Parm(iCount).ParmBindColumn = lNewBindCount
                ReDim Preserve gatBindParms(lNewBindCount)
                gatBindParms(lNewBindCount).ayParm = ASCIIEncoding.GetEncoding(1252).GetBytes(Space(lBindParmCount) & vbNullChar)
                If cProcedure.Parm(iCount).ParmFormat = TransTypeFormat.mmFormatLongText Then
                    gatBindParms(lNewBindCount).ayParm = ASCIIEncoding.GetEncoding(1252).GetBytes(Space(32000) & vbNullChar)
                    If cProcedure.Parm(iCount).ParmDirection = ParmDirection.ngParmDirectionOutput Or cProcedure.Parm(iCount).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
                        cProcedure.Parm(iCount).ParmDefault = True
                    End If
                End If


            ElseIf (cProcedure.Parm(iCount).ParmDirection = ParmDirection.ngParmDirectionInputOutput OrElse
                    cProcedure.Parm(iCount).ParmDirection = ParmDirection.ngParmDirectionOutput) Then
                If String.IsNullOrEmpty(cProcedure.Parm(iCount).ParmValue) OrElse
                        (cProcedure.Parm(iCount).ParmValue = "''") Then
                    lNewBindCount += 1
                    cProcedure.Parm(iCount).ParmBindColumn = lNewBindCount
                    ReDim Preserve gatBindParms(lNewBindCount)
                    cProcedure.Parm(iCount).ParmDefault = True
                    If DatabaseKind = DBMSList.ngOracle Then
                        gatBindParms(lNewBindCount).ayParm = ASCIIEncoding.GetEncoding(1252).GetBytes(Space(lBindParmCount) & vbNullChar)
                        If cProcedure.Parm(iCount).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
                            cProcedure.Parm(iCount).ParmDirection = ParmDirection.ngParmDirectionOutput
                        End If
                    Else
                        gatBindParms(lNewBindCount).ayParm = ASCIIEncoding.GetEncoding(1252).GetBytes(" " & New String(vbNullChar, lBindParmCount - 1))
                    End If
                Else
                    If DatabaseKind = DBMSList.ngOracle Then
                        If cProcedure.Parm(iCount).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
                            lNewBindCount += 1
                            cProcedure.Parm(iCount).ParmBindColumn = lNewBindCount
                            ReDim Preserve gatBindParms(lNewBindCount)
                            cProcedure.Parm(iCount).ParmDefault = True

                            If Left(cProcedure.Parm(iCount).ParmValue, 1) = "'" AndAlso
                                Right(cProcedure.Parm(iCount).ParmValue, 1) = "'" Then
                                cProcedure.Parm(iCount).ParmValue = Mid(cProcedure.Parm(iCount).ParmValue, 2, Len(cProcedure.Parm(iCount).ParmValue) - 2)
                            End If
                            iLength = Len(cProcedure.Parm(iCount).ParmValue)
                            gatBindParms(lNewBindCount).ayParm = ASCIIEncoding.GetEncoding(1252).GetBytes(cProcedure.Parm(iCount).ParmValue & vbNullChar)

                        End If
                    End If
                End If
            End If
        Next iCount

        OpenConnection()


        '**********************************************************************
        '    This is where I build my BIND_PARAMETERS call
        '    wow - what a datatype convert this is going to be
        '*********************************************************************
        mDbCommand.Parameters.Clear()
        mDbCommand.CommandText = cProcedure.ProcedureName
        mDbCommand.CommandType = CommandType.StoredProcedure
        If cProcedure.ParmCount > 0 Then
            'he is dealing with a stored procedure call

            sProcedure = "{Call " & cProcedure.ProcedureName & " ("
            For iCount = 0 To cProcedure.ParmCount - 1
                If iCount > 0 Then
                    sProcedure = sProcedure & ","
                End If
                'This test assumes oParm.ParmLength = 0 if the default string-length is the requested option
                ' so if a parm's direction is input, we'll end up checking to se if it has a length otherwise we default it. 
                ' SAME GOES FOR THE GUID and INT16 colums

                Dim Isnull As Boolean = False
                cParm = cProcedure.Parm(iCount)
                Dim sParmValue As String = cParm.ParmValue
                Dim sSQLParmValue As String = cParm.ParmValue
                Dim parameter As DbParameter = New SqlParameter
                parameter.IsNullable = True
                If DatabaseKind = DBMSList.ngOracle Then
                    parameter.ParameterName = "@"
                End If
                parameter.ParameterName &= cParm.ParmName
                parameter.DbType = CType(cParm.ParmSQLDataType, DbType)
                If cParm.ParmDirection = ParmDirection.ngParmDirectionInput Then
                    parameter.Direction = ParameterDirection.Input
                ElseIf cParm.ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
                    parameter.Direction = ParameterDirection.InputOutput
                Else
                    parameter.Direction = ParameterDirection.Output
                End If

                If sParmValue IsNot Nothing AndAlso sParmValue.Length > 2 AndAlso sParmValue(0) = "'"c Then
                    'new stuff
                    sParmValue = sParmValue.Substring(1, sParmValue.Length - 2)
                    sParmValue = sParmValue.Replace("''", "'")
                ElseIf String.IsNullOrEmpty(sParmValue) Then
                    sParmValue = ""
                    cParm.ParmDefault = True
                ElseIf sParmValue.Equals("''") Then
                    sParmValue = ""
                End If

                If sParmValue.Equals(ngStoredProcedureNullParm) Then
                    sParmValue = ""
                    Isnull = True
                End If


                If parameter.DbType = DbType.String OrElse parameter.DbType = DbType.AnsiString OrElse
                   parameter.DbType = DbType.AnsiStringFixedLength Then
                    parameter.Size = IIf(cParm.ParmLength = 0, lBindParmCount, cParm.ParmLength)
                    parameter.DbType = DbType.String

                    If parameter.Direction = ParameterDirection.Input AndAlso cParm.ParmDefault = True Then
                        If moParent.DBMS <> DBMSList.ngOracle Then
                            Continue For
                        End If
                        Continue For
                    End If

                    If Isnull Then
                        parameter.Value = DBNull.Value
                        parameter.Size = lBindParmCount
                    Else
                        parameter.Value = sParmValue
                        parameter.Size = sParmValue.Length
                    End If
                    If cParm.ParmDirection <> ParmDirection.ngParmDirectionInput Then
                        If cParm.ParmLength > 0 Then
                            parameter.Size = cParm.ParmLength
                        Else
                            parameter.Size = 255
                        End If
                    End If

                ElseIf parameter.DbType = System.Data.DbType.Int32 Then
                    parameter.Size = 4
                    If sParmValue.Length > 0 Then
                        parameter.Value = CInt(sParmValue)
                    Else
                        If parameter.Direction = ParameterDirection.Input AndAlso cParm.ParmDefault = True Then
                            If moParent.DBMS <> DBMSList.ngOracle Then
                                Continue For
                            End If
                            Continue For
                        End If
                        parameter.Value = DBNull.Value
                    End If
                ElseIf parameter.DbType = System.Data.DbType.Boolean Then
                    If sParmValue.Length > 0 Then
                        parameter.Value = CInt(sParmValue)
                    Else
                        parameter.Value = DBNull.Value
                    End If
                ElseIf parameter.DbType = System.Data.DbType.Guid Then
                    parameter.Size = sParmValue.Length
                    If sParmValue.Length > 0 Then
                        parameter.Value = New Guid(sParmValue)
                    Else

                        parameter.Value = DBNull.Value
                    End If

                    If cParm.ParmDirection <> ParmDirection.ngParmDirectionInput Then
                        parameter.Size = 36
                    End If

                ElseIf parameter.DbType = System.Data.DbType.DateTime Then
                    If sParmValue.Length > 0 Then
                        If sParmValue.Contains("/") Then
                            'this is for our odbc date field
                            parameter.Value = sParmValue
                        Else
                            parameter.Value = modODBC.FormatBase(sParmValue, TransTypeFormat.mmFormatDateChar8, True)
                        End If

                    Else
                        parameter.Value = DBNull.Value
                    End If
                Else
                    If sParmValue.Length > 0 Then

                        parameter.Value = sParmValue
                    Else
                        If parameter.Direction = ParameterDirection.Input AndAlso cParm.ParmDefault = True Then
                            If moParent.DBMS <> DBMSList.ngOracle Then
                                Continue For
                            End If
                            Continue For
                        End If
                        parameter.Value = DBNull.Value

                    End If
                    If cParm.ParmDirection <> ParmDirection.ngParmDirectionInput Then
                        If cParm.ParmLength > 0 Then
                            parameter.Size = cParm.ParmLength
                        Else
                            parameter.Size = 255
                        End If
                    End If
                End If
                mDbCommand.Parameters.Add(parameter)
                If parameter.DbType = DbType.Double OrElse parameter.DbType = DbType.Decimal Then
                    mDbCommand.Parameters(mDbCommand.Parameters.Count - 1).Scale = CByte(cParm.ParmScale)
                End If
                cParm = Nothing
                If cProcedure.Parm(iCount).ParmDefault Then
                    If (cProcedure.Parm(iCount).ParmDirection = ParmDirection.ngParmDirectionInput) Then
                        'Default inputs are excluded from being built on the call string
                        If sProcedure Is Nothing Then
                            sProcedure = ""
                        End If
                    Else
                        sProcedure = sProcedure & "?"
                    End If
                Else
                    sProcedure = sProcedure & sSQLParmValue
                End If


            Next

            sProcedure = sProcedure & ")}"
        Else
            If DatabaseKind = DBMSList.ngOracle Then

                sProcedure = "{Call " & cProcedure.ProcedureName & " ()}"
                'No need for this parm as in VB6 it was a way to differentiate a valid parameterless stored proc from an invalid. We do not need to do that here.
            Else
                sProcedure = "{? = Call " & cProcedure.ProcedureName & "}"
            End If
        End If
        cProcedure.Sql = sProcedure
        sProcedure = cProcedure.ProcedureName
        mDbCommand.CommandType = CommandType.StoredProcedure
        On Error Resume Next
        iStatus = DBExecOne(sProcedure, lParmHandle, False)


        If Err.Number <> 0 Then
            LogDBError(Nothing, sProcedure)
        End If


        If iStatus = -1 And Not bResultSet Then 'the return code from the scalar function was being lost  because mDbReader is a ref cursor and is not a recordset
            'Be careful with this - ADO funnels the select stmt return values through the RS but ref cursor does it directly through the ref param (which is then piped into the datareader)
            'That means if the return value is not a select then the reference cursor is NOT filled
            'THe icall in VB6 has reference cursor logic too
            'the select statemnt from here is returned through a ref cursor since we are calling a SP of course and the return code is returned via the out (or return) value
            mDbReader.Close()
            ProcessProcedureParms(cProcedure)
        End If

        mDbCommand.CommandType = CommandType.Text
        mDbCommand.Parameters.Clear()
        DBExecStoredProcedure = iStatus
        cUnBoundProcedure = Nothing

    End Function


    Public Sub ProcessProcedureParms(ByVal cProcedure As MITAREXProcedure) Implements IDatabase.ProcessProcedureParms

        If moParent.IsDistributed Then
            If Not moParent.IsServerSide Then
                moParent.RemoteDB.ProcessProcedureParms(cProcedure)
                Exit Sub
            End If
        End If

        Dim lParmCount As Short
        Dim lClientParmCount As Short
        Dim sAspParmName As String
        Dim cProcedureParm As MITAREXProcedureParm


        For lParmCount = 0 To mDbCommand.Parameters.Count - 1
            'loop through all the parameters that are returned for the return status argument..
            'find each parameters corresponding colleciton in the procedure object our mnemonics
            For lClientParmCount = 0 To cProcedure.ParmCount - 1
                sAspParmName = mDbCommand.Parameters(lParmCount).ParameterName
                If sAspParmName(0) = "@"c Then
                    sAspParmName = sAspParmName.Substring(1)
                End If
                If cProcedure.Parm(lClientParmCount).ParmName.Equals(sAspParmName, StringComparison.CurrentCultureIgnoreCase) Then
                    Exit For
                End If
            Next
            If lClientParmCount <> cProcedure.ParmCount Then
                cProcedureParm = cProcedure.Parm(lClientParmCount)

                If Not cProcedureParm.ParmDirection = ParmDirection.ngParmDirectionInput Then
                    cProcedureParm.ParmValue = QPTrim(Encoding.GetEncoding(1252).GetString(gatBindParms(cProcedureParm.ParmBindColumn).ayParm))
                    If mDbCommand.Parameters(lParmCount).Value.Equals(DBNull.Value) Then
                        If mDbCommand.Parameters(lParmCount).DbType = System.Data.DbType.Int32 Then
                            cProcedureParm.ParmValue = "0"
                        Else
                            cProcedureParm.ParmValue = Nothing
                        End If

                    Else
                        cProcedureParm.ParmValue = CStr(mDbCommand.Parameters(lParmCount).Value)

                    End If
                End If

                cProcedureParm = Nothing
            End If
        Next lParmCount

    End Sub

    ''' <summary>
    ''' Drops the given temporary table and removes it from the list of temporary tables.
    ''' </summary>
    ''' <param name="sTableName">Name of the temporary table to drop.</param>
    Public Function DBDropTempTable(ByVal sTableName As String) As Short Implements IDatabase.DBDropTempTable
        Dim iReturn As Short
        Dim colSQL() As MITAREXTransTSType
        iReturn = -1
        ReDim colSQL(2)

        Try

            If moParent.IsDistributed = True Then
                If moParent.IsServerSide = False Then
                    moParent.RemoteDB.DBDropTempTable(sTableName)
                End If
            End If

            If Not moParent.IsDistributed OrElse moParent.IsServerSide Then


                If Not String.IsNullOrEmpty(sTableName) Then

                    colSQL(1) = New MITAREXTransTSType
                    colSQL(2) = New MITAREXTransTSType


                    If DatabaseKind = DBMSList.ngOracle Then
                        colSQL(1).Sql = "TRUNCATE TABLE " & sTableName
                    End If
                    colSQL(2).Sql = "DROP TABLE " & sTableName

                    mcMisc.Process(DBExecManyTS(colSQL, False, True))

                End If

            End If


            If malTempTables.Contains(sTableName) Then
                malTempTables.Remove(sTableName)
            End If
        Catch ex As Exception

        Finally
            DBDropTempTable = iReturn
            Array.Clear(colSQL, 0, colSQL.Length)
        End Try
    End Function

    Public Function DBDropTempTableNoExec(ByVal sTableName As String) As String Implements IDatabase.DBDropTempTableNoExec
        If moParent.IsDistributed Then
            If Not moParent.IsServerSide Then
                moParent.RemoteDB.DBDropTempTableNoExec(sTableName)
            End If
        End If
        Dim SQL As String = String.Empty

        If DatabaseKind = DBMSList.ngOracle Then
            SQL = "BEGIN EXECUTE IMMEDIATE 'TRUNCATE TABLE " & sTableName & "'; EXECUTE IMMEDIATE 'DROP TABLE " & sTableName & "'; END;"
        Else
            SQL = "DROP TABLE " & sTableName
        End If

        If malTempTables.Contains(sTableName) Then
            malTempTables.Remove(sTableName)
        End If
        Return SQL
    End Function

    Private Sub CheckRemotingException(ByVal ex As Exception)

        If TypeOf (ex) Is System.Net.Sockets.SocketException Then
            MsgBox("Caught socket exception - changing to 2 Tier mode")
            Exit Sub
        End If

        Throw ex


    End Sub
    Public Function DBLoadArrayDS(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, Optional ByRef abBinOut As Object = Nothing) As Object

        If moParent.IsDistributed = True Then
            If moParent.IsServerSide = False Then
                Try
                    Return moParent.RemoteDB.LoadSPResultsArrayDS(cTrans,
                                                         asSQLData,
                                                         iNumCols,
                                                         lNumRows,
                                                         Nothing)
                Catch ex As Exception

                    CheckRemotingException(ex)
                    moParent.IsDistributed = False

                    moParent.DBInitEnvironment(Nothing, False)
                End Try
            End If
        End If

        Dim iStatus As Short = -1
        Dim sForTrans As String = String.Empty
        Dim sIncludedColumns As String = String.Empty
        Dim iCount As Short
        Dim lRowHstmt As Integer
        Dim lHstmt As Integer
        Dim lMouseCount As Integer

        DBMousePointer(True, lMouseCount)
        System.Threading.Monitor.Enter(mobjLock)
        Try

            If cTrans.GenSQL <> 2 AndAlso cTrans.SubsetPass = 0 Then


                sIncludedColumns = String.Empty
                If Trim(cTrans.VarColumns) <> String.Empty Then

                    If Trim(cTrans.Columns) = String.Empty Then
                        sIncludedColumns = Trim(cTrans.VarColumns)
                    Else
                        sIncludedColumns = Trim(cTrans.VarColumns) & ","
                    End If


                    iCount = 0
                    Do
                        If Trim(String_parse(cTrans.VarColumns, ",", (iCount + 1), (iCount + 1))) = String.Empty Then

                            Exit Do
                        End If
                        iCount = iCount + 1
                    Loop

                End If

                If Not cTrans.Procedure Is Nothing Then
                    If cTrans.Procedure.ProcedureName <> String.Empty Then
                        iStatus = DBLoadProcedureParms(cTrans.Procedure.ProcedureName)
                    End If
                End If


                If UCase(Left(cTrans.Trans, 3)) = "SP_" Then
                    sForTrans = Right(cTrans.Trans, Len(cTrans.Trans) - 3)
                Else


                    If Trim(cTrans.Table) <> String.Empty Then
                        sForTrans = cTrans.Trans & " " &
                                        sIncludedColumns &
                                        cTrans.Columns &
                                        " from " & cTrans.Table & " " & cTrans.Where & " " & cTrans.OrderBy
                    Else
                        sForTrans = cTrans.Trans & " " &
                                      sIncludedColumns &
                                      cTrans.Columns & " " & cTrans.Where & " " & cTrans.OrderBy

                    End If
                End If
                cTrans.Sql = sForTrans

                If cTrans.GenSQL Then
                    Return Nothing
                End If

            Else
                sForTrans = cTrans.Sql
            End If

            If cTrans.SubsetPass = 0 Then
                lRowHstmt = -1
                If cTrans.PreCount Then
                    lRowHstmt = DBGetCount(cTrans)
                    cTrans.PreCountRows = lRowHstmt
                End If
                If cTrans.Subset Then
                    If cTrans.SubsetInc <= cTrans.PreCountRows Then

                        lRowHstmt = cTrans.SubsetInc
                    End If
                End If
                If lRowHstmt = 0 Then


                    asSQLData = Nothing
                    ReDim asSQLData(0, 0)
                    If cTrans.Subset Then
                        cTrans.SubsetLast = True

                    End If
                    lNumRows = 0
                    Return Nothing
                End If
                'New way to execute SP's from the procedure metadata object
                'We can only pass the parameter list as these were set by assignment statements by the caller
                If Not cTrans.Procedure Is Nothing Then
                    If cTrans.Procedure.ProcedureName <> String.Empty Then
                        If Not cTrans.Procedure.ParmList = String.Empty Then
                            sForTrans = cTrans.Procedure.ProcedureName & " " & cTrans.Procedure.ParmList
                            cTrans.Sql = sForTrans
                            iStatus = DBStartTrans(macConstants(meConnectionID).Hdbc,
                                                   macConstants(meConnectionID).Hstmt,
                                                   "DBLoadArray",
                                                   sForTrans,
                                                   iNumCols)
                        Else
                            'USE HSTMT
                            macConstants(meConnectionID).Hstmt = lHstmt
                            If iStatus = -1 Then
                                iStatus = DBExecStoredProcedure(macConstants(meConnectionID).Hstmt,
                                                cTrans.Procedure,
                                                True)
                            End If
                        End If
                    End If
                Else
                    iStatus = DBStartTrans(macConstants(meConnectionID).Hdbc,
                                                              macConstants(meConnectionID).Hstmt,
                                                              "DBLoadArray",
                                                              sForTrans,
                                                              iNumCols)
                End If


                Using loadData As New System.Data.DataSet
                    loadData.Load(DirectCast(mDbReader, System.Data.IDataReader), System.Data.LoadOption.OverwriteChanges, CStr(mDbReader.GetSchemaTable.TableName))
                    Return loadData
                End Using

            End If
        Catch ex As Exception
            LogDBError(ex, Nothing)
            iStatus = 0


        Finally


            DBMousePointer(False, lMouseCount)
            System.Threading.Monitor.Exit(mobjLock)


        End Try
        Return Nothing
    End Function

    Private Sub DBInitMaxLengths()
        'This number MUST be consistent with the total number of Throttle/DS tables in the method below
        ReDim matTableMaxLengths(35)

        Dim lCount As Short

        For lCount = 1 To 35
            matTableMaxLengths(lCount).bLoaded = False
        Next lCount
        matTableMaxLengths(1).sName = "ACCOUNTS"
        matTableMaxLengths(2).sName = "APPOINTMENTS"
        matTableMaxLengths(3).sName = "BATCHES"
        matTableMaxLengths(4).sName = "CHARGES"
        matTableMaxLengths(5).sName = "CATEGORIES"
        matTableMaxLengths(6).sName = "CLAIM_DETAIL"
        matTableMaxLengths(7).sName = "CLAIM_PAYERS"
        matTableMaxLengths(8).sName = "CLAIM_REQUESTS"
        matTableMaxLengths(9).sName = "CLAIMS"
        matTableMaxLengths(10).sName = "CLASSIFICATIONS"
        matTableMaxLengths(11).sName = "CPT4_CODE_MSTR"
        matTableMaxLengths(12).sName = "DIAGNOSIS_CODE_MSTR"
        matTableMaxLengths(13).sName = "EMPLOYER_MSTR"
        matTableMaxLengths(14).sName = "ENCOUNTER_NOTES"
        matTableMaxLengths(15).sName = "ENCOUNTER_PAYERS"
        matTableMaxLengths(16).sName = "EVENTS"
        matTableMaxLengths(17).sName = "ICD9CM_CODE_MSTR"
        matTableMaxLengths(18).sName = "INBOX"
        matTableMaxLengths(19).sName = "NOTES"
        matTableMaxLengths(20).sName = "PATIENT"
        matTableMaxLengths(21).sName = "PATIENT_ENCOUNTER"
        matTableMaxLengths(22).sName = "PAYER_MSTR"
        matTableMaxLengths(23).sName = "PERSON"
        matTableMaxLengths(24).sName = "PERSON_EMPLOYERS"
        matTableMaxLengths(25).sName = "PERSON_PAYER"
        matTableMaxLengths(26).sName = "PROVIDER_MSTR"
        matTableMaxLengths(27).sName = "RESOURCES"
        matTableMaxLengths(28).sName = "SERVICE_ITEM_MSTR"
        matTableMaxLengths(29).sName = "TASK_MSTR"
        matTableMaxLengths(30).sName = "TEMPLATES"
        matTableMaxLengths(31).sName = "TODO_ITEMS"
        matTableMaxLengths(32).sName = "TRANSACTIONS"
        matTableMaxLengths(33).sName = "TRANS_DETAIL"
        matTableMaxLengths(34).sName = "ZIP_MSTR"

    End Sub

End Class
