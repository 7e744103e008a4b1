Partial Public Class OdbcDatabase
	Implements IDatabase
	
	Public Function DBLoadCodeListFileToTable(ByVal sCodeListFile As String, ByVal iFormat As Short, Optional ByVal bShowHiddenItems As Boolean = True, Optional ByVal bBypassRefresh As Boolean = False, Optional ByVal bAddNone As Boolean = False) As System.Data.DataTable Implements IDatabase.DBLoadCodeListFileToTable
		' This function loads a code list from the database into an array
		Dim sCodeType As String
		Dim lIndex, lRow As Long
		Dim iRow As Short
		Dim sMasterListName As String 'a name of any master list
		Dim bCheckShowInList As Boolean
		Dim asCodes(,) As String
		Dim mcTrans As MITAREXTransType
		Dim iColCount As Short
		Dim iSelectColCount As Integer
		Dim sFieldListName As String
		DBLoadCodeListFileToTable = Nothing
		
		Dim sListType As String

		Dim myMasterlistChange As String = String.Empty
		Dim myPmLocationOrder As String = String.Empty
		Dim mySortType As String = String.Empty

		' Only "CT", "ML", "MF" and "PM" (any case) are handled.
		sListType = UCase(Left(sCodeListFile, 2))

		Select Case sListType
			Case "CT" 'codetable
				' The refresh runs before DBGetMasterIndex so that the index ranges match the
				' reloaded rows.
				If bBypassRefresh = False Then
					'get all codetables again(so that no new edits are not missed)
					DBRefreshMasters("CT")
				End If

				'get the start of the master list section in the matrix
				sMasterListName = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
				' The first three characters are dropped, so "CT:gender" (length 9) gives Mid(s,
				' 4, 6) = "gender".
				lIndex = DBGetMasterIndex(sMasterListName, "CT")

				'once we have the valid start row for the desired master list, get the rows associated with this particular
				'master list into a smaller matrix
				If lIndex > 0 Then

					' Rows are 1-based and index 0 is unused. For iStart 10 and iEnd 14, rows
					' 10..14 land in slots 1..5.
					ReDim asCodes(2, matCTIndex(lIndex).iEnd - matCTIndex(lIndex).iStart + 1)

					If bShowHiddenItems = True Then
						'show all the items in that code table
						For lRow = matCTIndex(lIndex).iStart To matCTIndex(lIndex).iEnd
							asCodes(1, lRow - matCTIndex(lIndex).iStart + 1) = QPTrim(CodeTables(2, lRow))
							asCodes(2, lRow - matCTIndex(lIndex).iStart + 1) = QPTrim(CodeTables(3, lRow))
						Next
					Else
						iRow = 0
						For lRow = matCTIndex(lIndex).iStart To matCTIndex(lIndex).iEnd
							' The hidden flag is trimmed and compared without case, so "y" also
							' hides a row.
							If UCase(QPTrim(CodeTables(4, lRow))) <> "Y" Then 'not hidden
								iRow = CShort(iRow + 1)
								asCodes(1, iRow) = QPTrim(CodeTables(2, lRow))
								asCodes(2, iRow) = QPTrim(CodeTables(3, lRow))
							End If
						Next
						' ReDim Preserve can only resize the last dimension, which is why rows sit
						' in dimension 2. This trims the array to the visible count.
						ReDim Preserve asCodes(2, iRow)
					End If
				Else
					' An empty array gives UBound 0, so ConvertArrayToTable falls back to
					' Column1/Column2 with no data rows.
					ReDim asCodes(0, 0)
				End If

			Case "ML" 'masterlist (with multiple columns)
				bCheckShowInList = False
				If bBypassRefresh = False Then
					'get all masterlists again (so that no new edits are not missed)
					DBRefreshMasters("ML")
				End If

				'get the start of the list section in the matrix
				sMasterListName = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
				lIndex = DBGetMasterIndex(sMasterListName, "ML")

				' Only these four lists are limited to rows whose column 5 equals the current
				' PracticeID, an exact match.
				If sMasterListName = "as_user_defined_5" Or sMasterListName = "as_user_defined_6" Or sMasterListName = "as_user_defined_7" Or sMasterListName = "as_user_defined_8" Then
					bCheckShowInList = True
				Else
					bCheckShowInList = False
				End If

				'once we have the valid start row for the desired master list, get the rows associated with this particular
				'master list into a smaller matrix
				If lIndex > 0 Then

					ReDim asCodes(2, matMLIndex(lIndex).iEnd - matMLIndex(lIndex).iStart + 1)

					If bShowHiddenItems = True Then
						'show all the items in that code table
						iRow = 0
						For lRow = matMLIndex(lIndex).iStart To matMLIndex(lIndex).iEnd
							If bCheckShowInList = False Or (bCheckShowInList = True AndAlso QPTrim(MasterLists(5, lRow)) = mcMisc.PracticeID) Then
								iRow = CShort(iRow + 1)
								asCodes(1, iRow) = QPTrim(MasterLists(2, lRow))
								asCodes(2, iRow) = QPTrim(MasterLists(3, lRow))
							End If
						Next
						ReDim Preserve asCodes(2, iRow)
					Else
						iRow = 0
						For lRow = matMLIndex(lIndex).iStart To matMLIndex(lIndex).iEnd
							If (bCheckShowInList = False Or (bCheckShowInList = True AndAlso QPTrim(MasterLists(5, lRow)) = mcMisc.PracticeID)) AndAlso UCase(QPTrim(MasterLists(4, lRow))) <> "Y" Then 'not hidden
								iRow = CShort(iRow + 1)
								asCodes(1, iRow) = QPTrim(MasterLists(2, lRow))
								asCodes(2, iRow) = QPTrim(MasterLists(3, lRow))
							End If
						Next
						ReDim Preserve asCodes(2, iRow)
					End If
				Else
					ReDim asCodes(0, 0)
				End If
			Case "MF", "PM" 'simple multifile
				' The six-letter prefix selects the cache. The MFTCM variants read comma fields
				' 2-4 as list change, sort type and location order. MFTCM4 uses no location order.
				sCodeType = UCase(Left(sCodeListFile, 6))

				Select Case sCodeType
					Case "MFATT0" 'enttitlements - applicayion
						LoadFromCache(asCodes, Components.App.CacheMode.Applications)
					Case "MFATT1" 'enttitlements - functions
						LoadFromCache(asCodes, Components.App.CacheMode.Functions)
					Case "MFTCM0" 'tran_code
						LoadFromCache(asCodes, Components.App.CacheMode.TransCodes)
					Case "MFTCM1" 'description filtered by SCT_TRAN_CODE
						myMasterlistChange = String_parse(sCodeListFile, ",", 2, 2)
						mySortType = String_parse(sCodeListFile, ",", 3, 3)
						myPmLocationOrder = String_parse(sCodeListFile, ",", 4, 4)
						LoadFromCache(asCodes, Components.App.CacheMode.TransCodesFilterSctTranCode, myMasterlistChange, mySortType, myPmLocationOrder)
					Case "MFTCM2" 'description filtered by SCT_TRAN_CODE2
						myMasterlistChange = String_parse(sCodeListFile, ",", 2, 2)
						mySortType = String_parse(sCodeListFile, ",", 3, 3)
						myPmLocationOrder = String_parse(sCodeListFile, ",", 4, 4)
						LoadFromCache(asCodes, Components.App.CacheMode.TransCodesFilterSctTranCode2, myMasterlistChange, mySortType, myPmLocationOrder)
					Case "MFTCM3" 'descriptio filtered by SCT_TRAN_CODE3
						myMasterlistChange = String_parse(sCodeListFile, ",", 2, 2)
						mySortType = String_parse(sCodeListFile, ",", 3, 3)
						myPmLocationOrder = String_parse(sCodeListFile, ",", 4, 4)
						LoadFromCache(asCodes, Components.App.CacheMode.TransCodesFilterSctTranCode3, myMasterlistChange, mySortType, myPmLocationOrder)
					Case "MFTCM4" 'description filtered by each of above
						myMasterlistChange = String_parse(sCodeListFile, ",", 2, 2)
						mySortType = String_parse(sCodeListFile, ",", 3, 3)
						LoadFromCache(asCodes, Components.App.CacheMode.TransCodesFilterSct, myMasterlistChange, mySortType)
					Case "MFTCM5" 'descriptio filtered by SCT_TRAN_CODE4
						myMasterlistChange = String_parse(sCodeListFile, ",", 2, 2)
						mySortType = String_parse(sCodeListFile, ",", 3, 3)
						myPmLocationOrder = String_parse(sCodeListFile, ",", 4, 4)
						LoadFromCache(asCodes, Components.App.CacheMode.TransCodesFilterSctTranCode4, myMasterlistChange, mySortType, myPmLocationOrder)
					Case "MFTCM6" 'descriptio filtered by SCT_TRAN_CODE5
						myMasterlistChange = String_parse(sCodeListFile, ",", 2, 2)
						mySortType = String_parse(sCodeListFile, ",", 3, 3)
						myPmLocationOrder = String_parse(sCodeListFile, ",", 4, 4)
						LoadFromCache(asCodes, Components.App.CacheMode.TransCodesFilterSctTranCode5, myMasterlistChange, mySortType, myPmLocationOrder)
					Case "PMLOC0" 'hospital locations
						LoadFromCache(asCodes, Components.App.CacheMode.HospitalLocation)
					Case "PMLOC1" 'practice_locations
						LoadFromCache(asCodes, Components.App.CacheMode.PracticeLocation)
					Case "PMLOCA" 'practice_locations
						LoadFromCache(asCodes, Components.App.CacheMode.PracticeLocation)
					Case "PMLOC2" 'provider_1
						LoadFromCache(asCodes, Components.App.CacheMode.ReferringProvider)
					Case "PMLOC3" 'provider_2
						LoadFromCache(asCodes, Components.App.CacheMode.MedicalProvider)
					Case Else
						'Refresh master list
						iColCount = ParseCount(sCodeListFile, ",") - 1  'exclude the 'Select,' part
						' The source needs a comma. For "MFXusers,code,name" the comma is at 9, so
						' Mid(s, 4, 5) gives "users".
						sFieldListName = Mid(sCodeListFile, 4, InStr(1, Trim(sCodeListFile), ",") - 4)  '4--> "Sct,these should be if more tables are used for MF####
						With mcTrans
							.Trans = "Select"
							.Table = sFieldListName
							.Columns = Trim(String_parse(sCodeListFile, ",", 2, iColCount + 1))
							If sListType = "MF" Then
								.Where = String.Empty
							ElseIf sListType = "PM" Then
								' Quotes in the practice ID are doubled so they cannot end the SQL
								' literal.
								.Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
							End If
							' The format applies to the first column only.
							.FormatCol(1) = iFormat
							' Sorts by the first listed column.
							.OrderBy = "order by " & Trim(String_parse(sCodeListFile, ",", 2, 2))
						End With

						DBLoadArray(mcTrans, asCodes, iColCount, iSelectColCount)
				End Select
		End Select
		DBLoadCodeListFileToTable = ConvertArrayToTable(asCodes, bAddNone)
	End Function
	Private Function ConvertArrayToTable(asCodeDesc(,) As String, Optional ByVal bAddNone As Boolean = False) As System.Data.DataTable
		Dim i As Integer
		Dim j As Integer
		Dim dt As New System.Data.DataTable()
		' Dimension 1 sets the column count, so CT/ML lists give Column1 and Column2.
		For i = 1 To UBound(asCodeDesc, 1)
			dt.Columns.Add("Column" & i)
		Next
		If dt.Columns.Count = 0 Then
			dt.Columns.Add("Column1")
			dt.Columns.Add("Column2")
		End If
		If bAddNone Then
			Dim dr1 As DataRow = dt.NewRow()
			dr1(0) = ngComboDeselectItem
			' The "none" row has value 0 in the second column.
			dr1(1) = 0
			dt.Rows.Add(dr1)
		End If
		' Index 0 is skipped, matching the 1-based loaders.
		For j = 1 To UBound(asCodeDesc, 2)
			Dim dr As DataRow = dt.NewRow()
			For i = 1 To UBound(asCodeDesc, 1)
				dr(i - 1) = asCodeDesc(i, j)
			Next
			dt.Rows.Add(dr)
		Next

		Return dt
	End Function

End Class
