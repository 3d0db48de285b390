' Stores and removes binary attachments for image records. On write, a file is copied into the
' local image cache, zipped, and its bytes go either into the images table through the primary or
' alternate connection, or to a UNC share with only a pointer row kept. On delete, the storage
' type and file name are read from the images row, the row is deleted, and the copy held in the
' alternate database or on the share is then removed. meImageStorage picks the write path and
' meConnectionID routes statements to the images or primary connection; every exit path sets it
' back to primary. mobjLock serializes the binary write, and the UNC helpers report failure
' through a message box and a Boolean.
#Region " Imports "
Imports System.Data.SqlTypes
Imports ODBC32
Imports System.Math
Imports System.IO
Imports System.Drawing.Printing
Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared.Compression
Imports GalraNo.Shared.CopyFile
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Collections
Imports GalraNo.Data
Imports System.Data.SqlClient
Imports System.Runtime.Remoting
Imports GalraNo.Epm.Components.App
#End Region

Partial Public Class NGEPMCDBADO
#Region " Variables Used Inside CLass "

#End Region

   ''' <summary>
   ''' An empty ID returns -1 without touching the database. Otherwise the result is the code of the
   ''' last processed delete. For UNC storage that is the primary row delete, so a failed file
   ''' delete shows only in the helper's message.
   ''' </summary>
   Function DBDeleteBinary(ByVal sImageID As String) As Short Implements INGEPMCDB.DBDeleteBinary
       'This function is used by the client for both Server & 2 Tier Environments

       Dim sImageFileName As String = String.Empty
       Dim sFileName As String
       Dim nImageStorageType As ImageStorageType
       Dim bOK As Boolean
       Dim nReturnCode As Short
       Dim vReturnVals() As Object
       Dim oTrans As New MITAREXTransType
       Dim alTrans(1) As MITAREXTransTSType
       Dim sImage As String = String.Empty
       Dim oComp As New GalraNo.Shared.Compression.ZENREROCompression

       ' A one-slot array is made up front so the Array.Clear calls on both exit paths always have
       ' an array to clear.
       ReDim vReturnVals(0)
       sFileName = String.Empty
       On Error GoTo ErrorHandler
       nReturnCode = -1

       'Exit if sImageID is empty
       If sImageID = String.Empty Then
           DBDeleteBinary = nReturnCode
       Else

           'Determine type of storage
           With oTrans
               .Init()
               .Trans = "Select"
               .Table = "images"
               .VarColumns = "image_storage_type, image_file_name"
               ' Single quotes in the ID are doubled for the SQL literal. For example, ab'c
               ' becomes 'ab''c'.
               .Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
           End With
           ' The select fills oTrans.Vars in VarColumns order: Vars(1) is the storage type and
           ' Vars(2) is the file name.
           nReturnCode = mcMisc.Process(DBTransSingle(vReturnVals, oTrans, Nothing))

           'Set default storage, if skipped for backward compatibility
           'This should only occur in older designs before the UNC option was added
           If IsNumeric(oTrans.Vars(1)) Then
               If CType(oTrans.Vars(1), Short) >= 0 And CType(oTrans.Vars(1), Short) <= 3 Then
                   nImageStorageType = CType(oTrans.Vars(1), Short)
               Else
                   nImageStorageType = ImageStorageType.ngImageStorageSameDSN
               End If
           Else
               nImageStorageType = ImageStorageType.ngImageStorageSameDSN
           End If
           sFileName = oTrans.Vars(2)

           'Remove reference to this image from database
           alTrans(0) = New MITAREXTransTSType
           alTrans(0).Init()
           alTrans(0).Sql = "DELETE FROM images WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
           nReturnCode = mcMisc.Process(DBExecManyTS(alTrans, False, False))

           Select Case nImageStorageType
               Case ImageStorageType.ngImageStorageAlternateDSN
                   ' The code connects only when the images handle is still 0 and no earlier
                   ' attempt has failed, so a failed alternate DSN is not retried on each delete.
                   If macConstants(1).Hdbc = 0 And Not mbAltDSNFailed Then
                       'Connect to alternate DSN
                       nReturnCode = Me.ConnectToAlternateDSN(Nothing)
                   End If
                   ' This switch sends the next DBExecManyTS to the images connection. It is
                   ' switched back straight after, and the error handler also switches it back.
                   meConnectionID = ConnectionType.ngConnectionImages

                   'Remove binary image from alternate DSN
                   alTrans(0) = New MITAREXTransTSType
                   alTrans(0).Init()
                   alTrans(0).Sql = "DELETE FROM images WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
                   nReturnCode = mcMisc.Process(DBExecManyTS(alTrans, False, False))

                   meConnectionID = ConnectionType.ngConnectionPrimary
               ' The Boolean from the UNC delete is not folded into the return code.
               Case ImageStorageType.ngImageStorageUNC
                   'Remove binary image file from UNC location
                   bOK = DBDeleteBinaryUNC(sFileName)
               Case ImageStorageType.ngImageStorageSameDSN
                   'Nothing extra to do here since comp image is removed above;
                   'file is never actually created on HD; image is processed from database
           End Select

           DBDeleteBinary = nReturnCode
       End If

       oTrans = Nothing
       oComp = Nothing
       System.Array.Clear(vReturnVals, 0, vReturnVals.Length)
       Exit Function

' The connection is reset when either the class setting or the row's storage type is alternate,
' because the error may come after the switch to the images connection. Err is then handed to
' RaiseError.
ErrorHandler:
       'Reset connection if using Alternate DSN
       If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Or nImageStorageType = ImageStorageType.ngImageStorageAlternateDSN Then
           meConnectionID = ConnectionType.ngConnectionPrimary
       End If
       oTrans = Nothing
       oComp = Nothing
       System.Array.Clear(vReturnVals, 0, vReturnVals.Length)
       RaiseError(Err)

   End Function

  ''' <summary>
  ''' Returns True unless File.Delete raises. File.Delete does not raise for a missing file, so that
  ''' case counts as success. The message shows the share path, not the file.
  ''' </summary>
  Private Function DBDeleteBinaryUNC( _
     ByVal sRemoteFile As String) _
     As Boolean

     'Deletes the image file from a UNC location.

     DBDeleteBinaryUNC = True

     On Error Resume Next
     File.Delete(sRemoteFile)

     If Err.Number <> 0 Then
        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBDeleteBinaryUNC - Cannot delete file via UNC path: " & msUNCPath & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
        DBDeleteBinaryUNC = False
     End If
     On Error GoTo 0

  End Function

  ''' <summary>
  ''' The value returned is whatever nReturnCode holds when Cleanup runs. -1 means the database or
  ''' pointer write succeeded; 0 means a UNC copy failure or an invalid transaction; the earlier
  ''' False assignments are replaced there.
  ''' </summary>
  Function DBWriteBinary( _
  ByVal sTrans As String, _
  ByVal sImageID As String, _
  ByVal sFile As String, _
  Optional ByVal bCacheInd As Boolean = False, _
  Optional ByVal bSuppressStatus As Boolean = False) Implements INGEPMCDB.DBWriteBinary
     Dim abytData() As Byte
     Dim bShowStatus As Boolean
     Dim bFoundImage As Boolean
     Dim bOK As Boolean
     Dim av() As MITAREXTransTSType
     Dim oComp As GalraNo.Shared.Compression.ZENREROCompression
     Dim nRetCode As Integer
     Dim nReturnCode As Short = -1
     Dim nFNum As Short
     Dim nLoops As Integer
     Dim nRemainder As Integer
     Dim nCntr As Integer
     Dim nFileSize As Integer
     Dim sSQL As String = String.Empty
     Dim sTempZipFile As String
     Dim nHstmt As Integer
     Dim sFileName As String
     Dim bLocked As Boolean = False

     oComp = New GalraNo.Shared.Compression.ZENREROCompression
     sTempZipFile = String.Empty
     av = New MITAREXTransTSType(1) {}
     sFileName = String.Empty
     On Error GoTo ErrorHandler
     nReturnCode = 0

     'Add support for the new ODBC32 Class. This function is used
     'for both the Server and 2-Tier Client.
     '----------------------------------------------------------
     DBMousePointer(True, Nothing)
     ' The connection is switched before the lookup and writes below so they run on the images
     ' connection. Cleanup switches it back.
     If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
        meConnectionID = ConnectionType.ngConnectionImages
     End If

     'In case current image is still in the cache, remove it so the new one will be written. 
     'Otherwise, the user will see the old image version.
     On Error Resume Next
     File.Delete(DBGetImageCacheFile(sImageID, bCacheInd, True))

     ' Copy over the file if necessary.
     If Len(sFile) >= Len(msTempDirPath) Then
        If UCase$(msTempDirPath) <> Left$(UCase$(sFile), Len(msTempDirPath)) Then
           File.Copy(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
        Else
           File.Move(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
        End If
     Else
        File.Copy(sFile, DBGetImageCacheFile(sImageID, bCacheInd, True))
     End If
     ' From here on, sFile names the cache copy, which is deleted near the end on successful
     ' paths.
     sFile = DBGetImageCacheFile(sImageID, bCacheInd, True)

     ' Zip up the file, rename, and branch off as if it is an MHT file.
     sTempZipFile = sFile & ".zip"
     ' ZipFile returns 0 on success. Any other code is kept in nReturnCode and returned from
     ' Cleanup.
     nReturnCode = oComp.ZipFile(sTempZipFile, sFile, "")
     If nReturnCode <> 0 Then
        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Cannot compress file: " & sFile & ".  Please make sure the file is not currently open  (Ex. An open Microsoft Word document cannot be imported until Word is closed).", MsgBoxStyle.Exclamation, "")
        DBWriteBinary = False
        GoTo Cleanup
     Else
        On Error Resume Next
        ' The zip gets the cache name built with bCacheInd True; a zip left at that name by an
        ' earlier save is removed first. Rename errors are ignored. FileLen below raises if the
        ' zip is not at the new name.
        If UCase$(sTempZipFile) <> UCase$(DBGetImageCacheFile(sImageID, True, False) & ".zip") Then File.Delete(DBGetImageCacheFile(sImageID, True, False) & ".zip")
        Rename(sTempZipFile, DBGetImageCacheFile(sImageID, True, False) & ".zip")
        sTempZipFile = DBGetImageCacheFile(sImageID, True, False) & ".zip"
        Err.Clear()
        ' The compressed size is what gets written to image_file_size. It also drives the status
        ' threshold and the chunked read below.
        nFileSize = FileLen(sTempZipFile)
        If Err.Number <> 0 Then
           mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - " & Err.Description & ": " & sTempZipFile, MsgBoxStyle.Exclamation, "")
           GoTo Cleanup
        End If

        On Error GoTo ErrorHandler

        bFoundImage = False
        ' In alternate-DSN mode, the ID is looked up in mf_images. When the lookup returns the ID,
        ' bFoundImage turns a requested UPDATE into the INSERT branch. For example, "Update" with
        ' a found image fails the first test and passes the second.
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then 'Try Alt DSN first
           If DBGetCodeFileDesc("mf_images,modify_timestamp,image_id", sImageID, 0, vbTab) = sImageID Then
              bFoundImage = True
           End If
        End If
        ' SQL is built here only for database storage. For UNC storage, sSQL stays empty and the
        ' write goes through DBWriteBinaryUNC.
        If meImageStorage = ImageStorageType.ngImageStorageSameDSN Or meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
           'Update CODE_FILE table
           If UCase$(sTrans) = "UPDATE" And Not bFoundImage Then
              ' The ? placeholder for image_data is rewritten into a named BLOB parameter just
              ' before execution. sTrans is compared case-insensitively.
              sSQL = "UPDATE images SET " & _
                "compressed_ind = 'Y', " & _
                "image_storage_type = " & meImageStorage & ", " & _
                "image_file_name = '', " & _
                "image_file_size = " & nFileSize & ", " & _
                "modified_by=" & mcMisc.User & ",modify_timestamp=getdate()," & _
                "image_data = ? " & _
                "WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
           ElseIf UCase$(sTrans) = "INSERT" Or bFoundImage Then
              sSQL = "INSERT INTO images(" & _
                "image_id, " & _
                "compressed_ind, " & _
                "image_storage_type, " & _
                "image_file_name, " & _
                "image_file_size, " & _
                "created_by, " & _
                "create_timestamp, " & _
                "modified_by, " & _
                "modify_timestamp, " & _
                "image_data) " & _
                "VALUES ('" & Replace(sImageID, "'", "''") & "'," & _
                "'Y'," & _
                meImageStorage & "," & _
                "''," & _
                nFileSize & "," & _
                mcMisc.User & "," & _
                "getdate()," & _
                "" & mcMisc.User & "," & _
                "getdate()," & _
                "?)"
           Else
              ' Any transaction other than UPDATE or INSERT reaches Cleanup with nReturnCode still
              ' 0 from the successful zip.
              mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Invalid SQL transaction: " & sTrans, MsgBoxStyle.Exclamation, "")
              GoTo Cleanup
           End If
        End If

        ' Status is shown only when the zip is larger than 40000 bytes and status is not
        ' suppressed. For example, a 35000-byte zip shows none. In silent mode bShowStatus can be
        ' True while every dialog call is skipped.
        If nFileSize > 40000 And Not bSuppressStatus Then
           bShowStatus = True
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
                 .MaxRecValue = nFileSize
                 .Go()
              End With
           End If
        Else
           bShowStatus = False
        End If

        ' -1 is the success value this code expects from DBExecDirect, DBEndTrans and Process, and
        ' setting it lets the nested checks below proceed.
        nReturnCode = -1 'reset this return code

        ' Cleanup calls Monitor.Exit when the lock is held, and the error handler ends in Cleanup.
        System.Threading.Monitor.Enter(mobjLock) 'Image is in a database
        bLocked = True

        Select Case meImageStorage
           Case ImageStorageType.ngImageStorageSameDSN, _
                ImageStorageType.ngImageStorageAlternateDSN

              ' DBEndTrans later reads the Hstmt held in this connection slot, so the slot is set
              ' from nHstmt before the statement runs.
              macConstants(meConnectionID).Hstmt = nHstmt

              If nReturnCode = -1 Then
                 If nReturnCode = -1 Then
                    ' The placeholder rewrite and ExecuteNonQuery below act on mDbCommand only
                    ' after this call returns -1.
                    nReturnCode = Me.DBExecDirect(nHstmt, sSQL, "DBWriteBinary SQlExecDirect sSQL = " & sSQL)

                    'If the DBExecDirect was successful, Reset oImageField , get and store binary image in image field.
                    If nReturnCode = -1 Then
                       ' The parameter is attached to mDbCommand only on the server or in 2-tier
                       ' mode. A distributed client sends the bytes through RemoteDB instead.
                       Dim oImageField As System.Data.Common.DbParameter = New SqlParameter
                       'If not using the Server (OR Using 2 Tier), Set Oledb specific Parameters
                       If moParent.IsServerSide OrElse Not moParent.IsDistributed Then
                          Me.OpenConnection()

                          'Set the mDbCommand parameters for the Image Field
                          Me.mDbCommand.Parameters.Clear()
                          Me.mDbCommand.Parameters.Add(oImageField)
                       End If
                       oImageField.DbType = DbType.Binary

                       Dim byData() As Byte = Nothing
                       Dim nIndex As Integer = 0

                       If nReturnCode = -1 Then

                          'Open the File ---------------------------------------------------------------
                          nFNum = FreeFile()
                          FileOpen(nFNum, sTempZipFile, OpenMode.Binary, OpenAccess.Read)

                          ' The zip is read in 10000-byte pieces, remainder first and then the
                          ' full chunks, in file order. For example, 25000 bytes gives nLoops 2
                          ' and remainder 5000: bytes 0–4999 come first, then 5000–24999, ending
                          ' with nIndex 25000.
                          nLoops = nFileSize \ 10000
                          nRemainder = nFileSize Mod 10000
                          ' For a zero-byte zip, byData stays Nothing and nIndex stays 0.
                          If nRemainder = 0 And nLoops = 0 Then 'last/only time
                             ReDim abytData(1)
                             abytData(0) = String.Empty
                          ElseIf nRemainder > 0 Then 'last time and less than 10000 bytes
                             ReDim abytData(nRemainder - 1)
                             FileGet(nFNum, abytData)
                             ReDim Preserve byData(nIndex + nRemainder - 1)
                             System.Array.Copy(abytData, 0, byData, nIndex, nRemainder)
                             nIndex = nIndex + nRemainder
                          End If
                          ReDim abytData(9999)
                          For nCntr = 1 To nLoops
                             If bShowStatus Then
                                If Not mcMisc.SilentMode Then
                                   ' Progress during the loop stays below 99. For example, with
                                   ' 25000 bytes and nCntr 1, it is 10000*99/25000 = 39.6. It is
                                   ' set to 100 after the loop.
                                   mcFloatingStatus.FloatingStatus((CLng(nCntr) * 10000 * 99) / nFileSize, (nCntr * 10000), "", False)
                                End If
                             End If
                             FileGet(nFNum, abytData)
                             ' byData grows by one chunk per pass, with Preserve keeping the bytes
                             ' already copied.
                             ReDim Preserve byData(nIndex + 9999)
                             System.Array.Copy(abytData, 0, byData, nIndex, 10000) 'nCntr*10000
                             nIndex = nIndex + 10000

                          Next nCntr
                          If bShowStatus Then
                             If Not mcMisc.SilentMode Then
                                mcFloatingStatus.FloatingStatus(100, nFileSize, "", False)
                             End If
                          End If
                          FileClose(nFNum)
                          '-------------------------------------------------------------------------------

                          'Using Oledb------------------------------------------------------------------------
                          nRetCode = 0
                          'If not using the Server (OR Using 2 Tier), Oledb specific functionality
                          If moParent.IsServerSide OrElse Not moParent.IsDistributed Then
                             oImageField.Value = byData
                             Dim sParm As String = String.Empty
                             ' SQL Server takes @-prefixed parameter names and other DBMSs get a
                             ' colon. Every ? in CommandText becomes the BLOB parameter.
                             If moParent.DBMS = DBMSList.ngSqlServer Then
                                sParm = "@"
                             Else
                                sParm = ":"
                             End If
                             Me.mDbCommand.CommandText = mDbCommand.CommandText.Replace("?", sParm & "BLOB")
                             oImageField.ParameterName = "BLOB"
                             oImageField.Direction = ParameterDirection.Input
                             ' The size is the count of bytes actually gathered, which equals the
                             ' zip size read above.
                             oImageField.Size = nIndex
                             If Me.mDbCommand.CommandType = CommandType.Text Then
                                Me.mDbCommand.Prepare()
                             End If
                             Me.mDbCommand.ExecuteNonQuery()
                             LogDBInfo(Nothing)
                          Else
                             'Otherwise, the server object will be used
                             'This call persists the image data
                             moParent.RemoteDB.ExecuteNonQueryOneParameter(byData, nIndex)

                          End If
                          '-------------------------------------------------------------------------------
                       End If
                    End If
                 End If
              End If

              ' The transaction code becomes the return value. For alternate storage, the
              ' connection goes back to primary afterwards, so the pointer row below is written to
              ' the primary database.
              nReturnCode = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")
              If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
                 meConnectionID = ConnectionType.ngConnectionPrimary
              End If

           Case ImageStorageType.ngImageStorageUNC
              'Image is stored in its own image file
              bOK = DBWriteBinaryUNC(sTempZipFile, sFileName, bShowStatus)
              If Not bOK Then
                 nReturnCode = 0
                 GoTo Cleanup
              End If
        End Select

        If bShowStatus Then
           If Not mcMisc.SilentMode Then
              mcFloatingStatus.StopFloating()
           End If
        End If

        ' A pointer row goes to the primary images table after a UNC copy or a successful
        ' alternate write. Same-DSN storage skips it because the bytes are already in that row.
        If (meImageStorage = ImageStorageType.ngImageStorageUNC And bOK) Or _
           (meImageStorage = ImageStorageType.ngImageStorageAlternateDSN And nReturnCode = -1) Then

           'Filename is stored in base in Code_File table
           If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then  'an alternate SQL database
              ' For alternate storage the primary row keeps no file name, and image_data is set to
              ' null in the UPDATE form.
              sFileName = ""
           End If
           ' Here only sTrans decides between update and insert; bFoundImage is not consulted.
           If UCase$(sTrans) = "UPDATE" Then
              sSQL = "UPDATE images SET " & _
                "compressed_ind = 'Y', " & _
                "image_storage_type = " & meImageStorage & ", " & _
                "image_file_name = '" & Replace(sFileName, "'", "''") & "', " & _
                "image_file_size = " & nFileSize & ", " & _
                "image_data = null, " & _
                "modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & _
                " WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
           ElseIf UCase$(sTrans) = "INSERT" Then
              sSQL = "INSERT INTO images(" & _
                "image_id, " & _
                "compressed_ind, " & _
                "image_storage_type, " & _
                "image_file_name, " & _
                "image_file_size, " & _
                "created_by, " & _
                "create_timestamp, " & _
                "modified_by, " & _
                "modify_timestamp) " & _
                "VALUES('" & Replace(sImageID, "'", "''") & "'," & _
                "'Y'," & _
                meImageStorage & "," & _
                "'" & Replace(sFileName, "'", "''") & "'," & _
                nFileSize & "," & _
                mcMisc.User & "," & _
                "getdate()," & _
                "" & mcMisc.User & "," & _
                "getdate())"
           Else
              mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Invalid SQL transaction: " & sTrans, MsgBoxStyle.Exclamation, "")
              GoTo Cleanup
           End If
           av(0) = New MITAREXTransTSType
           av(0).Init()
           av(0).Sql = sSQL
           nReturnCode = mcMisc.Process(DBExecManyTS(av, False, False))
           ' A result other than -1 is shown and returned from Cleanup.
           If nReturnCode <> -1 Then
              mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinary - Image pointer to write to database, ImageID = " & sImageID & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
              DBWriteBinary = False
              GoTo Cleanup
           End If
        End If

        ' The cache copy and the zip are removed only on paths that reach here. Earlier jumps to
        ' Cleanup leave them in the cache folder.
        On Error Resume Next
        File.Delete(sFile)
        File.Delete(sTempZipFile)
        On Error GoTo 0
     End If

' Every path arrives here, including the error handler. The lock is released only when it was
' taken, the connection is reset and closed, and nReturnCode is returned.
Cleanup: 'Step 5: Clean up
     If bLocked Then
        bLocked = False
        System.Threading.Monitor.Exit(mobjLock)
     End If
     If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
        meConnectionID = ConnectionType.ngConnectionPrimary
     End If
     DBMousePointer(False, Nothing)
     oComp = Nothing
     Erase av
     Erase av

     'Add support for the new ODBC32 Class. This function is used
     'for both the Server and 2-Tier Client.
     '----------------------------------------------------------
     CloseConnection()

     DBWriteBinary = nReturnCode

     Exit Function

' The failing SQL and error text are stored on mcMisc and logged, then control goes to Cleanup.
' Unlike DBDeleteBinary, the error is not raised; the caller gets nReturnCode as it stood, for
' example -1 if the failure came after the reset.
ErrorHandler:
     msSaveLastSQL = sSQL
     mcMisc.LastSQL = msSaveLastSQL
     mcMisc.LastSQLError = Err.Description
     LogDBError(New Exception(Err.Description), Nothing)

     GoTo Cleanup

   End Function

  ''' <summary>
  ''' Returns False after showing a message when the copy fails; otherwise returns True with
  ''' sRemoteFile set.
  ''' </summary>
  Private Function DBWriteBinaryUNC( _
  ByVal sFile As String, _
  ByRef sRemoteFile As String, _
  ByVal bShowStatus As Boolean) _
  As Boolean

     'Stores the image file to a UNC location and
     'returns the file name of the stored file.

     Dim oCopy As New GalraNo.Shared.CopyFile.ZENREROCopyFile
     Dim bOK As Boolean = True

     ' A backslash is added only when the share path lacks one. For example, \\host\share with
     ' x.zip gives \\host\share\x.zip.
     If Right(msUNCPath, 1) = "\" Then
        sRemoteFile = msUNCPath & GetFileName(sFile)
     Else
        sRemoteFile = msUNCPath & "\" & GetFileName(sFile)
     End If

     ' A progress object is attached only when status is shown and the app is not silent.
     If bShowStatus AndAlso Not mcMisc.SilentMode Then oCopy.Progress = mcFloatingStatus.ProgressObject
     ' A True result from CopyFile is taken as failure here.
     If oCopy.CopyFile(sFile, sRemoteFile) Then
        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinaryUNC - Cannot copy file to UNC path: " & msUNCPath & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
        bOK = False
     End If
     oCopy = Nothing

     Return bOK

   End Function 'DBWriteBinaryUNC

End Class
