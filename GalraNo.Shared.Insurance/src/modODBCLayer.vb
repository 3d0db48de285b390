' Holds connection settings shared across the insurance program and prepares a database layer
' object from them. InitODBC picks its path from gsDSN. When gsDSN is empty, it points the helper
' object at the INI file in the Windows directory and initialises the environment with the global
' handles. Otherwise it connects to that DSN with the stored credentials and refreshes master
' data. The globals must be filled before the call.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Module modODBCLayer

    Public Const ngMessageBoxTitle As String = "Insurance Maintenance"
    Public Const ngINIFileName As String = "NGConfig.INI"
    Public gsINIFileName As String = ""
    Public gsUser As String = ""
    Public gsDSN As String = ""
    Public gsDBUser As String = ""
    Public gsDBPassword As String = ""
    Public glHenv As Integer
    Public glHdbc As Integer

    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As Integer) As Integer

    Function InitODBC(ByRef oMisc As MITAREXMisc, ByRef oODBC As NGEPMCDB) As Boolean

        Dim errCode As Short
        Dim sFile As New VB6.FixedLengthString(255)
        Dim sWinDirName As String = ""

        InitODBC = False

        On Error GoTo ExitFunction


        If gsDSN = vbNullString Then
            ' GetWindowsDirectory returns the path length, so zero means failure; the buffer text
            ' is cut at its first null character before the file name is appended.
            If GetWindowsDirectory(sFile.Value, 144) Then
                sWinDirName = Trim(Left(sFile.Value, InStr(sFile.Value, vbNullChar) - 1)) & "\" & ngINIFileName
                gsINIFileName = ngINIFileName
            Else
                oMisc.ShowMessageBox("Unable to locate " & ngINIFileName & ".", MsgBoxStyle.Critical, ngMessageBoxTitle)
                Exit Function
            End If

            oMisc.IniFileName = sWinDirName
        End If

        oMisc.MessageBoxTitle = ngMessageBoxTitle
        oODBC.MMMisc = oMisc
        Dim bTempCT As Boolean = False

        If gsDSN = vbNullString Then
            oODBC.Hdbc = glHdbc
            oODBC.Henv = glHenv
            errCode = oODBC.DBInitEnvironment(Nothing, False)
            ' The layer reports success as -1; any other code leaves the result False.
            If errCode <> -1 Then
                Exit Function
            End If
            InitODBC = True
            oMisc.LoadMicroMedINICache()
        Else
            errCode = oODBC.DBInitDSN(gsDSN, gsDBUser, gsDBPassword)
            If errCode <> -1 Then
                Exit Function
            End If

            InitODBC = True

            errCode = oODBC.DBRefreshMasters("INIT_CT")
            ' These two results are overwritten without being checked; only the CT and ML
            ' refreshes can cause an early exit.
            errCode = oODBC.DBRefreshMasters("INIT_ML")

            errCode = oODBC.DBRefreshMasters("CT")
            If errCode <> -1 Then Exit Function

            errCode = oODBC.DBRefreshMasters("ML")

            '' set up base settings for ODBC log file
            oMisc.ErrorLogfile = My.Application.Info.DirectoryPath & "\NGODBCError.log"

            If errCode <> -1 Then Exit Function

        End If


        Exit Function
ExitFunction:
        InitODBC = False
        oODBC.DBDisconnect()
        ' Both parameters are ByRef, so a runtime error also clears the caller's variables.
        oODBC = Nothing
        oMisc = Nothing

    End Function

End Module
