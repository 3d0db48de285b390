Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Module modODBCLayer
    ' SHARED DBLAUNCHER MODULE
    '
    ' MODULE CONSTANTS
    Public Const ngINIFileName As String = "NGConfig.INI" 'used for odbc error ini file
    ' MODULE VARIABLES
    Public glHdbc As Integer 'DB HANDLE SHOULD POINT AT A CONNECTION SOMEWHERE
    Public glHenv As Integer 'SHARED DB ENVIRONMENT STRUCTURE
    '
    '--> Declare Functions
    '
    Private Declare Function GetWindowsDirectory Lib "kernel32"  Alias "GetWindowsDirectoryA"(ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    '
    '--> External Functions
    '
    Public Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As Integer) As Integer

    ''' <summary>
    ''' Without a DSN, the connection details come from "Source1" in NGConfig.INI in the Windows
    ''' directory. With a DSN, that DSN is opened using sUID and sPWD. A return code of -1 means
    ''' success. A runtime error jumps to InitODBC_ and returns the default False.
    ''' </summary>
    Public Function InitODBC(Optional ByRef sDSN As String = "", Optional ByRef sUID As String = "", Optional ByRef sPWD As String = "") As Boolean
        Dim iReturnCode As Short
        Dim sDBIniFile As String
        Dim buf As New VB6.FixedLengthString(255)
        Dim i As Integer
        Dim blnCloseOnFail As Boolean
        '
        Dim bDSNAlreadyOpen As Boolean

        sDBIniFile = ""
        blnCloseOnFail = False

        On Error GoTo InitODBC_

        '
        '--> Find IniFile

        i = GetWindowsDirectory(buf.Value, 144)
        ' The path is cut at the first null character. For example, "C:\Windows" gives
        ' "C:\Windows\NGConfig.INI".
        If i Then sDBIniFile = Trim((VB.Left(buf.Value, InStr(buf.Value, Chr(0)) - 1))) & "\" & ngINIFileName : gsINIFileName = ngINIFileName
        ' A zero return means the directory lookup failed. blnCloseOnFail is still False here.
        If i = 0 Then i = MsgBox("Unable to locate " & sDBIniFile & ".", vbCritical + vbOKOnly, "GalraNo Report Server") : InitODBC = blnCloseOnFail : Exit Function
        '
        '--> Find and Initialize ODBC Layer
        '
        gobjMisc.IniFileName = sDBIniFile
        gobjMisc.MessageBoxTitle = "GalraNo Report Server"
        gobjODBC.MMMisc = gobjMisc
        '
        '--> if DSNs are passed then initialize those DSNs
        '    if not pass the system odbc
        '

        bDSNAlreadyOpen = False

        ' An empty sDSN uses the shared glHdbc/glHenv handles and the INI data source.
        If sDSN = vbNullString Then
            gobjODBC.Hdbc = glHdbc
            gobjODBC.Henv = glHenv
            '
            '--> initialize ODBC layer
            '
            Dim sSourse As String = "Source1"

            GetDataSourceInfo(sDBIniFile, sSourse, gsDSN, gsUser, gsPassword)
            iReturnCode = gobjODBC.DBInitEnvironment(vbNullString, bDSNAlreadyOpen)
            If iReturnCode <> -1 Then InitODBC = False : Exit Function

        Else
            iReturnCode = gobjODBC.DBInitDSN(sDSN, sUID, sPWD)
            If iReturnCode <> -1 Then InitODBC = False : Exit Function
        End If
        '
        '--> initialize items for the dbLauncher object... at this point your
        '    dbLauncher object should be ready to run any Database Launcher process.
        '
        blnCloseOnFail = True
        ' The INIT_CT and INIT_ML results are overwritten without being checked. Only the CT and
        ' ML results decide the early exit.
        iReturnCode = gobjODBC.DBRefreshMasters("INIT_CT")
        iReturnCode = gobjODBC.DBRefreshMasters("INIT_ML")
        iReturnCode = gobjODBC.DBRefreshMasters("CT")
        If iReturnCode <> -1 Then InitODBC = blnCloseOnFail : Exit Function
        iReturnCode = gobjODBC.DBRefreshMasters("ML")
        If iReturnCode <> -1 Then InitODBC = blnCloseOnFail : Exit Function
        InitODBC = blnCloseOnFail

InitODBC_:
        Exit Function
    End Function
End Module
