''' <summary>
''' Reads and writes INI files the way GetPrivateProfileString/WritePrivateProfileString do, in managed
''' code: sections and keys match without regard to case, a file name without a folder is looked up in
''' the Windows directory, a missing value gives the default.
''' </summary>
Public NotInheritable Class IniHelper

    Private Const NgConfigIniFile As String = "NGConfig.INI"

    Private Sub New()
    End Sub

    ''' <summary>The suite's NGConfig.INI in the Windows directory.</summary>
    Public Shared Function GetNgConfigIniFileName() As String
        Return Path.Combine(WindowsDirectory(), NgConfigIniFile)
    End Function

    Public Shared Function ReadNgConfigString(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
        Return ReadString(sSection, sKey, sDefault, GetNgConfigIniFileName())
    End Function

    Public Shared Sub WriteNgConfigString(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String)
        WriteString(sSection, sKey, sValue, GetNgConfigIniFileName())
    End Sub

    Public Shared Function ReadString(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String, ByVal sFileName As String) As String
        Dim sDefaultValue As String = If(sDefault, String.Empty).TrimEnd(" "c)
        Dim sFile As String = FullName(sFileName)
        If Not File.Exists(sFile) Then Return sDefaultValue

        Dim bInSection As Boolean = False
        For Each sLine As String In File.ReadAllLines(sFile)
            Dim sTrim As String = sLine.Trim()
            If sTrim.StartsWith("[") Then
                Dim iEnd As Integer = sTrim.IndexOf("]"c)
                Dim sName As String = If(iEnd > 0, sTrim.Substring(1, iEnd - 1), sTrim.Substring(1)).Trim()
                bInSection = String.Equals(sName, sSection, StringComparison.OrdinalIgnoreCase)
            ElseIf bInSection AndAlso Not sTrim.StartsWith(";") Then
                Dim iEq As Integer = sTrim.IndexOf("="c)
                If iEq > 0 AndAlso String.Equals(sTrim.Substring(0, iEq).Trim(), sKey, StringComparison.OrdinalIgnoreCase) Then
                    Return Unquote(sTrim.Substring(iEq + 1).Trim())
                End If
            End If
        Next
        Return sDefaultValue
    End Function

    ''' <summary>
    ''' Sets Key in Section, adding the section and the file as needed. A value of Nothing removes the
    ''' key; a key of Nothing removes the whole section.
    ''' </summary>
    Public Shared Sub WriteString(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String, ByVal sFileName As String)
        Dim sFile As String = FullName(sFileName)
        Dim lines As New List(Of String)
        If File.Exists(sFile) Then lines.AddRange(File.ReadAllLines(sFile))

        Dim iSection As Integer = -1
        Dim iSectionEnd As Integer = lines.Count
        Dim iKey As Integer = -1
        Dim iLastEntry As Integer = -1
        For i As Integer = 0 To lines.Count - 1
            Dim sTrim As String = lines(i).Trim()
            If sTrim.StartsWith("[") Then
                If iSection >= 0 Then
                    iSectionEnd = i
                    Exit For
                End If
                Dim iEnd As Integer = sTrim.IndexOf("]"c)
                Dim sName As String = If(iEnd > 0, sTrim.Substring(1, iEnd - 1), sTrim.Substring(1)).Trim()
                If String.Equals(sName, sSection, StringComparison.OrdinalIgnoreCase) Then
                    iSection = i
                    iLastEntry = i
                End If
            ElseIf iSection >= 0 AndAlso sTrim.Length > 0 Then
                iLastEntry = i
                Dim iEq As Integer = sTrim.IndexOf("="c)
                If iKey < 0 AndAlso iEq > 0 AndAlso Not sTrim.StartsWith(";") AndAlso _
                    String.Equals(sTrim.Substring(0, iEq).Trim(), sKey, StringComparison.OrdinalIgnoreCase) Then
                    iKey = i
                End If
            End If
        Next

        If sKey Is Nothing Then
            If iSection < 0 Then Return
            lines.RemoveRange(iSection, iSectionEnd - iSection)
        ElseIf sValue Is Nothing Then
            If iKey < 0 Then Return
            lines.RemoveAt(iKey)
        ElseIf iKey >= 0 Then
            lines(iKey) = sKey & "=" & sValue
        ElseIf iSection >= 0 Then
            lines.Insert(iLastEntry + 1, sKey & "=" & sValue)
        Else
            lines.Add("[" & sSection & "]")
            lines.Add(sKey & "=" & sValue)
        End If

        Dim sDir As String = Path.GetDirectoryName(sFile)
        If sDir.Length > 0 AndAlso Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)
        File.WriteAllLines(sFile, lines.ToArray())
    End Sub

    Private Shared Function Unquote(ByVal s As String) As String
        If s.Length >= 2 AndAlso (s(0) = """"c OrElse s(0) = "'"c) AndAlso s(s.Length - 1) = s(0) Then
            Return s.Substring(1, s.Length - 2)
        End If
        Return s
    End Function

    Private Shared Function FullName(ByVal sFileName As String) As String
        If Path.IsPathRooted(sFileName) OrElse sFileName.IndexOfAny(New Char() {"\"c, "/"c}) >= 0 Then Return sFileName
        Return Path.Combine(WindowsDirectory(), sFileName)
    End Function

    ''' <summary>%windir% (Windows' names of settings have no case: WINDIR or windir here), else the system's Windows
    ''' folder, else (where there is none) the program's folder.</summary>
    Private Shared Function WindowsDirectory() As String
        Dim sDir As String = Environment.GetEnvironmentVariable("WINDIR")
        If String.IsNullOrEmpty(sDir) Then sDir = Environment.GetEnvironmentVariable("windir")
        If String.IsNullOrEmpty(sDir) Then sDir = Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        If String.IsNullOrEmpty(sDir) Then sDir = AppDomain.CurrentDomain.BaseDirectory
        Return sDir
    End Function

End Class
