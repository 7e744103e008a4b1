#Region " Imports "
Imports System.Data
Imports GalraNo.Epm.Components.Misc
Imports mODBC = GalraNo.Epm.Components.Odbc.modODBC
Imports System.Threading
Imports System.IO
Imports GalraNo.Epm.Components.App
Imports FloatingStatus = GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Shared.Crypto
Imports System.Text
Imports GalraNo.Shared.CopyFile
Imports GalraNo.Shared.Compression
#End Region

Partial Public Class OdbcDatabaseApi
    Implements IDatabase

#Region " Declares "
#End Region

#Region " Declares - Types "
#End Region

#Region " DBWriteBinary "
    'Every file is compressed before it is saved to the images database or the file server.
    '	The data is written in chunks of 10,000 bytes, and files larger than 40,000 bytes
    '	show a status bar with the progress of the write.
    Public Function DBWriteBinary(ByVal sTrans As String, ByVal sImageID As String, ByVal sFile As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bSuppressStatus As Boolean = False) As Object Implements IDatabase.DBWriteBinary
        Dim iMousePointer As Short
        Dim iFileNum As Short
        Dim sSQL As String = String.Empty
        Dim iLenImageFile As Integer
        Dim ayTmpBuff() As Byte
        Dim i_10KLoop As Integer
        Dim i_10KRem As Integer
        Dim iCtr As Integer
        Dim bFloatingProcess As Boolean
        Dim siResult As Short
        Dim bResult As Boolean
        Dim cCompress As NGCCompression = New NGCCompression()
        Dim sZipFile As String = String.Empty
        Dim aZipTrans(1) As MITAREXTransTSType
        Dim sUNCPathRemoteFile As String = String.Empty
        Dim bLockTaken As Boolean

        siResult = 0

        DBMousePointer(True, iMousePointer)

        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            meConnectionID = ConnectionType.ngConnectionImages
        End If

        'First check if file exists in cache, if yes delete it
        On Error Resume Next
        File.Delete(DBGetImageCacheFile(sImageID, bCacheInd, True))

        'Files outside the temp directory are copied into the cache, files in the temp directory are moved
        If Len(sFile) >= Len(msTempDirPath) Then
            If UCase(msTempDirPath) <> Microsoft.VisualBasic.Left(UCase(sFile), Len(msTempDirPath)) Then
                File.Copy(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
            Else
                File.Move(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
            End If
        Else
            'WRITING and IMPORTING locally created documents.
            File.Copy(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
        End If
        On Error GoTo 0

        'Set the path of the cache file.
        sFile = DBGetImageCacheFile(sImageID, bCacheInd, True)

        sZipFile = sFile & ".zip"
        siResult = cCompress.ZipFile(sZipFile, sFile, String.Empty)
        If siResult <> 0 Then
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Cannot compress file: " & sFile & ".  Please make sure the file is not currently open " & _
                           " (Ex. An open Microsoft Word document cannot be imported until Word is closed).", MsgBoxStyle.Exclamation, "")
            DBWriteBinary = False
            GoTo DBWriteBinaryExit
        End If

        On Error Resume Next
        Rename(sZipFile, (DBGetImageCacheFile(sImageID, True, False) & ".zip"))
        sZipFile = DBGetImageCacheFile(sImageID, True, False) & ".zip"

        'Get the size of the compressed file
        Err.Clear()
        iLenImageFile = FileLen(sZipFile)
        If Err.Number <> 0 Then
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - " & Err.Description & ": " & sZipFile, MsgBoxStyle.Exclamation, "")
            GoTo DBWriteBinaryExit
        End If
        On Error GoTo 0

        Dim bImageIsAnySizeAndAlreadyExists As Boolean
        bImageIsAnySizeAndAlreadyExists = False

        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            If DBGetCodeFileDesc("mf_images,modify_timestamp,image_id", sImageID, 0, vbTab) = sImageID Then
                bImageIsAnySizeAndAlreadyExists = True
            End If
        End If

        If meImageStorage = ImageStorageType.ngImageStorageSameDSN Or meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            If UCase(sTrans) = "UPDATE" And Not bImageIsAnySizeAndAlreadyExists Then
                sSQL = "UPDATE images" & _
                        " SET compressed_ind = 'Y', image_storage_type = " & CStr(meImageStorage) & _
                        ", image_file_name = '', image_file_size = " & iLenImageFile & ", modified_by=" & mcMisc.User & _
                        ",modify_timestamp=getdate(),image_data = ? WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
            ElseIf UCase(sTrans) = "INSERT" Or bImageIsAnySizeAndAlreadyExists Then
                sSQL = "INSERT INTO images(image_id, compressed_ind, image_storage_type, image_file_name" & _
                        ", image_file_size, created_by, create_timestamp, modified_by, modify_timestamp, image_data) " & _
                        "VALUES ('" & Replace(sImageID, "'", "''") & "','Y'," & CStr(meImageStorage) & _
                        ",''," & iLenImageFile & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate(),?)"
            Else
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Invalid SQL transaction: " & sTrans, MsgBoxStyle.Exclamation, "")
                GoTo DBWriteBinaryExit
            End If
        End If

        If iLenImageFile > 40000 And Not bSuppressStatus Then
            bFloatingProcess = True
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
                    .MaxRecValue = iLenImageFile
                    .Go()
                End With
            End If
        Else
            bFloatingProcess = False
        End If

        System.Threading.Monitor.Enter(mobjLock)
        bLockTaken = True
        Select Case meImageStorage
            Case ImageStorageType.ngImageStorageSameDSN, ImageStorageType.ngImageStorageAlternateDSN

                siResult = Attempt(mODBC.SQLAllocStmt(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt), "DBWriteBinary SQLAllocStmt", 1)

                If siResult <> -1 Then GoTo DBWriteBinaryEndTrans

                siResult = Attempt(mODBC.SQLBindParameter(macConstants(meConnectionID).Hstmt, 1S, SQL_PARAM_INPUT, SQL_C_BINARY, -4S, iLenImageFile, 0S, iCtr, 0, -2), "DBWriteBinary SQLBindParameter", 1)

                If siResult <> -1 Then GoTo DBWriteBinaryEndTrans

                siResult = DBExecDirect(macConstants(meConnectionID).Hstmt, sSQL, "DBWriteBinary SQlExecDirect sSQL = " & sSQL)

                If siResult <> -1 Then GoTo DBWriteBinaryEndTrans

                siResult = Attempt(mODBC.SQLParamData(macConstants(meConnectionID).Hstmt, iCtr), "DBWriteBinary SQLParamData", 1)

                If siResult <> -1 Then GoTo DBWriteBinaryEndTrans

                iFileNum = FreeFile()
                FileOpen(iFileNum, sZipFile, OpenMode.Binary, OpenAccess.Read)

                i_10KLoop = iLenImageFile \ 10000
                i_10KRem = iLenImageFile Mod 10000
                If i_10KRem = 0 And i_10KLoop = 0 Then
                    ReDim ayTmpBuff(1)
                    ayTmpBuff(0) = CByte("")
                    siResult = Attempt(mODBC.SQLPutData(macConstants(meConnectionID).Hstmt, ayTmpBuff(0), i_10KRem), "DBWriteBinary SQLPutData", 1)
                ElseIf i_10KRem > 0 Then
                    ReDim ayTmpBuff(i_10KRem - 1)
                    FileGet(iFileNum, ayTmpBuff)
                    siResult = Attempt(mODBC.SQLPutData(macConstants(meConnectionID).Hstmt, ayTmpBuff(0), i_10KRem), "DBWriteBinary SQLPutData", 1)
                End If

                ReDim ayTmpBuff(10000 - 1)
                For iCtr = 1 To i_10KLoop
                    If bFloatingProcess Then
                        If Not mcMisc.SilentMode Then
                            mcFloatingStatus.FloatingStatus(CInt((CDbl(iCtr) * 10000 * 99) / iLenImageFile), iCtr * 10000, "", False)
                        End If
                    End If
                    If siResult <> -1 Then Exit For
                    FileGet(iFileNum, ayTmpBuff)
                    siResult = Attempt(mODBC.SQLPutData(macConstants(meConnectionID).Hstmt, ayTmpBuff(0), 10000), "DBWriteBinary SQLPutData", 1)
                Next

                If bFloatingProcess Then
                    If Not mcMisc.SilentMode Then
                        mcFloatingStatus.FloatingStatus(100, iLenImageFile, "", False)
                    End If
                End If
                FileClose(iFileNum)

                If siResult <> -1 Then GoTo DBWriteBinaryEndTrans

                iCtr = 0
                siResult = Attempt(mODBC.SQLParamData(macConstants(meConnectionID).Hstmt, iCtr), "DBWriteBinary SQLParamData", 1)
                If siResult = 2716 Then
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Image not saved.  Image size exceeded database driver limit.", MsgBoxStyle.Exclamation, "")
                End If

DBWriteBinaryEndTrans:
                If siResult = -1 Then
                    siResult = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")
                Else
                    DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")
                End If

                If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
                    meConnectionID = ConnectionType.ngConnectionPrimary

                End If

            Case ImageStorageType.ngImageStorageUNC

                'Write image file to file server and write file path to database
                'Note: permissions must be given to everyone for user to save images to file server
                bResult = DBWriteBinaryUNC(sZipFile, sUNCPathRemoteFile, bFloatingProcess)
                If Not bResult Then
                    siResult = 0
                    If bFloatingProcess Then
                        If Not mcMisc.SilentMode Then mcFloatingStatus.StopFloating()
                    End If
                    GoTo DBWriteBinaryExit
                End If

        End Select

        If bFloatingProcess Then
            If Not mcMisc.SilentMode Then mcFloatingStatus.StopFloating()
        End If
        If (meImageStorage = ImageStorageType.ngImageStorageUNC And bResult) Or _
            (meImageStorage = ImageStorageType.ngImageStorageAlternateDSN And siResult = -1) Then
            If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then sUNCPathRemoteFile = ""

            If UCase(sTrans) = "UPDATE" Then
                sSQL = "UPDATE images" & _
                        " SET compressed_ind = 'Y', image_storage_type = " & CStr(meImageStorage) & _
                        ", image_file_name = '" & Replace(sUNCPathRemoteFile, "'", "''") & "', image_file_size = " & iLenImageFile & ", image_data = null, modified_by=" & mcMisc.User & _
                        ",modify_timestamp=getdate() WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
            ElseIf UCase(sTrans) = "INSERT" Then
                sSQL = "INSERT INTO images(image_id, compressed_ind, image_storage_type, image_file_name" & _
                        ", image_file_size, created_by, create_timestamp, modified_by, modify_timestamp) " & _
                        "VALUES('" & Replace(sImageID, "'", "''") & "','Y'," & CStr(meImageStorage) & _
                        ",'" & Replace(sUNCPathRemoteFile, "'", "''") & "'," & iLenImageFile & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
            Else
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Invalid SQL transaction: " & sTrans, MsgBoxStyle.Exclamation, "")
                GoTo DBWriteBinaryExit
            End If

            aZipTrans(1) = New MITAREXTransTSType
            aZipTrans(1).Init()
            aZipTrans(1).Sql = sSQL

            siResult = mcMisc.Process(DBExecManyTS(aZipTrans, False, False))

            If siResult <> -1 Then
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Image pointer to write to database, ImageID = " & sImageID & _
                                "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                DBWriteBinary = False
                GoTo DBWriteBinaryExit
            End If
        End If


        'Must delete new cache file created for UNC and/or DB object
        On Error Resume Next
        File.Delete(sFile)
        File.Delete(sZipFile)
        On Error GoTo 0

DBWriteBinaryExit:
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then meConnectionID = ConnectionType.ngConnectionPrimary
        If bLockTaken Then System.Threading.Monitor.Exit(mobjLock)
        DBMousePointer(False, iMousePointer)
        cCompress = Nothing
        Erase aZipTrans
        aZipTrans = Nothing
        DBWriteBinary = siResult

    End Function
    Private Function DBWriteBinaryUNC(ByVal sFile As String, _
                                      ByRef sRemoteFile As String, _
                                      ByVal bShowStatus As Boolean) As Boolean
        Dim cCopy As NGCCopyFile = New NGCCopyFile
        Dim iResult As CopyFileEnum

        DBWriteBinaryUNC = True

        If (Right(msUNCPath, 1) = "\") = True Then
            sRemoteFile = msUNCPath & GetFileName(sFile)
        Else
            sRemoteFile = msUNCPath & "\" & GetFileName(sFile)
        End If

        If bShowStatus Then
            If Not mcMisc.SilentMode Then
                cCopy.Progress = mcFloatingStatus.ProgressObject
            End If
        End If

        iResult = cCopy.CopyFile(sFile, sRemoteFile)

        If iResult <> 0 Then
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinaryUNC - Cannot copy file to UNC path: " & msUNCPath & "." & vbCrLf & vbCrLf & _
                            mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
            DBWriteBinaryUNC = False
        End If

        cCopy = Nothing

    End Function

#End Region

#Region " DBExecStoredProcedure "
    Public Function DBExecStoredProcedure(ByVal lHstmt As Integer, _
                                          ByVal cProcedure As MITAREXProcedure, _
                                          Optional ByVal bResultSet As Boolean = False) As Short Implements IDatabase.DBExecStoredProcedure

        Dim sSQL As String
        Dim iCol As Short
        Dim cCachedProcedure As MITAREXProcedure
        Dim cCachedProcedureParm As MITAREXProcedureParm
        Dim iBindParmLen As Integer
        Dim iFirstIndex As Short
        Dim iLastIndex As Short
        Dim siResult As Short
        Dim bUnknownParmNames As Boolean
        Dim lCRowCount As Integer
        Dim siBindColumns As Short

        cCachedProcedure = New MITAREXProcedure

        For iCol = 0 To cProcedure.ParmCount - 1
            cCachedProcedureParm = New MITAREXProcedureParm
            cCachedProcedure.CopyParm(cProcedure(iCol))
        Next

        bUnknownParmNames = False

        cProcedure.InitParms()
        iFirstIndex = mcolProcedureIndex.Item(cProcedure.ProcedureName).StartIndex
        iLastIndex = mcolProcedureIndex.Item(cProcedure.ProcedureName).EndIndex

        For iCol = iFirstIndex To iLastIndex
            cCachedProcedureParm = New MITAREXProcedureParm
            cProcedure.CopyParm(CType(mcolCachedProcedureParms.Item(iCol), MITAREXProcedureParm))
            cProcedure.Parm(mcolCachedProcedureParms.Item(iCol).ParmName).ParmDefault = True
        Next
        On Error Resume Next

        'Use the parameters submitted and assign them to the defined stored procedure.
        For iCol = 0 To cCachedProcedure.ParmCount - 1
            cProcedure(cCachedProcedure(iCol).ParmName).ParmValue = cCachedProcedure(cCachedProcedure(iCol).ParmName).ParmValue
            If Err.Number = 91 Then
                If Not bUnknownParmNames Then
                    mcMisc.ShowMessageBox("Invalid parameter name, " & cCachedProcedure(iCol).ParmName & ", or missing stored procedure, " & cProcedure.ProcedureName & ".", MsgBoxStyle.Exclamation, "")
                    bUnknownParmNames = True
                End If
            End If
            cProcedure(cCachedProcedure(iCol).ParmName).ParmFormat = cCachedProcedure(cCachedProcedure(iCol).ParmName).ParmFormat
            cProcedure(cCachedProcedure(iCol).ParmName).ParmDefault = False
        Next

        On Error GoTo 0

        siBindColumns = 0

        'Bind the output parms and build sSQL statement for execute of Stored Procedure
        For iCol = 0 To cProcedure.ParmCount - 1
            If (cProcedure(iCol).ParmDefault AndAlso (cProcedure(iCol).ParmDirection = ParmDirection.ngParmDirectionOutput OrElse _
                                                            cProcedure(iCol).ParmDirection = ParmDirection.ngParmDirectionInputOutput)) _
                                                            OrElse cProcedure(iCol).ParmFormat = TransTypeFormat.mmFormatLongText Then

                siBindColumns = siBindColumns + 1
                cProcedure(iCol).ParmBindColumn = siBindColumns
                ReDim Preserve gatBindParms(siBindColumns)

                gatBindParms(siBindColumns).ayParm = Encoding.GetEncoding(1252).GetBytes(Space(255) & vbNullChar)

                iBindParmLen = 255

                If cProcedure(iCol).ParmFormat = TransTypeFormat.mmFormatLongText Then
                    gatBindParms(siBindColumns).ayParm = Encoding.GetEncoding(1252).GetBytes(Space(32000) & vbNullChar)
                    If cProcedure(iCol).ParmDirection = ParmDirection.ngParmDirectionOutput Or _
                        cProcedure(iCol).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then

                        ' use ngParmDirectionInputOutput because ngDirectionOutput retrieved only last link comments
                        cProcedure(iCol).ParmDefault = True
                    End If

                    siResult = Attempt(mODBC.SQLBindParameter(lHstmt, siBindColumns, CShort(cProcedure(iCol).ParmDirection), SQL_C_CHAR, -1, 0, 1, gatBindParms(siBindColumns).ayParm(0), 32001, 32001), "DBExecStoredProcedure SQLBindParameter", 1)
                Else
                    siResult = Attempt(mODBC.SQLBindParameter(lHstmt, siBindColumns, CShort(cProcedure(iCol).ParmDirection), 1, 1, 255, 0, gatBindParms(siBindColumns).ayParm(0), iBindParmLen + 1, -3), "DBExecStoredProcedure SQLBindParameter", 1)
                End If

            ElseIf cProcedure(iCol).ParmDirection = ParmDirection.ngParmDirectionInputOutput OrElse _
                   cProcedure(iCol).ParmDirection = ParmDirection.ngParmDirectionOutput Then
                If cProcedure(iCol).ParmValue = "" OrElse cProcedure(iCol).ParmValue = "''" Then
                    ' SQLBindParamater needs a place to store return when a single output parm
                    siBindColumns = siBindColumns + 1
                    cProcedure(iCol).ParmBindColumn = siBindColumns
                    ReDim Preserve gatBindParms(siBindColumns)
                    iBindParmLen = 255
                    cProcedure(iCol).ParmDefault = True
                    If _dbms = 0 Then
                        gatBindParms(siBindColumns).ayParm = Encoding.GetEncoding(1252).GetBytes(Space(255) & vbNullChar)
                        If cProcedure(iCol).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
                            cProcedure(iCol).ParmDirection = ParmDirection.ngParmDirectionOutput
                        End If
                    Else
                        gatBindParms(siBindColumns).ayParm = Encoding.GetEncoding(1252).GetBytes(" " & New String(ChrW(0), 254))
                    End If
                    siResult = Attempt(mODBC.SQLBindParameter(lHstmt, siBindColumns, CShort(cProcedure(iCol).ParmDirection), 1, 1, 255, 0, gatBindParms(siBindColumns).ayParm(0), iBindParmLen + 1, -3), "DBExecStoredProcedure SQLBindParameter", 1)
                Else
                    ' Proceed below with SP with output parameter
                    If _dbms = DBMSList.ngOracle Then
                        If cProcedure(iCol).ParmDirection = ParmDirection.ngParmDirectionInputOutput Then
                            ' SQLBindParamater needs a place to store return when a single output parm
                            siBindColumns = siBindColumns + 1
                            cProcedure(iCol).ParmBindColumn = siBindColumns
                            ReDim Preserve gatBindParms(siBindColumns)
                            cProcedure(iCol).ParmDefault = True
                            ' single quote around text is needed to select record with text, remove single quote for SQLbind since it automatically indicates non-numeric value
                            If Left(cProcedure(iCol).ParmValue, 1) = "'" AndAlso Right(cProcedure(iCol).ParmValue, 1) = "'" Then
                                cProcedure(iCol).ParmValue = Mid(cProcedure(iCol).ParmValue, 2, Len(cProcedure(iCol).ParmValue) - 2)
                            End If
                            iBindParmLen = Len(cProcedure(iCol).ParmValue) + 1
                            gatBindParms(siBindColumns).ayParm = Encoding.GetEncoding(1252).GetBytes(cProcedure(iCol).ParmValue & vbNullChar)
                            siResult = Attempt(mODBC.SQLBindParameter(lHstmt, siBindColumns, CShort(cProcedure(iCol).ParmDirection), 1, 1, 255, 0, gatBindParms(siBindColumns).ayParm(0), iBindParmLen, iBindParmLen), "DBExecStoredProcedure SQLBindParameter", 1)
                        End If
                    End If
                End If
            End If
        Next

        If cProcedure.ParmCount > 0 Then
            If _dbms = DBMSList.ngOracle Then
                sSQL = "Call " & cProcedure.ProcedureName & " ("
            Else
                sSQL = "{Call " & cProcedure.ProcedureName & " ("
            End If
            For iCol = 0 To cProcedure.ParmCount - 1
                If iCol > 0 Then sSQL = sSQL & ","
                If cProcedure(iCol).ParmDefault Then
                    If cProcedure(iCol).ParmDirection = ParmDirection.ngParmDirectionInput Then
                        sSQL = sSQL & ""
                    Else : sSQL = sSQL & "?"
                    End If
                Else
                    sSQL = sSQL & cProcedure(iCol).ParmValue
                End If
            Next
            If _dbms = DBMSList.ngOracle Then
                sSQL = sSQL & ")"
            Else
                sSQL = sSQL & ")}"
            End If
        Else
            If _dbms = DBMSList.ngOracle Then
                sSQL = "{Call " & cProcedure.ProcedureName & " ()}"
            Else
                sSQL = "{Call " & cProcedure.ProcedureName & "}"
            End If
        End If
        cProcedure.Sql = sSQL

        siResult = DBExecOne(sSQL, lCRowCount, False)
        ' process output parms here for single row record
        If siResult = -1 And Not (bResultSet) Then
            ProcessProcedureParms(cProcedure)
        End If

        DBExecStoredProcedure = siResult
        cCachedProcedure = Nothing
    End Function
    Private Sub ProcessProcedureParms(ByVal cProcedure As MITAREXProcedure) Implements IDatabase.ProcessProcedureParms
        Dim iCol As Short

        For iCol = 0 To cProcedure.ParmCount - 1
            If cProcedure(iCol).ParmBindColumn > 0 Then
                cProcedure(iCol).ParmValue = QPTrim(Encoding.GetEncoding(1252).GetString(gatBindParms(cProcedure(iCol).ParmBindColumn).ayParm)) ' Assumes Ansi DB
            End If
        Next
    End Sub
#End Region

#Region " DBDropTempTable "
    Public Function DBDropTempTable(ByVal sTableName As String) As Short Implements IDatabase.DBDropTempTable
        On Error GoTo DBDropTempTableError
        Dim aTrans(2) As MITAREXTransTSType
        If sTableName <> vbNullString Then
            aTrans(1) = New MITAREXTransTSType
            aTrans(2) = New MITAREXTransTSType

            If DatabaseType = DBMSList.ngOracle Then
                aTrans(1).Sql = "TRUNCATE TABLE " & sTableName
            End If
            aTrans(2).Sql = "DROP TABLE " & sTableName

            DBDropTempTable = mcMisc.Process(DBExecManyTS(aTrans, False, False))
        End If

DBDropTempTableExit:
        System.Array.Clear(aTrans, 0, aTrans.Length)
        Exit Function

DBDropTempTableError:
        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBDropTempTable - " & Err.Description & vbNewLine & _
                       "[sTableName = '" & sTableName & "']", MsgBoxStyle.Exclamation, "DBDropTempTable")
        GoTo DBDropTempTableExit

    End Function
    Public Function DBDropTempTableNoExec(ByVal sTableName As String) As String Implements IDatabase.DBDropTempTableNoExec
        ' Description: drop temporary table
        '    Argument: string

        Dim sSQL As String = String.Empty
        If DatabaseType = DBMSList.ngOracle Then
            sSQL = "BEGIN EXECUTE IMMEDIATE 'TRUNCATE TABLE " & sTableName & "'; EXECUTE IMMEDIATE 'DROP TABLE " & sTableName & "'; END;"
        Else
            sSQL = "DROP TABLE " & sTableName
        End If
        Return sSQL

    End Function
#End Region

End Class
