' Reads and deletes image binaries by image id, where an image's data may be in the images row on
' the main connection, in an images table on an alternate images connection, or in a file named by
' image_file_name (the UNC case). Both reads first look up the image's timestamp in mf_images and
' derive a lookup key from it. They then query images, write any returned bytes to a temp file,
' and unzip it when compressed_ind is "Y". The file overload leaves the result as a cache file
' path, and the stream overload returns a MemoryStream and deletes the file. Reads and deletes
' switch the shared meConnectionID to the images connection for the alternate case and set it back
' to primary afterwards, including in their error handlers. OpenConnection and CloseConnection
' manage the per-connection DbConnection slots in macConstants and the shared command, reader and
' transaction fields.
Imports GalraNo.Data

Partial Public Class OdbcDatabase
	Implements IDatabase


#Region " Helper Functions "


#Region " New Functions "

	''' <summary>
	''' Returns -1 for an empty id or an id not found in mf_images, with sFile cleared. Returns 0
	''' when a UNC copy or unzip fails, and 0 on errors caught by ErrHandler, since no function
	''' result is assigned on that path. Otherwise it returns the processed result of the last image
	''' query.
	''' </summary>
	Public Function DBReadBinary(sImageID As String, ByRef sFile As String, Optional bCacheInd As Boolean = False, Optional bSkipCache As Boolean = False, Optional sImageType As String = "") As Short Implements IDatabase.DBReadBinary
		Dim oTrans As MITAREXTransType = New MITAREXTransType
		Dim sModifyTimestamp As String = String.Empty
		Dim sCacheFile As String = String.Empty
		Dim sLookupID As String = String.Empty
		Dim vRs(0) As Object
		Dim oCompress As GalraNo.Shared.Compression.NGCCompression = New GalraNo.Shared.Compression.NGCCompression
		Dim sStr As String = String.Empty
		Dim sNewFile As String = String.Empty
		Dim bSuccessful As Boolean
		Dim sUNCPath As String = String.Empty
		Dim enumImageStorageType As ImageStorageType
		Dim sCachedImageID As String = String.Empty
		Dim iErrorCode As Short
		Dim isCompressed As String = String.Empty

		Dim iReturn As Short
		Dim imageBytes() As Byte = Nothing

		On Error GoTo ErrHandler
		iReturn = -1

		If sImageID = String.Empty Then
			sFile = String.Empty
			DBReadBinary = iReturn
			Exit Function
		End If

		' On a distributed client, imageBytes starts as a one-element array instead of Nothing. It
		' is passed to DBTransSingle, and the Nothing check further down decides whether those
		' bytes get written to a temp file.
		If moParent.IsDistributed Then
			If Not moParent.IsServerSide Then
				ReDim imageBytes(0)
			End If
		End If
		'Get the modify timestamp from the mf_images table
		Select Case DatabaseKind
			Case DBMSList.ngDB2
				sModifyTimestamp = DBGetCodeFileDesc("mf_images,modify_timestamp,image_id", sImageID)
			Case Else
				sModifyTimestamp = DBGetCodeFileDesc("mf_images,row_timestamp,image_id", sImageID)
		End Select


		' The lookup returns the id itself when no mf_images row matches, so equality here means
		' the image does not exist.
		If sModifyTimestamp = sImageID Then
			'Image not found anywhere
			If sImageType = "Insurance Card" Then
				mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::" & "DBReadBinary - Insurance card image not found in database, please scan the insurance card again.  If the problem persists, please contact technical support.", vbExclamation)

			ElseIf sImageType = "Missing Image" Then
				mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::" & "DBReadBinary - Image not found in database, please scan the image again.  If the problem persists, please contact technical support.", vbExclamation)

			Else
				mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::" & "DBReadBinary - Invalid Image ID: " & sImageID & "." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation)
			End If
			sFile = String.Empty
			DBReadBinary = iReturn

			Exit Function
		End If
		Select Case DatabaseKind
			Case DBMSList.ngOracle
				' Oracle timestamps get spaces and colons swapped for "_" and "." so the key is
				' usable in a file name; e.g. "A B:C" becomes "A_B.C". Only the first
				' tab-separated field is kept.
				sModifyTimestamp = Replace(sModifyTimestamp, " ", "_")
				sModifyTimestamp = Replace(sModifyTimestamp, ":", ".")               'TTP:5032
				sLookupID = String_parse(sModifyTimestamp, vbTab, 1, 1)              'TTP:5032
			Case DBMSList.ngDB2
				' Takes the 2-character groups at positions 3, 6, 9, 12, 15 and 18 plus 3
				' characters at 21, dropping the separators in between. For
				' "abcdefghijklmnopqrstuvw" this gives "cdfgijlmoprsuvw".
				sLookupID = Mid(sModifyTimestamp, 3, 2) & Mid(sModifyTimestamp, 6, 2) & Mid(sModifyTimestamp, 9, 2) & Mid(sModifyTimestamp, 12, 2) & Mid(sModifyTimestamp, 15, 2) & Mid(sModifyTimestamp, 18, 2) & Mid(sModifyTimestamp, 21, 3)
			Case Else
				sLookupID = String_parse(sModifyTimestamp, vbTab, 1, 1)
		End Select
		' Id plus timestamp key, so a row whose timestamp changes maps to a different cache entry.
		sCachedImageID = (sImageID & sLookupID)

		' From here, errors are not sent to ErrHandler but go to the caller. The handler is
		' switched back on only in the non-same-DSN branch below.
		On Error GoTo 0
		sCacheFile = DBCheckImageCache(sCachedImageID, bCacheInd)
		' bSkipCache is forced True whatever the caller passed, so the database branch runs even
		' when a cache file was found. sCacheFile then only shows up in the unzip error message.
		bSkipCache = True
		If sCacheFile = String.Empty Or bSkipCache Then
			'---Select the image data from the images table.
			With oTrans
				.Init()
				.Trans = "Select"
				.Table = "images"
				.VarColumns = "image_data, compressed_ind, image_storage_type, image_file_name"        'TTP: 4547
				' Single quotes in the id are doubled so it stays one SQL string literal.
				.Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
				.VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
			End With
			iReturn = mcMisc.Process(DBTransSingle(vRs, oTrans, imageBytes))

			'TTP 4547; Convert values of image_storage_type not between 0 and 3 to 0
			If (IsNumeric(oTrans.Vars(3))) Then
				If CShort(oTrans.Vars(3)) >= 0 And CShort(oTrans.Vars(3)) <= 3 Then
					enumImageStorageType = CShort(oTrans.Vars(3))
				Else
					enumImageStorageType = ImageStorageType.ngImageStorageSameDSN
				End If
			Else
				enumImageStorageType = ImageStorageType.ngImageStorageSameDSN
			End If

			isCompressed = UCase(oTrans.Vars(2))
			sUNCPath = oTrans.Vars(4)

			' Vars(1) is handled as a file path, as the same-DSN case returns it as sFile. When
			' the data lives elsewhere, that file from the first query is deleted, and any error
			' is ignored.
			If enumImageStorageType <> ImageStorageType.ngImageStorageSameDSN Then
				On Error Resume Next
				Kill(oTrans.Vars(1))
				On Error GoTo ErrHandler
			End If

			Select Case enumImageStorageType
				Case ImageStorageType.ngImageStorageSameDSN
					'Do Nothing here
					sFile = oTrans.Vars(1)
				Case ImageStorageType.ngImageStorageAlternateDSN
					'---Try to connect to Alternate DSN (ImageDSN) if not already connected.
					If macConstants(ConnectionType.ngConnectionImages).Hdbc = 0 And mbAltDSNFailed = False Then
						iReturn = ConnectToAlternateDSN()
					End If
					' DBTransSingle uses meConnectionID, so it is switched to the images
					' connection only for this query and set back to primary right after.
					meConnectionID = ConnectionType.ngConnectionImages
					With oTrans
						.Init()
						.Trans = "Select"
						.Table = "images"
						.VarColumns = "image_data"
						.Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
						.VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
					End With
					iReturn = mcMisc.Process(DBTransSingle(vRs, oTrans, imageBytes))
					sFile = oTrans.Vars(1)
					meConnectionID = ConnectionType.ngConnectionPrimary
				Case ImageStorageType.ngImageStorageUNC
					' The remote file is copied straight to the cache path. On failure
					' DBReadBinaryUNC has already shown a message, and this returns 0 with sFile
					' still set to that path.
					sFile = DBGetImageCacheFile((sImageID & sLookupID), bCacheInd, True)
					bSuccessful = DBReadBinaryUNC(sUNCPath, sFile)
					If Not bSuccessful Then
						DBReadBinary = 0
						Exit Function
					End If
			End Select


			' Bytes returned in the array take priority: they are written to a fresh temp file,
			' and that file replaces any path from Vars(1).
			If Not imageBytes Is Nothing Then
				sFile = GetTempFile()
				Dim dbFileHndl As Integer = FreeFile()
				FileOpen(dbFileHndl, sFile, OpenMode.Binary, OpenAccess.Write)
				FilePut(dbFileHndl, imageBytes)
				FileClose(dbFileHndl)
			End If

			'---Decompress file if it has been compressed.
			On Error Resume Next
			If isCompressed = "Y" Then
				' The file gets a .zip extension before unzipping into msTempDirPath. Error codes
				' 1 to 4 are turned into text for the message, and any other code shows as
				' undefined.
				sNewFile = sFile & ".zip"
				Rename(sFile, sNewFile)
				iErrorCode = oCompress.UnZipFile(sNewFile, msTempDirPath)
				If iErrorCode <> 0 Then
					Dim sError As String = ""
					Select Case iErrorCode
						Case 1
							sError = "General Error"
						Case 2
							sError = "Password Error"
						Case 3
							sError = "Disk Full Error"
						Case 4
							sError = "User Abort Error"
						Case Else
							sError = "Undefined Error"
					End Select
					mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::" & "DBReadBinary - Cannot decompress file: " & sFile & vbNewLine & vbNewLine & "Zip file = " & sNewFile & " " & vbNewLine & vbNewLine & "Cache file = " & sCacheFile & " " & vbNewLine & vbNewLine & "Unzip error = " & sError & " " & vbNewLine & vbNewLine & "image_id = " & sImageID & " " & vbNewLine & vbNewLine & "Image Select DB return code = " & iReturn & " " & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation)
					sFile = String.Empty
					DBReadBinary = 0
					Exit Function
				End If
				' The extracted file is found by its entry name in the archive, moved to the cache
				' path, and then the .zip is deleted.
				sFile = msTempDirPath & oCompress.GetFileNameFromIndex(sNewFile)
				sStr = DBGetImageCacheFile((sImageID & sLookupID), bCacheInd, True)
				Rename(sFile, sStr)
				sFile = sStr
				Kill(sNewFile)
			Else
				sStr = DBGetImageCacheFile((sImageID & sLookupID), bCacheInd, True)
				Rename(sFile, sStr)
				sFile = sStr
			End If
			On Error GoTo 0
		Else
			sFile = sCacheFile
		End If
		'---Return code from DBTransSingle.
		DBReadBinary = iReturn

ExitHere:
		oTrans = Nothing
		oCompress = Nothing
		Array.Clear(vRs, 0, vRs.Length)
		Exit Function

' Restores the primary connection when an alternate-DSN read failed part way. The jump to ExitHere
' means the error is not passed on.
ErrHandler:
		If enumImageStorageType = ImageStorageType.ngImageStorageAlternateDSN Then
			meConnectionID = ConnectionType.ngConnectionPrimary
		End If
		GoTo ExitHere
		RaiseError(Err)
	End Function

	''' <summary>
	''' Same lookup and storage handling as the file overload, but there is no cache check. Any file
	''' it writes or copies is deleted once its contents are in outputStream. outputStream is set to
	''' Nothing for an empty or unknown id.
	''' </summary>
	Public Function DBReadBinary(sImageID As String, ByRef outputStream As System.IO.MemoryStream) As Short Implements IDatabase.DBReadBinary
		Dim oTrans As MITAREXTransType = New MITAREXTransType
		Dim sModifyTimestamp As String = String.Empty
		Dim sLookupID As String = String.Empty
		Dim vRs(0) As Object
		Dim oCompress As GalraNo.Shared.Compression.NGCCompression = New GalraNo.Shared.Compression.NGCCompression
		Dim bSuccessful As Boolean
		Dim sUNCPath As String = String.Empty
		Dim enumImageStorageType As ImageStorageType
		Dim sCachedImageID As String = String.Empty
		Dim iErrorCode As Short
		Dim isCompressed As String = String.Empty

		Dim iReturn As Short
		Dim imageBytes() As Byte = Nothing

		On Error GoTo ErrHandler
		iReturn = -1
		Dim sFile As String = String.Empty

		If sImageID = String.Empty Then
			outputStream = Nothing
			DBReadBinary = iReturn
			Exit Function
		End If

		If moParent.IsDistributed Then
			If Not moParent.IsServerSide Then
				ReDim imageBytes(0)
			End If
		End If
		'Get the modify timestamp from the mf_images table
		Select Case DatabaseKind
			Case DBMSList.ngDB2
				sModifyTimestamp = DBGetCodeFileDesc("mf_images,modify_timestamp,image_id", sImageID)
			Case Else
				sModifyTimestamp = DBGetCodeFileDesc("mf_images,row_timestamp,image_id", sImageID)
		End Select


		If sModifyTimestamp = sImageID Then
			'Image not found anywhere
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::" & "DBReadBinary - Invalid Image ID: " & sImageID & "." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation)
			outputStream = Nothing
			DBReadBinary = iReturn
			Exit Function
		End If
		Select Case DatabaseKind
			Case DBMSList.ngOracle
				sModifyTimestamp = Replace(sModifyTimestamp, " ", "_")
				sModifyTimestamp = Replace(sModifyTimestamp, ":", ".")               'TTP:5032
				sLookupID = String_parse(sModifyTimestamp, vbTab, 1, 1)              'TTP:5032
			Case DBMSList.ngDB2
				sLookupID = Mid(sModifyTimestamp, 3, 2) & Mid(sModifyTimestamp, 6, 2) & Mid(sModifyTimestamp, 9, 2) & Mid(sModifyTimestamp, 12, 2) & Mid(sModifyTimestamp, 15, 2) & Mid(sModifyTimestamp, 18, 2) & Mid(sModifyTimestamp, 21, 3)
			Case Else
				sLookupID = String_parse(sModifyTimestamp, vbTab, 1, 1)
		End Select
		sCachedImageID = (sImageID & sLookupID)

		On Error GoTo 0
		'---Select the image data from the images table.
		With oTrans
			.Init()
			.Trans = "Select"
			.Table = "images"
			.VarColumns = "image_data, compressed_ind, image_storage_type, image_file_name"        'TTP: 4547
			.Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
			.VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
		End With
		iReturn = mcMisc.Process(DBTransSingle(vRs, oTrans, imageBytes))

		'TTP 4547; Convert values of image_storage_type not between 0 and 3 to 0
		If (IsNumeric(oTrans.Vars(3))) Then
			If CShort(oTrans.Vars(3)) >= 0 And CShort(oTrans.Vars(3)) <= 3 Then
				enumImageStorageType = CShort(oTrans.Vars(3))
			Else
				enumImageStorageType = ImageStorageType.ngImageStorageSameDSN
			End If
		Else
			enumImageStorageType = ImageStorageType.ngImageStorageSameDSN
		End If

		isCompressed = UCase(oTrans.Vars(2))
		sUNCPath = oTrans.Vars(4)

		If enumImageStorageType <> ImageStorageType.ngImageStorageSameDSN Then
			On Error Resume Next
			Kill(oTrans.Vars(1))
			On Error GoTo ErrHandler
		End If

		Select Case enumImageStorageType
			Case ImageStorageType.ngImageStorageSameDSN
				'Do Nothing here
				sFile = oTrans.Vars(1)
			Case ImageStorageType.ngImageStorageAlternateDSN
				'---Try to connect to Alternate DSN (ImageDSN) if not already connected.
				If macConstants(ConnectionType.ngConnectionImages).Hdbc = 0 And mbAltDSNFailed = False Then
					iReturn = ConnectToAlternateDSN()
				End If
				meConnectionID = ConnectionType.ngConnectionImages
				With oTrans
					.Init()
					.Trans = "Select"
					.Table = "images"
					.VarColumns = "image_data"
					.Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
					.VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
				End With
				iReturn = mcMisc.Process(DBTransSingle(vRs, oTrans, imageBytes))
				sFile = oTrans.Vars(1)
				meConnectionID = ConnectionType.ngConnectionPrimary
			Case ImageStorageType.ngImageStorageUNC
				' The UNC copy goes to a cache-style path, but it is deleted again further down
				' once it has been read.
				sFile = DBGetImageCacheFile((sImageID & sLookupID), False, True)
				bSuccessful = DBReadBinaryUNC(sUNCPath, sFile)
				If Not bSuccessful Then
					DBReadBinary = 0
					Exit Function
				End If
		End Select


		If Not imageBytes Is Nothing Then
			sFile = GetTempFile()
			Dim dbFileHndl As Integer = FreeFile()
			FileOpen(dbFileHndl, sFile, OpenMode.Binary, OpenAccess.Write)
			FilePut(dbFileHndl, imageBytes)
			FileClose(dbFileHndl)
		End If

		'---Decompress file if it has been compressed.
		On Error Resume Next
		If isCompressed = "Y" Then
			' Compressed data is unzipped straight into outputStream, with no extracted file on
			' disk.
			iErrorCode = oCompress.UnZipFile(sFile, outputStream)
			If iErrorCode <> 0 Then
				Dim sError As String = ""
				Select Case iErrorCode
					Case 1
						sError = "General Error"
					Case 2
						sError = "Password Error"
					Case 3
						sError = "Disk Full Error"
					Case 4
						sError = "User Abort Error"
					Case Else
						sError = "Undefined Error"
				End Select
				mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::" & "DBReadBinary - Cannot decompress file: " & sFile & vbNewLine & vbNewLine & "Unzip error = " & sError & " " & vbNewLine & vbNewLine & "image_id = " & sImageID & " " & vbNewLine & vbNewLine & "Image Select DB return code = " & iReturn & " " & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation)
				sFile = String.Empty
				DBReadBinary = 0
				Exit Function
			End If
		Else
			' The whole uncompressed file is loaded into a new MemoryStream that replaces whatever
			' outputStream held.
			Using reader As System.IO.BinaryReader = New System.IO.BinaryReader(System.IO.File.OpenRead(sFile))
				outputStream = New System.IO.MemoryStream(reader.ReadBytes(reader.BaseStream.Length))
				reader.Close()
			End Using
		End If
		' Removes the temp, same-DSN or UNC-copied file so that only the stream remains. On an
		' unzip failure the function exits before this step.
		If System.IO.File.Exists(sFile) Then
			System.IO.File.Delete(sFile)
		End If
		On Error GoTo 0

		'---Return code from DBTransSingle.
		DBReadBinary = iReturn

ExitHere:
		oTrans = Nothing
		oCompress = Nothing
		Array.Clear(vRs, 0, vRs.Length)
		Exit Function

ErrHandler:
		If enumImageStorageType = ImageStorageType.ngImageStorageAlternateDSN Then
			meConnectionID = ConnectionType.ngConnectionPrimary
		End If
		GoTo ExitHere
		RaiseError(Err)
	End Function

	''' <summary>
	''' Makes sure the slot for meConnectionID has a live connection and that the shared mDbCommand
	''' points at it. This matters because meConnectionID can switch between the primary and images
	''' connections between calls. Errors are logged and rethrown.
	''' </summary>
	Private Overloads Sub OpenConnection()
		Try
			Dim dataClient As DatabaseClient
			' On server-side or disconnected use, connections are closed between calls, so a
			' closed one is reopened, or a new one is created. In the create branch here, only the
			' connection is stored in the slot, not the client.
			If moParent.IsServerSide OrElse moParent.IsDisconnected Then
				If Not macConstants(meConnectionID).DbConnection Is Nothing Then
					If macConstants(meConnectionID).DbConnection.State = ConnectionState.Closed Then
						macConstants(meConnectionID).DbConnection.Open()
					End If
				Else
					dataClient = SetDatabaseClient()
					macConstants(meConnectionID).DbConnection = dataClient.DBConnection
				End If
			End If

			If macConstants(meConnectionID).DbConnection Is Nothing Then
				dataClient = SetDatabaseClient()
				macConstants(meConnectionID).DbConnection = dataClient.DBConnection
				macConstants(meConnectionID).DbCLient = dataClient
			End If

			' The command is created once and reused, so it is always rebound to the current
			' slot's connection below.
			If Not macConstants(meConnectionID).DbConnection Is Nothing AndAlso mDbCommand Is Nothing Then
				mDbCommand = macConstants(meConnectionID).DbConnection.CreateCommand()
				mDbCommand.CommandTimeout = moParent.CommandTimeout
			End If
			mDbCommand.Connection = macConstants(meConnectionID).DbConnection
			' A still-open reader from an earlier query is closed first, since an ADO.NET
			' connection normally allows only one open data reader at a time.
			If Not mDbReader Is Nothing AndAlso Not mDbReader.IsClosed Then
				mDbReader.Close()
				mDbReader = Nothing
			End If
			mDbCommand.CommandTimeout = moParent.CommandTimeout
		Catch ex As Exception
			LogDBError(ex)
			Throw
		End Try
	End Sub

	''' <summary>
	''' Clears the command and disposes the transaction and reader. Errors from that are logged and
	''' not rethrown.
	''' </summary>
	Private Sub CloseConnection()
		Try
			If mDbCommand IsNot Nothing Then mDbCommand = Nothing
			If mDbTransaction IsNot Nothing Then
				mDbTransaction.Dispose()
				mDbTransaction = Nothing
			End If
			If mDbReader IsNot Nothing Then
				If Not mDbReader.IsClosed Then
					mDbReader.Close()
				End If
				mDbReader = Nothing
			End If
		Catch ex As Exception
			LogDBError(ex)
		Finally
			' Only server-side or disconnected use closes the connection, and not when
			' mbKeepSessionAlive is set. It also stays open while malTempTables is non-empty,
			' because temporary tables would be lost with the session.
			If moParent.IsServerSide OrElse moParent.IsDisconnected Then
				If Not mbKeepSessionAlive AndAlso macConstants(meConnectionID).DbConnection IsNot Nothing Then
					If macConstants(meConnectionID).DbConnection.State <> ConnectionState.Closed AndAlso malTempTables.Count <= 0 Then
						macConstants(meConnectionID).DbConnection.Close()
					End If
					If malTempTables.Count <= 0 Then
						macConstants(meConnectionID).DbConnection.Dispose()
						macConstants(meConnectionID).DbConnection = Nothing
					End If
				End If
			End If
		End Try
	End Sub

	''' <summary>
	''' Copies the remote file to sFile. A non-zero copy result shows a message and returns False.
	''' </summary>
	Private Function DBReadBinaryUNC(sRemoteFile As String, sFile As String) As Boolean
		Dim oCopyUNC As New GalraNo.Shared.CopyFile.NGCCopyFile

		DBReadBinaryUNC = True

		If oCopyUNC.CopyFile(sRemoteFile, sFile) <> 0 Then
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::" & "DBReadBinaryUNC - Cannot retrieve file via UNC path: " & sRemoteFile & "." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation)
			DBReadBinaryUNC = False
		End If
	End Function

#End Region
	''' <summary>
	''' Returns -1 for an empty id, otherwise the processed result of the last delete run. The
	''' images row is always deleted on the connection currently selected. For alternate-DSN images
	''' it is deleted again on the images connection, and for UNC images the remote file is removed.
	''' </summary>
	Public Function DBDeleteBinary(sImageID As String) As Short Implements IDatabase.DBDeleteBinary
		Dim oTrans As New MITAREXTransType
		Dim sModifyTimestamp As String = String.Empty
		Dim sFileExt As String = String.Empty
		Dim sLookupID As String = String.Empty
		Dim vRs(0) As Object
		Dim oCompress As New GalraNo.Shared.Compression.NGCCompression
		Dim sCacheFile As String = String.Empty
		Dim sStr As String = String.Empty
		Dim sUNCPath As String = String.Empty
		Dim enumImageStorageType As ImageStorageType

		Dim iReturn As Short
		Dim oTransTS(1) As MITAREXTransTSType

		On Error GoTo ErrHandler
		iReturn = -1

		If sImageID = String.Empty Then
			DBDeleteBinary = iReturn
			Exit Function
		End If

		'---Select the image data from the images table.
		With oTrans
			.Init()
			.Trans = "Select"
			.Table = "images"
			' The columns are numbered from 1 in Vars, so here the storage type is Vars(1) and the
			' file name is Vars(2).
			.VarColumns = "image_storage_type, image_file_name"        'TTP: 4547
			.Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
		End With
		iReturn = mcMisc.Process(DBTransSingle(vRs, oTrans))

		'TTP 4547; Convert values of image_storage_type not between 0 and 3 to 0
		If (IsNumeric(oTrans.Vars(1))) Then
			If CShort(oTrans.Vars(1)) >= 0 And CShort(oTrans.Vars(1)) <= 3 Then
				enumImageStorageType = CShort(oTrans.Vars(1))
			Else
				enumImageStorageType = ImageStorageType.ngImageStorageSameDSN
			End If
		Else
			enumImageStorageType = ImageStorageType.ngImageStorageSameDSN
		End If
		sUNCPath = oTrans.Vars(2)

		'---Use oTransTS to delete entry from images table.
		oTransTS(1) = New MITAREXTransTSType
		' Only element 1 of oTransTS is filled and passed to DBExecManyTS.
		oTransTS(1).Init()
		oTransTS(1).Sql = "DELETE FROM images WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
		iReturn = mcMisc.Process(DBExecManyTS(oTransTS))

		Select Case enumImageStorageType
			Case ImageStorageType.ngImageStorageSameDSN
				'Do Nothing here
			Case ImageStorageType.ngImageStorageAlternateDSN
				'---Try to connect to Alternate DSN (ImageDSN) if not already connected.
				If macConstants(ConnectionType.ngConnectionImages).Hdbc = 0 And mbAltDSNFailed = False Then
					' The same connect guard as the reads: tried only with no images handle and no
					' earlier failure.
					iReturn = ConnectToAlternateDSN()
				End If
				meConnectionID = ConnectionType.ngConnectionImages
				'---Use oTransTS to delete entry from images table.
				oTransTS(1) = New MITAREXTransTSType
				oTransTS(1).Init()
				oTransTS(1).Sql = "DELETE FROM images WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
				iReturn = mcMisc.Process(DBExecManyTS(oTransTS))

				meConnectionID = ConnectionType.ngConnectionPrimary
			Case ImageStorageType.ngImageStorageUNC
				' The result is ignored. A failed file delete shows a message but does not change
				' the return value, and the row is already gone.
				Call DBDeleteBinaryUNC(sUNCPath)                                                             'TTP: 4547
		End Select
		'---Return code from DBTransSingle.
		DBDeleteBinary = iReturn

ExitHere:
		oTrans = Nothing
		Array.Clear(vRs, 0, vRs.Length)
		Exit Function

ErrHandler:
		If enumImageStorageType = ImageStorageType.ngImageStorageAlternateDSN Then meConnectionID = ConnectionType.ngConnectionPrimary
		GoTo ExitHere
		RaiseError(Err)
	End Function

	''' <summary>
	''' Deletes the file and reports any error through Err instead of throwing. It returns False
	''' after showing a message.
	''' </summary>
	Private Function DBDeleteBinaryUNC(sRemoteFile As String) As Boolean
		DBDeleteBinaryUNC = True

		On Error Resume Next
		Kill(sRemoteFile)
		If Err.Number <> 0 Then
			mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::" & "DBDeleteBinaryUNC - Cannot delete file via UNC path: " & sRemoteFile & "." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation)
			DBDeleteBinaryUNC = False
		End If
		On Error GoTo 0
	End Function

#End Region

End Class
