' Lists files matching a wildcard in a folder tree through the ANSI Win32 find functions, and
' passes copy, date, path, GUID and database calls on to helpers or to System.IO. GetFileList
' resets the shared masFiles buffer, and the recursive FindFilesAPI appends full paths to it. The
' misc and ODBC components are stored by the second constructor or by InitCom, and the database,
' GUID and Ping calls need them set first.
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility

Public Class ZENREROUtilities
#Region " PRIVATE CONSTANTS "
    '* Used as constants for file searching
    Private Const MAX_PATH As Short = 260
    ''' <summary>
    ''' Unlike the other constants, this is declared here but not read by any member.
    ''' </summary>
    Private Const MAXDWORD As Short = &HFFFFS
    Private Const INVALID_HANDLE_VALUE As Short = -1
    Private Const FILE_ATTRIBUTE_ARCHIVE As Short = &H20S
    Private Const FILE_ATTRIBUTE_DIRECTORY As Short = &H10S
    Private Const FILE_ATTRIBUTE_HIDDEN As Short = &H2S
    Private Const FILE_ATTRIBUTE_NORMAL As Short = &H80S
    Private Const FILE_ATTRIBUTE_READONLY As Short = &H1S
    Private Const FILE_ATTRIBUTE_SYSTEM As Short = &H4S
    Private Const FILE_ATTRIBUTE_TEMPORARY As Short = &H100S

#End Region

#Region " PRIVATE TYPES "

    ''' <summary>
    ''' Two 32-bit halves, laid out so that WIN32_FIND_DATA has the field order the find functions
    ''' fill in.
    ''' </summary>
    Private Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    Private Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        ''' <summary>
        ''' MarshalAs ByValArray makes these inline fixed buffers of 260 and 14 characters, rather
        ''' than pointers, so the record size matches what the A-suffixed find functions write into.
        ''' </summary>
        <VBFixedString(MAX_PATH), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=MAX_PATH)> Dim cFileName() As Char
        <VBFixedString(14), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=14)> Dim cAlternate() As Char
    End Structure

#End Region

#Region " PRIVATE DECLARATIONS "

    ''' <summary>
    ''' Declare with an A alias passes strings as ANSI, which fits the ANSI record layout above.
    ''' </summary>
    Private Declare Function FindFirstFile Lib "kernel32" Alias "FindFirstFileA" (ByVal lpFileName As String, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer
    Private Declare Function FindNextFile Lib "kernel32" Alias "FindNextFileA" (ByVal hFindFile As Integer, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer
    Private Declare Function GetFileAttributes Lib "kernel32" Alias "GetFileAttributesA" (ByVal lpFileName As String) As Integer
    Private Declare Function FindClose Lib "kernel32" (ByVal hFindFile As Integer) As Integer

#End Region

#Region " CLASS-LEVEL PRIVATE OBJECTS "

    ''' <summary>
    ''' Stays Nothing after the parameterless constructor until InitCom is called; GetGuid,
    ''' GetDataArray, the SQL methods and Ping all pass it on.
    ''' </summary>
    Private mcMisc As Epm.Components.Misc.MITAREXMisc
    Private mcODBC As Epm.Components.Odbc.NGEPMCDB

#End Region

#Region " CLASS-LEVEL PRIVATE VARIABLES "

    ''' <summary>
    ''' Scratch list of found paths that exists only during one GetFileList call; FindFilesAPI
    ''' appends to it at every recursion depth.
    ''' </summary>
    Private masFiles() As String

#End Region

#Region " PUBLIC SUBS AND FUNCTIONS "

    Public Sub InitCom(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, ByVal oODBC As Epm.Components.Odbc.NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    Public Sub New()
        'do nothing
    End Sub

    Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, ByVal oODBC As Epm.Components.Odbc.NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    Public Function CompareFiles(sPath1 As String, sPath2 As String, sFileName As String) As Boolean
        Return CompareFiles_(sPath1, sPath2, sFileName)
    End Function

    Public WriteOnly Property User As String
        Set(value As String)
            ' Stores the value in gsUser, a variable outside this class, for other code to read.
            gsUser = value
        End Set
    End Property

    Public Function CreateGUID() As String
        Return CreateGUID_()
    End Function

    Public Function GetGuid(Optional bODBC As Boolean = False) As String
        Return GetGuid_(mcMisc, mcODBC)
    End Function

    Public Function FixPath(sPath As String) As String
        Return FixPath_(sPath)
    End Function

    Public Function VerifyPath(sPath As String, bCreate As Boolean) As Boolean
        Return VerifyPath_(sPath, bCreate)
    End Function

    ''' <summary>
    ''' Returns True when the copy ran, or when overwriting was allowed; returns False when the
    ''' destination exists and overwriting is off, or when any exception occurs, such as a missing
    ''' source or denied access.
    ''' </summary>
    Public Function CopyFile(sSourceFile As String, sDestinationFile As String, bOverWrite As Boolean) As Boolean
        Try
            If Not File.Exists(sDestinationFile) Then
                System.IO.File.Copy(sSourceFile, sDestinationFile)
                Return True
            Else
                If bOverWrite Then
                    'Need to make sure the copy files are not pointing to the same file!!
                    If sSourceFile <> sDestinationFile Then
                        System.IO.File.Copy(sSourceFile, sDestinationFile, True)
                    End If
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the last write time as text in the current culture's format, or an empty string when
    ''' the file is missing.
    ''' </summary>
    Public Function FileDate(sFileName As String) As String
        If Not File.Exists(sFileName) Then
            FileDate = String.Empty
        Else
            Dim fiFileInfo As IO.FileInfo
            fiFileInfo = New FileInfo(sFileName)
            Return fiFileInfo.LastWriteTime.ToString
        End If
    End Function

    Public Function FileExists(sFileName As String) As Boolean
        FileExists = FileExists_(sFileName)
    End Function

    ''' <summary>
    ''' iCols and lRows are passed ByRef straight through, so the helper can report the shape of the
    ''' returned array.
    ''' </summary>
    Public Function GetDataArray(ByVal sSQL As String, ByRef iCols As Short, ByRef lRows As Integer,
                                 Optional aLongCols As Object = Nothing) As String(,)
        Return GetDataArray_(mcMisc, mcODBC, sSQL, iCols, lRows, aLongCols)
    End Function

    Public Sub ExecuteSqlStatement(ByVal sSQL As String, Optional ByRef sUserID As String = "")
        ExecuteSqlStatement_(mcMisc, mcODBC, sSQL, sUserID)
    End Sub

    Public Sub xExecuteManySQL(ByRef asSql() As String)
        ExecuteManySQL_(mcMisc, mcODBC, asSql)
    End Sub

    Public Function FixGUID(ByVal sGuid As String) As String
        Return FixGUID_(sGuid)
    End Function

    Public Function CheckNull(sString As String) As String
        Return CheckNull_(sString)
    End Function

    ''' <summary>
    ''' Returns full paths in depth-first order: a folder's matches come before those of its
    ''' subfolders. With no match at all, the result still has one element, which is Nothing.
    ''' </summary>
    Public Function GetFileList(ByVal sPath As String, ByVal sSearchString As String) As String()

        Try
            'reset it
            ReDim masFiles(0)

            FindFilesAPI(sPath, sSearchString, 0, 0)
            Return CType(VB6.CopyArray(masFiles), String())
        Finally
            ' Runs even when the search throws, so the buffer never carries results into the next
            ' call.
            masFiles = Nothing
        End Try

    End Function

    Private Function FindFilesAPI(ByVal sPath As String, ByVal sSearchString As String, ByVal lFileCount As Integer, ByVal lDirCount As Integer)
        Dim WFD As WIN32_FIND_DATA
        Dim sDirName() As String
        Dim iCount As Integer
        Dim sFileName As String = String.Empty
        Dim sTmpName As String = String.Empty
        Dim lSuccess As Integer
        Dim hSearch As Integer
        Dim bDoSearch As Boolean
        Dim iNum As Short
        Dim fun As Object
        'initialize variables
        WFD = New WIN32_FIND_DATA

        Try
            'initialize function, in case of error
            fun = Nothing

            'add \ to end of path if not already there
            If Right(sPath, 1) <> "\" Then sPath = sPath & "\"

            'look for directories in this directory
            iCount = 0
            ' The array is always one slot longer than the number of folders found, and iCount,
            ' not UBound, bounds the later recursion.
            ReDim sDirName(iCount)
            bDoSearch = True
            ' The "*" pattern lists every entry, so subfolders are found even when their names
            ' don't match sSearchString.
            hSearch = FindFirstFile(sPath & "*", WFD)
            'is it a valid handle?
            If Not hSearch = INVALID_HANDLE_VALUE Then
                Do While bDoSearch
                    sTmpName = StripNulls(WFD.cFileName)
                    'is this a directory and not one of the references?
                    'windows adds . and .. as pointers, but these aren't valid
                    'directories
                    If ((sTmpName <> ".") And (sTmpName <> "..")) Then
                        ' Reads the attributes of the full path again and tests the &H10 directory
                        ' bit.
                        lSuccess = GetFileAttributes(sPath & sTmpName)
                        'verify that the file name is in fact a directory
                        If (lSuccess And FILE_ATTRIBUTE_DIRECTORY) <> 0 Then
                            sDirName(iCount) = sTmpName
                            lDirCount = lDirCount + 1
                            iCount = iCount + 1
                            ReDim Preserve sDirName(iCount)
                        End If
                    End If
                    lSuccess = FindNextFile(hSearch, WFD)
                    bDoSearch = (lSuccess <> 0)
                Loop
                bDoSearch = (FindClose(hSearch) <> 0)
            End If

            'searches for file in subdirectory
            hSearch = FindFirstFile(sPath & sSearchString, WFD)
            bDoSearch = True
            If Not hSearch = INVALID_HANDLE_VALUE Then
                Do While bDoSearch
                    sFileName = StripNulls(WFD.cFileName)
                    'check for reference pointers
                    If sFileName <> "." AndAlso sFileName <> ".." Then
                        lFileCount = lFileCount + 1
                        'redimension
                        If Not String.IsNullOrEmpty(masFiles(0)) Then
                            ReDim Preserve masFiles(UBound(masFiles) + 1)
                        End If
                        masFiles(UBound(masFiles)) = sPath & sFileName
                    End If
                    lSuccess = FindNextFile(hSearch, WFD)
                    bDoSearch = (lSuccess <> 0)
                Loop
                bDoSearch = (FindClose(hSearch) <> 0)
            End If

            'recursively search any subdirectories found
            If iCount > 0 Then
                For iNum = 0 To (iCount - 1)
                    ' The path passed down already ends in a backslash, so the check at the top
                    ' leaves it as is. The counters are passed ByVal, so updates made in child
                    ' calls do not return to this call.
                    fun = fun + FindFilesAPI(sPath & sDirName(iNum) & "\", sSearchString, lFileCount, lDirCount)
                Next
            End If
        Finally
            sDirName = Nothing
        End Try

        Return fun
    End Function

    ''' <summary>
    ''' cFileName is a fixed 260-character buffer padded with nulls. For example, "a.txt" followed
    ''' by nulls gives InStr 6, and Left(…, 5) returns "a.txt". A string with no null is returned
    ''' unchanged.
    ''' </summary>
    Private Function StripNulls(sOriginal As String) As String
        Dim iPos As Integer
        Dim sTmpName As String = String.Empty

        'return string, truncated at first Null (Chr$(0))
        'is there a null in sOriginal?
        sTmpName = sOriginal
        iPos = InStr(sTmpName, Chr(0))
        If iPos > 0 Then sTmpName = Left(sTmpName, iPos - 1)
        Return sTmpName
    End Function

    Public Function Ping(sHostName As String) As String
        Return NGCTCP.GetIPAddress(mcMisc, sHostName)
    End Function

#End Region

End Class
