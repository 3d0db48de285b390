' Reads and deletes image blobs for the ODBC data layer, handling three places an image can live,
' chosen per row by image_storage_type: the primary database, an alternate DSN, or a file on a
' network share. DBReadBinary looks up the image's timestamp to build a cache key and reuses a
' cached file when one exists. Otherwise it selects the blob, unzips it if flagged, and renames it
' to a cache file name that it returns through sFile. Both public routines point the shared
' meConnectionID at the images connection for alternate-DSN work and set it back to primary
' afterwards, including in their error handlers.
Option Strict Off
Option Explicit On

Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports Misc = GalraNo.Epm.Components.Misc
Imports DL = GalraNo.Epm.Components.UI
Imports System.IO

Partial Public Class NGEPMCDBODBCAPI
    Implements INGEPMCDB

#Region "Variable Definitions"

#End Region
#Region "Reading Binary Large Objects (BLOB)"
   
    ''' <summary>
    ''' Returns -1 for an empty or unknown ID and also on a cache hit, because mlRetVal keeps its
    ''' initial value there. Returns 0 when the UNC copy, unzip or final existence check fails.
    ''' Otherwise it returns the processed result of the image select.
    ''' </summary>
    Public Function DBReadBinary(ByVal sImageID As String, ByRef sFile As String, Optional ByVal bCacheInd As Boolean = False, Optional ByVal bSkipCache As Boolean = False, Optional ByVal sImageType As String = "") As Short Implements INGEPMCDB.DBReadBinary

        Dim mcTrans As New MITAREXTransType
        Dim mlRetVal As Short
        Dim mcZip As New GalraNo.Shared.Compression.ZENREROCompression
        Dim mlRetVal2 As Short
        Dim meStorageType As ImageStorageType
        Dim mlRetVal1 As Short
        Dim mlRetVal3 As Boolean
        Dim asParamenters() As Object
        Dim msKeyList, msKeyInfo As String
        Dim msKeyValue As String = String.Empty
        Dim sTempKeyList As String = String.Empty
        Dim msImageText As String
        Dim vTimeStamp As String
        Dim sCacheFile, sDBFile As String
        Dim sError As String
        Dim sZipFile As String = String.Empty
        Dim sNewFile As String = String.Empty
        Dim sStorageType As String = String.Empty
        Dim sUNCFile As String = String.Empty

        ReDim asParamenters(0)

        On Error GoTo ErrorHandler

        ' -1 is what True becomes as a Short; the later assignments of False store 0.
        mlRetVal = -1

        If sImageID = String.Empty Then
            sFile = String.Empty
            DBReadBinary = mlRetVal
            GoTo ExitProcedure
        End If

        ' The timestamp column differs by DBMS. It becomes part of the cache key, so the same ID
        ' with a different timestamp gives a different key.
        Select Case meDBMS
            Case DBMSList.ngSQLNative
                msKeyInfo = DBGetCodeFileDesc("mf_images,modify_timestamp,image_id", sImageID, 0, vbTab)
            Case Else
                msKeyInfo = DBGetCodeFileDesc("mf_images,row_timestamp,image_id", sImageID, 0, vbTab)
        End Select

        ' A lookup result equal to the ID itself is treated as "no row found". sImageType only
        ' chooses the wording of the message.
        If msKeyInfo = sImageID Then
            If sImageType = "Insurance Card" Then
                Call mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Insurance card image not found in database, please scan the insurance card again.  If the problem persists, please contact technical support.", vbExclamation, "")
            ElseIf sImageType = "Missing Image" Then
                Call mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Image not found in database, please scan the image again.  If the problem persists, please contact technical support.", vbExclamation, "")
            Else
                Call mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Invalid Image ID: " & sImageID & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, vbExclamation, "")
            End If
            sFile = String.Empty
            DBReadBinary = mlRetVal
            GoTo ExitProcedure
        End If

        Select Case meDBMS
            Case DBMSList.ngOracle
                ' Spaces and colons are swapped out before the first tab-separated field is taken
                ' as the key part.
                msKeyInfo = Replace(msKeyInfo, " ", "_")
                msKeyInfo = Replace(msKeyInfo, ":", ".")
                msKeyValue = String_parse(msKeyInfo, vbTab, 1, 1)
            Case DBMSList.ngSQLNative
                ' Takes two characters each at positions 3, 6, 9, 12, 15 and 18 and three at 21,
                ' giving up to 15 characters. The first two characters and every third one are
                ' dropped.
                msKeyValue = Mid(msKeyInfo, 3, 2) & _
                                            Mid(msKeyInfo, 6, 2) & _
                                            Mid(msKeyInfo, 9, 2) & _
                                            Mid(msKeyInfo, 12, 2) & _
                                            Mid(msKeyInfo, 15, 2) & _
                                            Mid(msKeyInfo, 18, 2) & _
                                            Mid(msKeyInfo, 21, 3)
            Case Else
                msKeyValue = String_parse(msKeyInfo, vbTab, 1, 1)
        End Select

        ' ID and timestamp part are joined with no separator to form the key used for both the
        ' cache lookup and the cache file name.
        msImageText = sImageID & msKeyValue

        ' From here on errors, except during the alternate select, are not routed to
        ' ErrorHandler; they reach the caller directly.
        On Error GoTo 0
        sDBFile = DBCheckImageCache(msImageText, bCacheInd)

        'If imaging is disabled or the image isn't in the cache, go to the database

        If sDBFile = String.Empty Or bSkipCache Then

            With mcTrans
                .Init()
                .Trans = "Select"
                .Table = "images"
                .VarColumns = "image_data, compressed_ind, image_storage_type, image_file_name"
                .Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
                .VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
            End With

            ' Vars(1) comes back as a file path because column 1 uses the binary-direct format.
            ' Vars(2) to Vars(4) are compressed_ind, image_storage_type and image_file_name, in
            ' VarColumns order.
            mlRetVal = mcMisc.Process(DBTransSingle(asParamenters, mcTrans, Nothing))


            ' Only numeric values 0 to 3 are taken as a storage type. For example "7" or "abc"
            ' falls back to SameDSN.
            If IsNumeric(mcTrans.Vars(3)) Then
                If mcTrans.Vars(3) >= 0 And mcTrans.Vars(3) <= 3 Then
                    meStorageType = mcTrans.Vars(3)
                Else
                    meStorageType = ImageStorageType.ngImageStorageSameDSN
                End If
            Else
                meStorageType = ImageStorageType.ngImageStorageSameDSN
            End If

            ' Despite its name, sStorageType holds the upper-cased compressed_ind, so both "y" and
            ' "Y" trigger unzipping below.
            sStorageType = UCase(mcTrans.Vars(2))
            sUNCFile = mcTrans.Vars(4)

            ' For every storage type but SameDSN, the file written from the primary row is not the
            ' image wanted and is deleted, ignoring any failure.
            If meStorageType <> ImageStorageType.ngImageStorageSameDSN Then
                'Clean up the cache in the imaging directory
                On Error Resume Next
                File.Delete(mcTrans.Vars(1))
                On Error GoTo 0
            End If

            Select Case meStorageType
                Case ImageStorageType.ngImageStorageSameDSN

                    sFile = mcTrans.Vars(1)

                Case ImageStorageType.ngImageStorageAlternateDSN

                    ' Connects only when no images handle exists and no earlier attempt was
                    ' flagged as failed. Its return value is overwritten by the select that
                    ' follows.
                    If macConstants(1).Hdbc = 0 And Not mbAltDSNFailed Then
                        mlRetVal = ConnectToAlternateDSN(Nothing)
                    End If

                    ' Errors here go to ErrorHandler, which puts meConnectionID back to primary
                    ' before raising.
                    On Error GoTo ErrorHandler
                    meConnectionID = ConnectionType.ngConnectionImages

                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "images"
                        .VarColumns = "image_data"
                        .Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
                        .VarFormat(1) = TransTypeFormat.mmFormatBinaryDirect
                    End With

                    mlRetVal = mcMisc.Process(DBTransSingle(asParamenters, mcTrans, Nothing))

                    ' The blob read over the images connection replaces the discarded primary-row
                    ' file as the working file.
                    sFile = mcTrans.Vars(1)
                    meConnectionID = ConnectionType.ngConnectionPrimary
                    On Error GoTo 0
                        
                Case ImageStorageType.ngImageStorageUNC

                    'Get the file from a network location via UNC path
                    sFile = DBGetImageCacheFile(msImageText, bCacheInd, True)
                    ' The network file is copied straight to the cache file name, with
                    ' image_file_name as the source path.
                    mlRetVal3 = DBReadBinaryUNC(sUNCFile, sFile)
                    If Not mlRetVal3 Then
                        ' False stores 0 as the return value, and sFile keeps the cache name even
                        ' though the copy failed.
                        DBReadBinary = False
                        GoTo ExitProcedure
                    End If

            End Select

            ' Rename, unzip and delete failures below are ignored and execution continues; a file
            ' that is missing afterwards gives an empty sFile and False.
            On Error Resume Next
            ' Compressed images are renamed to .zip and extracted into msTempDirPath. The
            ' extracted file is then moved to the cache name and the zip deleted.
            If sStorageType = "Y" Then
                sZipFile = sFile & ".zip"
                Rename(sFile, sZipFile)
                mlRetVal2 = mcZip.UnZipFile(sZipFile, msTempDirPath, "*.*", "", 0)
                ' Unzip codes 1 to 4 map to named errors. Any other nonzero code is reported as
                ' undefined, and the method returns 0 with an empty sFile.
                If mlRetVal2 <> 0 Then
                    If mlRetVal2 = 1 Then
                        sError = "General Error"
                    ElseIf mlRetVal2 = 2 Then
                        sError = "Password Error"
                    ElseIf mlRetVal2 = 3 Then
                        sError = "Disk Full Error"
                    ElseIf mlRetVal2 = 4 Then
                        sError = "User Abort Error"
                    Else
                        sError = "Undefined Error"
                    End If
                    Call mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinary - Cannot decompress file: " & sFile & vbCrLf & vbCrLf & "Zip file = " & sZipFile & " " & vbCrLf & vbCrLf & "Cache file = " & sDBFile & " " & vbCrLf & vbCrLf & "Unzip error = " & sError & " " & vbCrLf & vbCrLf & "image_id = " & sImageID & " " & vbCrLf & vbCrLf & "Image Select DB return code = " & CStr(mlRetVal) & " " & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, vbExclamation, "")
                    sFile = String.Empty
                    DBReadBinary = False
                    GoTo ExitProcedure
                End If
                ' Only the archive's first entry (index 0) is used. Its name is appended to
                ' msTempDirPath without adding a separator.
                sFile = msTempDirPath & mcZip.GetFileNameFromIndex(sZipFile, 0)
                sNewFile = DBGetImageCacheFile(msImageText, bCacheInd, True)
                Rename(sFile, sNewFile)
                sFile = sNewFile
                File.Delete(sZipFile)
            Else
                sNewFile = DBGetImageCacheFile(msImageText, bCacheInd, True)
                Rename(sFile, sNewFile)
                sFile = sNewFile

            End If
            ' This check is the only guard after the ignored rename and unzip errors. A missing
            ' file here means the method returns 0.
            If Not File.Exists(sFile) Then
                sFile = String.Empty
                DBReadBinary = False
                GoTo ExitProcedure
            End If
            On Error GoTo 0
        Else
            'The image cache returned a valid file so use it instead of going to the database
            sFile = sDBFile
        End If

        DBReadBinary = mlRetVal

ExitProcedure:
        ' Both normal exits, including early ones, release the helpers here.
        mcTrans = Nothing
        mcZip = Nothing
        Erase asParamenters

        Exit Function

ErrorHandler:

        ' Resets the connection when either the configured meImageStorage or this row's type is
        ' the alternate DSN, covering errors raised while the images connection was active.
        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Or meStorageType = ImageStorageType.ngImageStorageAlternateDSN Then
            meConnectionID = ConnectionType.ngConnectionPrimary
        End If

        mcTrans = Nothing
        mcZip = Nothing
        Erase asParamenters

        ' The error is passed on through RaiseError after cleanup, so callers see it rather than a
        ' return code.
        RaiseError(Err)

    End Function

    ''' <summary>
    ''' Returns 0 and leaves outputStream untouched.
    ''' </summary>
    Public Function DBReadBinary(ByVal sImageID As String, ByRef outputStream As MemoryStream) As Short Implements INGEPMCDB.DBReadBinary

        Return 0

    End Function

    ''' <summary>
    ''' Returns True unless CopyFile reports a nonzero code. The failure message shows msUNCPath,
    ''' not the remote file name.
    ''' </summary>
    Private Function DBReadBinaryUNC(ByVal sRemoteFile As String, ByVal sFile As String) As Boolean

        Dim mcCopyFile As New GalraNo.Shared.CopyFile.ZENREROCopyFile

        DBReadBinaryUNC = True

        'Try to retrieve the file from the network share
        If mcCopyFile.CopyFile(sRemoteFile, sFile) <> 0 Then
            Call mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBReadBinaryUNC - Cannot retrieve file via UNC path: " & msUNCPath & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, vbExclamation, "")
            DBReadBinaryUNC = False
        End If

        mcCopyFile = Nothing

    End Function

#End Region
#Region "Deleting Binary Large Objects (BLOB)"
   
    ''' <summary>
    ''' Reads the row's storage type and file name and deletes the primary images row. It then also
    ''' deletes the alternate-DSN row or the share file when the type calls for it. The return value
    ''' is the processed result of the last database delete run, or -1 for an empty ID.
    ''' </summary>
    Public Function DBDeleteBinary(ByVal sImageID As String) As Short Implements INGEPMCDB.DBDeleteBinary

        Dim mcTrans As New MITAREXTransType
        Dim mcTransTS() As MITAREXTransTSType
        Dim mcZip As New GalraNo.Shared.Compression.ZENREROCompression
        Dim meStorageType As ImageStorageType
        Dim mlRetVal As Short
        Dim mlRetVal3 As Boolean
        Dim asParamenters() As Object
        Dim msKeyList, msKeyInfo As String
        Dim msKeyValue As String = String.Empty
        Dim sTempKeyList As String = String.Empty
        Dim msImageText As String
        Dim hDatabase As IntPtr
        Dim vTimeStamp As String
        Dim sError As String = String.Empty
        Dim sStorageType As String = String.Empty
        Dim sUNCFile As String = String.Empty

        ReDim asParamenters(0)
        ReDim mcTransTS(1)

        On Error GoTo ErrorHandler

        mlRetVal = -1

        If sImageID = String.Empty Then
            DBDeleteBinary = mlRetVal
            GoTo ExitProcedure
        End If

        'Get the storage type of the image
        With mcTrans
            .Init()
            .Trans = "Select"
            .Table = "images"
            .VarColumns = "image_storage_type, image_file_name"
            .Where = "where image_id = '" & Replace(sImageID, "'", "''") & "'"
        End With

        mlRetVal = mcMisc.Process(DBTransSingle(asParamenters, mcTrans, Nothing))

        ' Same 0-to-3 rule as the read path; anything else counts as SameDSN.
        If IsNumeric(mcTrans.Vars(1)) Then
            If mcTrans.Vars(1) >= 0 And mcTrans.Vars(1) <= 3 Then
                meStorageType = mcTrans.Vars(1)
            Else
                meStorageType = ImageStorageType.ngImageStorageSameDSN
            End If
        Else
            meStorageType = ImageStorageType.ngImageStorageSameDSN
        End If

        sUNCFile = mcTrans.Vars(2)

        'Delete the pointer to the image in the mf_images table- should only have one connection
        ' to the database at a time
        mcTransTS(0) = New MITAREXTransTSType
        mcTransTS(0).Init()
        mcTransTS(0).Sql = "DELETE FROM images WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
        ' The primary row is deleted before the storage branch runs, so it is gone even if the
        ' alternate-DSN or share delete later fails.
        mlRetVal = mcMisc.Process(DBExecManyTS(mcTransTS, False, False))

        Select Case meStorageType

            Case ImageStorageType.ngImageStorageAlternateDSN

                ' Same lazy connect as the read path; its result is replaced by the delete's
                ' result.
                If macConstants(1).Hdbc = 0 And Not mbAltDSNFailed Then
                    mlRetVal = ConnectToAlternateDSN(Nothing)
                End If

                ' DBExecManyTS runs against the images connection only while meConnectionID is
                ' switched; it is restored right after.
                meConnectionID = ConnectionType.ngConnectionImages

                'Delete the pointer to the image in the mf_images table- should only have one connection
                ' to the database at a time
                mcTransTS(0) = New MITAREXTransTSType
                mcTransTS(0).Init()
                mcTransTS(0).Sql = "DELETE FROM images WHERE image_id = '" & Replace(sImageID, "'", "''") & "'"
                mlRetVal = mcMisc.Process(DBExecManyTS(mcTransTS, False, False))

                meConnectionID = ConnectionType.ngConnectionPrimary

            Case ImageStorageType.ngImageStorageUNC

                'Delete the file from the network share
                mlRetVal3 = DBDeleteBinaryUNC(sUNCFile)

        End Select

        DBDeleteBinary = mlRetVal

ExitProcedure:
        mcTrans = Nothing
        mcZip = Nothing
        Erase asParamenters

        Exit Function

ErrorHandler:

        If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Or meStorageType = ImageStorageType.ngImageStorageAlternateDSN Then
            meConnectionID = ConnectionType.ngConnectionPrimary
        End If

        mcTrans = Nothing
        mcZip = Nothing
        Erase asParamenters

        RaiseError(Err)

    End Function

    Private Function DBDeleteBinaryUNC(ByVal sRemoteFile As String) As Boolean

        DBDeleteBinaryUNC = True

        'Try to delete the file
        On Error Resume Next
        ' With Resume Next active, a failed delete is detected only through Err.Number. It shows a
        ' message and returns False.
        File.Delete(sRemoteFile)
        If Err.Number <> 0 Then
            Call mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBDeleteBinaryUNC - Cannot delete file via UNC path: " & msUNCPath & "." & vbCrLf & vbCrLf & mcMisc.ErrorContactMsg, vbExclamation, "")
            DBDeleteBinaryUNC = False
        End If
        On Error GoTo 0
  
    End Function

#End Region

End Class
