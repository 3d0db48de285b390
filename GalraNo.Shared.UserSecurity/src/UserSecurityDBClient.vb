' Builds database clients from process-wide settings and writes ad hoc debug text to a fixed file.
' GetDatabaseClient reads shared properties that callers set beforehand and otherwise falls back
' to application configuration, so those settings affect every later client in the process.
Imports GalraNo.Core
Imports GalraNo.Core.Configuration
Imports GalraNo.Data
Imports GalraNo.Shared
Public NotInheritable Class UserSecurityDBClient
    Public Shared Property ConnectionString() As String
    Public Shared Property DbPwd() As String
    Public Shared Property DbUser() As String
    Public Shared Property DbDsn() As String
    ''' <summary>
    ''' Takes the first complete source. That is ConnectionString alone, otherwise DbDsn, DbUser and
    ''' DbPwd when all three are non-empty, otherwise AppConfig's DSN, user and password under the
    ''' same all-three rule, otherwise the parameterless client. For example, with DbDsn and DbUser
    ''' set but DbPwd empty, the shared values are skipped. Each call returns a new client.
    ''' </summary>
    Public Shared Function GetDatabaseClient() As DatabaseClient
        If Not String.IsNullOrEmpty(ConnectionString) Then
            Return New DatabaseClient(InstanceMgr.ProcessInstance, Data.DatabaseDriver.DotNET, ConnectionString)
        ElseIf Not String.IsNullOrEmpty(DbPwd) AndAlso Not String.IsNullOrEmpty(DbUser) AndAlso Not String.IsNullOrEmpty(DbDsn) Then
            Return New DatabaseClient(InstanceMgr.ProcessInstance, DbDsn, DbUser, DbPwd)
        Else
            Dim dsn = AppConfig.Instance.GetDSN()
            Dim uid = AppConfig.Instance.GetUID()
            Dim pwd = AppConfig.Instance.GetPWD()

            If Not String.IsNullOrEmpty(dsn) AndAlso Not String.IsNullOrEmpty(uid) AndAlso Not String.IsNullOrEmpty(pwd) Then
                Return New DatabaseClient(InstanceMgr.ProcessInstance, dsn, uid, pwd)
            Else
                Return New DatabaseClient(InstanceMgr.ProcessInstance)
            End If
        End If
    End Function
    ''' <summary>
    ''' Creates the file with the time of day as its first line when missing, then appends myVar;
    ''' each call opens and closes the file.
    ''' </summary>
    Public Shared Sub WriteDebugLog(ByVal myVar As String)
        Dim sText As String = "C:\RosettaDebugInfo.txt"
        If System.IO.File.Exists(sText) = False Then
            Using fs As IO.StreamWriter = System.IO.File.CreateText(sText)
                fs.WriteLine(Now.TimeOfDay)
            End Using
        End If
        Using sw As IO.StreamWriter = System.IO.File.AppendText(sText)
            sw.WriteLine(myVar)
        End Using
    End Sub
End Class
