Imports System.Runtime.InteropServices

''' <summary>
''' The Terminal Services API (wtsapi32) that WTSClientInformation calls: open a server, read one
''' piece of a session's information, free what it returned, close the server.
''' </summary>
Friend NotInheritable Class NativeMethods

    Private Sub New()
    End Sub

    Friend Enum WTS_INFO_CLASS
        WTSInitialProgram = 0
        WTSApplicationName = 1
        WTSWorkingDirectory = 2
        WTSOEMId = 3
        WTSSessionId = 4
        WTSUserName = 5
        WTSWinStationName = 6
        WTSDomainName = 7
        WTSConnectState = 8
        WTSClientBuildNumber = 9
        WTSClientName = 10
        WTSClientDirectory = 11
        WTSClientProductId = 12
        WTSClientHardwareId = 13
        WTSClientAddress = 14
        WTSClientDisplay = 15
        WTSClientProtocolType = 16
    End Enum

    <DllImport("wtsapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function WTSOpenServer(ByVal pServerName As String) As Int32
    End Function

    <DllImport("wtsapi32.dll", SetLastError:=True)> _
    Friend Shared Sub WTSCloseServer(ByVal hServer As Int32)
    End Sub

    <DllImport("wtsapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Friend Shared Function WTSQuerySessionInformation(ByVal hServer As Int32, ByVal SessionId As Int32, ByVal WTSInfoClass As WTS_INFO_CLASS, ByRef ppBuffer As IntPtr, ByRef pBytesReturned As Int32) As Boolean
    End Function

    <DllImport("wtsapi32.dll")> _
    Friend Shared Sub WTSFreeMemory(ByVal pMemory As IntPtr)
    End Sub

End Class
