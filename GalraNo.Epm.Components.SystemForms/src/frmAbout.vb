' Shows a modal About dialog that fills its labels from the injected service objects and from
' single-row database queries, and offers links for SQL logging, the SQL log viewer, web pages and
' Windows System Information. The constructor stores the four services, and the Load handler then
' runs in a fixed order: images and background first, then label styling, then user, role and
' version lookups. StartSysInfo reads the System Information program path from HKEY_LOCAL_MACHINE
' through GetKeyValue and launches it. Hover handlers swap link colours between the two colour
' fields.
Imports System.Drawing
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PlayBook
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Utilities

Imports Microsoft.Win32
Imports GalraNo.Epm.Utilities.HyperlinkHelper
Imports GalraNo.Shared.Licensing.License

Friend Class frmAbout
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Services passed to the constructor; every lookup, message box and status call on this form
    ''' goes through them, so they must be set before Load runs.
    ''' </summary>
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mcSecurity As MITAREXSecurity
    Private mcPlaybook As MITAREXPlayBook

    ''' <summary>
    ''' Registry access-right masks for RegOpenKeyEx; GetKeyValue opens keys with KEY_QUERY_VALUE
    ''' only.
    ''' </summary>
    Private Const READ_CONTROL As Integer = &H20000
    Private Const KEY_QUERY_VALUE As Short = &H1S
    Private Const KEY_SET_VALUE As Short = &H2S
    Private Const KEY_CREATE_SUB_KEY As Short = &H4S
    Private Const KEY_ENUMERATE_SUB_KEYS As Short = &H8S
    Private Const KEY_NOTIFY As Short = &H10S
    Private Const KEY_CREATE_LINK As Short = &H20S
    Private Const KEY_ALL_ACCESS As Double = (KEY_QUERY_VALUE Or KEY_SET_VALUE Or KEY_CREATE_SUB_KEY Or KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY Or KEY_CREATE_LINK Or READ_CONTROL)
    ''' <summary>
    ''' Predefined root handle value passed as KeyRoot to GetKeyValue.
    ''' </summary>
    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002

    Private Const ERROR_SUCCESS As Short = 0
    Private Const REG_SZ As Short = 1 ' Unicode nul terminated string
    Private Const REG_DWORD As Short = 4 ' 32-bit number
    ''' <summary>
    ''' Two registry locations: the first key holds the folder that contains the System Information
    ''' program, and the second holds the program's full path.
    ''' </summary>
    Private Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
    Private Const gREGVALSYSINFOLOC As String = "MSINFO"
    Private Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
    Private Const gREGVALSYSINFO As String = "PATH"
    ''' <summary>
    ''' Link colours: hover colour on mouse enter, normal colour on mouse leave.
    ''' </summary>
    Private mclrLinkHover As System.Drawing.Color = System.Drawing.Color.Blue
    Private mclrLink As System.Drawing.Color = System.Drawing.Color.White

    ''' <summary>
    ''' The ANSI API variants are declared, so string arguments are marshalled as single-byte text
    ''' and lpData acts as a caller-owned buffer the API writes into.
    ''' </summary>
    Private Declare Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    Private Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
    Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer

    ''' <summary>
    ''' Reads one value under KeyRoot\KeyName and returns True with the text in KeyVal, or False
    ''' with KeyVal cleared; the handle is closed on both paths.
    ''' </summary>
    Private Function GetKeyValue(ByVal KeyRoot As Integer, ByVal KeyName As String, ByVal SubKeyRef As String, ByRef KeyVal As String) As Boolean
        Dim i As Integer 'Loop Counter
        Dim rc As Integer 'Return Code
        Dim hKey As Integer 'Handle To An Open Registry Key
        Dim tmpVal As String 'Temporary Storage For A Registry Key Value
        Dim KeyValType As Integer 'Data Type Of A Registry Key
        Dim KeyValSize As Integer ' Size Of Registry Key Variable
        '------------------------------------------------------------
        ' Open RegKey Under KeyRoot {HKEY_LOCAL_MACHINE...}"
        '------------------------------------------------------------
        rc = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_QUERY_VALUE, hKey) ' Open Registry Key

        ' Any non-zero return code is a failure and goes to the cleanup path.
        If rc <> ERROR_SUCCESS Then GoTo GetKeyError ' Handle Error...

        '------------------------------------------------------------
        ' Get Registry Key Value...
        '------------------------------------------------------------
        tmpVal = New String(ChrW(0), 1024) ' Allocate Variable Space
        ' KeyValSize goes in as the buffer size and comes back as the byte count written.
        KeyValSize = 1024 ' Mark Variable Size

        ' The buffer is pre-filled with nulls so the API has room to write up to 1024 bytes.
        rc = RegQueryValueEx(hKey, SubKeyRef, 0, KeyValType, tmpVal, KeyValSize) ' Get/Create Key Value

        If rc <> ERROR_SUCCESS Then GoTo GetKeyError ' Handle Errors

        ' Trims to the returned length; for example a 5-character string stored with its null
        ' gives KeyValSize 6, character 6 is null, and the first 5 characters are kept.
        If Asc(Mid(tmpVal, KeyValSize, 1)) = 0 Then ' Win95 Adds Null Terminated String...
            tmpVal = Strings.Left(tmpVal, KeyValSize - 1) ' Null Found, Extract From String
        Else ' WinNT Does NOT Null Terminate String...
            tmpVal = Strings.Left(tmpVal, KeyValSize) ' Null Not Found, Extract String Only
        End If
        '------------------------------------------------------------
        ' Determine Key Value Type For Conversion...
        '------------------------------------------------------------
        Select Case KeyValType ' Search Data Types...
            ' Types other than REG_SZ and REG_DWORD leave KeyVal untouched while still returning
            ' True.
            Case REG_SZ ' String Registry Key Data Type
                KeyVal = tmpVal
            Case REG_DWORD ' Double Word Registry Key Data Type
                ' Walks the bytes from last to first so the high-order byte of the little-endian
                ' number comes first in the hex text; it appends to whatever KeyVal held on entry,
                ' and StartSysInfo passes String.Empty.
                For i = Len(tmpVal) To 1 Step -1 ' Convert Each Bit
                    KeyVal = KeyVal & Hex(Asc(Mid(tmpVal, i, 1))) ' Build Value Char. By Char.
                Next
                ' The "&h" prefix makes the hex text readable as a number by the VB6 compatibility
                ' Format call.
                KeyVal = Microsoft.VisualBasic.Compatibility.VB6.Format("&h" & KeyVal)
        End Select

        ' The function value is set before closing the key, so the close's return code does not
        ' affect the result.
        GetKeyValue = True ' Return Success
        rc = RegCloseKey(hKey) ' Close Registry Key
        Exit Function ' Exit

' Reached when the open or the query fails.
GetKeyError: ' Cleanup After An Error Has Occured...
        KeyVal = vbNullString ' Set Return Val To Empty String
        GetKeyValue = False ' Return Failure
        rc = RegCloseKey(hKey) ' Close Registry Key
    End Function

    ''' <summary>
    ''' Finds the System Information program through the registry and starts it, showing a message
    ''' box if the lookup, the file check or the launch fails.
    ''' </summary>
    Private Sub StartSysInfo()
        ' The error handler also catches a failing Shell call, so every failure ends in the same
        ' message.
        On Error GoTo SysInfoErr

        Dim SysInfoPath As String = String.Empty

        ' Try To Get System Info Program Path\Name From Registry...
        If GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFO, gREGVALSYSINFO, SysInfoPath) Then
            ' Try To Get System Info Program Path Only From Registry...
        ElseIf GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFOLOC, gREGVALSYSINFOLOC, SysInfoPath) Then
            ' Validate Existance Of Known 32 Bit File Version
            If Dir(SysInfoPath & "\MSINFO32.EXE") <> "" Then
                ' The second key holds only a folder, so the program name is appended once Dir
                ' confirms the file exists there.
                SysInfoPath = SysInfoPath & "\MSINFO32.EXE"

                ' Error - File Can Not Be Found...
            Else
                GoTo SysInfoErr
            End If
            ' Error - Registry Entry Can Not Be Found...
        Else
            GoTo SysInfoErr
        End If

        Dim taskid As Double
        ' Window style 1 starts the program in a normal window with focus; the returned task id is
        ' not used afterwards.
        taskid = Shell(SysInfoPath, 1)

        Exit Sub

SysInfoErr:
        mcMisc.ShowMessageBox("System Information Is Unavailable At This Time.", MsgBoxStyle.OkOnly, "")
    End Sub
    ''' <summary>
    ''' Stores the services used by Load and the handlers; InitializeComponent must run first so the
    ''' designer controls exist.
    ''' </summary>
    Public Sub New(oMisc As MITAREXMisc, oODBC As NGEPMCDB, oSecurity As MITAREXSecurity, oPlaybook As MITAREXPlayBook)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcSecurity = oSecurity
        mcPlaybook = oPlaybook
    End Sub

    ''' <summary>
    ''' Shows the form modally, so Go returns only after the dialog closes.
    ''' </summary>
    Public Sub Go()
        ShowDialog()
    End Sub
    ''' <summary>
    ''' Styles the value labels black on white and raises them and the logo above the background
    ''' image set in MMFormUseObjects; practice and enterprise names are passed through ClipText
    ''' together with their target labels.
    ''' </summary>
    Private Sub MMPositionControls()
        imgLogo.Location = New System.Drawing.Point(21, 20)
        imgLogo.BringToFront()
        lblDBuild.BackColor = System.Drawing.Color.White
        lblDBuild.ForeColor = System.Drawing.Color.Black
        lblDBuild.BringToFront()
        lblDPractice.BackColor = System.Drawing.Color.White
        lblDPractice.ForeColor = System.Drawing.Color.Black
        lblDPractice.Text = mcMisc.ClipText(mcMisc.PracticeName, lblDPractice)
        lblDPractice.BringToFront()
        lblDEnterprise.BackColor = System.Drawing.Color.White
        lblDEnterprise.ForeColor = System.Drawing.Color.Black
        ' The enterprise name comes from DBGetCodeFileDesc, keyed by mcMisc.EnterpriseID, using
        ' the table and columns listed in the first argument.
        lblDEnterprise.Text = mcMisc.ClipText(mcODBC.DBGetCodeFileDesc("mf_enterprise,enterprise_name,enterprise_id", mcMisc.EnterpriseID, 0, Nothing), lblDEnterprise)
        lblDEnterprise.BringToFront()
        lblDUser.BackColor = System.Drawing.Color.White
        lblDUser.ForeColor = System.Drawing.Color.Black
        lblDUser.BringToFront()
        lblDRole.BackColor = System.Drawing.Color.White
        lblDRole.ForeColor = System.Drawing.Color.Black
        lblDRole.BringToFront()
        lblDFileVersion.BackColor = System.Drawing.Color.White
        lblDFileVersion.ForeColor = System.Drawing.Color.Black
        lblDFileVersion.BringToFront()
        lblDKBMVersion.BackColor = System.Drawing.Color.White
        lblDKBMVersion.ForeColor = System.Drawing.Color.Black
        lblDKBMVersion.BringToFront()
        lblDMedicationVersion.BackColor = System.Drawing.Color.White
        lblDMedicationVersion.ForeColor = System.Drawing.Color.Black
        lblDMedicationVersion.BringToFront()

        lblDMSSQLServer.BackColor = System.Drawing.Color.White
        lblDMSSQLServer.ForeColor = System.Drawing.Color.Black
        lblDMSSQLServer.BringToFront()

        lblCopyright.BackColor = System.Drawing.Color.Black
        lblCopyright.ForeColor = System.Drawing.Color.White
        lblCopyright.BringToFront()
        ' The link text reflects the current LogSQLtoFile state; lnkLogSQL_Click keeps it in step
        ' when toggled.
        With lnkLogSQL
            If mcODBC.LogSQLtoFile Then
                .Text = "SQL Logging is Enabled"
            Else
                .Text = "SQL Logging is Disabled"
            End If
        End With
        cmdClose.BringToFront()
    End Sub

    ''' <summary>
    ''' Picks the logo by product id, using the general logo for any product other than the two
    ''' tested; the window title changes only for those two, otherwise the designer title stays.
    ''' </summary>
    Private Sub MMFormUseObjects()

        Me.BackgroundImage = Images.MITAREXImages.LoadImageBitmap(188)
        If mcSecurity.ProductID = Product.ngICS Then
            Images.MITAREXImages.SetupImage(imgLogo, "ABOUTICS")
        ElseIf mcSecurity.ProductID = Product.ngDashboard Then
            Images.MITAREXImages.SetupImage(imgLogo, "ABOUTDASH")
        Else
            Images.MITAREXImages.SetupImage(imgLogo, "ABOUTEPM")
        End If
        ' Separate normal and hover images for the close button.
        cmdClose.ImageReg = Images.MITAREXImages.LoadImageBitmap(675)
        cmdClose.ImageHover = Images.MITAREXImages.LoadImageBitmap(676)

        If mcSecurity.ProductID = Product.ngICS Then
            Me.Text = "About GalraNo ICS"
        ElseIf mcSecurity.ProductID = Product.ngDashboard Then
            Me.Text = "About GalraNo Dashboard"
        End If
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows a wait cursor while the lookups run, then restores it; images must load before
    ''' MMPositionControls brings the labels to the front.
    ''' </summary>
    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        MMFormUseObjects()
        MMPositionControls()
        MMGetUserAndRole()
        GetProdDesc()
        ' Cleared so the label starts empty before GetKBMVersion tries to fill it.
        lblDKBMVersion.Text = vbNullString
        GetKBMVersion()
        GetMedicVersion()

        ' Shows the database name of the current connection.
        lblDMSSQLServer.Text = mcODBC.GetDataBaseClient.DBConnection.Database
        mcPlaybook.MMStatusMsg(0, vbNullString)
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills build, user and role labels; the user label reads as the looked-up name followed by
    ''' the user id in parentheses.
    ''' </summary>
    Private Sub MMGetUserAndRole()
        lblDBuild.Text = mcMisc.PackageVersion
        lblDUser.Text = String.Empty
        lblDUser.Text = mcMisc.ClipText(mcODBC.DBGetCodeFileDesc("mf_user_mstr, first_name, mi,last_name, user_id", mcMisc.User, 16, Nothing) & " (" & mcMisc.User & ")", lblDUser)

        lblDRole.Text = String.Empty
        lblDRole.Text = mcMisc.ClipText(mcSecurity.GroupNames, lblDRole)
    End Sub
    ''' <summary>
    ''' Queries the newest description in version for product 'EPM' by create_timestamp; oData(1)
    ''' names the label that DBTransSingle is given as the target, and index 0 is not set.
    ''' </summary>
    Private Sub GetProdDesc()
        With mcODBC
            Dim oData(1) As Object
            Dim oTrans As MITAREXTransType = New MITAREXTransType

            With oTrans
                .Trans = "select top 1"
                .Table = "version"
                .Columns = "description"
                .Where = "Where product_id = 'EPM'"
                .OrderBy = "order by create_timestamp desc"
                .Timestamp = "NONE"
                oData(1) = lblDFileVersion
            End With

            mcMisc.Process(.DBTransSingle(oData, oTrans, Nothing))

        End With
    End Sub
    ''' <summary>
    ''' Same query pattern as GetProdDesc, reading the version column for product 'KBM' into
    ''' lblDKBMVersion.
    ''' </summary>
    Private Sub GetKBMVersion()
        With mcODBC
            Dim oData(1) As Object
            Dim oTrans As MITAREXTransType = New MITAREXTransType

            With oTrans
                .Trans = "select top 1"
                .Table = "version"
                .Columns = "version"
                .Where = "Where product_id = 'KBM'"
                .OrderBy = "order by create_timestamp desc"
                .Timestamp = "NONE"

                oData(1) = lblDKBMVersion
            End With

            mcMisc.Process(.DBTransSingle(oData, oTrans, Nothing))

        End With
    End Sub
    ''' <summary>
    ''' Reads the newest installed medication update whose status is 9 and whose version is either 6
    ''' characters long or ends in "-M".
    ''' </summary>
    Private Sub GetMedicVersion()
        With mcODBC
            Dim oData(1) As Object
            Dim oTrans As MITAREXTransType = New MITAREXTransType

            With oTrans
                .Trans = "select top 1"
                .Table = "med_update_status"
                .VarColumns = "update_version"
                .Where = "Where update_status = 9 and (LEN(update_version) =6 or right(update_version,2) = '-M')"
                .OrderBy = "order by install_date desc"
                .Timestamp = "NONE"
            End With

            ' No target control is given here, so the value is read back from oTrans.Vars(1)
            ' instead.
            mcMisc.Process(.DBTransSingle(oData, oTrans, Nothing))

            If Not String.IsNullOrEmpty(oTrans.Vars(1)) Then
                ' Rearranges the text as characters 5–6, a dash, then characters 1–4; for example
                ' "123456" becomes "56 - 1234".
                lblDMedicationVersion.Text = Mid(oTrans.Vars(1), 5, 2) & " - " & Mid(oTrans.Vars(1), 1, 4)
            Else
                lblDMedicationVersion.Text = vbNullString
            End If

        End With
    End Sub

    ''' <summary>
    ''' Message entry point; only mmWRClose is handled, and it closes the form, while other ids are
    ''' ignored.
    ''' </summary>
    Public Sub CCOWProcessMessage(ByRef MsgID As QBCalls, ByRef objCaller As Object, ParamArray avParms() As Object)
        Select Case MsgID
            Case QBCalls.mmWRClose
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Flips LogSQLtoFile and sets the link text to the new state.
    ''' </summary>
    Private Sub lnkLogSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkLogSQL.Click
        If mcODBC.LogSQLtoFile Then
            lnkLogSQL.Text = "SQL Logging is Disabled"
            mcODBC.LogSQLtoFile = False
        Else
            lnkLogSQL.Text = "SQL Logging is Enabled"
            mcODBC.LogSQLtoFile = True
        End If
    End Sub
    Private Sub lnkSQL_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkSQL.MouseEnter
        ' This link uses a fixed light blue on hover instead of mclrLinkHover.
        lnkSQL.LinkColor = System.Drawing.Color.FromArgb(128, 128, 255)
    End Sub
    Private Sub lnkSQL_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkSQL.MouseLeave
        lnkSQL.LinkColor = mclrLink
    End Sub
    Private Sub lnkHome_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkHome.MouseEnter
        lnkHome.LinkColor = mclrLinkHover
    End Sub
    Private Sub lnkHome_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkHome.MouseLeave
        lnkHome.LinkColor = mclrLink
    End Sub
    Private Sub lnkLogSQL_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkLogSQL.MouseEnter
        lnkLogSQL.LinkColor = mclrLinkHover
    End Sub
    Private Sub lnkLogSQL_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkLogSQL.MouseLeave
        lnkLogSQL.LinkColor = mclrLink
    End Sub
    Private Sub lnkKBM_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkKBM.MouseEnter
        lnkKBM.LinkColor = mclrLinkHover
    End Sub
    Private Sub lnkKBM_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkKBM.MouseLeave
        lnkKBM.LinkColor = mclrLink
    End Sub
    ''' <summary>
    ''' Opens the web page through LaunchBrowser.
    ''' </summary>
    Private Sub lnkHome_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkHome.LinkClicked
        LaunchBrowser("http://www.galrano.example")
    End Sub
    Private Sub lnkKBM_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkKBM.LinkClicked
        LaunchBrowser("http://support.galrano.example/helpdesk")
    End Sub
    ''' <summary>
    ''' Opens the SQL log in a modal viewer, using mcMisc.LocalDirectory or a default folder when
    ''' that is empty.
    ''' </summary>
    Private Sub lnkSQL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSQL.LinkClicked
        Dim strAppDir As String = String.Empty
        Dim objWriter As System.IO.StreamWriter
        Dim objLogViewer As NGEPMLogViewer

        strAppDir = mcMisc.LocalDirectory
        If String.IsNullOrEmpty(strAppDir) Then strAppDir = "c:\galrano\"
        ' A trailing backslash is required because the file name is appended directly.
        If Not strAppDir.EndsWith("\") Then strAppDir = strAppDir + "\"
        ' Creates an empty log when none exists, so the viewer always has a file to open.
        If Not IO.File.Exists(strAppDir & "allsql.log") Then
            objWriter = System.IO.File.CreateText(strAppDir & "allsql.log")
            objWriter.Close()
        End If

        objLogViewer = New NGEPMLogViewer()
        objLogViewer.LogViewerControl1.DisplayData(strAppDir & "allsql.log")
        objLogViewer.LogViewerControl1.Message = ""
        objLogViewer.ShowDialog()
        ' Disposed right after the modal viewer closes, since ShowDialog does not dispose the
        ' form.
        objLogViewer.Dispose()
        objLogViewer = Nothing

    End Sub

    ''' <summary>
    ''' Clicking the build label does nothing.
    ''' </summary>
    Private Sub lblDBuild_Click(sender As Object, e As EventArgs) Handles lblDBuild.Click
    End Sub

    ''' <summary>
    ''' StartSysInfo handles its own errors, so the cursor is always restored afterwards.
    ''' </summary>
    Private Sub lnkSystemInfo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSystemInfo.LinkClicked
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        StartSysInfo()
        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub lnkSystemInfo_MouseEnter(sender As Object, e As EventArgs) Handles lnkSystemInfo.MouseEnter
        lnkSystemInfo.LinkColor = mclrLinkHover
    End Sub
    Private Sub lnkSystemInfo_MouseLeave(sender As Object, e As EventArgs) Handles lnkSystemInfo.MouseLeave
        lnkSystemInfo.LinkColor = mclrLink
    End Sub

    ''' <summary>
    ''' Toggling is done in lnkLogSQL_Click; this handler does nothing.
    ''' </summary>
    Private Sub lnkLogSQL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkLogSQL.LinkClicked

    End Sub

    ''' <summary>
    ''' Clicking the logo does nothing.
    ''' </summary>
    Private Sub imgLogo_Click(sender As Object, e As EventArgs) Handles imgLogo.Click

    End Sub
End Class
