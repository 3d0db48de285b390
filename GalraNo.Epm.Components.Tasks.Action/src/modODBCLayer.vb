' Opens the shared database session for the task action component through the gcMisc and gcODBC
' objects held in modPass. InitODBC takes one of two paths, chosen by whether gsDSN is empty. With
' no DSN, it finds the INI file in the Windows directory, adopts the handles stored in glHenv and
' glHdbc, and loads the INI cache. With a DSN, it connects with the stored user and password, then
' reads system preferences and refreshes master data.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.Runtime.InteropServices
Module modODBCLayer

    '***************************************************************************************************************************************
    '
    '   MODULE : NGODBCLayer.bas - NG ODBC Layer
    '
    '   PURPOSE: This module contains all of the database independent ODBC calls that will be called from all
    '             pertinent routines in the application.
    '
    '***************************************************************************************************************************************
    
    
    Public gsINIFileName As String
    Public gsUser As String
    Public Const ngINIFileName As String = "NGConfig.INI"
    Public glHenv As Integer
    Public glHdbc As Integer
    ''' <summary>
    ''' When empty, InitODBC uses the INI file and existing handles; when set, it connects directly
    ''' with gsDBUser and gsDBPassword.
    ''' </summary>
    Public gsDSN As String
    Public gsDBUser As String
    Public gsDBPassword As String
    Public gbSkipMasters As Boolean

    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Public Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As Integer) As Integer

    Public Function InitODBC() As Boolean

        Dim sWinDir As String
        Dim sFileName As New Compatibility.VB6.FixedLengthString(255)
        Dim i As Integer
        Dim st As Short

        InitODBC = False

        'assume failure. for now.
        On Error GoTo Handler

        '----- Set debug value for logging
        sWinDir = ""

        gcMisc.WriteToDebugLogFile("      In NGODBCLayer::InitODBC -- START ")
        If gsDSN = vbNullString Then

            ' The return value is the path length, so zero means failure and the function exits
            ' with False after a message.
            i = GetWindowsDirectory(sFileName.Value, 144)

            If i Then
                ' Cuts the buffer at the first null character and appends the INI name, so a
                ' directory of C:\Windows gives C:\Windows\NGConfig.INI.
                sWinDir = Trim(Left(sFileName.Value, InStr(sFileName.Value, vbNullChar) - 1)) & "\" & ngINIFileName
                gsINIFileName = ngINIFileName
            Else
                gcMisc.ShowMessageBox("Unable to locate " & ngINIFileName & ".", MsgBoxStyle.Critical, "Task Action")
                Exit Function
            End If

            'set filename property for reading the inifile.
            gcMisc.IniFileName = sWinDir
        
        End If

        'set the message box title for the ODBC error messages.
        gcMisc.MessageBoxTitle = "Task Action"

        ' gcMisc is attached before either initialisation call so the ODBC object can use it.
        gcODBC.MMMisc = gcMisc
        '-- Initialize the environment.
        Dim bVersionMismatch As Boolean = False

        If gsDSN = vbNullString Then
            '---  Define the environment handle and initialize the environment.
            gcODBC.Hdbc = glHdbc
            gcODBC.Henv = glHenv
            st = gcODBC.DBInitEnvironment(Nothing, bVersionMismatch)
            ' A status of -1 counts as success throughout this function; any other value leaves
            ' the result False.
            If st <> -1 Then
                Exit Function
            End If

            InitODBC = True

            gcMisc.LoadMicroMedINICache()

        Else

            gcMisc.WriteToDebugLogFile("      In NGODBCLayer::InitODBC -- gsDSN: " & gsDSN)
            gcMisc.WriteToDebugLogFile("      In NGODBCLayer::InitODBC -- DBInitDSN ")
            st = gcODBC.DBInitDSN(gsDSN, gsDBUser, gsDBPassword)
            If st <> -1 Then
                Exit Function
            End If

            InitODBC = True

            '-- Set the Global SkipAutoCalcMasters flag after reading System Preferences.
            gcODBC.ReadSystemPreferences()

            ' Only the CT and ML refreshes below can stop the function; the status from these two
            ' calls is replaced.
            st = gcODBC.DBRefreshMasters("INIT_CT")
            st = gcODBC.DBRefreshMasters("INIT_ML")

            st = gcODBC.DBRefreshMasters("CT")
            If st <> -1 Then
                Exit Function
            End If
            st = gcODBC.DBRefreshMasters("ML")
            ' The error log path is set only after the CT refresh succeeds, and before the ML
            ' status is tested.
            gcMisc.ErrorLogfile = My.Application.Info.DirectoryPath & "\NGODBCError.log"

            If st <> -1 Then
                Exit Function
            End If

        End If

        gcMisc.WriteToDebugLogFile("      In NGODBCLayer::InitODBC -- END ")

        'everything worked.
        Exit Function

' Reached from any runtime error after the On Error line, so every failure of that kind ends with
' a False result and the shared objects torn down.
Handler:
        InitODBC = False
        ExitApp()

    End Function

    ''' <summary>
    ''' Disconnects before clearing gcODBC and gcMisc, so the connection is closed while the object
    ''' still exists; afterwards MMDllSet reports False.
    ''' </summary>
    Private Sub ExitApp()
        Dim st As Short
        st = gcODBC.DBDisconnect()
        gcODBC = Nothing
        gcMisc = Nothing
    End Sub

End Module
