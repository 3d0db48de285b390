Imports System.Runtime.InteropServices
Imports System.Security.Principal

''' <summary>
''' The network-share logon of the imaging components, written from its caller (MITAREXAppHelper):
''' logs on as Domain\UserName with Password through the Windows logon (LogonUser) and acts as that
''' user, for the share at ServerPath, until RevertToSelf.
''' </summary>
Public Class ZENREROImpersonate

    ' The credentials are used for network access only (the share); the local identity stays.
    Private Const LOGON32_LOGON_NEW_CREDENTIALS As Integer = 9
    Private Const LOGON32_PROVIDER_WINNT50 As Integer = 3

    Private Declare Auto Function LogonUser Lib "advapi32.dll" (ByVal lpszUsername As String, ByVal lpszDomain As String, ByVal lpszPassword As String, ByVal dwLogonType As Integer, ByVal dwLogonProvider As Integer, ByRef phToken As IntPtr) As Boolean
    Private Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean

    Private msDomain As String = String.Empty
    Private msUserName As String = String.Empty
    Private msPassword As String = String.Empty
    Private msServerPath As String = String.Empty
    Private mbLoginValid As Boolean
    Private moContext As WindowsImpersonationContext

    Public Property Domain() As String
        Get
            Return msDomain
        End Get
        Set(ByVal value As String)
            msDomain = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return msUserName
        End Get
        Set(ByVal value As String)
            msUserName = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return msPassword
        End Get
        Set(ByVal value As String)
            msPassword = value
        End Set
    End Property

    Public Property ServerPath() As String
        Get
            Return msServerPath
        End Get
        Set(ByVal value As String)
            msServerPath = value
        End Set
    End Property

    ''' <summary>Whether the last Go or GoTest could log on (GoTest: and reach ServerPath).</summary>
    Public ReadOnly Property LoginValid() As Boolean
        Get
            Return mbLoginValid
        End Get
    End Property

    ''' <summary>Logs on and acts as the user until RevertToSelf.</summary>
    Public Sub Go()
        Dim hToken As IntPtr = IntPtr.Zero

        RevertToSelf()
        mbLoginValid = LogonUser(msUserName, msDomain, msPassword, LOGON32_LOGON_NEW_CREDENTIALS, LOGON32_PROVIDER_WINNT50, hToken)
        If mbLoginValid Then
            Try
                moContext = New WindowsIdentity(hToken).Impersonate()
            Finally
                CloseHandle(hToken)
            End Try
        End If
    End Sub

    ''' <summary>Logs on, checks that ServerPath can be reached as the user, and goes back.</summary>
    Public Sub GoTest()
        Go()
        Try
            If mbLoginValid AndAlso msServerPath.Length > 0 Then mbLoginValid = Directory.Exists(msServerPath)
        Finally
            RevertToSelf()
        End Try
    End Sub

    Public Sub RevertToSelf()
        If moContext IsNot Nothing Then
            moContext.Undo()
            moContext = Nothing
        End If
    End Sub

End Class
