Option Strict Off
Option Explicit On

''' <summary>
''' Holds process-wide connection state shared by the component; InitODBC fills it and ExitApp tears
''' it down.
''' </summary>
Friend Module modODBCLayer

    ''' <summary>
    ''' Bare file name; in INI mode InitODBC joins it to the Windows directory to form the full
    ''' path.
    ''' </summary>
    Public Const ngINIFileName As String = "NGConfig.INI"

    ' When running against a DSN the ngINIFileName
    Public gsINIFileName As String


    ' The current user of GalraNo program
    Public gsUser As String

    ''' <summary>
    ''' Read only in INI mode, where they are handed to gcODBC before DBInitEnvironment.
    ''' </summary>
    Public glHenv As Integer
    Public glHdbc As Integer

    ''' <summary>
    ''' An empty value selects INI mode; any other value makes InitODBC connect through this DSN
    ''' with gsDBUser and gsDBPassword.
    ''' </summary>
    Public gsDSN As String
    Public gsDBUser As String
    Public gsDBPassword As String

    ' A flag to indicate SQLGetTableNames should read the WH masters and not use the defaults, i.e. 
    ' we are in the refresh master process
    Public gbSkipMasters As Boolean

    Public Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' ANSI entry point; the caller must supply a buffer already sized to hold the path.
    ''' </summary>
    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    ''' <summary>
    ''' Returns True once a connection call returns -1, and False when the Windows directory cannot
    ''' be read or the connection call returns anything else.
    ''' </summary>
    Function InitODBC() As Boolean

        Dim lRetVal As Short
        Dim sWindowsDir As String
        ' The API writes into this caller-allocated buffer; 255 characters leaves room beyond the
        ' 144 passed as its size.
        Dim sPath As New VB6.FixedLengthString(255)
        Dim bOk As Boolean

        sWindowsDir = ""
        bOk = False

        ' Any runtime error from here on lands at L1, which returns bOk as it stands at that
        ' moment.
        On Error GoTo L1

        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.WriteToDebugLogFile. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcMisc.WriteToDebugLogFile("      In NGODBCLayer::InitODBC -- START ")

        ' Get Windows Directory path, i.e. \WINDOWS
        If gsDSN = vbNullString Then
            ' GetWindowsDirectory returns the path length and zero on failure, so any nonzero
            ' result counts as success.
            If GetWindowsDirectory(sPath.Value, 144) Then
                ' If we are using the INI file: make sure the application knows the path to it
                sWindowsDir = CStr(Trim(Left(sPath.Value, InStr(sPath.Value, Chr(0)) - 1)) & "\" & ngINIFileName)
                ' Holds only the bare name, while gcMisc.IniFileName receives the full path.
                gsINIFileName = ngINIFileName
            Else
                ' if we can't find it, we still can't show a debug message
                gcMisc.ShowMessageBox(String.Concat("Unable to locate the Windows directory for ", ngINIFileName, "."), MsgBoxStyle.Critical, "GalraNo")
                ' Leaves before gcODBC is touched, so the function returns False.
                Exit Function
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.IniFileName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            gcMisc.IniFileName = sWindowsDir
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.MessageBoxTitle. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcMisc.MessageBoxTitle = "GalraNo"
        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.MMMisc. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gcODBC.MMMisc = gcMisc

        ' Success is reported only after the connection call returns -1.
        bOk = False

        If gsDSN = vbNullString Then
            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.Hdbc. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            gcODBC.Hdbc = glHdbc
            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.Henv. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            gcODBC.Henv = glHenv

            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBInitEnvironment. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            lRetVal = gcODBC.DBInitEnvironment(Nothing, False)
            ' Only -1 is accepted; any other return leaves InitODBC False with no disconnect.
            If lRetVal <> -1 Then
                Exit Function
            End If

            ' Set before the cache load, so an error raised there reaches L1 with True.
            bOk = True
            'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.LoadZendeZaINICache. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            gcMisc.LoadMicroMedINICache()
        Else
            '     Use DataServer
            'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.WriteToDebugLogFile. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            gcMisc.WriteToDebugLogFile("      In NGODBCLayer::InitODBC -- gsDSN: " & gsDSN)

            'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.WriteToDebugLogFile. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            gcMisc.WriteToDebugLogFile("      In NGODBCLayer::InitODBC -- DBInitDSN ")
            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBInitDSN. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            lRetVal = gcODBC.DBInitDSN(gsDSN, gsDBUser, gsDBPassword)

            If lRetVal <> -1 Then
                Exit Function

            End If

            ' Set before the master refreshes, so an error raised during them reaches L1 with
            ' True.
            bOk = True
            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.ReadSystemPreferences. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            gcODBC.ReadSystemPreferences()
            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBRefreshMasters. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            lRetVal = gcODBC.DBRefreshMasters("INIT_CT")
            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBRefreshMasters. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            lRetVal = gcODBC.DBRefreshMasters("INIT_ML")
            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBRefreshMasters. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            lRetVal = gcODBC.DBRefreshMasters("CT")
            ' Only the CT refresh result is tested here; the INIT_CT and INIT_ML returns are
            ' overwritten before any check.
            If lRetVal <> -1 Then
                GoTo L0
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBRefreshMasters. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            lRetVal = gcODBC.DBRefreshMasters("ML")
            'UPGRADE_WARNING: My.Application has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ErrorLogfile. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            gcMisc.ErrorLogfile = CType(My.Application.Info.DirectoryPath & "\NGODBCError.log", String)
        End If

        ' In INI mode lRetVal is always -1 by here; in DSN mode it carries the ML refresh result.
        If lRetVal <> -1 Then
            GoTo L0
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.WriteToDebugLogFile. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            gcMisc.WriteToDebugLogFile("      In NGODBCLayer::InitODBC -- END ")
        End If

        InitODBC = bOk
        ' Without this exit, control would run into L0 and disconnect.
        Exit Function

L0:
        ' No Exit Function follows, so execution continues into L1.
        bOk = False
        ExitApp()
L1:
        InitODBC = bOk
    End Function

    ''' <summary>
    ''' Disconnects and leaves both shared objects Nothing.
    ''' </summary>
    Private Sub ExitApp()

        Dim lExitRC As Short
        ' The disconnect result is not checked.
        lExitRC = gcODBC.DBDisconnect()

        gcODBC = Nothing
        gcMisc = Nothing

    End Sub
End Module
