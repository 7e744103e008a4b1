Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO
Imports GalraNo.Epm.Components.Misc.Constants
Imports GalraNo.Epm.Collections

Imports GalraNo.Shared.Compression
Imports GalraNo.Shared.Crypto
Imports GalraNo.Shared.CopyFile

Partial Public Class OdbcDatabaseApi
	Implements IDatabase
	

	Private Sub DBInitMaxLengths()
		Dim iIndex As Short

		ReDim matTableMaxLengths(35)

		'Initialize the table max lengths array
		For iIndex = 1 To 35
			matTableMaxLengths(iIndex).bLoaded = False
		Next iIndex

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
	
	'******************** Public methods for mapped interface *******************
	''' <summary>
	''' Performs the load of the table columns and updates the max lengths array.
	''' </summary>
	Public Function DBLoadColumns(iIndex As Short, ByRef dtCols As Object) As Short Implements IDatabase.DBLoadColumns

		Dim iTotalBytesUsed As Integer
		Dim Hstmt As Integer
		Dim sColumnName As String
		Dim iDataType As Short
		Dim iRetCode As Short
		Dim lMaxLen As Short
		Dim sTableName As String
		Dim cCol As NGEPMCDBColumns
		
		Dim sColumnNameData As New VB6Helper.FixedLengthString(30)
		
		If matTableMaxLengths(iIndex).bLoaded Then
			DBLoadColumns = -1
			Exit Function
		End If

		lMaxLen = 30
		
		'Get the table name
		sTableName = matTableMaxLengths(iIndex).sName
		
		System.Threading.Monitor.Enter(mobjLock)

		Try
			iRetCode = Attempt(SQLAllocStmt(macConstants(meConnectionID).Hdbc, Hstmt), "DBLoadColumns SQLAllocStmt", 1)

			'Set the Hstmt
			macConstants(meConnectionID).Hstmt = Hstmt

			If _dbms = DBMSList.ngOracle Then
				iRetCode = Attempt(SQLColumns(Hstmt, vbNullString, 0, msDBName, CShort(msDBName.Length), sTableName, CShort(sTableName.Length), vbNullString, 0), "DBLoadColumns SQLAllocStmt", 1)
			Else
				iRetCode = Attempt(SQLColumns(Hstmt, vbNullString, 0, vbNullString, 0, sTableName, CShort(sTableName.Length), vbNullString, 0), "DBLoadColumns SQLAllocStmt", 1)
			End If

			If Not iRetCode Then
				DBLoadColumns = 0
				iRetCode = DBEndTrans(macConstants(meConnectionID).Hdbc, Hstmt, "DBLoadColumns")
				Exit Function
			End If

			lMaxLen = 30

			'******************************************************************
			'Read the database info to return to the calling routine
			'******************************************************************
			While SQLFetch(Hstmt) = SQL_SUCCESS

				iRetCode = Attempt(SQLGetData(Hstmt, 4, SQL_CHAR, sColumnNameData.Value, lMaxLen, iTotalBytesUsed), "DBLoadColumns SQLGetData", 1)

				'*** column name
				If iTotalBytesUsed >= 1 Then
					sColumnName = UCase(Left(sColumnNameData.Value, iTotalBytesUsed))
				Else
					sColumnName = "***error***"
				End If

				iRetCode = Attempt(SQLGetData(Hstmt, 5, SQL_CHAR, sColumnNameData.Value, lMaxLen, iTotalBytesUsed), "DBLoadColumns SQLGetData", 1)

				'*** data type
				If iTotalBytesUsed >= 1 Then
					iDataType = CShort(Left(sColumnNameData.Value, iTotalBytesUsed))

					'****************************************************************************
					'7/20/05
					'We only want details on character based fields
					'Other types of fields are not even supported in DBUpdate and DBInsert
					'****************************************************************************
					If iDataType = 1 Or iDataType = 12 Then
						cCol = New NGEPMCDBColumns

						iRetCode = Attempt(SQLGetData(Hstmt, 7, SQL_CHAR, sColumnNameData.Value, lMaxLen, iTotalBytesUsed), "DBLoadColumns SQLGetData", 1)

						If iTotalBytesUsed >= 1 Then
							cCol.ColumnLength = CShort(Left(sColumnNameData.Value, iTotalBytesUsed))
						Else
							cCol.ColumnLength = CShort("0")
						End If

						mcolDBColumns.Add(cCol, sTableName & "." & sColumnName)
					End If
				End If

			End While

			matTableMaxLengths(iIndex).bLoaded = True

			'End Trans before we leave the routine
			iRetCode = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBLoadColumns")

			DBLoadColumns = -1
		Finally
			System.Threading.Monitor.Exit(mobjLock)
		End Try
		
		cCol = Nothing
		
	End Function
	'**************************************************************************************
	'** Abstract:   Takes a ProcdureName as the passed parameter and obtains the
	'**             parameters associated with that procudure using ODBC routines
	'**             SQLProcedureColumns.  These parameters are loaded into
	'**             the DBParms collection and keyed by the procedureName.
	'**             The loads are done for performance reasons so that if
	'**             we have multiple calls into this routine for the same procedure
	'**             name we don't have to reload each time.
	Public Function DBLoadProcedureParms(ByVal sProcedureName As String) As Short Implements IDatabase.DBLoadProcedureParms
		
		Dim iTotalBytesUsed As Integer
		Dim Hstmt As Integer
		Dim iRetCode As Short
		Dim sParmName As String
		Dim iIndexStartPoint As Short
		Dim iParmCount As Short
		Dim lMaxLen As Short = 50
		Dim cParm As MITAREXProcedureParm
		Dim cIndex As MITAREXIndex
		Dim sProcedureNameData As New VB6Helper.FixedLengthString(50)
		
		sProcedureName = LCase(sProcedureName)

		On Error Resume Next

		If mcolCachedProcedureParms.Count > 0 Then
			If mcolCachedProcedureParms.Item(sProcedureName) Is Nothing Then
			Else
				If Err.Number <> 5 Then
					DBLoadProcedureParms = -1
					Exit Function
				End If
			End If
		End If

		On Error GoTo 0

		System.Threading.Monitor.Enter(mobjLock)
		On Error GoTo DBLoadProcedureParms_Error

		iRetCode = Attempt(SQLAllocStmt(macConstants(meConnectionID).Hdbc, Hstmt), "DBLoadProcedureParms SQLAllocStmt", 1)
		
		'Set the Hstmt
		macConstants(meConnectionID).Hstmt = Hstmt

        If modODBC.DbmsList = DBMSList.ngOracle Then
            iRetCode = Attempt(SQLProcedureColumns(Hstmt, 0, 0, UCase(msDBName), Len(msDBName), UCase(sProcedureName), SQL_NTS, 0, 0), "DBLoadProcedureParms SQLAllocStmt", 1)
        Else
            iRetCode = Attempt(SQLProcedureColumns(Hstmt, 0, 0, 0, 0, UCase(sProcedureName), SQL_NTS, 0, 0), "DBLoadProcedureParms SQLAllocStmt", 1)
        End If

		If Not iRetCode Then
			DBLoadProcedureParms = 0
			iRetCode = DBEndTrans(macConstants(meConnectionID).Hdbc, Hstmt, "DBLoadProcedureParms")
			System.Threading.Monitor.Exit(mobjLock)
			Exit Function
		End If
		
		iParmCount = 0
		iIndexStartPoint = mcolCachedProcedureParms.Count
		
		'******************************************************************
		'Read the database info to return to the calling routine
		'******************************************************************
		While SQLFetch(Hstmt) = SQL_SUCCESS
            iRetCode = Attempt(SQLGetData(Hstmt, 4, SQL_CHAR, sProcedureNameData.Value, 50, iTotalBytesUsed), "DBLoadProcedureParms SQLGetData", 1)
			
			'*** column name
			If iTotalBytesUsed >= 1 Then
				sParmName = Trim(Left(sProcedureNameData.Value, iTotalBytesUsed))
			Else
				sParmName = "***error***"
			End If
			
			'Strip off the leading @ sign.
			If Left(sParmName, 1) = "@" Then sParmName = Right(sParmName, Len(sParmName) - 1)
			
			'We don't want the return_value parameter to be loaded either.
			If sParmName <> "RETURN_VALUE" Then
				
                iParmCount = iParmCount + 1
				cParm = New MITAREXProcedureParm
				cParm.ParmName = sParmName
				
                iRetCode = Attempt(SQLGetData(Hstmt, 5, SQL_CHAR, sProcedureNameData.Value, 50, iTotalBytesUsed), "DBLoadProcedureParms SQLGetData", 1)
				
				'*** data type
				If iTotalBytesUsed >= 1 Then
					cParm.ParmDirection = CType(CShort(Left(sProcedureNameData.Value, iTotalBytesUsed)), ParmDirection)
				End If
				
                iRetCode = Attempt(SQLGetData(Hstmt, 6, SQL_CHAR, sProcedureNameData.Value, 50, iTotalBytesUsed), "DBLoadProcedureParms SQLGetData", 1)
				
				'*** parameterSQLDataType
				If iTotalBytesUsed >= 1 Then
					cParm.ParmSQLDataType = CShort(Left(sProcedureNameData.Value, iTotalBytesUsed))
				End If
				
                mcolCachedProcedureParms.Add(cParm, sProcedureName & "." & sParmName)
				
			End If
			
		End While
		
		iRetCode = DBEndTrans(macConstants(meConnectionID).Hdbc, Hstmt, "DBLoadProcedureParms")
		
		'Add a dummy object to stand for Procedure
		cParm = New MITAREXProcedureParm
		mcolCachedProcedureParms.Add(cParm, sProcedureName)
		
		'Add a dummy object as an index to the Procedure
		cIndex = New MITAREXIndex
		cIndex.StartIndex = iIndexStartPoint
		cIndex.EndIndex = CShort(iIndexStartPoint + iParmCount - 1)
		mcolProcedureIndex.Add(cIndex, sProcedureName)
		
		DBLoadProcedureParms = -1
		
		System.Threading.Monitor.Exit(mobjLock)

		cParm = Nothing
		Exit Function

		DBLoadProcedureParms_Error:
		System.Threading.Monitor.Exit(mobjLock)
		Err.Raise(Err.Number, Err.Source, Err.Description)
		
	End Function
	
	'''**************************************************************************************
	'''' DBCheckImageCache
	''''
	'''' Description: This routine will determine if the image is in the cache or not.
	''''              The info in the cache is stored using the IMAGE_TIMESTAMP
	''''              as the name of the file in the temp directory.
	''''**************************************************************************************
	Private Function DBCheckImageCache(sImageTimestamp As String, bCacheInd As Boolean) As String
		
		Dim sImagePath As String = String.Empty
		Dim sAltImagePath As String = String.Empty
		
		sImagePath = DBGetImageCacheFile(sImageTimestamp, bCacheInd)
		
        ' If we can not find a file, then check the other type. 
        ' This could happen after the cache indicator has been changed, but they did not clear their cache (New behavior).
		On Error GoTo CheckImageCache_Error

		If Dir(sImagePath) = String.Empty Then
			sAltImagePath = sImagePath
			sImagePath = DBGetImageCacheFile(sImageTimestamp, Not (bCacheInd))

            ' If we can not find EITHER type of temp file, then default back to the original.
			If Dir(sImagePath) = String.Empty Then
				sImagePath = sAltImagePath
			End If
		End If

		If (File.Exists(sImagePath)) Then
			If FileLen(sImagePath) > 0 Then
				DBCheckImageCache = sImagePath
				Exit Function
			End If
		End If

		CheckImageCache_Error:

		DBCheckImageCache = String.Empty
	End Function
	
	'**************************************************************************************
	'** Abstract: This Function returns the full path of the temporary image file
	'**           based on a paramter passed in indicating the type of the image to be cached
	'*************************************************************************************
	
	Private Function DBGetImageCacheFile(sImageTimestamp As String, Optional bCacheInd As Boolean = False, Optional bAddExtension As Boolean = True) As Object
		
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
	
	'''**************************************************************************************
	'''' DBBuildMultiSelectSQL
	''''
	'''' Description: This routine will return a string based upon the selections from a multiselect
	''''              combo box.
	''''
	''''**************************************************************************************
	Public Function DBBuildMultiSelectSQL(sColumn As String, oCtrl As Object, iKeyColumn As Short) As String Implements IDatabase.DBBuildMultiSelectSQL
		
		Dim iIndex As Short
		Dim sListBoxVals As String = String.Empty
		Dim bOutputMade As Boolean = False
		
		'Build the proper string
		sListBoxVals = sColumn & " IN ("
		
		'use ucase and call typename on oCtrl
		Select Case UCase(TypeName(oCtrl))
			Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
				'Loop that constructs the sListBoxVals variable from all entries in the codes that exist inMultiselect
                For iIndex = 0 To oCtrl.ListItems.Count - 1
					'check for zero entries from the beginning in multi select - do not process it.
                    If oCtrl.ListItems.Item(iIndex).Text <> "All" Then
                        If oCtrl.ListItems.Item(iIndex).Selected Then
                            '61870 - do not return if the column value is "SELF" even if ListBox item has "Selected" True
                            If String_parse(oCtrl.ListItems.Item(iIndex).TagVariant, vbTab, iKeyColumn, iKeyColumn) <> "SELF" Then
                                sListBoxVals = sListBoxVals & "'" & Replace(String_parse(oCtrl.ListItems.Item(iIndex).TagVariant, vbTab, iKeyColumn, iKeyColumn), "'", "''") & "',"
                                bOutputMade = True
                            End If
                        End If
                    End If
                Next iIndex
		End Select
		
		sListBoxVals = Left(sListBoxVals, Len(sListBoxVals) - 1) & ")"
		
		If Not bOutputMade Then
			sListBoxVals = vbNullString
		End If
		
		DBBuildMultiSelectSQL = sListBoxVals
	End Function
	
	
	Public Function EncryptPassword(ByVal sUncryptPassword As String, ByVal sKey As String) As String Implements IDatabase.EncryptPassword
		
		Dim oEncryption As New Blowfish()

        EncryptPassword = oEncryption.EncryptString(sUncryptPassword, sKey)
		
	End Function
	
	Public Function DecryptPassword(ByVal sEncryptPassword As String, ByVal sKey As String) As String Implements IDatabase.DecryptPassword

		Dim oEncryption As New Blowfish()
        DecryptPassword = oEncryption.DecryptString(sEncryptPassword, sKey)

	End Function
    
	
	Public Function DBBatchInsert(sBatchInsertTable As String, sBatchInsertFile As String, sBatchInsertColumns As String, sBatchInsertFormats As String, sBatchInsertBatchSize As String, sDelimiter As String, ByVal bTruncateTable As Boolean) As Short Implements IDatabase.DBBatchInsert
		
		Dim iType As Short
		Dim iArrayRowSize As Integer
		Dim ngSQLTrans(1) As MITAREXTransTSType
		Dim mavSQLArr(,) As String
		Dim cTrans As New MITAREXTransType
		Dim iRetCode As Short 
		Dim sBuffer As String = String.Empty
		Dim iFile As Short
		Dim sSqlTemp As String = String.Empty
		Dim sColumns As String = String.Empty
		Dim sData As String = String.Empty
		Dim bEof As Boolean
		Dim Cursor As Integer
		Dim iLoopDataCount As Short
		Dim iLoopColumns As Short
		Dim iCountRecordsInserted As Integer
		Dim sData2Byte As String = String.Empty
		
		
		On Error Resume Next
		
		DBMousePointer(True, Cursor)

		mavSQLArr = Nothing
		ngSQLTrans(1) = New MITAREXTransTSType
		
		If bTruncateTable Then
			ngSQLTrans(1).Sql = "DELETE FROM " & sBatchInsertTable
			iRetCode = DBExecManyTS(ngSQLTrans, False, False)
			If iRetCode <> NG_SUCCESS Then
				DBMousePointer(False, Cursor)
				DBBatchInsert = iRetCode
				Exit Function
			End If
		End If
		
		iFile = FreeFile()
		FileOpen(iFile, sBatchInsertFile, OpenMode.Input)
		
		If Err.Number = 0 Then
			
			sBuffer = LineInput(iFile)
			
			If EOF(iFile) And sBuffer = String.Empty Then
				iRetCode = 0
			Else
				iCountRecordsInserted = 0
				iRetCode = -1
				bEof = False
			End If
			
			'Loop through the entire file
			While (iRetCode = -1) And Not (bEof)
				
				sSqlTemp = ""
				
				'Inner loop loops th input tmpfile into batches
				For iLoopDataCount = 1 To CInt(sBatchInsertBatchSize)
					
					'Our input file had a predefined batch size.  But, the end of file may not
					'fall on a designated batch size.  If there are no rows more to be processed, do not
					'insert any empty rows.
					If sBuffer <> String.Empty Then
						
						sColumns = ""
						sData = ""
						
						For iLoopColumns = 1 To ParseCount(sBatchInsertColumns, ",")
							
							Select Case CDbl(String_parse(sBatchInsertFormats, ",", iLoopColumns, iLoopColumns)) Mod 100
								Case 0
									sColumns = sColumns & String_parse(sBatchInsertColumns, ",", iLoopColumns, iLoopColumns) & ","

									'TTP 52625
									sData = sData & "'" & RTrim(DBCheckSingleQuotes(String_parse(sBuffer, sDelimiter, iLoopColumns, iLoopColumns))) & "',"
								Case 1
									sColumns = sColumns & String_parse(sBatchInsertColumns, ",", iLoopColumns, iLoopColumns) & ","

									'11/15/2011 - TTP 71336 - make sure if string length is 0 we have the proper NULL value put in that column
									sData2Byte = String_parse(sBuffer, sDelimiter, iLoopColumns, iLoopColumns)
									If sData2Byte = String.Empty Then
										sData2Byte = ngStoredProcedureNullParm
									End If
									' A value that is not a number goes in as quoted text, which the server refuses rather than runs.
									If Not IsNumeric(sData2Byte) And sData2Byte <> ngStoredProcedureNullParm Then sData2Byte = "'" & DBCheckSingleQuotes(sData2Byte) & "'"
									sData = sData & sData2Byte & ","
								Case 2
									sColumns = sColumns & String_parse(sBatchInsertColumns, ",", iLoopColumns, iLoopColumns) & ","

									'11/15/2011 - TTP 71336 - make sure if string length is 0 we have the proper NULL value put in that column
                                    sData2Byte = String_parse(sBuffer, sDelimiter, iLoopColumns, iLoopColumns)
                                    If sData2Byte = String.Empty Then
                                        sData2Byte = ngStoredProcedureNullParm
                                    End If
                                    If sData2Byte Like "*[!0-9A-Fa-f]*" And sData2Byte <> ngStoredProcedureNullParm Then sData2Byte = "'" & DBCheckSingleQuotes(sData2Byte) & "'"
                                    sData = sData & If(sData2Byte = ngStoredProcedureNullParm, "", "0x") & sData2Byte & ","
								Case Else
							End Select
							
						Next iLoopColumns
						
						sColumns = Left(sColumns, Len(sColumns) - 1)
						sData = Left(sData, Len(sData) - 1)
						
						sSqlTemp = sSqlTemp & "INSERT INTO " & sBatchInsertTable & " (" & sColumns & ") VALUES (" & sData & ")" & vbNewLine
						
						iCountRecordsInserted = iCountRecordsInserted + 1
					End If
					
					If sSqlTemp <> vbNullString Then
						
						ngSQLTrans(1).Sql = sSqlTemp
						iRetCode = DBExecManyTS(ngSQLTrans, False, False)
						sSqlTemp = ""
						If iRetCode <> -1 Then Exit For
					End If
					
					If EOF(iFile) Then
						bEof = True
						Exit For
					Else
						sBuffer = LineInput(iFile)
					End If
				Next iLoopDataCount
				
			End While

			FileClose(iFile)
			
			If iRetCode = -1 Then
				'The batch inserts completed successfully, now run a simple select count check to make sure
				With cTrans
					.Init()
					.Trans = "select"
					.Table = sBatchInsertTable
					.Columns = "count(*)"
				End With
				
				iRetCode = DBLoadArray(cTrans, mavSQLArr, iType, iArrayRowSize, Nothing)
				If iRetCode = -1 Then
					If iCountRecordsInserted <> Trim(mavSQLArr(1, 1)) Then
						mcMisc.ShowMessageBox("Error: The number of inserted rows (" & Trim(mavSQLArr(1, 1)) & ") does not match with number of records in the supplied file (" & Trim(CStr(iCountRecordsInserted)) & ")." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation, "")
					End If
				End If
			End If
		Else
			iRetCode = 0
		End If
		
		cTrans = Nothing
		
		Erase ngSQLTrans
		
		ngSQLTrans = Nothing
		
		Erase mavSQLArr
		
		mavSQLArr = Nothing
		
		On Error GoTo 0
		
		DBMousePointer(False, Cursor)
		
		
		DBBatchInsert = iRetCode
		
	End Function
	
	Private Function GetSQLLogDirectory() As String
		
		If mcMisc.LocalDirectory = vbNullString Then
			GetSQLLogDirectory = "C:\GalraNoEPM\"
		Else
			If Right(mcMisc.LocalDirectory, 1) = "\" Then
				GetSQLLogDirectory = mcMisc.LocalDirectory
			Else
				GetSQLLogDirectory = mcMisc.LocalDirectory & "\"
			End If
		End If
		
	End Function

	'TTP 51581   Call the win API GetShortPathName with the correct argument order
	Private Function GetShortName(sLongName As String) As String

		Dim sShortName As New VB6Helper.FixedLengthString(255)
		
		GetShortPathName(sLongName, sShortName.Value, 255)
        GetShortName = Left(sShortName.Value, InStr(1, sShortName.Value, Chr(0)) - 1)

    End Function

End Class
