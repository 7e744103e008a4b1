#Region "Imports"
Imports System.IO
Imports System.Threading
Imports GalraNo.Shared.CopyFile
Imports GalraNo.Shared.Compression
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Collections

#End Region

Partial Public Class OdbcDatabase
#Region " Modular level variable declarations."
    Implements IDatabase

    'Manage public objects
#End Region

#Region " Global object declarations."

    'Image Storage option
#End Region

#Region " Read/Write Binary Files Procedures."
    ''' <summary>
    ''' sRemoteFile is set to the target path even when the copy fails.
    ''' </summary>
    Private Function DBWriteBinaryUNC(ByVal sFile As String, ByRef sRemoteFile As String, ByVal bShowStatus As Boolean) As Boolean

        Dim cCopyFile As New NGCCopyFile
        Dim sFileName As String

        DBWriteBinaryUNC = True

        'Create the UNC file pointer.
        sFileName = GetFileName(sFile)
        ' msUNCPath may be given with or without a trailing backslash.
        If Right(msUNCPath, 1) = "\" Then
            sRemoteFile = msUNCPath & sFileName
        Else
            sRemoteFile = msUNCPath & "\" & sFileName
        End If

        'Copy the file to the UNC directory
        If bShowStatus Then
            ' The copy reports progress only when status is requested and silent mode is off.
            If Not mcMisc.SilentMode Then
                cCopyFile.Progress = mcFloatingStatus.ProgressObject
            End If
        End If
        ' A True result from CopyFile is handled as a failed copy, and this function then returns
        ' False.
        If cCopyFile.CopyFile(sFile, sRemoteFile) Then
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinaryUNC - Cannot copy file to UNC path: " & msUNCPath & "." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation, "")
            DBWriteBinaryUNC = False
        End If
        cCopyFile = Nothing
    End Function

    ''' <summary>
    ''' sTrans must be INSERT or UPDATE, compared case-insensitively. The file is compressed, then
    ''' stored as binary data in a database or copied to the UNC share.
    ''' </summary>
    Public Function DBWriteBinary(ByVal sTrans As String, ByVal sImageID As String, ByVal sFile As String, Optional ByVal bCacheInd As Boolean = False, _
            Optional ByVal bSuppressStatus As Boolean = False) As Object Implements IDatabase.DBWriteBinary

        Dim bResult, bEmptyInsert As Boolean
        Dim bOutside As Short
        Dim iRetcode As Short
        Dim iFileLen As Integer
        Dim iFile As Short
        Dim iMid, iRem, iChunk As Integer
        Dim aBytes() As Byte
        Dim cZip As New NGCCompression
        Dim sZipFile As String
        Dim sRemoteFile As String
        Dim sSQL As String
        Dim bDisplayStatus As Boolean
        Dim aMySqlTrans(1) As MITAREXTransTSType
        Dim msngepm72hstmt As Integer

        Const iPkgChunk As Integer = 10000

        'Default error trap
        On Error GoTo ErrorHandler
        ' Set to 0 at once, so early failures return 0. Only a completed save returns -1.
        iRetcode = -1
        sSQL = String.Empty
        sZipFile = String.Empty
        sRemoteFile = String.Empty

        iRetcode = 0

        'Set the mouse pointer to an hourglass
        Call DBMousePointer(True, bOutside)

        'Use connection image for saving images.
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            meConnectionID = ConnectionType.ngConnectionImages
        End If

        'Delete the output file if it exists
        On Error Resume Next
        ' File.Copy below does not overwrite, so any old cache file is removed first. A missing
        ' file is ignored under Resume Next.
        File.Delete(DBGetImageCacheFile(sImageID, bCacheInd, True))

        'Move to file to temp directory
        If Len(sFile) < Len(msTempDirPath) Then
            File.Copy(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
        ElseIf UCase(msTempDirPath) <> (Left(UCase(sFile), Len(msTempDirPath))) Then
            File.Copy(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
        Else
            File.Move(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
        End If
        ' From here on, sFile is the cache copy, and it is deleted at the end.
        sFile = DBGetImageCacheFile(sImageID, bCacheInd, True)

        'Determine the FULL correct file name & path of the zip file
        sZipFile = sFile & ".zip"
        ' ZipFile returns 0 on success. Any other code is returned to the caller.
        iRetcode = cZip.ZipFile(sZipFile, sFile, "")
        If iRetcode <> 0 Then
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Cannot compress file: " & sFile & ".  Please make sure the file is not currently open " & _
             " (Ex. An open Microsoft Word document cannot be imported until Word is closed).", vbExclamation, "")
            DBWriteBinary = False
            GoTo Exit_Function
        End If

        'rename the zip file with a .zip extension
        On Error Resume Next
        ' Errors from this rename are ignored. If it fails, FileLen below raises on the new name
        ' and the error is reported there. Any older archive with the new name is removed first.
        File.Delete(DBGetImageCacheFile(sImageID, True, False) & ".zip")
        Rename(sZipFile, DBGetImageCacheFile(sImageID, True, False) & ".zip")

        'Set the temp zipped Image file path to the .zip extension
        sZipFile = DBGetImageCacheFile(sImageID, True, False) & ".zip"

        'Determine the size of the file that will be imported
        Err.Clear()
        ' This is the compressed size. It is stored as image_file_size and drives the chunking and
        ' progress below.
        iFileLen = FileLen(sZipFile)
        If Err.Number <> 0 Then
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - " & Err.Description & ": " & sZipFile, vbExclamation, "")
            GoTo Exit_Function
        End If

        On Error GoTo ErrorHandler
        bEmptyInsert = False
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            ' When this lookup returns the image id itself, the row is written with INSERT even if
            ' UPDATE was requested.
            If DBGetCodeFileDesc("mf_images,modify_timestamp,image_id", sImageID, 0, vbTab) = sImageID Then bEmptyInsert = True
        End If
        If meImageStorage = ImageStorageType.ngImageStorageSameDSN Or meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            If UCase(sTrans) = "UPDATE" And Not bEmptyInsert Then
                sSQL = "UPDATE images SET compressed_ind = 'Y', image_storage_type = " & CStr(meImageStorage) & ", image_file_name = '', image_file_size = " & iFileLen & ", modified_by=" & mcMisc.User & ",modify_timestamp=getdate(),image_data = ? WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
            ElseIf UCase(sTrans) = "INSERT" Or bEmptyInsert Then
                sSQL = "INSERT INTO images(image_id, compressed_ind, image_storage_type, image_file_name, image_file_size, created_by, create_timestamp, modified_by, modify_timestamp, image_data) " & "VALUES ('" & Replace(sImageID, "'", "''") & "','Y'," & CStr(meImageStorage) & ",''," & iFileLen & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate(),?)"
            Else
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Invalid SQL transaction: " & sTrans, vbExclamation, "")
                GoTo Exit_Function
            End If
        End If

        'Enable status bar for files > 40000
        If iFileLen > (iPkgChunk * 4) And Not bSuppressStatus Then
            bDisplayStatus = True
            If Not mcMisc.SilentMode Then
                With mcFloatingStatus
                    Select Case meImageStorage
                        Case ImageStorageType.ngImageStorageSameDSN
                            .FloatingCaption = "Saving File to Database (bytes)..."
                        Case ImageStorageType.ngImageStorageAlternateDSN
                            meConnectionID = ConnectionType.ngConnectionImages
                            .FloatingCaption = "Saving File to Database (bytes)..."
                        Case ImageStorageType.ngImageStorageUNC
                            .FloatingCaption = "Saving File to File Server..."
                    End Select
                    .MaxRecValue = iFileLen
                    .Go()
                End With
            End If
        Else
            bDisplayStatus = False
        End If

        'Save the meta data to the database (store a pointer that contains the UNC path/filename as a label)
        'Initialize the return code to -1 giving permission to transfer the image to the database
        iRetcode = -1
        ' From here on, every exit goes through Exit_Function, which releases the lock.
        Monitor.Enter(mobjLock)
        Select Case meImageStorage

            'Save the zipped file to the database
            Case ImageStorageType.ngImageStorageSameDSN, ImageStorageType.ngImageStorageAlternateDSN
                macConstants(meConnectionID).Hstmt = msngepm72hstmt
                'save the NULL to the db
                If iRetcode = -1 Then
                    'Add rows to the images table
                    If iRetcode = -1 Then
                        iRetcode = DBExecDirect(msngepm72hstmt, sSQL, "DBWriteBinary SQlExecDirect sSQL = " & sSQL)

                        'Re-open cursor
                        If iRetcode = -1 Then
                            Dim pmMySqlParameter As Common.DbParameter = New SqlClient.SqlParameter()

                            ' open the connection here.
                            If Me.moParent.IsServerSide OrElse Not Me.moParent.IsDistributed Then
                                Me.OpenConnection()

                                'Reset the parameters collection for the UPDATE or INSERT
                                Me.mDbCommand.Parameters.Clear()
                                Me.mDbCommand.Parameters.Add(pmMySqlParameter)
                            End If
                            pmMySqlParameter.DbType = DbType.Binary

                            'You need to pass in a array of bytes - and bing bang boom - 
                            '  the image is in the database

                            Dim gByteArray() As Byte = Nothing
                            Dim gIdx As Integer = 0

                            If iRetcode = -1 Then

                                'Open the zipped image file for reading
                                iFile = FreeFile()
                                FileOpen(iFile, sZipFile, OpenMode.Binary, OpenAccess.Read)

                                'Start adding blocks of 10000 bytes until the only what remains is less than 10000
                                iMid = iFileLen \ iPkgChunk
                                iRem = iFileLen Mod iPkgChunk
                                ' A zero-length file leaves gByteArray as Nothing and gIdx at 0.
                                If iRem = 0 And iMid = 0 Then    'Edge Case: empty file
                                    ReDim aBytes(1)
                                    aBytes(0) = String.Empty
                                ElseIf iRem > 0 Then
                                    ReDim aBytes(iRem - 1)
                                    FileGet(iFile, aBytes)
                                    ReDim Preserve gByteArray(gIdx + iRem - 1)
                                    Array.Copy(aBytes, 0, gByteArray, gIdx, iRem)
                                    gIdx = gIdx + iRem
                                End If

                                'Transfer the rest of the chunks to the database
                                ReDim aBytes(iPkgChunk - 1)

                                For iChunk = 1 To iMid

                                    'Display the status bar if needed.
                                    If bDisplayStatus Then
                                        If Not mcMisc.SilentMode Then
                                            ' The percentage counts only full chunks and is scaled
                                            ' to 99, so 100 is reached only after the loop. For
                                            ' 25000 bytes, chunk 1 gives CInt(39.6) = 40 and chunk
                                            ' 2 gives 79.
                                            mcFloatingStatus.FloatingStatus(CInt(CLng(iChunk) * iPkgChunk * 99 / iFileLen), iChunk * iPkgChunk, "", False)
                                        End If
                                    End If

                                    'Treat each byte that's read
                                    FileGet(iFile, aBytes)
                                    ' Grows the buffer by one chunk each time, so gIdx always
                                    ' equals its length.
                                    ReDim Preserve gByteArray(gIdx + iPkgChunk - 1)
                                    Array.Copy(aBytes, 0, gByteArray, gIdx, iPkgChunk)
                                    gIdx = gIdx + iPkgChunk
                                Next iChunk

                                'Remove the status bar if displaying.
                                If bDisplayStatus Then
                                    If Not mcMisc.SilentMode Then
                                        mcFloatingStatus.FloatingStatus(100, iFileLen, "", False)
                                    End If
                                End If

                                'Close the file
                                FileClose(iFile)
                                iFile = 0

                                If Me.moParent.IsServerSide OrElse Not Me.moParent.IsDistributed Then
                                    'Write the image to the database
                                    'Append a '@' to the beginning of the INSERT/UPDATE statement
                                    'placeholder '@' that has replaced the '?'.  If the DBMS
                                    'is Oracle, the '@' will be replaced with a ':'.
                                    pmMySqlParameter.Value = gByteArray

                                    Dim tString As String = String.Empty
                                    If Me.moParent.DBMS = DBMSList.SQLServer Then
                                        tString = "@"
                                    Else
                                        tString = ":"
                                    End If

                                    ' The '?' in sSQL becomes the named parameter, written as
                                    ' @BLOB for SQL Server and :BLOB otherwise.
                                    mDbCommand.CommandText = mDbCommand.CommandText.Replace("?", tString & "BLOB")
                                    pmMySqlParameter.ParameterName = "BLOB"
                                    pmMySqlParameter.Direction = ParameterDirection.Input
                                    ' The size is the total number of bytes gathered, not the
                                    ' chunk size.
                                    pmMySqlParameter.Size = gIdx

                                    If mDbCommand.CommandType = CommandType.Text Then
                                        ' Only plain-text commands are prepared.
                                        mDbCommand.Prepare()
                                    End If

                                    mDbCommand.ExecuteNonQuery()
                                    Me.LogDBInfo(Nothing)
                                Else
                                    Me.moParent.RemoteDB.ExecuteNonQueryOneParameter(gByteArray, gIdx)
                                End If
                            End If
                        End If
                    End If
                End If

                'End the iODBC transaction
                iRetcode = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")

                'Close the image connection.
                If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
                    ' Switch back to the primary connection so later calls do not keep using the
                    ' images connection.
                    meConnectionID = ConnectionType.ngConnectionPrimary
                End If

            Case ImageStorageType.ngImageStorageUNC

                'If saving an UNC path, check to see if the file was copied to the UNC path successfully. 
                bResult = DBWriteBinaryUNC(sZipFile, sRemoteFile, bDisplayStatus)
                ' Returns 0 so the caller sees the failure.
                If Not bResult Then
                    iRetcode = 0
                    If bDisplayStatus AndAlso Not mcMisc.SilentMode Then mcFloatingStatus.StopFloating()
                    GoTo Exit_Function
                End If
        End Select

        'Remove the status bar completely.
        If bDisplayStatus Then
            If Not mcMisc.SilentMode Then
                mcFloatingStatus.StopFloating()
            End If
        End If

        'IF the file storage is UNC path (ImageStorageType.ngImageStorageUNC) and the copy to the UNC path occured successfully OR
        'IF the file storage is the alternate DSN (ImageStorageType.ngImageStorageAlternateDSN) and the file was inserted into the database successfully.....
        If (meImageStorage = ImageStorageType.ngImageStorageUNC And bResult) Or
         (meImageStorage = ImageStorageType.ngImageStorageAlternateDSN And iRetcode = -1) Then

            'Determine the correct SQL for a UNC path in the images table for this specific image
            If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then sRemoteFile = ""
            ' Only sTrans is checked here, not bEmptyInsert.
            If UCase(sTrans) = "UPDATE" Then
                sSQL = "UPDATE images SET compressed_ind = 'Y', image_storage_type = " & CStr(meImageStorage) & ", image_file_name = '" & Replace(sRemoteFile, "'", "''") & "', image_file_size = " & iFileLen & ", image_data = null, modified_by=" & mcMisc.User & ",modify_timestamp=getdate() WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
            ElseIf UCase(sTrans) = "INSERT" Then
                sSQL = "INSERT INTO images(image_id, compressed_ind, image_storage_type, image_file_name, image_file_size, created_by, create_timestamp, modified_by, modify_timestamp) " & "VALUES('" & Replace(sImageID, "'", "''") & "','Y'," & CStr(meImageStorage) & ",'" & Replace(sRemoteFile, "'", "''") & "'," & iFileLen & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
            Else
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Invalid SQL transaction: " & sTrans, vbExclamation, "")
                GoTo Exit_Function
            End If

            'Update the images table with the remote file pointer (images.image_file_name)
            aMySqlTrans(1) = New MITAREXTransTSType
            aMySqlTrans(1).Init()
            aMySqlTrans(1).Sql = sSQL
            ' -1 means the pointer row was written.
            iRetcode = mcMisc.Process(DBExecManyTS(aMySqlTrans, False, False))
            If iRetcode <> -1 Then
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Image pointer to write to database, ImageID = " & sImageID & "." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation, "")
                DBWriteBinary = False
                GoTo Exit_Function
            End If
        End If

        'Delete the temp files.
        On Error Resume Next
        ' This is reached only on success. Earlier exits leave the cache and zip files behind.
        File.Delete(sFile)
        File.Delete(sZipFile)
        On Error GoTo 0

Exit_Function:
        ' Early exits before Monitor.Enter never took the lock, so it is released only if this
        ' thread holds it.
        If Monitor.IsEntered(mobjLock) Then
            Monitor.Exit(mobjLock)
        End If

        'Set the mouse pointer back to normal
        Call DBMousePointer(False, bOutside)
        cZip = Nothing
        aMySqlTrans = Nothing
        aMySqlTrans = Nothing

        ' This pairs with OpenConnection above and runs on every exit, including errors.
        Call CloseConnection()
        ' -1 means success. 0 or a compression code means failure.
        DBWriteBinary = iRetcode
        Exit Function

' Records the SQL and the error, then leaves through Exit_Function so the lock and connection are
' still released. The return is whatever iRetcode held at that point.
ErrorHandler:
        'Save last SQL statement for debugging only
        msSaveLastSQL = sSQL
        mcMisc.LastSQL = msSaveLastSQL
        mcMisc.LastSQLError = Err.Description
        Call LogDBError(New Exception(Err.Description), Nothing)
        If iFile <> 0 Then FileClose(iFile)
        GoTo Exit_Function
    End Function

#End Region

End Class
