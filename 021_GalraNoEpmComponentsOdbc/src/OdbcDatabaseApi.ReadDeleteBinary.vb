' Reads and deletes stored images over ODBC. DBGetData pulls a column in 4096-character pieces,
' either into a string or into a new temp file. DBReadBinary builds a cache name from the image ID
' and its row timestamp. On a cache miss it fetches the image from the primary connection, the
' alternate images connection or a UNC path, unzips it if flagged, and renames it into the cache.
' DBDeleteBinary removes the primary row and then the alternate-connection row or the UNC file.
' Both switch meConnectionID to the images connection for alternate storage, and both set it back
' to primary on success and in their error handlers.
Option Strict Off
Option Explicit On

Imports System.IO

Imports GalraNo.Epm.Components.Misc
Imports GalraNo
Imports GalraNo.Shared.CopyFile
Imports GalraNo.Epm.Components.VB6.VB6Helper

Partial Public Class OdbcDatabaseApi

	Implements IDatabase

	'== private property variables

	Private Function DBGetData(ByVal lHstmt As Integer, ByRef sTempVal As String, ByVal iCol As Short,
				 ByVal iFormat As Short, Optional ByRef abBinOut As Object = Nothing) As Short
		Dim sBuffer As String = String.Empty
		Dim iRet As Short
		Dim lSize As Integer
		Dim lLen As Integer
		Dim iBegin As Short
		Dim iTempFileNum As Short
		Dim sTempFile As String = String.Empty

		' Quick adjustment due to SQLGetData buffer size pattern issue
		lLen = 4096

		' iRet starts at 0 so each loop runs at least once. Following ODBC return codes, the loops
		' continue only on SQL_SUCCESS (0) or SQL_SUCCESS_WITH_INFO (1) and stop on anything else,
		' such as SQL_NO_DATA once the column is used up.
		iRet = 0
		sTempVal = ""

		' Any format other than 53 or 52 skips both branches, so sTempVal stays empty and 0 is
		' returned.
		Select Case iFormat
			Case 53 ' Reading text data.

				Do While iRet = 0 Or iRet = 1
					' A fresh buffer of nulls on each pass lets the final, shorter piece be cut at
					' its first null below.
					sBuffer = New String(Chr(0), lLen)

					iRet = SQLGetData(lHstmt, iCol, SQL_CHAR, sBuffer, lLen, lSize)

					' lSize reports the length still remaining. When it is at least the buffer
					' size, the driver truncated the piece and wrote lLen-1 characters plus a
					' terminator. For example, 10000 remaining characters give 4095 appended on
					' the first call.
					If lSize >= lLen Then

						sTempVal = sTempVal & Left(sBuffer, lLen - 1)

					ElseIf lSize > 0 Or lSize = -4 Then

						' This is the last piece, or the total is unknown (lSize -4 is ODBC's
						' SQL_NO_TOTAL), so the text is taken up to the first null.
						iBegin = InStr(sBuffer, Chr(0))
						If iBegin > 0 Then
							sTempVal = sTempVal & Left(sBuffer, iBegin - 1)
						Else
							sTempVal = sTempVal & sBuffer
						End If

					End If

				Loop

			Case 52 ' Reading binary data.

				' If the load or unload processing in following loops changes, modify
				' SQL_LOAD_TO_DATABASE and SQL_SAVE_TO_FILE cases in DBReadData and
				' DBUpdateData accordingly.

				iTempFileNum = FreeFile()
				' Binary data is streamed to a new temp file, and sTempVal returns that file's
				' path rather than the data.
				sTempFile = GetTempFile()
				FileOpen(iTempFileNum, sTempFile, OpenMode.Binary, OpenAccess.Write)

				Do While iRet = 0 Or iRet = 1
					sBuffer = New String(Chr(0), lLen)

					iRet = SQLGetData(lHstmt, iCol, SQL_BINARY, sBuffer, lLen, lSize)

					' Binary pieces carry no terminator. A return of 1 means the buffer was filled
					' and more follows, so all lLen bytes are written. For 10000 bytes that gives
					' 4096, 4096, then a final 1808 with return 0, then a call that ends the loop.
					If iRet = 1 Then
						sBuffer = Left(sBuffer, lLen)
						FilePut(iTempFileNum, sBuffer)

					ElseIf iRet = 0 Then
						If lSize > 0 Then

							sBuffer = Left(sBuffer, lSize)
							FilePut(iTempFileNum, sBuffer)

						End If

					End If

				Loop

				FileClose(iTempFileNum)
				sTempVal = sTempFile

		End Select

		' The result is the return code that ended the loop, not a success code, unless neither
		' format branch ran.
		DBGetData = iRet

	End Function


	' Gets the temporary dir

	Public Function GetTempFilePath() As String Implements IDatabase.GetTempFilePath

		' Declares required to get the NEW windows windows temp file
		' (instead of using old dos\temp env).
		Dim lReturn As Integer

		Const MAX_PATH As Integer = 255

		Dim sTempPath_b As New FixedLengthString(MAX_PATH)
		lReturn = GetTempPath(MAX_PATH, sTempPath_b.Value)
		' GetTempPath fills the fixed buffer, and the path is cut at the first null and trimmed.
		GetTempFilePath = Trim(Left(sTempPath_b.Value, InStr(sTempPath_b.Value, vbNullChar) - 1))

	End Function


	' Gets the path and filename of a temp file

	Public Function GetTempFile() As String Implements IDatabase.GetTempFile

		' Declares required to get the NEW windows windows temp file
		' (instead of using old dos\temp env).

		Dim lReturn As Integer
		Const MAX_PATH As Integer = 255

		Dim sTempFile_b As New FixedLengthString(MAX_PATH)
		Dim sTempPath_b As New FixedLengthString(MAX_PATH)
		' GetTempFileName with a unique value of 0 makes Windows create a new empty file with a
		' unique name in the temp directory, so each call yields a distinct existing file.
		lReturn = GetTempPath(MAX_PATH, sTempPath_b.Value)
		' Get the temp file name
		lReturn = GetTempFileName(sTempPath_b.Value, ngNonCacheTempFilePrefix, 0, sTempFile_b.Value)

		GetTempFile = Trim(Left(sTempFile_b.Value, InStr(sTempFile_b.Value, vbNullChar) - 1))

	End Function

	' Gets the temp dir.

	Public Function GetTempDir() As String Implements IDatabase.GetTempDir
		' Declares required to get the NEW windows windows temp file
		' (instead of using old dos\temp env).
		Dim lReturn As Integer

		Const MAX_PATH As Integer = 255

		Dim sTempPath_b As New FixedLengthString(MAX_PATH)
		lReturn = GetTempPath(MAX_PATH, sTempPath_b.Value)
		GetTempDir = Trim(Left(sTempPath_b.Value, InStr(sTempPath_b.Value, vbNullChar) - 1))

	End Function

	Public Function GetWinDir() As String Implements IDatabase.GetWinDir
		'Declares required to get the Windows directory

		Dim lReturn As Integer

		Const MAX_PATH As Integer = 144


		Dim sWinPath_b As New FixedLengthString(255)
		lReturn = GetWindowsDirectory(sWinPath_b.Value, MAX_PATH)

		GetWinDir = Trim(Left(sWinPath_b.Value, InStr(sWinPath_b.Value, vbNullChar) - 1))

	End Function

	''' <summary>
	''' The control type, taken from TypeName, picks the load path. Picture and Image controls load
	''' through Image.FromFile, and OLE controls read from a file number opened here.
	''' </summary>
	Private Function ReadBinaryFromFile(ByVal cCtrl As Object, ByVal sFile As String) As Short
		Dim sControl As String = String.Empty
		On Error Resume Next
		sControl = TypeName(cCtrl)

		Select Case sControl
			Case "Picture", "Image" ' Object is contained in an image control.
				cCtrl.Image = System.Drawing.Image.FromFile(sFile)
			Case "OLE" ' Object is contained in an OLE control.

				Dim iFile As Short
				iFile = FreeFile()
				FileOpen(iFile, sFile, OpenMode.Binary, OpenAccess.Read)
				cCtrl.ReadFromFile(iFile)
				FileClose(iFile)

		End Select

		On Error GoTo 0
		' Errors above are ignored, so the result is -1 whether or not the load worked.
		Return -1

	End Function

	''' <summary>
	''' sFile receives the local path of the image. The result is -1 for an empty or unknown ID and
	''' also on a cache hit, and 0 when the UNC copy or the unzip fails. Otherwise it is the
	''' processed result of the last select.
	''' </summary>
	Public Function DBReadBinary(ByVal sImageID As String, ByRef sFile As String, Optional ByVal bCacheInd As Boolean = False,
				 Optional ByVal bSkipCache As Boolean = False, Optional ByVal sImageType As String = "") As Short Implements IDatabase.DBReadBinary
		Dim iRet As Short
		Dim oTrans As New MITAREXTransType
		Dim sImgFileDesc As String = String.Empty
		Dim sCacheFileName As String = String.Empty
		Dim sImageFileName As String = String.Empty
		Dim sExtension As String = String.Empty
		Dim vData(0) As Object
		Dim oCompress As New GalraNo.Shared.Compression.NGCCompression
		Dim sCompressedFile As String = String.Empty
		Dim sCompressedInd As String = String.Empty
		Dim sUNCPath As String = String.Empty
		Dim iImageStorageType As ImageStorageType
		Dim sCacheFile As String = String.Empty

		On Error GoTo DBReadBinary_Error

		iRet = -1

		If sImageID = "" Then

			sFile = "" : DBReadBinary = iRet : GoTo DBReadBinary_Exit

		End If

		' Determine ODBC image file name

		Select Case _dbms

			Case DBMSList.ngSYBASE

				' The description read is the row's timestamp column, which has a different name
				' on Sybase.
				sImgFileDesc = DBGetCodeFileDesc("mf_images,modify_timestamp,image_id", sImageID, 0, vbTab)

			Case Else

				sImgFileDesc = DBGetCodeFileDesc("mf_images,row_timestamp,image_id", sImageID, 0, vbTab)

		End Select

		' The lookup hands back the ID itself when no row matches, which is treated as an unknown
		' image. sImageType only chooses the message text.
		If sImgFileDesc = sImageID Then

			If sImageType = "Insurance Card" Then

				mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Insurance card image not found in database, please scan the insurance card again.  If the problem persists, please contact technical support.", MsgBoxStyle.Exclamation, "")
			ElseIf sImageType = "Missing Image" Then
				mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Image not found in database, please scan the image again.  If the problem persists, please contact technical support.", MsgBoxStyle.Exclamation, "")
			Else
				mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Invalid Image ID: " & sImageID & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
			End If

			sFile = ""
			DBReadBinary = iRet

			GoTo DBReadBinary_Exit

		Else

			' Get file extension from file description.

			Select Case _dbms
				Case DBMSList.ngOracle

					' On Oracle, spaces and colons in the timestamp are replaced before the first
					' tab-separated field is used as the suffix.
					sImgFileDesc = Replace(sImgFileDesc, " ", "_")
					sImgFileDesc = Replace(sImgFileDesc, ":", ".")
					sExtension = modODBC.String_parse(sImgFileDesc, vbTab, 1, 1)

				Case DBMSList.ngSYBASE

					' Sybase keeps fixed slices (two characters at positions 3, 6, 9, 12, 15 and
					' 18, three at 21) and drops the characters between them, giving at most 15
					' characters.
					sExtension = Mid(sImgFileDesc, 3, 2) & Mid(sImgFileDesc, 6, 2) & Mid(sImgFileDesc, 9, 2) & Mid(sImgFileDesc, 12, 2) & Mid(sImgFileDesc, 15, 2) & Mid(sImgFileDesc, 18, 2) & Mid(sImgFileDesc, 21, 3)

				Case Else

					sExtension = modODBC.String_parse(sImgFileDesc, vbTab, 1, 1)

			End Select

			' Because the suffix comes from the timestamp, a modified image gets a new cache name,
			' and older cached copies are not reused.
			sImageFileName = sImageID & sExtension ' sImageFileName is only temporarily used in the process

			' From here on, errors go straight to the caller, except in the alternate-DSN fetch
			' below, which sends them to DBReadBinary_Error to set the connection back to primary.
			On Error GoTo 0
			sCacheFile = DBCheckImageCache(sImageFileName, bCacheInd)

			' An empty cache result, or bSkipCache, forces a fresh read from the database.
			If sCacheFile = "" Or bSkipCache Then

				With oTrans
					.Init()
					.Trans = "Select"
					.Table = "images"
					.VarColumns = "image_data, compressed_ind, image_storage_type, image_file_name"
					.Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
					' Column 1 is read in binary-direct format, and Vars(1) is then used below as
					' the path of the file holding the data.
					.VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
				End With

				iRet = mcMisc.Process(DBTransSingle(vData, oTrans, Nothing))

				' Determine the image storage type
				If IsNumeric(oTrans.Vars(3)) Then
					' Only storage types 0 to 3 are accepted. Anything else, for example "7" or a
					' non-numeric value, is treated as same-DSN storage.
					If CType(oTrans.Vars(3), Short) >= 0 And CType(oTrans.Vars(3), Short) <= 3 Then
						iImageStorageType = oTrans.Vars(3)
					Else
						iImageStorageType = ImageStorageType.ngImageStorageSameDSN
					End If
				Else
					iImageStorageType = ImageStorageType.ngImageStorageSameDSN
				End If

				sCompressedInd = UCase(oTrans.Vars(2))
				sUNCPath = oTrans.Vars(4)

				' For any non-zero storage type, the file made from the primary row's image_data
				' is not used, so it is deleted and errors are ignored.
				If iImageStorageType Then
					On Error Resume Next
					File.Delete(oTrans.Vars(1))
					On Error GoTo 0
				End If

				Select Case iImageStorageType

					Case ImageStorageType.ngImageStorageSameDSN
						sFile = oTrans.Vars(1)
					Case ImageStorageType.ngImageStorageAlternateDSN
						On Error GoTo DBReadBinary_Error
						' The alternate connection is opened only if it has no handle and has not
						' already failed. While meConnectionID points at the images connection,
						' errors go to DBReadBinary_Error so it can be set back to primary.
						If macConstants(1).Hdbc = 0 And Not mbAltDSNFailed Then iRet = ConnectToAlternateDSN(Nothing)
						meConnectionID = ConnectionType.ngConnectionImages
						With oTrans
							.Init()
							.Trans = "Select"
							.Table = "images"
							.VarColumns = "image_data"
							.Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
							.VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
						End With
						iRet = mcMisc.Process(DBTransSingle(vData, oTrans, Nothing))
						sFile = oTrans.Vars(1)

						meConnectionID = ConnectionType.ngConnectionPrimary
						On Error GoTo 0

					Case ImageStorageType.ngImageStorageUNC
						' For UNC storage, the file named by image_file_name is copied straight to
						' its cache name. A failed copy returns 0.
						sFile = DBGetImageCacheFile(sImageFileName, bCacheInd, True)
						If Not DBReadBinaryUNC(sUNCPath, sFile) Then DBReadBinary = 0 : GoTo DBReadBinary_Exit
				End Select

				' Decompress the image
				On Error Resume Next
				' The Rename and File.Delete calls in this block run under Resume Next, so their
				' failures are not raised.
				If sCompressedInd = "Y" Then

					sCompressedFile = sFile & ".zip"
					Rename(sFile, sCompressedFile)
					Dim ok As Short

					' The archive is unzipped into msTempDirPath. A non-zero result is mapped to a
					' message, and the method returns 0 with an empty sFile.
					ok = oCompress.UnZipFile(sCompressedFile, msTempDirPath, "*.*", "", False)
					Dim Message As String
					If ok <> 0 Then
						Select Case ok
							Case 1
								Message = "General Error"
							Case 2
								Message = "Password Error"
							Case 3
								Message = "Disk Full Error"
							Case 4
								Message = "User Abort Error"
							Case Else
								Message = "Undefined Error"
						End Select

						mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Cannot decompress file: " & sFile &
												vbCrLf & vbCrLf & "Zip file = " & sCompressedFile & " " &
												vbCrLf & vbCrLf & "Cache file = " & sCacheFile & " " &
												vbCrLf & vbCrLf & "Unzip error = " & Message &
												" " & vbCrLf & vbCrLf & "image_id = " & sImageID & " " &
												vbCrLf & vbCrLf & "Image Select DB return code = " & iRet & " " &
												vbCrLf & vbCrLf & mcMisc.ErrorContactMsg,
												MsgBoxStyle.Exclamation, "")

						sFile = "" : DBReadBinary = 0 : GoTo DBReadBinary_Exit

					End If

					' The first entry's name is appended straight to msTempDirPath, so that path
					' must end with a separator.
					sFile = msTempDirPath & oCompress.GetFileNameFromIndex(sCompressedFile, 0)

					sCacheFileName = DBGetImageCacheFile(sImageFileName, bCacheInd, True)
					Rename(sFile, sCacheFileName)

					sFile = sCacheFileName
					File.Delete(sCompressedFile)

				Else
					sCacheFileName = DBGetImageCacheFile(sImageFileName, bCacheInd, True)
					Rename(sFile, sCacheFileName)

					sFile = sCacheFileName
				End If
				On Error GoTo 0

			Else
				' On a cache hit no query runs, so the return value is the initial -1.
				sFile = sCacheFile
			End If

			DBReadBinary = iRet

		End If

DBReadBinary_Exit:
		oTrans = Nothing
		oCompress = Nothing
		Array.Clear(vData, 0, vData.Length)
		Exit Function

DBReadBinary_Error:
		' The connection is set back to primary if alternate storage applies either globally or to
		' this image. RaiseError then passes the error on.
		If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Or iImageStorageType = ImageStorageType.ngImageStorageAlternateDSN Then meConnectionID = ConnectionType.ngConnectionPrimary
		oTrans = Nothing
		oCompress = Nothing
		Array.Clear(vData, 0, vData.Length)
		RaiseError(Err)

	End Function

	Public Function DBReadBinary(ByVal sImageID As String, ByRef outputStream As MemoryStream) As Short Implements IDatabase.DBReadBinary

		DBReadBinary = 0

	End Function

	Private Function DBReadBinaryUNC(ByVal sRemoteFile As String, ByVal sFile As String) As Boolean
		Dim oCopyFile As New GalraNo.Shared.CopyFile.NGCCopyFile

		DBReadBinaryUNC = True

		' A non-zero result from CopyFile counts as failure. It shows a message and returns False.
		If oCopyFile.CopyFile(sRemoteFile, sFile) <> 0 Then
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinaryUNC - Cannot retrieve file via UNC path: " & sRemoteFile & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
			DBReadBinaryUNC = False
		End If

	End Function

	Public Function DBDeleteBinary(ByVal sImageID As String) As Short Implements IDatabase.DBDeleteBinary
		Dim iRet As Short
		Dim oTrans As New MITAREXTransType
		Dim vData(0) As Object
		Dim sUNCPath As String = String.Empty
		Dim iImageStorageType As ImageStorageType
		Dim TransArray(1) As MITAREXTransTSType

		On Error GoTo DBDeleteBinary_Error

		iRet = -1

		If sImageID = "" Then DBDeleteBinary = iRet : GoTo DBDeleteBinary_Exit

		With oTrans
			.Init()
			.Trans = "Select"
			.Table = "images"
			.VarColumns = "image_storage_type, image_file_name"
			.Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
		End With

		' Storage type and file name are read before the delete, because the row is gone
		' afterwards.
		iRet = mcMisc.Process(DBTransSingle(vData, oTrans, Nothing))

		' Determine the image storage type
		If IsNumeric(oTrans.Vars(1)) Then
			' This is the same 0 to 3 check as in DBReadBinary, with same-DSN as the fallback.
			If CType(oTrans.Vars(1), Short) >= 0 And CType(oTrans.Vars(1), Short) <= 3 Then
				iImageStorageType = oTrans.Vars(1)
			Else
				iImageStorageType = ImageStorageType.ngImageStorageSameDSN
			End If
		Else
			iImageStorageType = ImageStorageType.ngImageStorageSameDSN
		End If

		sUNCPath = oTrans.Vars(2)

		' Delete the image from the images table
		TransArray(1) = New MITAREXTransTSType
		TransArray(1).Init()
		TransArray(1).Sql = "DELETE FROM images WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
		' The primary row is deleted for every storage type. The alternate row or the UNC file is
		' removed after it.
		iRet = mcMisc.Process(DBExecManyTS(TransArray, False, False))


		Select Case iImageStorageType

			Case ImageStorageType.ngImageStorageAlternateDSN
				' The alternate-connection delete follows the same connect-and-switch pattern as
				' DBReadBinary, and its result replaces the return value.
				If macConstants(1).Hdbc = 0 And Not mbAltDSNFailed Then iRet = ConnectToAlternateDSN(Nothing)
				meConnectionID = ConnectionType.ngConnectionImages
				' Delete the image from the images table
				TransArray(1) = New MITAREXTransTSType
				TransArray(1).Init()
				TransArray(1).Sql = "DELETE FROM images WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
				iRet = mcMisc.Process(DBExecManyTS(TransArray, False, False))
				meConnectionID = ConnectionType.ngConnectionPrimary

			Case ImageStorageType.ngImageStorageUNC
				' The UNC delete result is ignored, so the return value stays that of the row
				' delete.
				Call DBDeleteBinaryUNC(sUNCPath)

		End Select

		DBDeleteBinary = iRet

DBDeleteBinary_Exit:
		oTrans = Nothing
		Array.Clear(vData, 0, vData.Length)
		Exit Function

DBDeleteBinary_Error:
		' The connection is set back to primary as in DBReadBinary before the error is passed on.
		If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Or iImageStorageType = ImageStorageType.ngImageStorageAlternateDSN Then meConnectionID = ConnectionType.ngConnectionPrimary
		oTrans = Nothing
		Array.Clear(vData, 0, vData.Length)
		RaiseError(Err)

	End Function

	Private Function DBDeleteBinaryUNC(ByVal sRemoteFile As String) As Boolean

		DBDeleteBinaryUNC = True

		On Error Resume Next

		File.Delete(sRemoteFile)

		' Errors are suppressed around the delete, so Err.Number is checked to report a failure
		' and return False.
		If Err.Number Then
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBDeleteBinaryUNC - Cannot delete file via UNC path: " & sRemoteFile & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
			DBDeleteBinaryUNC = False
		End If
		On Error GoTo 0

	End Function
End Class
