' Reads stored images from the images table and hands them back either as a local file path or as
' a memory stream, with helpers that load a file into a display control, open and close the shared
' SQL connection, and copy images kept on a UNC share. Both DBReadBinary overloads follow the same
' path. A timestamp lookup builds a search key, then one select returns the image data, the
' compressed flag, the storage type and the file name. The storage type decides whether the data
' comes from that select, from a second select on the alternate connection, or from a UNC copy.
' Compressed data is then unzipped. Shared state is meConnectionID, which indexes macConstants,
' together with mDbCommand and mDbReader. meConnectionID must point at the right connection before
' any select runs and must be put back to the primary one afterwards.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.App
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Shared.Compression
Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared.CopyFile
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Runtime.Remoting
Imports System.Security.Authentication
Imports GalraNo.Core
Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB
    'Private Local Variables

    Private Function ReadBinaryFromFile(ByVal cCtrl As Object, ByVal sFile As String) As Short
        ' Errors are ignored from the next line onward, so a missing or unreadable file leaves the
        ' control unchanged and the function still returns.
        Dim hFileNum As Short
        Dim sType As String = String.Empty
        On Error Resume Next
        'This control does not work well.  It keeps re-reading the image from the file.  It seems that we can not close the file.
        'One work around would be to save the image in a control array object (setting Index property to to True), but then the display is lost.
        ' Get the correct object name. The properties we have to use depend on what kind of object the
        ' Built-In CDialog Control is acting on
        sType = TypeName(cCtrl)

        ' The loading method depends on the runtime type name of the control. Any type name other
        ' than the ones listed does nothing.
        Select Case sType
            Case "Picture", "Image"
                ' Image.FromFile keeps the file locked for the life of the image, which matches
                ' the re-reading problem noted above.
                cCtrl.Image = System.Drawing.Image.FromFile(sFile)

            Case "OLE"
                ' The OLE control reads from a legacy file number, so the file is opened in binary
                ' read mode, handed over, and then closed again.
                hFileNum = FreeFile()
                FileOpen(hFileNum, sFile, OpenMode.Binary, OpenAccess.Read)
                cCtrl.ReadFromFile(hFileNum)
                FileClose(hFileNum)
        End Select
        On Error GoTo 0

        Return True
    End Function

    ''' <summary>
    ''' Returns -1 for an empty or unknown ID, 0 when decompression fails, 0 when the UNC copy
    ''' fails, and otherwise the code from mcMisc.Process for the last select. sFile receives the
    ''' resulting path.
    ''' </summary>
    Public Function DBReadBinary(ByVal sImageID As String, ByRef sFile As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bSkipCache As Boolean = False, Optional ByVal sImageType As String = "") As Short Implements INGEPMCDB.DBReadBinary
        Dim sSearchID As String = String.Empty
        Dim sImageIDTime As String = String.Empty
        Dim sImageDate As String = String.Empty
        Dim sCacheFile As String = String.Empty
        Dim sCacheImageID As String = String.Empty
        Dim hMemFileNum As Integer
        Dim aBlob() As Byte
        Dim cImageTrans As New MITAREXTransType
        Dim oCompr As GalraNo.Shared.Compression.ZENREROCompression
        Dim CompressedInd As String = String.Empty
        Dim sMessage As String
        Dim vErrRet As Boolean
        Dim nStorageType As ImageStorageType
        Dim iRet As Short
        Dim iUnzipRet As Short
        Dim vSelectParams(0) As Object
        oCompr = New GalraNo.Shared.Compression.ZENREROCompression

        Dim sZipFile As String = String.Empty
        Dim sImageFilename As String = String.Empty
        Const sDelimiter As String = vbTab


        aBlob = Nothing

        On Error GoTo DBReadBinaryError

        iRet = -1

        ' An empty ID skips every lookup and returns -1 with an empty path.
        If sImageID = String.Empty Then
            sFile = String.Empty
            DBReadBinary = iRet
        Else
            ' On a distributed client that is not the server side, aBlob starts as a one-byte
            ' array. A non-Nothing aBlob later makes the method write it to a temp file and use
            ' that file in place of the path from Vars(1).
            If moParent.IsDistributed And Not moParent.IsServerSide = True Then
                ReDim aBlob(0)
                aBlob(0) = 0
            End If

            Select DBMS
                ' For DBMS value 99 the timestamp comes from modify_timestamp, and for every other
                ' DBMS it comes from row_timestamp. The tab delimiter passed here is used again
                ' below to split the result.
                Case CType(99, DBMSList)
                    sImageIDTime = DBGetCodeFileDesc("mf_images,modify_timestamp,image_id", sImageID, 0, sDelimiter)
                Case Else
                    sImageIDTime = DBGetCodeFileDesc("mf_images,row_timestamp,image_id", sImageID, 0, sDelimiter)
            End Select

            ' The lookup echoes the key back when no row matches, so an equal result is treated as
            ' "not found". Which message appears depends only on sImageType.
            If sImageID = sImageIDTime Then  'state if the default value is returned
                If sImageType = "Insurance Card" Then
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Insurance card image not found in database, please scan the insurance card again.  If the problem persists, please contact technical support.", vbExclamation, "")
                ElseIf sImageType = "Missing Image" Then
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Image not found in database, please scan the image again.  If the problem persists, please contact technical support.", vbExclamation, "")
                Else
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Invalid Image ID: " & sImageID & "." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation, "")
                End If
                sFile = String.Empty
                DBReadBinary = iRet
            Else
                ' The timestamp text is turned into a fragment that is appended to the image ID. A
                ' changed image row then gets a new search key, and with it a new cache file name.
                Select Case DBMS
                    Case CType(99, DBMSList)
                        ' The fragment is built from two-character slices at positions 3, 6, 9,
                        ' 12, 15 and 18 plus three characters at position 21, which skips the
                        ' separator characters in between. For an input of 23 or more characters
                        ' the result is 2×6+3 = 15 characters long.
                        sImageDate = Mid(sImageIDTime, 3, 2) & Mid(sImageIDTime, 6, 2) & Mid(sImageIDTime, 9, 2) & Mid(sImageIDTime, 12, 2) & Mid(sImageIDTime, 15, 2) & Mid(sImageIDTime, 18, 2) & Mid(sImageIDTime, 21, 3)
                    Case DBMSList.ngOracle
                        ' Spaces become underscores and colons become periods, so the search key
                        ' built from an Oracle timestamp contains neither character.
                        sImageIDTime = Replace(sImageIDTime, " ", "_")
                        sImageIDTime = Replace(sImageIDTime, ":", ".")
                        sImageDate = String_parse(sImageIDTime, sDelimiter, 1, 1)
                    Case Else
                        sImageDate = String_parse(sImageIDTime, sDelimiter, 1, 1)
                End Select

                ' sSearchID is the cache key used by DBCheckImageCache and DBGetImageCacheFile.
                sSearchID = sImageID & sImageDate

                ' Error trapping is switched off here, so a failure in the cache check or the
                ' first select raises straight to the caller and skips the cleanup handler.
                On Error GoTo 0
                ' (Dont need to check the cache file for Image files)

                sCacheFile = DBCheckImageCache(sSearchID, bCacheInd)
                '  When caching is first turned on, the CacheID will be = sImageID for all Images;
                '  this code will check for Image files in the Cache and change it
                bSkipCache = True
                If sCacheFile = String.Empty Or bSkipCache = True Then
                    With cImageTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "images"
                        .VarColumns = "image_data, compressed_ind, image_storage_type, image_file_name"
                        ' Single quotes in the ID are doubled so that the value stays inside the
                        ' SQL string literal.
                        .Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
                        ' The first column is fetched in direct binary format, and Vars(1) is
                        ' afterwards used as a file path.
                        .VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
                    End With

                    ' Vars(1) through Vars(4) follow the VarColumns order: data, compressed flag,
                    ' storage type, file name.
                    iRet = mcMisc.Process(DBTransSingle(vSelectParams, cImageTrans, aBlob))

                    ' A storage type is accepted only if it is numeric and between 0 and 3.
                    ' Anything else, for example "7" or an empty value, falls back to same-DSN
                    ' storage.
                    If IsNumeric(cImageTrans.Vars(3)) Then
                        If CShort(cImageTrans.Vars(3)) >= 0 And CShort(cImageTrans.Vars(3)) <= 3 Then
                            nStorageType = CShort(cImageTrans.Vars(3))
                        Else
                            nStorageType = ImageStorageType.ngImageStorageSameDSN
                        End If
                    Else
                        nStorageType = ImageStorageType.ngImageStorageSameDSN
                    End If

                    ' The flag is upper-cased so that "y" and "Y" both mark the data as zipped.
                    CompressedInd = UCase(cImageTrans.Vars(2))
                    sImageFilename = cImageTrans.Vars(4)

                    ' For any storage type other than same-DSN, the file written by the first
                    ' select is not the image. It is deleted, and a failed delete is ignored.
                    If nStorageType <> ImageStorageType.ngImageStorageSameDSN Then
                        'Delete the temp image file created by DBTransSingle
                        On Error Resume Next
                        System.IO.File.Delete(cImageTrans.Vars(1))
                        On Error GoTo 0
                    End If

                    ' The case chosen here sets sFile: the path from the first select for same
                    ' DSN, the path from a second select for alternate DSN, or a UNC copy target.
                    ' For any value not listed, sFile is left unchanged.
                    Select Case nStorageType
                        Case ImageStorageType.ngImageStorageSameDSN
                            sFile = cImageTrans.Vars(1)

                        Case ImageStorageType.ngImageStorageAlternateDSN

                            ' The alternate connection is opened only when its handle is still 0
                            ' and an earlier attempt has not failed, so a failed connect is not
                            ' retried on every read.
                            If macConstants(1).Hdbc = 0 And Not mbAltDSNFailed Then
                                iRet = ConnectToAlternateDSN(Nothing)
                            End If
                            ' Error trapping is enabled only around the alternate select. A
                            ' failure there jumps to the handler, which restores the primary
                            ' connection ID before raising.
                            On Error GoTo DBReadBinaryError
                            ' The select has to run on the images connection. meConnectionID is
                            ' set back to primary right after it, because other methods index
                            ' macConstants with this value.
                            meConnectionID = ConnectionType.ngConnectionImages
                            With cImageTrans
                                .Init()
                                .Trans = "Select"
                                .Table = "images"
                                .VarColumns = "image_data"
                                .Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
                                .VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
                            End With

                            iRet = mcMisc.Process(DBTransSingle(vSelectParams, cImageTrans, aBlob))
                            sFile = cImageTrans.Vars(1)
                            meConnectionID = ConnectionType.ngConnectionPrimary
                            On Error GoTo 0
                        Case ImageStorageType.ngImageStorageUNC
                            ' The cache path is reserved first, and the UNC copy then writes
                            ' straight to it.
                            sFile = DBGetImageCacheFile(sSearchID, bCacheInd, True)
                            vErrRet = DBReadBinaryUNC(sImageFilename, sFile)
                            If Not vErrRet Then
                                ' False converts to 0 in the Short result. The early exit skips
                                ' the cleanup at the end of the method.
                                DBReadBinary = False
                                Exit Function
                            End If
                    End Select

                    ' When a byte array is present, it replaces whatever sFile held. It is written
                    ' with FilePut to a fresh temp file.
                    If Not aBlob Is Nothing Then
                        'Binary data from images table or mobile laptop - create a temporary file using the binary data
                        sFile = GetTempFile()
                        hMemFileNum = FreeFile()
                        FileOpen(hMemFileNum, sFile, OpenMode.Binary, OpenAccess.Write)
                        FilePut(hMemFileNum, aBlob)
                        FileClose(hMemFileNum)
                    End If

                    ' From here on, errors from renaming, unzipping or deleting are ignored, so a
                    ' failed rename leaves sFile at its earlier path.
                    On Error Resume Next

                    'Unzip if necessary
                    If CompressedInd = "Y" Then

                        'Zip Binary image file to temp dir
                        sZipFile = sFile & ".zip"

                        ' The data is renamed to a .zip extension before it is unzipped.
                        Rename(sFile, sZipFile)

                        'Unzip the file into temp directory
                        iUnzipRet = oCompr.UnZipFile(sZipFile, msTempDirPath, "*.*", "", 0)
                        If iUnzipRet Then
                            If iUnzipRet = 1 Then
                                sMessage = "General Error"
                            ElseIf iUnzipRet = 2 Then
                                sMessage = "Password Error"
                            ElseIf iUnzipRet = 3 Then
                                sMessage = "Disk Full Error"
                            ElseIf iUnzipRet = 4 Then
                                sMessage = "User Abort Error"
                            Else
                                sMessage = "Undefined Error"
                            End If
                            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Cannot decompress file: " & sFile & vbNewLine & vbNewLine & "Zip file = " & sZipFile & _
                                 " " & vbNewLine & vbNewLine & "Cache file = " & sCacheFile & _
                                 " " & vbNewLine & vbNewLine & "Unzip error = " & sMessage & _
                                 " " & vbNewLine & vbNewLine & "image_id = " & sImageID & _
                                 " " & vbNewLine & vbNewLine & "Image Select DB return code = " & iRet & _
                                 " " & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation, "")
                            sFile = String.Empty
                            ' A failed unzip returns 0 with an empty path and skips the cleanup at
                            ' the end.
                            DBReadBinary = 0
                            Exit Function
                        End If

                        'msTempDirPath always ends with a "\"
                        sFile = msTempDirPath & oCompr.GetFileNameFromIndex(sZipFile, 0)
                        sCacheImageID = DBGetImageCacheFile(sSearchID, bCacheInd, True)
                        Rename(sFile, sCacheImageID)
                        sFile = sCacheImageID

                        'Delete zip copy
                        System.IO.File.Delete(sZipFile)

                    Else
                        ' Uncompressed data is moved directly to the cache file name, so in both
                        ' branches sFile ends up as the cache path.
                        sCacheImageID = DBGetImageCacheFile(sSearchID, bCacheInd, True)
                        Rename(sFile, sCacheImageID)
                        sFile = sCacheImageID
                    End If
                    On Error GoTo 0

                Else
                    sFile = sCacheFile
                End If

                DBReadBinary = iRet

            End If
        End If

        ' Releases the transaction and compression objects and clears the parameter array on the
        ' normal exit path.
        cImageTrans = Nothing
        oCompr = Nothing
        Array.Clear(vSelectParams, 0, vSelectParams.Length)

        Exit Function

' Reached on errors raised while trapping is on: the timestamp lookup, the alternate select, and
' any error in between.
DBReadBinaryError:

        ' Errors from the alternate-DSN select land here. meConnectionID is reset when
        ' meImageStorage or the row's storage type is the alternate type.
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Or nStorageType = ImageStorageType.ngImageStorageAlternateDSN Then
            ' The connection ID is reset when either the configured storage or this row's storage
            ' type is the alternate DSN, so a later call does not run on the images connection.
            meConnectionID = ConnectionType.ngConnectionPrimary
        End If
        cImageTrans = Nothing
        oCompr = Nothing
        Array.Clear(vSelectParams, 0, vSelectParams.Length)

        ' The original error is passed on to RaiseError after cleanup.
        RaiseError(Err())
    End Function



    ''' <summary>
    ''' Works like the file-returning overload but fills outputStream instead. It does not check the
    ''' cache, and the temp file is deleted before returning. An empty or unknown ID sets the stream
    ''' to Nothing and returns -1.
    ''' </summary>
    Public Function DBReadBinary(ByVal sImageID As String, ByRef outputStream As System.IO.MemoryStream) As Short Implements INGEPMCDB.DBReadBinary
        Dim sSearchID As String = String.Empty
        Dim sImageIDTime As String = String.Empty
        Dim sImageDate As String = String.Empty
        Dim sFile As String
        Dim hMemFileNum As Integer
        Dim aBlob() As Byte
        Dim cImageTrans As New MITAREXTransType
        Dim oCompr As GalraNo.Shared.Compression.ZENREROCompression
        Dim CompressedInd As String = String.Empty
        Dim sMessage As String
        Dim vErrRet As Boolean
        Dim nStorageType As ImageStorageType
        Dim iRet As Short
        Dim iUnzipRet As Short
        Dim vSelectParams(0) As Object
        oCompr = New GalraNo.Shared.Compression.ZENREROCompression

        Dim sImageFilename As String = String.Empty
        Const sDelimiter As String = vbTab


        aBlob = Nothing

        On Error GoTo DBReadBinaryError

        iRet = -1
        sFile = String.Empty

        If sImageID = String.Empty Then
            ' The stream is set to Nothing for an empty ID, so callers must check it before
            ' reading.
            outputStream = Nothing
            DBReadBinary = iRet
        Else
            If moParent.IsDistributed And Not moParent.IsServerSide = True Then
                ReDim aBlob(0)
                aBlob(0) = 0
            End If

            Select DBMS
                Case CType(99, DBMSList)
                    sImageIDTime = DBGetCodeFileDesc("mf_images,modify_timestamp,image_id", sImageID, 0, sDelimiter)
                Case Else
                    sImageIDTime = DBGetCodeFileDesc("mf_images,row_timestamp,image_id", sImageID, 0, sDelimiter)
            End Select

            ' Unlike the other overload, this one always shows the "Invalid Image ID" message,
            ' whatever the image type.
            If sImageID = sImageIDTime Then  'state if the default value is returned
                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Invalid Image ID: " & sImageID & "." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation, "")
                outputStream = Nothing
                DBReadBinary = iRet
            Else
                Select Case DBMS
                    Case CType(99, DBMSList)
                        sImageDate = Mid(sImageIDTime, 3, 2) & Mid(sImageIDTime, 6, 2) & Mid(sImageIDTime, 9, 2) & Mid(sImageIDTime, 12, 2) & Mid(sImageIDTime, 15, 2) & Mid(sImageIDTime, 18, 2) & Mid(sImageIDTime, 21, 3)
                    Case DBMSList.ngOracle
                        sImageIDTime = Replace(sImageIDTime, " ", "_")
                        sImageIDTime = Replace(sImageIDTime, ":", ".")
                        sImageDate = String_parse(sImageIDTime, sDelimiter, 1, 1)
                    Case Else
                        sImageDate = String_parse(sImageIDTime, sDelimiter, 1, 1)
                End Select

                sSearchID = sImageID & sImageDate

                ' Trapping is turned off before the select. The alternate-connection branch below
                ' does not turn it back on, so its errors raise without reaching the handler.
                On Error GoTo 0

                With cImageTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "images"
                    ' The same four columns as the other overload are read. Vars(3) decides the
                    ' storage type and Vars(2) the compression.
                    .VarColumns = "image_data, compressed_ind, image_storage_type, image_file_name"
                    .Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
                    .VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
                End With

                iRet = mcMisc.Process(DBTransSingle(vSelectParams, cImageTrans, aBlob))

                If IsNumeric(cImageTrans.Vars(3)) Then
                    If CShort(cImageTrans.Vars(3)) >= 0 And CShort(cImageTrans.Vars(3)) <= 3 Then
                        nStorageType = CShort(cImageTrans.Vars(3))
                    Else
                        nStorageType = ImageStorageType.ngImageStorageSameDSN
                    End If
                Else
                    nStorageType = ImageStorageType.ngImageStorageSameDSN
                End If

                CompressedInd = UCase(cImageTrans.Vars(2))
                sImageFilename = cImageTrans.Vars(4)

                ' The select's temp file is deleted for every storage type other than same DSN,
                ' and delete errors are ignored.
                If nStorageType <> ImageStorageType.ngImageStorageSameDSN Then
                    'Delete the temp image file created by DBTransSingle
                    On Error Resume Next
                    System.IO.File.Delete(cImageTrans.Vars(1))
                    On Error GoTo 0
                End If

                ' sFile is chosen here exactly as in the other overload. The only difference is
                ' that the UNC cache path is requested with caching off (False).
                Select Case nStorageType
                    Case ImageStorageType.ngImageStorageSameDSN
                        sFile = cImageTrans.Vars(1)

                    Case ImageStorageType.ngImageStorageAlternateDSN

                        If macConstants(1).Hdbc = 0 And Not mbAltDSNFailed Then
                            iRet = ConnectToAlternateDSN(Nothing)
                        End If
                        ' The select runs on the images connection, and the ID is returned to
                        ' primary right after.
                        meConnectionID = ConnectionType.ngConnectionImages
                        With cImageTrans
                            .Init()
                            .Trans = "Select"
                            .Table = "images"
                            .VarColumns = "image_data"
                            .Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
                            .VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
                        End With

                        iRet = mcMisc.Process(DBTransSingle(vSelectParams, cImageTrans, aBlob))
                        sFile = cImageTrans.Vars(1)
                        meConnectionID = ConnectionType.ngConnectionPrimary
                    Case ImageStorageType.ngImageStorageUNC
                        ' The UNC image is copied to a cache-style path, and that copy is deleted
                        ' again at the end of the method.
                        sFile = DBGetImageCacheFile(sSearchID, False, True)
                        vErrRet = DBReadBinaryUNC(sImageFilename, sFile)
                        If Not vErrRet Then
                            ' A failed UNC copy returns 0 and leaves outputStream untouched.
                            DBReadBinary = False
                            Exit Function
                        End If
                End Select

                ' A byte array from the select or the distributed preset takes priority over the
                ' path chosen above and is written to a temp file.
                If Not aBlob Is Nothing Then
                    'Binary data from images table or mobile laptop - create a temporary file using the binary data
                    sFile = GetTempFile()
                    hMemFileNum = FreeFile()
                    FileOpen(hMemFileNum, sFile, OpenMode.Binary, OpenAccess.Write)
                    FilePut(hMemFileNum, aBlob)
                    FileClose(hMemFileNum)
                End If

                ' Errors are ignored from here, so a failed read or unzip may leave outputStream
                ' Nothing while the method still returns iRet.
                On Error Resume Next

                'Unzip if necessary
                If CompressedInd = "Y" Then

                    'Unzip the file into the output stream
                    iUnzipRet = oCompr.UnZipFile(sFile, outputStream, "*.*", "")
                    If iUnzipRet Then
                        If iUnzipRet = 1 Then
                            sMessage = "General Error"
                        ElseIf iUnzipRet = 2 Then
                            sMessage = "Password Error"
                        ElseIf iUnzipRet = 3 Then
                            sMessage = "Disk Full Error"
                        ElseIf iUnzipRet = 4 Then
                            sMessage = "User Abort Error"
                        Else
                            sMessage = "Undefined Error"
                        End If
                        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Cannot decompress file: " & sFile & vbNewLine & vbNewLine & "Unzip error = " & sMessage & _
                             " " & vbNewLine & vbNewLine & "image_id = " & sImageID & _
                             " " & vbNewLine & vbNewLine & "Image Select DB return code = " & iRet & _
                             " " & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation, "")
                        sFile = String.Empty
                        ' A failed unzip returns 0, and the downloaded file is not deleted on this
                        ' path.
                        DBReadBinary = 0
                        Exit Function
                    End If
                Else
                    ' Uncompressed data is read in one ReadBytes call whose count is the file
                    ' length, so the whole file is held in memory.
                    Dim sr As System.IO.BinaryReader = New System.IO.BinaryReader(System.IO.File.OpenRead(sFile))
                    outputStream = New System.IO.MemoryStream(sr.ReadBytes(sr.BaseStream.Length))
                    sr.Close()
                End If

                ' The intermediate file is removed whatever its source, because the caller only
                ' receives the stream.
                If System.IO.File.Exists(sFile) Then
                    System.IO.File.Delete(sFile)
                End If
                On Error GoTo 0


                DBReadBinary = iRet

            End If
        End If

        cImageTrans = Nothing
        oCompr = Nothing
        Array.Clear(vSelectParams, 0, vSelectParams.Length)

        Exit Function

DBReadBinaryError:

        ' Only the configured storage type is checked here, not the type of this row.
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            meConnectionID = ConnectionType.ngConnectionPrimary
        End If
        cImageTrans = Nothing
        oCompr = Nothing
        Array.Clear(vSelectParams, 0, vSelectParams.Length)

        RaiseError(Err())
    End Function
    'End of DBReadBinary

    Private Sub OpenConnection()
        ' Prepares mDbCommand on the connection selected by meConnectionID, creating the
        ' connection or the command when they are missing. Any exception is logged and then raised
        ' again.
        Try
            Dim dbClient As DatabaseClient
            ' On the server side or when disconnected, a closed connection is reopened. A missing
            ' one gets a new client, but only its connection is stored at this point.
            If moParent.IsServerSide OrElse moParent.IsDisconnected Then

                If macConstants(meConnectionID).DbConnection IsNot Nothing Then
                    If macConstants(meConnectionID).DbConnection.State = ConnectionState.Closed Then
                        macConstants(meConnectionID).DbConnection.Open()
                    End If
                Else
                    dbClient = SetDatabaseClient(Nothing)
                    macConstants(meConnectionID).DbConnection = dbClient.DBConnection
                End If
            End If

            ' The general fallback stores both the connection and its client when no connection
            ' exists yet.
            If macConstants(meConnectionID).DbConnection Is Nothing Then
                dbClient = SetDatabaseClient(Nothing)
                macConstants(meConnectionID).DbConnection = dbClient.DBConnection
                macConstants(meConnectionID).DbCLient = dbClient
            End If

            ' The command is created only once. CommandTimeout is copied from the parent here and
            ' again at the end of the method, so a changed timeout is picked up on every call.
            If macConstants(meConnectionID).DbConnection IsNot Nothing AndAlso mDbCommand Is Nothing Then
                mDbCommand = DirectCast(macConstants(meConnectionID).DbConnection.CreateCommand(), SqlCommand)
                mDbCommand.CommandTimeout = moParent.CommandTimeout
            End If
            ' The command's connection is reassigned on every call because meConnectionID can
            ' switch between the primary and images connections.
            mDbCommand.Connection = DirectCast(macConstants(meConnectionID).DbConnection, SqlConnection)

            ' An open reader is closed first, since a SqlConnection without multiple active result
            ' sets allows only one open reader per connection.
            If mDbReader IsNot Nothing AndAlso Not mDbReader.IsClosed Then
                mDbReader.Close()
                mDbReader = Nothing
            End If
            mDbCommand.CommandTimeout = moParent.CommandTimeout
        Catch ex As Exception
            LogDBError(ex, Nothing)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Drops the command and disposes any transaction and reader. Errors are logged and not raised
    ''' again.
    ''' </summary>
    Private Sub CloseConnection()
        Try
            If mDbCommand IsNot Nothing Then
                mDbCommand = Nothing
            End If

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
            LogDBError(ex, Nothing)
        Finally
            ' On the server side or when disconnected, the connection is closed and released
            ' unless the session is kept alive. It is also kept while malTempTables still lists
            ' temp tables, because SQL Server temp tables end with the session that owns them.
            If moParent.IsServerSide OrElse moParent.IsDisconnected Then
                If Not mbKeepSessionAlive AndAlso macConstants(meConnectionID).DbConnection IsNot Nothing Then
                    If macConstants(meConnectionID).DbConnection.State <> ConnectionState.Closed AndAlso malTempTables.Count <= 0 Then
                        macConstants(meConnectionID).DbConnection.Close()
                    End If

                    ' Disposing and clearing the entry makes the next OpenConnection build a new
                    ' client.
                    If malTempTables.Count <= 0 Then
                        macConstants(meConnectionID).DbConnection.Dispose()
                        macConstants(meConnectionID).DbConnection = Nothing
                    End If
                End If
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Copies the remote image to the local path sFile. It returns True only when the copy result
    ''' is 0, and otherwise shows a message naming msUNCPath rather than the file.
    ''' </summary>
    Private Function DBReadBinaryUNC(ByVal sRemoteFile As String, ByVal sFile As String) As Boolean
        Dim oCopyFile As New GalraNo.Shared.CopyFile.ZENREROCopyFile
        Dim vCopyFileRetVal As GalraNo.Shared.CopyFile.CopyFileEnum
        Dim iReturn As Boolean

        iReturn = True

        ' The copy result is compared with 0, so any non-zero value counts as a failure.
        vCopyFileRetVal = oCopyFile.CopyFile(sRemoteFile, sFile)

        If vCopyFileRetVal <> 0 Then
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinaryUNC - Cannot retrieve file via UNC path: " & msUNCPath & "." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, vbExclamation, "")
            iReturn = False
        End If

        oCopyFile = Nothing
        Return iReturn
    End Function

End Class
