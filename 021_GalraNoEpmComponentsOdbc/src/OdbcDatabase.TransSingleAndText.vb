Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.VB6

Partial Public Class OdbcDatabase
	Implements IDatabase
	
    Public Function DBTransSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short Implements IDatabase.DBTransSingle
        Dim RowCnt As Integer
        Dim wrkstr As String
        Dim dbtr As Short

        Dim sSql As String = String.Empty

        Dim NumParams As Short
        Dim i As Short

        Dim sInsCols As String
        Dim sInsVals As String
        Dim sSetStr As String

        Dim sSetVar As String
        Dim sClobVar As String


        Dim oTimestamp As New MITAREXTransTSType
        Dim sParsedColumn As String

        Dim sExecTrans As String

        System.Threading.Monitor.Enter(mobjLock)
        Try

            sExecTrans = cTrans.Trans.Substring(0, 3).ToUpper()
            Select Case sExecTrans
                Case "SEL", "SP_"
                    dbtr = DBLoadSingle(oTrans, cTrans, abBinOut)
                Case "INS"
                    If String.IsNullOrEmpty(cTrans.Values) OrElse cTrans.Values.Trim.Length = 0 Then
                        NumParams = 0
                        sInsVals = String.Empty
                        sInsCols = String.Empty
                        If Not cTrans.VarColumns Is Nothing AndAlso cTrans.VarColumns.Trim().Length > 0 _
                            AndAlso Not cTrans.Columns Is Nothing AndAlso cTrans.Columns.Trim().Length > 0 Then
                            sInsCols = Trim(cTrans.VarColumns) & ","
                        Else
                            sInsCols = Trim(cTrans.VarColumns)
                        End If

                        i = 0
                        While (True)
                            sParsedColumn = Trim(modODBC.String_parse(cTrans.VarColumns, ",", CShort(i + 1), CShort(i + 1)))
                            If sParsedColumn = String.Empty Then
                                Exit While
                            End If
                            i = CInt(i) + 1
                            If Len(sParsedColumn) >= 5 Then
                                If (InStr(1, ",_ind,", "," & LCase(Right(sParsedColumn, 4)) & ",") > 0 Or InStr(1, ",_ind1,ind_1,ind_2,ind_3,", "," & LCase(Right(sParsedColumn, 5)) & ",") > 0) And cTrans.VarFormat(i) = TransTypeFormat.mmFormatText Then
                                    cTrans.VarFormat(i) = TransTypeFormat.mmFormatIsNullN
                                End If
                            End If

                            If cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDate24H And DatabaseKind = DBMSList.ngOracle Then
                                wrkstr = "TO_DATE(" & modODBC.FormatQuotesBase(cTrans.Vars(i), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH24:MI:SS')"

                            ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDate12H And DatabaseKind = DBMSList.ngOracle Then
                                wrkstr = "TO_DATE(" & modODBC.FormatQuotesBase(cTrans.Vars(i), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH:MI:SSAM')"
                            ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDateOnly And DatabaseKind = DBMSList.ngOracle Then
                                wrkstr = "TO_DATE(" & modODBC.FormatQuotesBase(cTrans.Vars(i), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY')"
                            ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDateTS And DatabaseKind = DBMSList.ngOracle Then
                                wrkstr = "TO_TIMESTAMP(" & modODBC.FormatQuotesBase(cTrans.Vars(i), TransTypeFormat.mmFormatBlanktoNull) & ",'YYYY-MM-DD HH24:MI:SS FF3')"
                            Else
                                wrkstr = modODBC.FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), cTrans.VarFormat(i))
                            End If

                            If cTrans.VarFormat(i) = TransTypeFormat.mmFormatClob And DatabaseKind = DBMSList.ngOracle Then
                                sClobVar = sClobVar & "sClob" & CStr(i) & " CLOB; "
                                sSetVar = sSetVar & "sClob" & CStr(i) & " := " & wrkstr & "; "
                                wrkstr = "sClob" & CStr(i)
                            End If

                            If i = 1 Then
                                sInsVals = wrkstr
                            Else
                                sInsVals = sInsVals & "," & wrkstr
                            End If

                        End While
                        NumParams = i

                        i = 0
                        If Trim(modODBC.String_parse(cTrans.Columns, ",", CShort(i + 1), CShort(i + 1))) <> String.Empty Then
                            While (Trim(modODBC.String_parse(cTrans.Columns, ",", CShort(i + 1), CShort(i + 1))) <> String.Empty)
                                i = CInt(i) + 1
                                wrkstr = modODBC.GetControlData((oTrans(i)), cTrans.FormatCol(i))
                                If i = 1 And NumParams = 0 Then
                                    sInsVals = wrkstr
                                Else
                                    sInsVals = sInsVals & "," & wrkstr
                                End If
                            End While
                        End If

                        If sClobVar <> String.Empty Then
                            sSql = "DECLARE " & sClobVar & " BEGIN " & sSetVar
                        End If

                        If cTrans.Signature = SignatureFormat.mmSigPartial Then
                            sSql = sSql & "INSERT INTO " & cTrans.Table & "(" & sInsCols & cTrans.Columns & ",created_by,modified_by,modify_timestamp) values " & "(" & sInsVals & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
                        ElseIf cTrans.Signature = SignatureFormat.mmSigFull Then
                            sSql = sSql & "INSERT INTO " & cTrans.Table & "(" & sInsCols & cTrans.Columns & ",created_by,create_timestamp,modified_by,modify_timestamp) values " & "(" & sInsVals & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
                        Else
                            sSql = sSql & "INSERT INTO " & cTrans.Table & "(" & sInsCols & cTrans.Columns & ") values (" & sInsVals & ")"
                        End If
                        If sClobVar <> String.Empty Then
                            sSql = sSql & "; COMMIT; END;"
                        End If
                    Else
                        If cTrans.Signature = SignatureFormat.mmSigPartial Then
                            sSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,modified_by,modify_timestamp) values " & "(" & cTrans.Values & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
                        ElseIf cTrans.Signature = SignatureFormat.mmSigFull Then
                            sSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,create_timestamp,modified_by,modify_timestamp) values " & "(" & cTrans.Values & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
                        Else
                            sSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ") values (" & cTrans.Values & ")"
                        End If
                    End If
                    cTrans.Sql = sSql

                    If cTrans.GenSQL Then
                        dbtr = -1
                    Else
                        dbtr = DBExecOne(sSql, RowCnt, True)
                        If dbtr = -1 Then
                            cTrans.Rows = RowCnt
                        End If
                    End If

                Case "UPD"
                    If Trim(cTrans.SetStr) = String.Empty Then
                        NumParams = 0
                        sSetStr = String.Empty
                        sInsCols = String.Empty
                        If Trim(cTrans.VarColumns) <> String.Empty And Trim(cTrans.Columns) <> String.Empty Then
                            sInsCols = Trim(cTrans.VarColumns) & ","
                        Else
                            sInsCols = Trim(cTrans.VarColumns)
                        End If

                        i = 0
                        While (True)
                            sParsedColumn = Trim(modODBC.String_parse(cTrans.VarColumns, ",", CShort(i + 1), CShort(i + 1)))
                            If sParsedColumn = String.Empty Then
                                Exit While
                            End If

                            i = CInt(i) + 1
                            If Len(sParsedColumn) >= 5 Then
                                If (InStr(1, ",_ind,", "," & LCase(Right(sParsedColumn, 4)) & ",") > 0 Or InStr(1, ",_ind1,ind_1,ind_2,ind_3,", "," & LCase(Right(sParsedColumn, 5)) & ",") > 0) And cTrans.VarFormat(i) = TransTypeFormat.mmFormatText Then
                                    cTrans.VarFormat(i) = TransTypeFormat.mmFormatIsNullN
                                End If
                            End If

                            If cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDate24H And DatabaseKind = DBMSList.ngOracle Then
                                wrkstr = "TO_DATE(" & modODBC.FormatQuotesBase(cTrans.Vars(i), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH24:MI:SS')"

                            ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDate12H And DatabaseKind = DBMSList.ngOracle Then
                                wrkstr = "TO_DATE(" & modODBC.FormatQuotesBase(cTrans.Vars(i), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH:MI:SSAM')"
                            ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDateOnly And DatabaseKind = DBMSList.ngOracle Then
                                wrkstr = "TO_DATE(" & modODBC.FormatQuotesBase(cTrans.Vars(i), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY')"
                            ElseIf cTrans.VarFormat(i) = TransTypeFormat.mmFormatOracleToDateTS And DatabaseKind = DBMSList.ngOracle Then
                                wrkstr = "TO_TIMESTAMP(" & modODBC.FormatQuotesBase(cTrans.Vars(i), TransTypeFormat.mmFormatBlanktoNull) & ",'YYYY-MM-DD HH24:MI:SS FF3')"
                            Else
                                wrkstr = modODBC.FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(i)), cTrans.VarFormat(i))
                            End If

                            If cTrans.VarFormat(i) = TransTypeFormat.mmFormatClob And DatabaseKind = DBMSList.ngOracle Then
                                sClobVar = sClobVar & "sClob" & CStr(i) & " CLOB; "
                                sSetVar = sSetVar & "sClob" & CStr(i) & " := " & wrkstr & "; "
                                wrkstr = "sClob" & CStr(i)
                            End If

                            If i = 1 Then
                                sSetStr = "Set " & sParsedColumn & "=" & wrkstr
                            Else
                                sSetStr = sSetStr & "," & sParsedColumn & "=" & wrkstr
                            End If
                        End While
                        NumParams = i

                        i = 0
                        If Trim(modODBC.String_parse(cTrans.Columns, ",", CShort(i + 1), CShort(i + 1))) <> String.Empty Then
                            While (Trim(modODBC.String_parse(cTrans.Columns, ",", CShort(i + 1), CShort(i + 1))) <> String.Empty)
                                i = CInt(i) + 1
                                wrkstr = modODBC.GetControlData((oTrans(i)), cTrans.FormatCol(i))
                                If i = 1 And NumParams = 0 Then
                                    sSetStr = "Set " & modODBC.String_parse(cTrans.Columns, ",", i, i) & "=" & wrkstr
                                Else
                                    sSetStr = sSetStr & "," & modODBC.String_parse(cTrans.Columns, ",", i, i) & "=" & wrkstr
                                End If
                            End While
                        End If

                        If Not sClobVar = String.Empty Then
                            sSql = "DECLARE " & sClobVar & " BEGIN " & sSetVar
                        End If

                        If cTrans.Signature <> 0 Then
                            sSql = sSql & cTrans.Trans & " " & cTrans.Table & " " & sSetStr & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate() " & cTrans.Where
                        Else
                            sSql = sSql & cTrans.Trans & " " & cTrans.Table & " " & sSetStr & " " & cTrans.Where
                        End If

                        If Not sClobVar = String.Empty Then
                            sSql = sSql & "; COMMIT; END;"
                        End If
                    Else
                        If cTrans.Signature <> 0 Then
                            sSql = cTrans.Trans & " " & cTrans.Table & " " & cTrans.SetStr & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate() " & cTrans.Where
                        Else
                            sSql = cTrans.Trans & " " & cTrans.Table & " " & cTrans.SetStr & " " & cTrans.Where
                        End If
                    End If
                    cTrans.Sql = sSql

                    If cTrans.GenSQL Then
                        dbtr = -1
                    Else
                        If gbTSEnableFlag Then
                            If Trim(cTrans.Timestamp) <> String.Empty Then
                                oTimestamp.Table = cTrans.Table
                                oTimestamp.Where = cTrans.Where
                                dbtr = DBGetTimeStamp(oTimestamp, "SINGLE")
                                If Trim(oTimestamp.Timestamp) = Trim(cTrans.Timestamp) Then
                                    dbtr = DBExecOne(sSql, RowCnt, True)
                                Else
                                    dbtr = -1500
                                End If
                            Else
                                dbtr = DBExecOne(sSql, RowCnt, True)
                            End If
                        Else
                            dbtr = DBExecOne(sSql, RowCnt, True)
                        End If
                        If dbtr = -1 Then
                            cTrans.Rows = RowCnt
                        End If
                    End If

                Case "DEL"
                    sSql = cTrans.Trans & " from " & cTrans.Table & " " & cTrans.Where
                    cTrans.Sql = sSql
                    If cTrans.GenSQL Then
                        dbtr = -1
                    Else
                        If gbTSEnableFlag Then
                            If Trim(cTrans.Timestamp) <> String.Empty Then
                                oTimestamp.Table = cTrans.Table
                                oTimestamp.Where = cTrans.Where
                                dbtr = DBGetTimeStamp(oTimestamp, "SINGLE")
                                If Trim(oTimestamp.Timestamp) = Trim(cTrans.Timestamp) Then
                                    dbtr = DBExecOne(sSql, RowCnt, True)
                                Else
                                    dbtr = -1500
                                End If
                            Else
                                dbtr = DBExecOne(sSql, RowCnt, True)
                            End If
                        Else
                            dbtr = DBExecOne(sSql, RowCnt, True)
                        End If

                        If dbtr = -1 Then
                            cTrans.Rows = RowCnt
                        End If
                    End If

            End Select
            ' RETURN VALUE

            DBTransSingle = dbtr
            oTimestamp = Nothing
        Finally
            System.Threading.Monitor.Exit(mobjLock)
        End Try

    End Function

	Public Function DBTransText(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType) As Short Implements IDatabase.DBTransText
		
		If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
			Try
				DBTransText = moParent.RemoteDB.DBTransText(oTrans, cTrans)
			Catch ex As Exception
				CheckRemotingException(ex)
				moParent.IsDistributed = False
				moParent.DBInitEnvironment(Nothing, False)

				GoTo NonRemoteProcess
			End Try
		Else
			
NonRemoteProcess: 
			Dim iLength As Integer
			Dim iStartMode As Short
			Dim RowCnt As Integer
			Dim dbtr As Short = -1
			Dim sSql As String = String.Empty
			Dim sParsedName As String = String.Empty
			Dim COLSTR As String = String.Empty
			Dim wrkstr As String = String.Empty
			Dim CURVAL As String = String.Empty
			Dim SqlNone As String = String.Empty
			Dim STRVAL As String
			Dim oTimestamp As New MITAREXTransTSType

			Dim MAXCOLSIZE As Integer = 25601
			Dim bStmtStarted As Boolean = False
			
			Try 
				System.Threading.Monitor.Enter(mobjLock)
				
				STRVAL = UCase(Left(cTrans.Trans, 3))
				Select Case STRVAL
					Case "SEL", "SP_"
						msBuff = New String(Chr(0), MAXCOLSIZE)
						sParsedName = String.Empty
						If Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1)) <> String.Empty Then
							sParsedName = Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1)) & "."
							If Left(sParsedName, 3) = "{oj" Then
								sParsedName = Trim(modODBC.String_parse(sParsedName, " ", 2, 2)) & "."
							ElseIf (InStr(1, sParsedName, " ") > 0) Then
								' Deal with a table alias.
								sParsedName = Trim(modODBC.String_parse(sParsedName, " ", 2, 2))
							End If
						End If
						If UCase(Left(cTrans.Trans, 3)) = "SP_" Then
							sSql = cTrans.Trans
						ElseIf DatabaseKind = ngAccess Then 
							sSql = cTrans.Trans & " " & cTrans.Columns & "," & sParsedName & "modify_timestamp" & " from " & cTrans.Table & " " & cTrans.Where & " " & cTrans.OrderBy
						Else 
							sSql = cTrans.Trans & " " & cTrans.Columns & "," & sParsedName & "row_timestamp" & " from " & cTrans.Table & " " & cTrans.Where & " " & cTrans.OrderBy
						End If
						cTrans.Sql = sSql
						If cTrans.GenSQL Then
							Return -1
						Else
							dbtr = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBTransText", sSql, iStartMode)
							bStmtStarted = (dbtr = -1)
							Dim hStmt As Integer = macConstants(meConnectionID).Hstmt
							If dbtr <> -1 Then
								Return dbtr
							Else
								If DbDataReaderRead() Then
									gsBuff.Value = GetString(mDbReader, 1, iLength)
									If iLength > 0 Then
										COLSTR = Trim(Left(gsBuff.Value, iLength))
									Else
										COLSTR = String.Empty
									End If
									dbtr = DBGetData(hStmt, wrkstr, 2, 53, Nothing)
									gsBuff.Value = GetString(mDbReader, 3, iLength)
									If iLength > 0 Then
										cTrans.Timestamp = Trim(Left(gsBuff.Value, iLength))
									Else
										cTrans.Timestamp = String.Empty
									End If
								End If
								dbtr = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBTransText")
								bStmtStarted = False
							End If
							msBuff = String.Empty
							If COLSTR <> String.Empty Then
								oTrans.Text = COLSTR
							Else
								oTrans.Text = wrkstr
							End If
						End If
					Case "INS"
						If UCase(TypeName(oTrans)) = "TEXTBOX" Then
							CURVAL = DBCheckSingleQuotes(oTrans.Text)
						End If
						If Len(Trim(CURVAL)) > MAXCOLSIZE Then
							CURVAL = Left(CURVAL, MAXCOLSIZE)
						End If
						If Len(Trim(CURVAL)) <= 255 Then
							SqlNone = "'" & CURVAL & "',NULL"
						Else
							SqlNone = "'','" & CURVAL & "'"
						End If
						If cTrans.Signature = SignatureFormat.mmSigPartial Then
							sSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,modified_by,modify_timestamp) values " & "(" & SqlNone & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
						ElseIf cTrans.Signature = SignatureFormat.mmSigFull Then 
							sSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,create_timestamp,modified_by,modify_timestamp) values " & "(" & SqlNone & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
						Else 
							sSql = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ") values (" & SqlNone & ")"
						End If
						cTrans.Sql = sSql
						If cTrans.GenSQL Then
							Return -1
						Else
							dbtr = DBExecOne(sSql, RowCnt, True)
							If dbtr = -1 Then
								cTrans.Rows = RowCnt
							End If
						End If
					Case "UPD"
						If UCase(TypeName(oTrans)) = "TEXTBOX" Then
							CURVAL = DBCheckSingleQuotes(oTrans.Text)
						End If
						If Len(Trim(CURVAL)) > MAXCOLSIZE Then
							CURVAL = Left(CURVAL, MAXCOLSIZE)
						End If
						If Len(Trim(CURVAL)) <= 255 Then
							SqlNone = Trim(modODBC.String_parse(cTrans.Columns, ",", 1, 1)) & "='" & CURVAL & "'"
						Else
							SqlNone = Trim(modODBC.String_parse(cTrans.Columns, ",", 1, 1)) & "=''," & Trim(modODBC.String_parse(cTrans.Columns, ",", 2, 2)) & "='" & CURVAL & "'"
						End If
						CURVAL = String.Empty
						If cTrans.Signature <> 0 Then
							sSql = cTrans.Trans & " " & cTrans.Table & " Set " & SqlNone & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate() " & cTrans.Where
						Else
							sSql = cTrans.Trans & " " & cTrans.Table & " Set " & SqlNone & cTrans.Where
						End If
						cTrans.Sql = sSql
						If cTrans.GenSQL Then
							Return -1
						Else
							If gbTSEnableFlag Then
								If Trim(cTrans.Timestamp) <> String.Empty Then
									oTimestamp.Table = cTrans.Table
									oTimestamp.Where = cTrans.Where
									dbtr = DBGetTimeStamp(oTimestamp, "SINGLE")
									If Trim(oTimestamp.Timestamp) = Trim(cTrans.Timestamp) Then
										dbtr = DBExecOne(sSql, RowCnt, True)
									Else
										dbtr = -1500
									End If
								Else
									dbtr = DBExecOne(sSql, RowCnt, True)
								End If
							Else
								dbtr = DBExecOne(sSql, RowCnt, True)
							End If
							
							If dbtr = -1 Then
								cTrans.Rows = RowCnt
							End If
						End If
					Case "DEL"
						sSql = cTrans.Trans & " from " & cTrans.Table & " " & cTrans.Where
						cTrans.Sql = sSql
						If cTrans.GenSQL Then
							Return -1
						Else
							If gbTSEnableFlag Then
								If Trim(cTrans.Timestamp) <> String.Empty Then
									oTimestamp.Table = cTrans.Table
									oTimestamp.Where = cTrans.Where
									dbtr = DBGetTimeStamp(oTimestamp, "SINGLE")
									If Trim(oTimestamp.Timestamp) = Trim(cTrans.Timestamp) Then
										dbtr = DBExecOne(sSql, RowCnt, True)
									Else
										dbtr = -1500
									End If
								Else
									dbtr = DBExecOne(sSql, RowCnt, True)
								End If
							Else
								dbtr = DBExecOne(sSql, RowCnt, True)
							End If
							If dbtr = -1 Then
								cTrans.Rows = RowCnt
							End If
						End If
				End Select
				
			Catch ex As Exception
				LogDBError(ex, Nothing)
				If bStmtStarted Then
					DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBTransText")
				End If
				dbtr = 0
			Finally
				System.Threading.Monitor.Exit(mobjLock)
			End Try

			DBTransText = dbtr
		End If
	End Function
	
	Private Function ParseCount(ByVal sInput As String, ByVal sDelim As String) As Short
		
		Dim i, pos As Short
		
		i = 0
		pos = 0
		Do 
			' -- Count the pieces; the loop ends when no further sDelim is found in sInput. --
			pos = InStr(pos + 1, sInput, sDelim)
			i = CInt(i) + 1
		Loop While pos <> 0
		
		Return i
		
	End Function
	
	
	'********************************************************************************
	' Description:  This function updates a global variable gbDBProcessing to true.
	'               gbDBProcessing is easily accessible to any process so it's a good
	'               indicator if database processes are occuring.
	'
	' Parameters: in - bMode (true = starting a database process, false = ending)
	'********************************************************************************
	Public Sub DBMousePointer(ByVal bMode As Boolean, ByVal iSavePointer As Integer) Implements IDatabase.DBMousePointer
		On Error Resume Next
		
		If gbShowDBMousePointer Then
			If bMode Then 'Starting Database Processing
				If DBGlobals.giCursorsDeep = 0 Then
					mpSaveCursor = System.Windows.Forms.Cursor.Current
					System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.AppStarting
					gbDBProcessing = True
				End If
				DBGlobals.giCursorsDeep = DBGlobals.giCursorsDeep + 1
			Else 'Ending Database Processing
				DBGlobals.giCursorsDeep = DBGlobals.giCursorsDeep - 1
				If DBGlobals.giCursorsDeep = 0 Then
					System.Windows.Forms.Cursor.Current = mpSaveCursor
					gbDBProcessing = False
				End If
			End If
		End If
	End Sub
	
End Class
