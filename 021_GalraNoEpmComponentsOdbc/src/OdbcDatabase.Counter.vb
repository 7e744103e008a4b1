' Generates, formats and writes back per-practice counters kept in the system_counters table:
' invoice, medical record, appointment, account, group control and claim ID. DBCounter first
' checks the seven-character site-plus-practice key, then branches on mode and counter type.
' GetNext reads last_generated through a Select built by DBCounterSharedtTransSelect and passes it
' to CounterSequence. GetUpdatesSQL builds an Update through DBCounterSharedtTransUpdate and
' DBCounterProcesstTransUpdate, returning either the affected row count or the generated SQL,
' while the display, database and print modes only reformat the value passed in. The appointment
' counter keeps the modify_timestamp read in GetNext in msApptNbrLastModified for its later
' update, so GetNext must run first on the same instance. The remaining helpers read column data,
' locate Windows temporary and system directories, and load files into controls.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.VB6
Imports System.Drawing
Imports System.IO
Imports System.Text
Imports GalraNo.Epm.Collections
Imports GalraNo.Shared.Compression
Imports GalraNo.Data

Partial Public Class OdbcDatabase
	Implements IDatabase

#Region "Public Methods"

	''' <summary>
	''' Method
	''' </summary>
	''' <param name="eType">The type of counter to get</param>
	''' <param name="sMode">Ngcountermode .... </param>
	''' <param name="bExecFlag">Boolean sql flag</param>
	''' <returns>String Counter value</returns>
	''' <remarks></remarks>
	Public Function DBCounter(ByVal eType As CounterType, ByVal sMode As CounterMode, _
	Optional ByVal sUpdateValue As String = "", Optional ByRef bExecFlag As Boolean = False) As String Implements IDatabase.DBCounter
		'******************************************************************
		'	Description: Creates Encounter #, Med Rec #, Account #, Group
		'   control #, etc.
		'	Parameters : vType: see above (required)
		'				 vMode: Display, Database, Update SQL, Execute SQL, or Next (required)
		'				 vUpdateValue: Used if changing current value to a new value (optional)
		'				 bExecFlag: Used for Update SQL and Execute SQL (optional)
		'	Returns	   : Encounter #, Med Rec #, etc (based on vCounterType.)
		'	Date	   : 10/29/98
		'******************************************************************
		Dim iCtr As Short
		' Any path that reaches CleanUp without assigning returns "-1": a missing counter row, or
		' a type and mode pair with no branch below. The key and update-value checks return ""
		' instead.
		Dim sCounter As String = "-1"
		Dim oTrans As New MITAREXTransType
		' One-element object array handed to DBTransSingle together with oTrans; CleanUp clears
		' and releases it.
		Dim asTrans(0) As Object
		Dim sPracticeKey As String
		Dim sApptNbrSQL As String = String.Empty

		' Runtime errors jump to ErrorHandler, which passes Err to RaiseError instead of returning
		' a value. This includes CShort failing on a non-numeric or over-32767 update value in
		' GetNext.
		On Error GoTo ErrorHandler

		' Trimmed so a value of only spaces counts as empty in the mode checks below.
		sUpdateValue = Trim(sUpdateValue)

		' verify practice_id + site_id = 7, not equal nothing
		sPracticeKey = mcMisc.SiteID & mcMisc.PracticeID
		' The key is SiteID followed by PracticeID, for example 3 plus 4 characters. Because
		' length is tested first, two blank IDs give length 0 and produce this message; the blank
		' check below only catches a seven-character ID paired with an empty one.
		If Len(sPracticeKey) <> 7 Then
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBCounter - Error: The length of" & " Site ID + Practice ID is not equal to 7 characters." & vbNewLine & vbNewLine & _
			  mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
			' error should be handled before call by return code
			sCounter = ""
		ElseIf mcMisc.SiteID = "" Or mcMisc.PracticeID = "" Then
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBCounter - Error: Practice ID" & " and/or Site ID is blank." & vbNewLine & vbNewLine & _
			  mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
			' error should be handled before call by return code
			sCounter = ""
		Else
			' First pass checks sUpdateValue per mode. In GetNext it becomes iCtr for
			' CounterSequence, 1 when empty, so "5" gives iCtr = 5.
			Select Case sMode
				Case CounterMode.ngCounterModeGetNext
					If sUpdateValue = "" Then
						iCtr = 1
					Else
						iCtr = CShort(sUpdateValue)
					End If
				' An update with no value returns "" and skips the type dispatch entirely.
				Case CounterMode.ngCounterModeGetUpdatesSQL
					If sUpdateValue = "" Then
						mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBCounter - Update Value is required for Update SQL Mode.", MsgBoxStyle.Exclamation, "")
						sCounter = ""
						GoTo CleanUp
					End If
				' The formatting modes return "" for empty input without calling DBFormat.
				Case CounterMode.ngCounterModeDatabase, CounterMode.ngCounterModeDisplay, CounterMode.ngCounterModePrint
					If sUpdateValue = "" Then
						sCounter = ""
						GoTo CleanUp
					End If
			End Select

			' Second pass by counter type. The branches differ in the counter_type key in the
			' WHERE clause, the error label, the CounterSequence flag and the DBFormat format.
			Select Case eType
				Case CounterType.ngCounterEncounterInvoice
					Select Case sMode
						Case CounterMode.ngCounterModeGetNext
							' The Select fills Vars(1) with last_generated and Vars(2) with
							' modify_timestamp for the row matched by the WHERE set next.
							Call DBCounterSharedtTransSelect(oTrans)
							oTrans.Where = "where counter_type = 'invoice'"
							mcMisc.Process(DBTransSingle(asTrans, oTrans, Nothing))
							' With zero rows DBCounterCheckError shows a message and DBCounter
							' returns "-1".
							If DBCounterCheckError(oTrans.Rows, "Encounter/Invoice number") Then GoTo CleanUp
							sCounter = oTrans.Vars(1)
							' Invoice, medical record and account pass True as the third argument;
							' appointment, group control and claim ID pass False.
							sCounter = CounterSequence(sCounter, 16, True, iCtr, sPracticeKey)
						Case CounterMode.ngCounterModeGetUpdatesSQL
							Call DBCounterSharedtTransUpdate(oTrans, bExecFlag)
							' Only the last nine characters are stored. For a 16-character value,
							' characters 8 through 16 go into last_generated.
							oTrans.Vars(1) = Right$(sUpdateValue, 9)
							oTrans.Where = "where counter_type = 'invoice'"
							Call DBCounterProcesstTransUpdate(asTrans, oTrans, bExecFlag, sCounter)
						Case CounterMode.ngCounterModeDisplay
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
						Case CounterMode.ngCounterModeDatabase
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
						Case CounterMode.ngCounterModePrint
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
					End Select
				Case CounterType.ngCounterMedRec
					Select Case sMode
						Case CounterMode.ngCounterModeGetNext
							Call DBCounterSharedtTransSelect(oTrans)
							oTrans.Where = "where counter_type = 'med_rec'"
							mcMisc.Process(DBTransSingle(asTrans, oTrans, Nothing))
							If DBCounterCheckError(oTrans.Rows, "Medical Record number") Then GoTo CleanUp
							sCounter = oTrans.Vars(1)
							sCounter = CounterSequence(sCounter, 16, True, iCtr, sPracticeKey)
						Case CounterMode.ngCounterModeGetUpdatesSQL
							Call DBCounterSharedtTransUpdate(oTrans, bExecFlag)
							oTrans.Vars(1) = Right$(sUpdateValue, 9)
							oTrans.Where = "where counter_type = 'med_rec'"
							Call DBCounterProcesstTransUpdate(asTrans, oTrans, bExecFlag, sCounter)
						Case CounterMode.ngCounterModeDisplay

							' When the MR_MNE practice preference is "C" or "D", the raw last nine
							' characters are shown instead of the DBFormat result.
							If GetPracticePref(PreferenceKeyID.MR_MNE, False) = "C" Or GetPracticePref(PreferenceKeyID.MR_MNE, False) = "D" Then
								'These two values should never have a mnemonic, but should display all 9 digits
								'of the MR #
								sCounter = Right$(sUpdateValue, 9)
							Else
								sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
							End If
						Case CounterMode.ngCounterModeDatabase
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
						Case CounterMode.ngCounterModePrint

							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
					End Select
				Case CounterType.ngCounterApptNbr

					Select Case sMode
						Case CounterMode.ngCounterModeGetNext
							'save to persisted field to compare with where statement in GetUpdatesSQL case
							msApptNbrLastModified = Now

							' Before this select, msApptNbrLastModified was set to Now. If the
							' counter row is missing, that value stays, and a later update cannot
							' match the stored timestamp.
							Call DBCounterSharedtTransSelect(oTrans)
							oTrans.Where = "where counter_type = 'appt_nbr'"
							mcMisc.Process(DBTransSingle(asTrans, oTrans, Nothing))
							If DBCounterCheckError(oTrans.Rows, "Appt Nbr") Then GoTo CleanUp
							sCounter = oTrans.Vars(1)
							' The timestamp read here becomes the concurrency check in the
							' GetUpdatesSQL branch.
							msApptNbrLastModified = oTrans.Vars(2)
							sCounter = CounterSequence(sCounter, 16, False, iCtr, sPracticeKey)
						Case CounterMode.ngCounterModeGetUpdatesSQL

							Call DBCounterSharedtTransUpdate(oTrans, bExecFlag)
							oTrans.Vars(1) = Right$(sUpdateValue, 9)
							' Oracle compares through TO_TIMESTAMP with nine fractional digits.
							' Other databases compare against a quoted literal with embedded
							' single quotes doubled.
							If DatabaseKind = DBMSList.ngOracle Then
								sApptNbrSQL = "TO_TIMESTAMP(" & FormatQuotesBase(msApptNbrLastModified, TransTypeFormat.mmFormatBlanktoNull) & ",'YYYY-MM-DD HH24:MI:SS.FF9')"
							Else
								sApptNbrSQL = "'" & Replace(msApptNbrLastModified, "'", "''") & "'"
							End If
							' Because modify_timestamp is part of the condition, the update
							' matches no row if the counter row changed since GetNext read it.
							oTrans.Where = "where counter_type = 'appt_nbr' and modify_timestamp=" & sApptNbrSQL
							Call DBCounterProcesstTransUpdate(asTrans, oTrans, bExecFlag, sCounter)
							' When the update reports zero rows, the result is set to 9, replacing
							' the row count or SQL text from DBCounterProcesstTransUpdate.
							If oTrans.Rows = 0 Then
								sCounter = 9
							End If
						Case CounterMode.ngCounterModeDisplay
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
						Case CounterMode.ngCounterModeDatabase
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
						Case CounterMode.ngCounterModePrint
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
					End Select
				Case CounterType.ngCounterAccount
					Select Case sMode
						Case CounterMode.ngCounterModeGetNext
							Call DBCounterSharedtTransSelect(oTrans)
							oTrans.Where = "where counter_type = 'account'"
							mcMisc.Process(DBTransSingle(asTrans, oTrans, Nothing))
							If DBCounterCheckError(oTrans.Rows, "Account number") Then GoTo CleanUp
							sCounter = oTrans.Vars(1)
							sCounter = CounterSequence(sCounter, 16, True, iCtr, sPracticeKey)
						Case CounterMode.ngCounterModeGetUpdatesSQL

							Call DBCounterSharedtTransUpdate(oTrans, bExecFlag)
							oTrans.Vars(1) = Right$(sUpdateValue, 9)
							oTrans.Where = "where counter_type = 'account'"
							Call DBCounterProcesstTransUpdate(asTrans, oTrans, bExecFlag, sCounter)

						Case CounterMode.ngCounterModeDisplay
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
						Case CounterMode.ngCounterModeDatabase
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
						Case CounterMode.ngCounterModePrint
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
					End Select

				Case CounterType.ngCounterGrpCnrlNbr
					Select Case sMode
						Case CounterMode.ngCounterModeGetNext
							Call DBCounterSharedtTransSelect(oTrans)
							oTrans.Where = "where counter_type = 'grpctlnbr'"
							mcMisc.Process(DBTransSingle(asTrans, oTrans, Nothing))
							If DBCounterCheckError(oTrans.Rows, "Group control number") Then GoTo CleanUp
							sCounter = oTrans.Vars(1)
							sCounter = CounterSequence(sCounter, 16, False, iCtr, sPracticeKey)
							' The group control number is run through the GrpCtlNbr format already
							' in GetNext, which the other types do only in their formatting modes.
							sCounter = DBFormat(sCounter, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)
						Case CounterMode.ngCounterModeGetUpdatesSQL

							Call DBCounterSharedtTransUpdate(oTrans, bExecFlag)
							' Group control and claim ID store the whole update value rather than
							' its last nine characters.
							oTrans.Vars(1) = sUpdateValue
							oTrans.Where = "where counter_type = 'grpctlnbr'"
							Call DBCounterProcesstTransUpdate(asTrans, oTrans, bExecFlag, sCounter)
						Case CounterMode.ngCounterModeDisplay
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)
						Case CounterMode.ngCounterModeDatabase
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, False)
						Case CounterMode.ngCounterModePrint
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)
					End Select
				Case CounterType.ngCounterClaimIdNbr
					Select Case sMode
						Case CounterMode.ngCounterModeGetNext
							Call DBCounterSharedtTransSelect(oTrans)
							oTrans.Where = "where counter_type = 'claim_id_nbr'"
							mcMisc.Process(DBTransSingle(asTrans, oTrans, Nothing))
							If DBCounterCheckError(oTrans.Rows, "claim ID number") Then GoTo CleanUp
							sCounter = oTrans.Vars(1)
							sCounter = CounterSequence(sCounter, 16, False, iCtr, sPracticeKey)
						Case CounterMode.ngCounterModeGetUpdatesSQL
							Call DBCounterSharedtTransUpdate(oTrans, bExecFlag)
							oTrans.Vars(1) = sUpdateValue
							oTrans.Where = "where counter_type = 'claim_id_nbr'"
							Call DBCounterProcesstTransUpdate(asTrans, oTrans, bExecFlag, sCounter)
						Case CounterMode.ngCounterModeDisplay
							' Claim IDs use plain text formatting in all three formatting modes.
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, True)
						Case CounterMode.ngCounterModeDatabase
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, False)
						Case CounterMode.ngCounterModePrint
							sCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, True)
					End Select
			End Select
		End If

' Reached by normal completion and by the GoTo exits from validation and missing-row checks.
' Releases the transaction objects and returns sCounter.
CleanUp:
		oTrans = Nothing
		Array.Clear(asTrans, 0, asTrans.Length)
		asTrans = Nothing
		DBCounter = sCounter
		Exit Function

ErrorHandler:
		RaiseError(Err)
	End Function

	''' <summary>
	''' Init resets cTrans before it is set up as an update of last_generated. GenSQL is the inverse
	''' of bExecFlag, so with the flag False the transaction is set to produce SQL text.
	''' </summary>
	Private Sub DBCounterSharedtTransUpdate(ByRef cTrans As MITAREXTransType, ByVal bExecFlag As Boolean)
		With cTrans
			.Init()
			.Trans = "Update"
			.Table = "system_counters"
			.VarColumns = "last_generated"
			.GenSQL = Not bExecFlag
			.Signature = SignatureFormat.mmSigFull
		End With
	End Sub

	''' <summary>
	''' The column order fixes Vars(1) as last_generated and Vars(2) as modify_timestamp, which
	''' DBCounter relies on.
	''' </summary>
	Private Sub DBCounterSharedtTransSelect(ByRef cTrans As MITAREXTransType)
		With cTrans
			.Init()
			.Trans = "Select"
			.Table = "system_counters"
			.VarColumns = "last_generated,modify_timestamp"
		End With
	End Sub

	''' <summary>
	''' Returns True, after naming the counter and practice in a message, when the select found no
	''' row; callers then abandon the lookup.
	''' </summary>
	Private Function DBCounterCheckError(ByVal lRows As Integer, ByVal sCounterType As String) As Boolean
		If lRows = 0 Then
			mcMisc.ShowMessageBox("The " & sCounterType & " counter for practice " & mcMisc.PracticeID & " is missing from system_counters." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
			DBCounterCheckError = True
		Else
			DBCounterCheckError = False
		End If
	End Function

	''' <summary>
	''' With bExecFlag True the row count from Process is returned as a string; otherwise the
	''' transaction's Sql text is returned. The count is held in a Short.
	''' </summary>
	Private Sub DBCounterProcesstTransUpdate(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, ByVal bExecFlag As Boolean, ByRef sCounter As String)
		Dim iRows As Short

		iRows = mcMisc.Process(DBTransSingle(oTrans, cTrans, Nothing))
		If bExecFlag Then
			sCounter = CStr(iRows)
		Else
			sCounter = cTrans.Sql
		End If
	End Sub


	''' <summary>
	''' iCol is 1-based on entry. The binary branch collects the whole value into a byte array, then
	''' writes it to a temp file or hands it back through abBinOut; sTempVal gets the temp file path
	''' either way. The return value is -1 on every path.
	''' </summary>
	Private Function DBGetData(ByVal lHstmt As Integer, ByRef sTempVal As String, ByVal iCol As Short, ByVal iFormat As Short, Optional ByRef abBinOut() As Byte = Nothing) As Short
		Dim lHstmt2 As Integer
		Const iBUFFER_LENGTH As Short = 4096
		Dim sTemp As String = String.Empty
		Dim iFileNum As Short

		Dim lActualLen As Long
		Dim abTempVal() As Byte
		Dim lTempLen As Long
		Dim lBytesRead As Long
		Dim sTempFile As String = String.Empty
		Dim lPos As Short

		DBGetData = -1
		sTempVal = ""

		Select Case iFormat
			Case TransTypeFormat.mmFormatBinaryImage
				'-- iColumns in .GetValue() is 0-based instead of 1-based like other functions we're using here.
				iCol = iCol - 1
				' The temp file name is reserved first and any existing file deleted, with errors
				' ignored.
				sTempFile = GetTempFile()
				On Error Resume Next
				File.Delete(sTempFile)
				On Error GoTo 0
				sTemp = New String(vbNullChar, iBUFFER_LENGTH)
				lTempLen = 0
				lBytesRead = 0
				abTempVal = Nothing

				' Passing Nothing as the buffer makes GetBytes return the field's total length.
				' The loop then grows the array and reads from the current offset; a 10000-byte
				' value gives an array indexed 0 to 9999, and one read brings lActualLen to 0.
				lActualLen = mDbReader.GetBytes(iCol, 0, Nothing, 0, iBUFFER_LENGTH)
				While lActualLen > 0
					'-- Copy to buffer if data applies to the buffer
					ReDim Preserve abTempVal(lBytesRead + lActualLen - 1)

					lTempLen = mDbReader.GetBytes(iCol, lBytesRead, abTempVal, lBytesRead, lActualLen)

					lBytesRead = lBytesRead + lTempLen
					lActualLen = lActualLen - lTempLen
				End While

				' Without an output array the bytes go to the temp file; otherwise the caller's
				' array receives them and no file is written.
				If abBinOut Is Nothing Then
					iFileNum = CShort(FreeFile())
					FileOpen(iFileNum, sTempFile, OpenMode.Binary, OpenAccess.Write)
					FilePut(iFileNum, abTempVal)
					FileClose(iFileNum)
				Else
					abBinOut = abTempVal
				End If

				sTempVal = sTempFile

			' GetString sets lHstmt2. Text is kept only when lHstmt2 is positive or -4, and is cut
			' at the first null, so "ABC" followed by a null and padding yields "ABC".
			Case TransTypeFormat.mmFormatString
				sTemp = New String(vbNullChar, iBUFFER_LENGTH)
				sTemp = GetString(mDbReader, iCol, lHstmt2)
				' Shortcuts to toss out extra nulls, for responses less than the buffer length.
				Dim foo As Object = mDbReader.GetValue(iCol - 1)
				If lHstmt2 > 0 Or lHstmt2 = -4 Then
					lPos = InStr(sTemp, vbNullChar)
					If lPos > 0 Then
						sTempVal = sTempVal & Left(sTemp, lPos - 1)
					Else
						sTempVal = sTempVal & sTemp
					End If
				End If
		End Select
	End Function


	''' <summary>
	''' GetTempPath fills a 255-character fixed string; the result is the text before the first
	''' null, trimmed.
	''' </summary>
	Function GetTempFilePath() As String Implements IDatabase.GetTempFilePath
		Dim sString As New VB6Helper.FixedLengthString(255)
		Dim r As Integer

		'Get the temporary path
		r = GetTempPath(255, sString.Value)
		GetTempFilePath = Trim$(Left$(sString.Value, InStr(sString.Value, vbNullChar) - 1))
	End Function


	''' <summary>
	''' Win32 GetTempFileName with a unique value of 0 creates an empty file in the temp path using
	''' ngNonCacheTempFilePrefix and returns its full name.
	''' </summary>
	Function GetTempFile() As String Implements IDatabase.GetTempFile
		Dim sPath As New VB6Helper.FixedLengthString(255)
		Dim sFile As New VB6Helper.FixedLengthString(255)
		Dim r As Integer

		'Get the temporary path
		r = GetTempPath(255, sPath.Value)

		'Get the temp file name
		r = GetTempFileName(sPath.Value, ngNonCacheTempFilePrefix, 0, sFile.Value)

		GetTempFile = Trim$(Left$(sFile.Value, InStr(sFile.Value, vbNullChar) - 1))
	End Function

	''' <summary>
	''' Same steps as GetTempFilePath, returning the temp path up to its first null.
	''' </summary>
	Function GetTempDir() As String Implements IDatabase.GetTempDir
		Dim sString As New VB6Helper.FixedLengthString(255)
		Dim r As Integer

		'Get the temporary path
		r = GetTempPath(255, sString.Value)
		GetTempDir = Trim$(Left$(sString.Value, InStr(sString.Value, vbNullChar) - 1))
	End Function

	''' <summary>
	''' GetWindowsDirectory is told the buffer holds 144 characters, although the fixed string is
	''' 255 long.
	''' </summary>
	Function GetWinDir() As String Implements IDatabase.GetWinDir
		Dim sString As New VB6Helper.FixedLengthString(255)
		Dim r As Integer

		'Get the Windows directory
		r = GetWindowsDirectory(sString.Value, 144)
		GetWinDir = Trim$(Left$(sString.Value, InStr(sString.Value, vbNullChar) - 1))
	End Function


	''' <summary>
	''' Loads a file into a control chosen by its type name. Picture and Image controls get
	''' Image.FromFile; OLE controls read from an open binary file number; other types are left
	''' alone. Errors are suppressed, and -1 is returned in every case.
	''' </summary>
	Private Function ReadBinaryFromFile(ByVal cCtrl As Object, ByVal sFile As String) As Short
		Dim sTypeName As String = String.Empty

		On Error Resume Next
		sTypeName = TypeName(cCtrl) ' Get the type of control.

		Select Case sTypeName
			Case "Picture", "Image"
				cCtrl.Image = Image.FromFile(sFile)
			Case "OLE"
				' Create a file number and open the file for Binary access.
				Dim iFileNumber As Short
				iFileNumber = CShort(FreeFile())

				FileOpen(iFileNumber, sFile, OpenMode.Binary, OpenAccess.Read)
				' Read from file to the control.
				cCtrl.ReadFromFile(iFileNumber)
				' Once done, the file is closed.
				FileClose(iFileNumber)
		End Select
		On Error GoTo 0
		ReadBinaryFromFile = -1
	End Function

#End Region

End Class
