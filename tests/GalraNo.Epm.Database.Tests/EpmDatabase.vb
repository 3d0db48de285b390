Imports System.Diagnostics
Imports System.IO
Imports System.Net.Sockets

''' <summary>
''' What the EPM program finds on a machine set up by db/setup.sh: the SQL Server stand-in on 127.0.0.1:1433
''' (started here when it is not running), the DSN NGProd on it, and the INI file (NGConfig.INI) naming that DSN
''' in the Windows directory (WINDIR), here a folder of the test run's own.
''' </summary>
Friend Module EpmDatabase

    Public Const Dsn As String = "NGProd"
    Public Const User As String = "testuser"
    Public Const Password As String = "<password>"

    Private s_Ready As Boolean
    Private s_Server As Process

    Public Sub Ready()
        If s_Ready Then Return
        If Not Listening() Then
            Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.exe")
            s_Server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ 1433") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            s_Server.BeginOutputReadLine()
            s_Server.BeginErrorReadLine()
            ' The test runner unloads the tests' domain when they end: the server started here ends with it.
            AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() If Not s_Server.HasExited Then s_Server.Kill()
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not s_Server.HasExited Then s_Server.Kill()
            For i As Integer = 1 To 100
                If Listening() Then Exit For
                Threading.Thread.Sleep(100)
            Next
        End If
        Dim windows As String = Path.Combine(Path.GetTempPath(), "epm-windows-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(windows)
        ' The start reads NGConfig.INI; 110's significant-event log names it ngconfig.ini.
        For Each name As String In New String() {"NGConfig.INI", "ngconfig.ini"}
            File.WriteAllLines(Path.Combine(windows, name), New String() {"[Data Sources]", "Source1=" & Dsn, "[" & Dsn & "]", "UID=" & User, "PWD=" & Password, "[ENVIRONMENT]", "LocalDirectory=" & windows & "\"})
        Next
        ' kernel32's GetWindowsDirectory reads WINDIR; the EPM utilities' INI helper reads windir.
        Environment.SetEnvironmentVariable("WINDIR", windows)
        Environment.SetEnvironmentVariable("windir", windows)
        s_Ready = True
    End Sub

    Private Function Listening() As Boolean
        Try
            Using c As New TcpClient()
                c.Connect("127.0.0.1", 1433)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

End Module
