' Finds the name of the machine at the far end of a chain of Terminal Services sessions and
' exposes it as ClientName. LoadClientInfo first reads the client name and session number of the
' caller's own session on the local server. It then asks IsClientMachine whether that client
' machine answers a session query of its own, and while it does, calls LoadSessionInformation
' against that machine to step one hop further. The result lands in the shared moClientInfo field,
' which ClientName reads, so LoadClientInfo must run before the property gives a value. Each step
' is written to the debug log of the MITAREXMisc instance passed to the constructor, and errors
' are logged or swallowed rather than raised.
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports GalraNo.Core
Imports GalraNo.Epm.Components.Misc.MITAREXMisc

Public Class WTSClientInformation

#Region " API Decleration for WTS "

    ''' <summary>
    ''' Holds one session query's result: the connecting machine's name and the session number,
    ''' which is read as a 32-bit value and widened into this Long.
    ''' </summary>
    Private Structure CLIENT_INFORMATION
        Dim ClientName As String
        Dim SessionId As Long
    End Structure

#End Region

    ''' <summary>
    ''' Filled by LoadClientInfo and read by ClientName; until LoadClientInfo runs it keeps its
    ''' default, so the name is Nothing.
    ''' </summary>
    Private moClientInfo As CLIENT_INFORMATION
    ''' <summary>
    ''' Used only for debug logging, and every method here calls WriteToDebugLogFile on it, so it is
    ''' needed before any other member runs.
    ''' </summary>
    Private gcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc

    Public Sub New(ByRef _misc As GalraNo.Epm.Components.Misc.MITAREXMisc)
        gcMisc = _misc
    End Sub

    Public Sub LoadClientInfo()
        Dim blnSuccess As Boolean = False
        Try
            gcMisc.WriteToDebugLogFile("--before LoadSessionInformation")
            ' An empty server name selects the local server handle 0, and -1 is the WTS API's
            ' value for the calling process's own session.
            Dim oTempInfo As CLIENT_INFORMATION = LoadSessionInformation(String.Empty, -1)
            Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())

            gcMisc.WriteToDebugLogFile("--after LoadSessionInformation")
            ' Stored before the search so that an early Exit Sub below leaves the first query's
            ' result in place rather than nothing.
            moClientInfo = oTempInfo
            'loop until we find the machine which is running the Terminal service.
            If oTempInfo.ClientName = "" Then Exit Sub
            gcMisc.WriteToDebugLogFile("--before IsClientMachine")
            blnSuccess = IsClientMachine(oTempInfo.ClientName, oTempInfo.SessionId)
            gcMisc.WriteToDebugLogFile("--after IsClientMachine")
            gcMisc.WriteToDebugLogFile("--before looping")
            ' Example: the app runs on server A in a session opened from B, and B runs in a
            ' session opened from C. The first query gives B; B answers for that session number,
            ' so the loop queries B and gets C; C does not answer, IsClientMachine returns True
            ' and C becomes the result. If a hop returns an empty name, the sub exits and the
            ' result stays B.
            While Not blnSuccess
                ' LoadSessionInformation reports the queried session's own number, so the same
                ' session number is carried to each machine in turn.
                Dim tmp As CLIENT_INFORMATION = LoadSessionInformation(oTempInfo.ClientName, oTempInfo.SessionId)
                'Let the controling function know that some problem
                If tmp.ClientName = "" Then Exit Sub


                blnSuccess = IsClientMachine(tmp.ClientName, tmp.SessionId)

                If (tmp.ClientName.Trim <> String.Empty) Then
                    'check for the successful call for the given machine
                    oTempInfo = tmp
                End If
            End While
            gcMisc.WriteToDebugLogFile("--after looping")

            ' Reached only after IsClientMachine returns True, so the last nonblank name found is
            ' kept.
            moClientInfo = oTempInfo
        Catch ex As Exception
            'Exception occured while getting the client information
        End Try

        gcMisc.WriteToDebugLogFile("--------------------------------------------------")
    End Sub

    ''' <summary>
    ''' Queries one session on the named server, or the local one when the name is empty, for its
    ''' client name and session number. Each field is filled only if its query succeeds, and on an
    ''' exception the partly filled structure is returned, so callers treat an empty name as
    ''' failure.
    ''' </summary>
    Private Function LoadSessionInformation(ByVal sServerName As String, ByVal iSessionId As Integer) As CLIENT_INFORMATION
        Dim oInfo As New CLIENT_INFORMATION()
        Dim ptrInfo As IntPtr = IntPtr.Zero
        Dim iDataCount As Int32
        Dim phServer As Int32
        Try
            'If length of the server name is ZERO then opens the server on which current application is running
            If sServerName.Length = 0 Then
                phServer = 0
            Else
                gcMisc.WriteToDebugLogFile("before WTSOpenServer LoadSessionInformation")
                phServer = NativeMethods.WTSOpenServer(sServerName)
                Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
                gcMisc.WriteToDebugLogFile("after WTSOpenServer LoadSessionInformation")
                'Return empty structure if connection opening fails
                If (phServer = IntPtr.Zero) Then Return oInfo
            End If

            gcMisc.WriteToDebugLogFile("before WTSQuerySessionInformation LoadSessionInformation")
            Dim iRet As Boolean = False
            iRet = NativeMethods.WTSQuerySessionInformation(phServer, iSessionId, NativeMethods.WTS_INFO_CLASS.WTSClientName, ptrInfo, iDataCount)
            Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
            gcMisc.WriteToDebugLogFile("after WTSQuerySessionInformation LoadSessionInformation")
            If iRet Then
                gcMisc.WriteToDebugLogFile("before PtrToStringAuto")
                'Convert the buffer to the String
                oInfo.ClientName = Runtime.InteropServices.Marshal.PtrToStringAuto(ptrInfo)
                gcMisc.WriteToDebugLogFile("after PtrToStringAuto clientname: " & oInfo.ClientName & "")

                ' The buffer must be freed before ptrInfo is reused for the second query, or it
                ' would no longer be reachable to free.
                gcMisc.WriteToDebugLogFile("before WTSFreeMemory LoadSessionInformation 1")
                'Free the allocated memory by WTSQuerySessionInformation method
                NativeMethods.WTSFreeMemory(ptrInfo)
                Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
                gcMisc.WriteToDebugLogFile("after WTSFreeMemory LoadSessionInformation 1")

                ptrInfo = IntPtr.Zero
                iDataCount = 0
            End If
            gcMisc.WriteToDebugLogFile("before WTSQuerySessionInformation")
            iRet = False
            iRet = NativeMethods.WTSQuerySessionInformation(phServer, iSessionId, CType(Convert.ToInt32(NativeMethods.WTS_INFO_CLASS.WTSSessionId), NativeMethods.WTS_INFO_CLASS), ptrInfo, iDataCount)
            Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
            gcMisc.WriteToDebugLogFile("after WTSQuerySessionInformation")
            If iRet Then
                gcMisc.WriteToDebugLogFile("before ReadInt32")
                ' The buffer holds a 4-byte integer; for a named session this is the number that
                ' was asked for, while -1 yields the real number of the current session.
                oInfo.SessionId = Runtime.InteropServices.Marshal.ReadInt32(ptrInfo)
                gcMisc.WriteToDebugLogFile("after ReadInt32 oInfo.SessionId: " & oInfo.SessionId.ToString & "")

                gcMisc.WriteToDebugLogFile("before WTSFreeMemory LoadSessionInformation 2")
                NativeMethods.WTSFreeMemory(ptrInfo)
                Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
                gcMisc.WriteToDebugLogFile("after WTSFreeMemory LoadSessionInformation 2")

                ptrInfo = IntPtr.Zero
                iDataCount = 0
            End If

            ' Handle 0 is the local server, which was never opened, so only a handle from
            ' WTSOpenServer is closed, and only when the OS major version is above 5.
            If System.Environment.OSVersion.Version.Major > 5 AndAlso (CType(phServer, Int64) <> 0) Then    ' > win XP
                gcMisc.WriteToDebugLogFile("before WTSCloseServer LoadSessionInformation")
                NativeMethods.WTSCloseServer(phServer)
                Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
                gcMisc.WriteToDebugLogFile("before WTSCloseServer LoadSessionInformation")
            End If
            gcMisc.WriteToDebugLogFile("before WTSFreeMemory LoadSessionInformation")
            Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
            gcMisc.WriteToDebugLogFile("after WTSFreeMemory LoadSessionInformation")
        Catch ex As Exception
            gcMisc.WriteToDebugLogFile(ex.ToString)
        End Try
        Return oInfo
    End Function

    ''' <summary>
    ''' Decides whether the search can stop: it opens the named machine and asks for the client name
    ''' of the given session number, but uses only whether the call succeeded, not the answer.
    ''' </summary>
    Private Function IsClientMachine(ByVal sServerName As String, ByVal iSessionId As Integer) As Boolean
        Dim ptrInfo As IntPtr = IntPtr.Zero
        Dim iDataCount As Int32
        Dim phServer As Int32
        Dim iRet As Boolean = Nothing
        Try
            'If length of the server name is ZERO then opens the server on which current application is running
            If sServerName.Length = 0 Then
                phServer = 0
            Else
                gcMisc.WriteToDebugLogFile("before WTSOpenServer IsClientMachine")
                phServer = NativeMethods.WTSOpenServer(sServerName)
                Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
                gcMisc.WriteToDebugLogFile("after WTSOpenServer IsClientMachine")
                'Return as success... so that The Client can call manually
                If (phServer = IntPtr.Zero) Then Return True
            End If

            ' A successful query means the machine is itself a session host with that session, so
            ' the function returns False and the caller steps one hop further; a failed one
            ' returns True and ends the search.
            gcMisc.WriteToDebugLogFile("before WTSQuerySessionInformation IsClientMachine")
            iRet = False
            iRet = NativeMethods.WTSQuerySessionInformation(phServer, iSessionId, NativeMethods.WTS_INFO_CLASS.WTSClientName, ptrInfo, iDataCount)
            Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
            gcMisc.WriteToDebugLogFile("after WTSQuerySessionInformation IsClientMachine")

            If System.Environment.OSVersion.Version.Major > 5 AndAlso (CType(phServer, Int64) <> 0) Then    ' > win XP
                gcMisc.WriteToDebugLogFile("before WTSCloseServer IsClientMachine")
                NativeMethods.WTSCloseServer(phServer)
                Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
                gcMisc.WriteToDebugLogFile("after WTSCloseServer IsClientMachine")
            End If

            'Free the allocated memory by WTSQuerySessionInformation method
            gcMisc.WriteToDebugLogFile("before WTSFreeMemory IsClientMachine pBuffer")
            NativeMethods.WTSFreeMemory(ptrInfo)
            Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
            gcMisc.WriteToDebugLogFile("before WTSFreeMemory IsClientMachine pBuffer")

            gcMisc.WriteToDebugLogFile("before WTSFreeMemory IsClientMachine hServer")
            Runtime.InteropServices.Marshal.ThrowExceptionForHR(Marshal.GetLastWin32Error())
            gcMisc.WriteToDebugLogFile("before WTSFreeMemory IsClientMachine hServer")
            'Return success status of API confirm that the same machine in which current application is running 
            Return (Not iRet)
        Catch ex As Exception
            ' After an exception the function reaches End Function and returns False, the Boolean
            ' default, so LoadClientInfo treats it as another hop to follow.
            gcMisc.WriteToDebugLogFile(ex.ToString)
        End Try

    End Function

#Region " Public Properties "

    ''' <summary>
    ''' Reflects the most recent LoadClientInfo run; calling LoadClientInfo again recomputes the
    ''' value.
    ''' </summary>
    Public ReadOnly Property ClientName() As String
        Get
            Return moClientInfo.ClientName
        End Get
    End Property

#End Region

End Class
