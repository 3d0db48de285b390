''' <summary>
''' Looks up the machine's host name and IPv4 address, and declares the Windows Sockets and
''' memory-copy entry points with the structures they fill. GetIPAddress resolves a host through
''' .NET DNS and keeps a dotted four-part address. GetIPHostName returns the local host name.
''' SocketsInitialize starts Windows Sockets and checks the reported socket count and version
''' against the constants, throwing on any shortfall. SocketsCleanup ends that session and throws if
''' it fails.
''' </summary>
Public Class NGCTCP
    Public Structure WSADATA
        Dim wVersion As Short
        Dim wHighVersion As Short
        ''' <summary>
        ''' VBFixedArray(256) allows indices 0 to 256, so the array holds 257 bytes. Initialize
        ''' re-sizes both arrays to the same bounds from the constants below.
        ''' </summary>
        <VBFixedArray(256)> Dim szDescription() As Byte
        <VBFixedArray(128)> Dim szSystemStatus() As Byte
        Dim wMaxSockets As Short
        Dim wMaxUDPDG As Short
        Dim dwVendorInfo As Integer

        Public Sub Initialize()
            ReDim szDescription(MAX_WSADescription)
            ReDim szSystemStatus(MAX_WSASYSStatus)
        End Sub
    End Structure

    Public Const MAX_WSADescription As Integer = 256
    Public Const MAX_WSASYSStatus As Integer = 128
    Public Declare Function WSAGetLastError Lib "wsock32" Alias "WSAGetLastError" () As Integer
    Public Declare Function WSAStartup Lib "wsock32" Alias "WSAStartup" (ByVal wVersionRequired As Integer, ByRef lpWSADATA As WSADATA) As Integer
    Public Declare Function WSACleanup Lib "wsock32" Alias "WSACleanup" () As Integer

    Structure HOSTENT
        Dim hName As Integer
        Dim hAliases As Integer
        Dim hAddrType As Short
        Dim hLen As Short
        ''' <summary>
        ''' The name, alias list and address list are held as 32-bit Integer addresses, to be read
        ''' out with the CopyMemory overloads.
        ''' </summary>
        Dim hAddrList As Integer
    End Structure

    Public Const ERROR_SUCCESS As Integer = 0
    ''' <summary>
    ''' &amp;H101 asks for version 1.1: the low byte is the major number and the high byte is the
    ''' minor, so both derived constants below are 1.
    ''' </summary>
    Public Const WS_VERSION_REQD As Integer = &H101
    Public Const WS_VERSION_MAJOR As Integer = WS_VERSION_REQD And &HFF
    Public Const WS_VERSION_MINOR As Integer = WS_VERSION_REQD \ &H100 And &HFF
    Public Const MIN_SOCKETS_REQD As Integer = 1
    Public Const SOCKET_ERROR As Integer = -1
    Public Declare Function gethostname Lib "wsock32" Alias "gethostname" (ByVal szHost As String, ByVal dwHostLen As Integer) As Integer
    Public Declare Function gethostbyname Lib "wsock32" (ByVal szHost As String) As Integer
    ''' <summary>
    ''' All three overloads use one kernel entry point and differ only in destination type, so raw
    ''' memory at an Integer address can be copied into a Byte, an Integer or a HOSTENT.
    ''' </summary>
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef hpvDest As Byte, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef hpvDest As Integer, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef hpvDest As HOSTENT, ByVal hpvSource As Integer, ByVal cbCopy As Integer)

    Public Shared Function GetIPAddress(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, Optional ByVal sHostName As String = "") As String
        Dim sHostIPAddress As String = String.Empty
        Dim saHostAddress() As String = Nothing
        Dim nAddPart As Short
        Dim nPartCount As Short

        Dim oAddressList() As System.Net.IPAddress
        Dim oHostEntry As System.Net.IPHostEntry
        Dim i As Integer

        ' An empty name or "." means the local machine.
        If String.IsNullOrEmpty(sHostName) OrElse sHostName = "." Then sHostName = System.Environment.MachineName
        oHostEntry = System.Net.Dns.GetHostEntry(sHostName)
        oAddressList = oHostEntry.AddressList

        ' there can be more than one IP address for the same host...
        '  first IP address tends to be IP version 6 and hence has a string format
        '  if that checks out evaluate the address to find the v4 numeric format needed
        For nAddPart = 0 To UBound(oAddressList)
            saHostAddress = Split(oAddressList(nAddPart).ToString, ".")

            nPartCount = 0
            For i = 0 To UBound(saHostAddress)
                If IsNumeric(saHostAddress(i)) Then nPartCount += 1
            Next

            ' The loop does not stop at a match, so the last qualifying address in the DNS list
            ' wins. If none qualifies, the result stays empty.
            If nPartCount = 4 Then
                sHostIPAddress = oAddressList(nAddPart).ToString
            End If
        Next

        GetIPAddress = sHostIPAddress
    End Function


    Public Shared Function GetIPHostName() As String
        GetIPHostName = System.Net.Dns.GetHostName
    End Function

    Private Shared Function HiByte(ByVal wParam As Short) As Byte
        ' Example: &H0101 masked with &HFF00 gives &H0100, and dividing by &H100 gives 1, the
        ' minor version.
        HiByte = (wParam And &HFF00) \ &H100
    End Function

    Private Shared Function LoByte(ByVal wParam As Short) As Byte
        LoByte = wParam And &HFFS
    End Function

    Private Shared Sub SocketsCleanup()
        ' WSACleanup returns zero on success, so any nonzero result counts as True and throws.
        If (WSACleanup()) Then
            Throw New ApplicationException("Socket error occurred in Cleanup.")
        End If
    End Sub

    Private Shared Function SocketsInitialize() As Boolean
        Dim WSAD As WSADATA
        Dim sLowByte, sHighByte As String
        sLowByte = ""
        sHighByte = ""
        ' start Windows Sockets
        If (WSAStartup(WS_VERSION_REQD, WSAD)) Then
            ' error starting
            Throw New ApplicationException("The 32-bit Windows Socket is not responding.")

        End If
        ' check sockets version
        If (WSAD.wMaxSockets < MIN_SOCKETS_REQD) Then
            Throw New ApplicationException("This application requires a minimum of " & CStr(MIN_SOCKETS_REQD) & " supported sockets.")

        End If

        ' Rejects a major version below 1, or a major of 1 with a minor below 1. The message shows
        ' the low byte, then the high byte.
        If ((LoByte(WSAD.wVersion) < WS_VERSION_MAJOR) OrElse ((LoByte(WSAD.wVersion) = WS_VERSION_MAJOR) AndAlso (HiByte(WSAD.wVersion) < WS_VERSION_MINOR))) Then
            sHighByte = CStr(HiByte(WSAD.wVersion))
            sLowByte = CStr(LoByte(WSAD.wVersion))
            Throw New ApplicationException("Sockets version " & sLowByte & "." & sHighByte & " is not supported by 32-bit Windows Sockets.")

        End If

        ' Every failure path throws, so this only ever returns True.
        SocketsInitialize = True
    End Function

End Class
