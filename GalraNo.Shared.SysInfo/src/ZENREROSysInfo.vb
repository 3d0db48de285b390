Option Strict Off
Option Explicit On 
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6

' Helper enumerations
Public Enum OperatingSystem
	' non supported OS
	
	ngUnknownOS = 0
	
	' Windows 95 (all versions)
	ngWindows95 = 1
	
	' Windows 98 (all versions)
	ngWindows98 = 2
	
	' Windows ME
	ngWindowsME = 3
	
	' Unknown windows based OS
	ngWindows9X = 4
	
	' Windows NT 4.0 (all versions)
	ngWindowsNT4 = 5
	
	' Windows 2000 (all versions/editions)
	ngWindows2000 = 6
	
	' Windows XP (all versions/editions)
	ngWindowsXP = 7
	
	' Unkown windows NT based OS
	ngWindowsNTBased = 8
	
	' Win32S Subsystem on n16Bit Windows
	ngWindowsWin32s = 9
	
	'Windows Server 2003
	ngWindows2003 = 10
	
	'Windows Vista
	ngWindowsVista = 11
	
End Enum

Public Enum PlatformType
	' Win32S on n16Bt Windows
	ngWin32s = 0
	
	' Win32 on Windows 9x kernel (all flavors)
	ngWin32Windows9x = 1
	
	' Win32 on Windows NT kernel (all flavors)
	ngWin32NT = 2
End Enum

Public Class ZENREROSysInfo
	' retrieving of public or private folders
	
	Const SHGFP_TYPE_CURRENT As Short = 0
	Const S_OK As Short = 0
	
	' Class variables, properties
	Private msOS As String
	''' <summary>
	''' The version parts are kept as strings. With Option Strict Off, the comparisons against
	''' numbers below convert them implicitly.
	''' </summary>
	Private msMajorVersion As String
	Private msMinorVersion As String
	Private msBuildNumber As String
	Private meOSID As OperatingSystem
	Private mePlatformType As PlatformType
	Private msVersion As String
	Private msIPAddress As String
	
	' calling external function to retrieve the path of a special folder
	
	Private Declare Function SHGetFolderPath Lib "shfolder.dll"  Alias "SHGetFolderPathA"(ByVal lHwndOwner As Integer, ByVal lFolder As Integer, ByVal lToken As Integer, ByVal lReserved As Integer, ByVal sPath As String) As Integer
	
	Public ReadOnly Property IPAddress() As String
		Get
			Return msIPAddress
		End Get
	End Property
	
	' returning a value of the enumeration type PlatformType
	Public ReadOnly Property Platform() As PlatformType
		Get
			Return mePlatformType
		End Get
	End Property
	
	' returning windows version as reported by OS VERSION
	Public ReadOnly Property Version() As String
		Get
			Return msVersion
		End Get
	End Property
	
	' returning an OPERATIONSYSTEM identifier
	Public ReadOnly Property OSID() As String
		Get
			' The enum's numeric value is returned as text, so ngWindowsXP gives "7". Renumbering
			' OperatingSystem changes what callers receive.
			Return CInt(meOSID).ToString
		End Get
	End Property
	
	' returning OPERATIONSYSTEM as string
	Public ReadOnly Property OS() As String
		Get
			Return msOS
		End Get
	End Property
	
	' Returning OS MajorVersion
	Public ReadOnly Property MajorVersion() As String
		Get
			Return msMajorVersion
		End Get
	End Property
	
	' Returning OS MinorVersion
	Public ReadOnly Property MinorVersion() As String
		Get
			Return msMinorVersion
		End Get
	End Property
	
	' returning the buildnumber
	Public ReadOnly Property BuildNumber() As String
		Get
			Return msBuildNumber
		End Get
	End Property
	
	''' <summary>
	''' Every property is filled during construction. Calling Initialize again refreshes them from
	''' the current environment.
	''' </summary>
	Public Sub New()
		
		' initialize the class
		Initialize()
		
	End Sub
	
	
	' initializing all the class' members
	Public Sub Initialize()
		
		' get the IP address
		msIPAddress = GetIPAddress()
		
		' we just rely on the OS version reported by the environment
		' without checking for other OS-INFO
		msMajorVersion = System.Environment.OSVersion.Version.Major.ToString
		msMinorVersion = System.Environment.OSVersion.Version.Minor.ToString
		msBuildNumber = System.Environment.OSVersion.Version.Build.ToString
		' The parts are joined as major.minor.build. For example, 5, 1 and 2600 give "5.1.2600".
		msVersion = msMajorVersion & "." & msMinorVersion & "." & msBuildNumber
		
		' processing all OS info to find the different possibilities
		' build a known list of operating systems to analyze
		Select Case My.Computer.Info.OSPlatform
			' OSPlatform yields the PlatformID name as text, so only these exact spellings match.
			' Any other platform falls to Case Else.
			Case "Win32S"
				
				' anything else is not supported (anymore)
				mePlatformType = PlatformType.ngWin32s
				msOS = "Win32s subsystem on 16-bit Windows"
				meOSID = OperatingSystem.ngWindowsWin32s
				
			Case "Win32Windows"
				
				' win32 on a window 95-Me
				mePlatformType = PlatformType.ngWin32Windows9x
				
				' check for several non supported OS
				' windows 95, 98, ME and unknwon versions
				If msMajorVersion = 4 And msMinorVersion = 0 Then
					' Windows 95 non supported OS
					msOS = "Windows 95"
					meOSID = OperatingSystem.ngWindows95
				ElseIf msMajorVersion = 4 And msMinorVersion > 0 And msMinorVersion <> 90 Then 
					' Windows 98 non supported OS
					msOS = "Windows 98"
					meOSID = OperatingSystem.ngWindows98
				ElseIf msMajorVersion = 4 And msMinorVersion = 90 Then 
					' Windows ME non supported OS
					msOS = "Windows ME"
					meOSID = OperatingSystem.ngWindowsME
				Else
					' Unknown WINDOWS 9x non supported OS
					msOS = "Windows 9X (" & msVersion & ")"
					meOSID = OperatingSystem.ngWindows9X
				End If
				
			Case "Win32NT"
				
				' win32 on a windows NT platform
				mePlatformType = PlatformType.ngWin32NT
				
				' either a supported windows NT version
				' Windows NT 4 non supported OS
				If msMajorVersion = 4 Then
					' Windows NT based level
					msOS = "Windows NT 4.0"
					' Major version 4 on the NT kernel matches whatever the minor version is.
					meOSID = OperatingSystem.ngWindowsNT4
				ElseIf msMajorVersion = 5 And msMinorVersion = 0 Then 
					' Windows 2000 supported OS
					msOS = "Windows 2000"
					meOSID = OperatingSystem.ngWindows2000
				ElseIf msMajorVersion = 5 And msMinorVersion = 1 Then 
					' Windows XP supported OS
					msOS = "Windows XP"
					meOSID = OperatingSystem.ngWindowsXP
				ElseIf msMajorVersion = 5 And msMinorVersion = 2 Then 
					' Windows Server 2003 supported OS
					msOS = "Windows 2003"
					meOSID = OperatingSystem.ngWindows2003
				ElseIf msMajorVersion = 6 And msMinorVersion = 0 Then 
					' Windows Vista and Server 2008 supported OS
					msOS = "Windows Vista"
					meOSID = OperatingSystem.ngWindowsVista
				Else
					' unknown WINDOWS NT DERIVED - EQUIVALENT OS
					msOS = "Windows NT Based (" & msVersion & ")"
					meOSID = OperatingSystem.ngWindowsNTBased
				End If
				
			' Platform is not assigned here, so it keeps the value it held before this call
			' (ngWin32s on a fresh instance).
			Case Else
				
				' unknown OS...no version, no build
				msOS = "Unknown OS (" & msVersion & ")"
				meOSID = OperatingSystem.ngUnknownOS
				
		End Select

	End Sub
	
	' function to get the path of a special windows folder
	Public Function GetFolderPath(ByRef eCSIDL As CSIDL_VALUES) As String
		Dim lRC As Integer
		' The API writes into the caller's buffer and cannot grow it, so the buffer is pre-sized
		' to 255 characters.
		Dim sBuffer As New FixedLengthString(255)
		
		' A token of -1 asks for the Default User's folder rather than the current user's.
		' SHGFP_TYPE_CURRENT requests the folder's present location, not its default one.
		lRC = SHGetFolderPath(0, CInt(eCSIDL), -1, SHGFP_TYPE_CURRENT, sBuffer.Value)
		If lRC = S_OK Then
			' The path ends at the first null character, and the padding after it is dropped.
			GetFolderPath = Left(sBuffer.Value, InStr(sBuffer.Value, vbNullChar) - 1)
		Else
			' Any non-zero return code yields Nothing instead of a path.
			GetFolderPath = vbNullString
		End If
		
	End Function
	
	
	Public Sub CallBackIPAddress(ByVal objIn As Object)
		
		' to resolve the asychronous callback of getting the IP address
		' we don't need an implementation here
		
		
	End Sub
	
	Public Function GetIPAddress() As String
		
		' the first IP version 4 address of this machine's host name
		GetIPAddress = vbNullString
		For Each oAddress As System.Net.IPAddress In System.Net.Dns.GetHostAddresses(System.Net.Dns.GetHostName())
			If oAddress.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
				GetIPAddress = oAddress.ToString
				Exit For
			End If
		Next
		
	End Function
	
End Class
