' Sets up the global ODBC connection: InitODBC either points gcMisc at an INI file in the Windows
' directory and initialises with the stored handles, or connects to gsDSN with the stored user and
' password and refreshes master data. It reads module globals that callers set first. On a runtime
' error it returns False and ExitApp disconnects.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Scanner

Module modODBCLayer
    Public Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As Integer) As Integer

    Public Const ngINIFileName As String = "NGConfig.INI"
    Public gsINIFileName As String

    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Public gsUser As String
    Public glHenv As Integer
    Public glHdbc As Integer ' Handle to the database connection
    Public gsDSN As String ' Data Source Name to Connect to
    Public gsDBUser As String ' Name of the Database User
    Public gsDBPassword As String ' Password of the Database User
    Public gbSkipMasters As Boolean

    Public Function InitODBC() As Boolean
        Dim sINI As FixedLengthString
        Dim sINIFile As String
        Dim lLen As Integer
        Dim iRet As Short
        Dim bSkipMasters As Boolean

        sINI = New FixedLengthString(255)
        sINIFile = ""
        InitODBC = False

        On Error GoTo procError

        ' An empty gsDSN selects INI-based setup, and the same test below picks reuse of the
        ' existing handles.
        If gsDSN = vbNullString Then
            ' Get the Windows Directory
            lLen = GetWindowsDirectory(sINI.Value, 144)
            If lLen Then
                ' Keeps the text before the first null character and appends the INI name, e.g.
                ' "C:\Windows" gives "C:\Windows\NGConfig.INI"; gsINIFileName keeps only the bare
                ' name.
                sINIFile = Trim(Left(sINI.Value, InStr(sINI.Value, Chr(0)) - 1)) & "\" & ngINIFileName
                gsINIFileName = ngINIFileName
            Else
                gcMisc.ShowMessageBox("Unable to locate " & ngINIFileName & ".", vbCritical, "GalraNo Person Lookup")
                Exit Function
            End If

            gcMisc.IniFileName = sINIFile

        End If
        gcMisc.MessageBoxTitle = "GalraNo Person Lookup"

        ' Give the Odbc class the address of the MiscClass
        gcODBC.MMMisc = gcMisc
        bSkipMasters = False

        If gsDSN = vbNullString Then
            gcODBC.Hdbc = glHdbc
            gcODBC.Henv = glHenv

            iRet = gcODBC.DBInitEnvironment(Nothing, False)
            ' Only -1 sets the result True and loads the INI cache.
            If iRet = -1 Then
                InitODBC = True
                Call gcMisc.LoadMicroMedINICache()
            Else
                Exit Function
            End If
        Else
            iRet = gcODBC.DBInitDSN(gsDSN, gsDBUser, gsDBPassword)
            If iRet = -1 Then
                InitODBC = True
                ' The INIT_CT and INIT_ML results are replaced by the next call; only the CT
                ' result decides whether ML is refreshed.
                iRet = gcODBC.DBRefreshMasters("INIT_CT")
                iRet = gcODBC.DBRefreshMasters("INIT_ML")
                iRet = gcODBC.DBRefreshMasters("CT")
                If iRet = -1 Then
                    iRet = gcODBC.DBRefreshMasters("ML")
                    gcMisc.ErrorLogfile = My.Application.Info.DirectoryPath & "\NGODBCError.log"
                Else
                    Exit Function
                End If
            Else
                Exit Function
            End If

        End If

        Exit Function

' ExitApp sets gcODBC and gcMisc to Nothing, so any later use needs new instances.
procError:
        InitODBC = False
        Call ExitApp()

    End Function

    Private Sub ExitApp()
        Dim iRet As Short

        iRet = gcODBC.DBDisconnect()
        gcODBC = Nothing
        gcMisc = Nothing

    End Sub
End Module
