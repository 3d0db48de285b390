' Wraps the Ionic.Zip library to extract, create and inspect zip archives, and reports outcomes as
' numeric status codes or Booleans. Each method opens the archive by path inside a Using block, so
' the archive is closed before the method returns. Most methods select entries with a wildcard
' file spec. Most also turn any exception into the general error code or False. The folder
' extraction checks every selected entry with IsInsideFolder before writing it.
Imports System.IO

Public Enum UnZipFilesStatus
    ' *
    ' * unzip completed okay
    ' *
    ngUnZipFilesOK = 0 '  /* (not an error condition) */
    ' *
    ' * all other conditions that consider failure:
    ' *
    ngUnZipFilesGeneralError = 1
    ngUnZipFilesPassword = 2
    ngUnZipFilesDiskFull = 3 '   /* used for aritDECOMPRESS (STORE/READ/WRITE ... disk full) */ '
    ngUnZipFilesUserAbort = 4
End Enum


Public Enum ZipFilesStatus
    ngZipFilesOK = 0 '   /* (not an error condition) */
    ngZipFilesGeneralError = 1

End Enum

Public Class ZENREROCompression
    'These are the setting for the overwrite flags in the Unziplib
    Private Const USO_OVERWRITE_RO As Short = 1 '/* If set, overwrite read-only files */
    Private Const USO_MINORCANCEL As Short = 2 '/* If set, minor-non-fatal errors (e.g. "filename too long") canceled everything */

    Private Const NO_ACTION As Short = 0
    Private Const UNZIP_COUNTALLZIPMEMBERS As Short = 1
    Private Const UNZIP_GETNEXTNAMEDZIPINFO As Short = 4
    Private Const UNZIP_GETINDEXEDZIPINFO As Short = 7
    Private Const UNZIP_EXTRACT As Short = 8
    '/* Possible return code from UNZIP_CHUNK/UNZIP_ALL: */
    Private Const UE_OK As Short = 0 '   /* (not an error condition) */
    '/* All codes below are definite error conditions: */
    Private Const UE_EOF As Short = 2 '   /* End of file reached unexpectedly */
    Private Const UE_ENCRYPT As Short = 41 '   /* Password encryption not supported */
    Private Const UE_BADKEY As Short = 44 ' /* Wrong password was used */
    Private Const UE_CANCEL As Short = 48
    Private Const UE_SKIP As Short = 49 ' /* Required file (UNZIP_EXTRACTNAMED) not found in zip file */
    Private Const UE_DISKFULL As Short = 50 '   /* used for aritDECOMPRESS (STORE/READ/WRITE ... disk full) */
    '/* ZURL.H callbacks: */
    Private Const ZIP_ADD As Short = 4
    Private Const ZE_OK As Short = 0

    Private mobjStatus As Object

    Public WriteOnly Property StatusObject() As Object
        Set(ByVal Value As Object)
            mobjStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Extracts every entry matching sFileSpec into sDestPath, silently overwriting existing files.
    ''' The first entry whose path resolves outside the destination ends the call with GeneralError,
    ''' and entries already written stay on disk. Every entry gets sPassword, including the empty
    ''' default.
    ''' </summary>
    Public Function UnZipFile(ByRef sUnZip As String, ByRef sDestPath As String, Optional ByRef sFileSpec As String = "*.*", Optional ByRef sPassword As String = "", Optional ByRef iIndex As Short = 0) As Short
        Try

            Using zip = Ionic.Zip.ZipFile.Read(sUnZip)
                For Each e In zip.SelectEntries(sFileSpec)
                    ' The check runs before Extract so that a name such as "..\x.txt" is rejected
                    ' before anything is written for it.
                    If Not IsInsideFolder(sDestPath, e.FileName) Then
                        Return UnZipFilesStatus.ngUnZipFilesGeneralError
                    End If
                    e.Password = sPassword
                    e.Extract(sDestPath, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                Next
            End Using

        Catch ex As System.Exception
            Return UnZipFilesStatus.ngUnZipFilesGeneralError
        End Try

        Return UnZipFilesStatus.ngUnZipFilesOK

    End Function

    ''' <summary>
    ''' Resolves the entry against the base folder and accepts it only if the result still lies
    ''' under that folder. A null or empty base means the current directory. The trailing separator
    ''' stops "C:\out" from matching "C:\outside\a". Example: root "C:\out\" with entry "..\a.txt"
    ''' resolves to "C:\a.txt", which does not start with the root, so the result is False.
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal sBaseFolder As String, ByVal sEntryName As String) As Boolean
        Dim sRoot As String = Path.GetFullPath(If(String.IsNullOrEmpty(sBaseFolder), ".", sBaseFolder))
        If Not sRoot.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            sRoot &= Path.DirectorySeparatorChar
        End If
        Dim sTarget As String = Path.GetFullPath(Path.Combine(sRoot, sEntryName))
        Return sTarget.StartsWith(sRoot, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Writes only the first matching entry into outputStream and then leaves the loop. If nothing
    ''' matches, the stream is untouched and OK is still returned.
    ''' </summary>
    Public Function UnZipFile(ByRef sUnZip As String, ByRef outputStream As MemoryStream, Optional ByRef sFileSpec As String = "*.*", Optional ByRef sPassword As String = "") As Short
        Try

            Using zip = Ionic.Zip.ZipFile.Read(sUnZip)
                For Each e In zip.SelectEntries(sFileSpec)
                    e.Password = sPassword
                    e.Extract(outputStream)
                    Exit For
                Next
            End Using

        Catch ex As System.Exception
            Return UnZipFilesStatus.ngUnZipFilesGeneralError
        End Try

        Return UnZipFilesStatus.ngUnZipFilesOK

    End Function

    ''' <summary>
    ''' Builds a new archive holding the single file sFile and saves it to sZipFile. A password is
    ''' applied only when sPassword is non-empty.
    ''' </summary>
    Public Function ZipFile(ByRef sZipFile As String, ByRef sFile As String, Optional ByRef sPassword As String = "") As Short

        Try
            Using zip = New Ionic.Zip.ZipFile

                If Not String.IsNullOrEmpty(sPassword) Then zip.Password = sPassword
                zip.AddFile(sFile)
                zip.Save(sZipFile)

            End Using

            Return ZipFilesStatus.ngZipFilesOK

        Catch ex As System.Exception

            Return ZipFilesStatus.ngZipFilesGeneralError

        End Try

    End Function
    ''' <summary>
    ''' Puts the modification time of the iIndex-th matching entry (zero-based) into sDateTime, in
    ''' the format "yyyy-MM-dd HH:mm:ss". If nothing matches, sDateTime keeps its value and the
    ''' result is still True. An index past the matches throws, so the result is False.
    ''' </summary>
    Public Function GetZipFileInfo(ByRef sUnZip As String, ByRef sFileSpec As String, ByRef sDateTime As String, Optional ByRef iIndex As Short = 0) As Boolean

        Try
            Using zip = Ionic.Zip.ZipFile.Read(sUnZip)

                Dim objFiles As System.Collections.Generic.List(Of Ionic.Zip.ZipEntry) = zip.SelectEntries(sFileSpec)

                If objFiles.Count > 0 Then

                    Dim objFileInfo As Ionic.Zip.ZipEntry = objFiles.Item(CInt(iIndex))

                    sDateTime = objFileInfo.LastModified.ToString("yyyy-MM-dd HH:mm:ss")

                End If

            End Using

            Return True

        Catch ex As System.Exception

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Indexes all entries in archive order, ignoring any file spec. An out-of-range index gives an
    ''' empty string. There is no Try, so read errors reach the caller.
    ''' </summary>
    Public Function GetFileNameFromIndex(ByRef sUnZip As String, ByRef iIndex As Short) As String
        Using zip = Ionic.Zip.ZipFile.Read(sUnZip)
            If (zip.Count > iIndex) Then
                Dim list As New System.Collections.Generic.List(Of Ionic.Zip.ZipEntry)(zip.Entries)
                Return list.Item(iIndex).FileName()
            Else
                Return String.Empty
            End If
        End Using
    End Function

    ''' <summary>
    ''' Adds to the caller's iCount instead of resetting it. For example, if iCount starts at 2, the
    ''' first match is stored as "name;3" under key "3". A key already in colDirectory makes Add
    ''' throw, which returns False and leaves the earlier additions in place.
    ''' </summary>
    Public Function GetZipFileCount(ByRef sUnZip As String, ByRef sFileSpec As String, ByRef iCount As Short, ByRef colDirectory As Collection) As Boolean
        Try
            Using zip = Ionic.Zip.ZipFile.Read(sUnZip)
                For Each e In zip.SelectEntries(sFileSpec)
                    iCount += 1
                    colDirectory.Add(e.FileName + ";" + Trim(iCount), CStr(iCount))
                Next
            End Using
            Return True
        Catch ex As System.Exception
            Return False
        End Try

    End Function
End Class
