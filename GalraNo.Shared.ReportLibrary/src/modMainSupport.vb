''' <summary>
''' Reads data-source credentials and the inclusion/exclusion flag for the report library.
''' </summary>
Module modMainSupport

#Region " API "
    '----------------------------------------------------------------------------------
    '   Description : Gets profile information from the specified INI file
    '   Parameters  :   
    '               1) Specifies the name of the section containing the key name
    '                  If this parameter is NULL, all section names will 
    '                  be copied to the buffer
    '               2) Points to a null-terminated string containing the key name
    '                  If this parameter is NULL, all of the key names in the 
    '                  specified section will be copied to the buffer
    '               3) Points to a null-terminated default string. Values that are not 
    '                  found in the INI file will be set to this value
    '               4) Points to the buffer to receive the information
    '               5) size of the buffer pointed to by the ReturnedString parameter
    '               6) Points to the name of the INI file. If this parameter does not contain 
    '                  a full (absolute) path to the file, the function searches 
    '                  the Windows directory for it.
    '               
    '----------------------------------------------------------------------------------

    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" _
                                                           (ByVal lpApplicationName As String, _
                                                            ByVal lpKeyName As String, _
                                                            ByVal lpDefault As String, _
                                                            ByVal lpReturnedString As String, _
                                                            ByVal nSize As Int32, _
                                                            ByVal lpFileName As String) As Int32

    '----------------------------------------------------------------------------------
    '   Description : Gets the path of the directory designated for temporary files
    '   Parameters  :   
    '               1) Holds the size, in characters, of the buffer
    '               2) Points to a buffer to receive the path of the directory for
    '                  temporary files
    '               
    '   Return      :
    '               Returns 0 if fails, else returns the length of the string copied
    '               to the buffer, in characters, not including the terminating null 
    '               character
    '
    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Int32, _
                                    ByVal lpBuffer As String) As Int32


    '----------------------------------------------------------------------------------
    '   Description : Creates a name for a temporary file
    '   Parameters  :   
    '               1) Points to a null-terminated string that specifies the directory 
    '                  path to create the file.
    '               2) Points to a null-terminated string that specifies the prefix to 
    '                  be used for the name of the temporary file
    '               3) Specifies an unsigned integer that is used in the construction of 
    '                  the temporary file name. If this parameter is zero, the function 
    '                  creates a unique file name based on the current system time and 
    '                  creates the file.
    '               4) Points to the buffer that is to receive the new filename.
    '               
    '   Return      :
    '               1) If the function succeeds, the return value specifies the unique number 
    '                  used in the temporary file name.
    '               2) If the function fails, the return value is zero.
    '
    Public Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, _
                                  ByVal lpPrefixString As String, _
                                  ByVal wUnique As Int32, _
                                  ByVal lpTempFileName As String) As Int32
    '----------------------------------------------------------------------------------
    '   Description : Retrieves the pathname of the Windows directory 
    '   Parameters  :   
    '               1) Points to a buffer to receive the pathname of the Windows directory. 
    '                  This is a null-terminated string.
    '               2) Specifies the maximum length, in characters, of the buffer. 
    '               
    '   Return      :
    '               The return value is length, in characters, of the string copied to 
    '               the buffer, not including the termination null character, for success. 
    '               The return value is zero for failure.
    '
    Public Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, _
                                    ByVal nSize As Int32) As Int32

    '----------------------------------------------------------------------------------
    '   Description : Copies a string into the specified section of an initialization 
    '                 file.
    '   Parameters  :   
    '               1) Points to a null-terminated string containing the section name
    '               2) Points to a null-terminated string containing the key name. 
    '                  If NULL, deletes the entire section, including all entries 
    '                  within the section.
    '               3) Points to a null-terminated string to be written to the file. 
    '                  If this parameter is NULL, the entry is deleted.
    '               4) Points to a null-terminated string that names the initialization 
    '                  file.
    '               
    '   Return      :
    '               The return value is not zero if the function successfully copies 
    '               the string to the initialization file. 
    '               Zero if an error occurs.
    '               
    '
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
                                            ByVal lpKeyName As String, _
                                            ByVal lpString As String, _
                                            ByVal lpFileName As String) As Int32

#End Region

#Region " Constants "
    Const ngUserKey As String = "<USER_KEY>"
    Const ngPassKey As String = "<PASS_KEY>"

#End Region
    ''' <summary>Get the DataSource Info</summary>
    Public Sub GetDataSourceInfo(ByRef sIniFileName As String, _
                                 ByRef sSource As String, _
                                 ByRef sDSN As String, _
                                 ByRef sUserName As String, _
                                 ByRef sPassword As String)

        ' Errors are logged and not rethrown, so any ByRef output not yet assigned keeps the value
        ' the caller passed in.
        Try

            ' sIniFileName is ByRef, so the default name is written back to the caller's variable.
            If Len(sIniFileName) = 0 Then
                sIniFileName = "NGConfig.INI"
            End If

            ' The DSN, user name and password come from AppConfig, not from the INI file. sSource
            ' is not changed here.
            sDSN = GalraNo.Core.Configuration.AppConfig.Instance.GetDSN
            sUserName = GalraNo.Core.Configuration.AppConfig.Instance.GetUID
            sPassword = GalraNo.Core.Configuration.AppConfig.Instance.GetPWD

        Catch ex As Exception
            Err.Source = "modMainSupport.GetDataSourceInfo"
            WriteErrorLog(Err, "")
        End Try
    End Sub

    '----------------------------------------------------------------------------------
    '   Function    : GetInclusionExclusionInfo
    '   Description : Gets the value of Inclusion Exclusion Flag Criteria from 
    '                 the INI file
    '   Parameters  :   1) External INI File name.
    '   Return      :   Boolean value (True/False)
    '----------------------------------------------------------------------------------

    Public Function GetInclusionExclusionInfo(ByRef sIniFileName As String) As Boolean

        ' Any error jumps to L1, is logged, and then resumes at L0 with sTemp as it stood, so the
        ' function still returns a value.
        On Error GoTo L1

        Dim ASC As Integer
        ' This 255-character buffer receives the API result, and its size must match the nSize
        ' passed below.
        Dim sReturnedString As New Microsoft.VisualBasic.Compatibility.VB6.FixedLengthString(255)

        Dim sTemp As String = String.Empty
        Dim c_Utility As New Utility()

        ' With no name given, CheckINIFile supplies one. Because the parameter is ByRef, the
        ' caller gets the resolved name.
        If Len(sIniFileName) = 0 Then
            sIniFileName = c_Utility.CheckINIFile
        End If
        ' With no INI file at all the result is True, the same as an explicit "N".
        If (Len(sIniFileName) = 0) Then
            GetInclusionExclusionInfo = True 'MM-3188
            Exit Function
        End If

        ' Reads key IE from section SetReportEngine. The return value is the number of characters
        ' copied, without the terminating null. A missing or empty key gives 0 because the default
        ' is "".
        ASC = GetPrivateProfileString("SetReportEngine", "IE", "", sReturnedString.Value, 255, sIniFileName)

        ' Left$ keeps only the copied characters and drops the buffer padding. For example, IE=N
        ' returns 1 and sTemp becomes "N". If the return is 0, sTemp stays empty and the result is
        ' False.
        If (ASC <> 0) Then
            'MM-1488
            sTemp = Microsoft.VisualBasic.Left$(sReturnedString.Value, ASC)
        End If
L0:
        ' Only "N", in either case, gives True. "Y", an empty value or any other text gives False.
        GetInclusionExclusionInfo = CBool(IIf(UCase(sTemp) = "N", True, False))
        ' this exit ensures that execution won't go to L1 
        Exit Function

' This handler runs only through On Error. If the error came before the read, sTemp is still empty
' and the result is False.
L1: 'log the error
        Err.Source = "modMainSupport.GetInclusionExclusionInfo"
        WriteErrorLog(Err, "")

        Resume L0

    End Function

End Module
