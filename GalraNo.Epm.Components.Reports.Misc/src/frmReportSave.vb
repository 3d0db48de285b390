' Modal dialog that collects the name, report type and access lists for saving a report. Go first
' checks that the practice has report types, then shows the form. Load sizes the description box,
' fills the type combo and the Run, Modify and Save combos, and preselects the entries already
' stored for a saved report with the same name and type. OK validates the input and resolves any
' clash with an existing report name. It then copies the name, type id and comma-separated user
' and group ids into fields read back through the public properties, and sets SaveReport. All
' queries share the single mcTrans descriptor, and each one starts with Init.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Odbc.MITAREXTransType
Imports GalraNo.Epm.Components.UI.MITAREXComboEx
Imports ODBC = GalraNo.Epm.Components.Odbc
Imports Playbook = GalraNo.Epm.Components.Playbook
Imports EventSettings = GalraNo.Epm.Components.EventSettings
Imports Images = GalraNo.Epm.Components.Images
Imports Security = GalraNo.Epm.Components.Security
Imports UI = GalraNo.Epm.Components.UI

''' <summary>
''' Callers set ReportName, ReportType and EHRReport, call Go, then read SaveReport and the list
''' properties; SaveReport stays False when the dialog is cancelled or when no report types exist.
''' </summary>
Friend Class frmReportSave
    Inherits Base.NGEPMBaseForm
    ''' <summary>
    ''' Query descriptor reused by every lookup in the form; each query calls Init first so settings
    ''' from the previous one do not carry over.
    ''' </summary>
    Private mcTrans As ODBC.MITAREXTransType = New ODBC.MITAREXTransType()
    ''' <summary>
    ''' Slot 1 holds the control a DB helper fills or sizes (txtReportDesc or cboType); slot 0 is
    ''' not used.
    ''' </summary>
    Private moTrans(1) As Object
    ''' <summary>
    ''' Column and row counts written by DBLoadArray and DBTransMulti; Go tests the row count to
    ''' decide whether to show the form.
    ''' </summary>
    Private miNumCols As Short
    Private mlNumRows As Integer
    ''' <summary>
    ''' Id of the existing report chosen on OK; Go clears it, so it stays empty when no saved report
    ''' has the entered name and type.
    ''' </summary>
    Private msReportID As String = String.Empty
    Private msReportName As String = String.Empty
    ''' <summary>
    ''' Report type id; cmdOK stores the selected cboType value here, and Load uses the incoming
    ''' value to preselect the type and the existing access lists.
    ''' </summary>
    Private msReportType As String = String.Empty
    Private mbSaveReport As Boolean
    ''' <summary>
    ''' These six list fields hold comma-separated ids built by GetUsersAndGroups on OK, for example
    ''' "U1,U7".
    ''' </summary>
    Private msRunUsers As String = String.Empty
    Private msRunSecGroups As String = String.Empty
    Private msModUsers As String = String.Empty
    Private msModSecGroups As String = String.Empty
    Private msSaveUsers As String = String.Empty
    Private msSaveSecGroups As String = String.Empty
    ''' <summary>
    ''' Set by any edit to the description or the combos; Load resets it after filling the controls,
    ''' because filling them raises the same events.
    ''' </summary>
    Private mbDirty As Boolean
    Private mbNotification As Boolean
    Private mbEHRReport As Boolean
    ''' <summary>
    ''' Frees the native icon handle made by Bitmap.GetHicon, which the garbage collector does not
    ''' release.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' The dirty property
    ''' </summary>
    ''' <value>
    ''' <c>true</c> if [dirty]
    ''' </value>
    Public Property Dirty() As Boolean
        Get
            Return mbDirty
        End Get
        Set(ByVal value As Boolean)
            mbDirty = value
        End Set
    End Property
    ''' <summary>
    ''' Checkbox state captured when OK is accepted; False otherwise.
    ''' </summary>
    Public ReadOnly Property Notification() As Boolean
        Get
            Return mbNotification
        End Get
    End Property
    ''' <summary>
    ''' Must be set before the form loads, because SetTabOrder and FormatForm read it during Load to
    ''' place and show chkNotification.
    ''' </summary>
    Public WriteOnly Property EHRReport() As Boolean
        Set(ByVal value As Boolean)
            mbEHRReport = value
        End Set
    End Property
    Public Sub New(ByVal oMisc As Global.GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As ODBC.NGEPMCDB, ByVal oODBCRS As ODBC.NGEPMCDB, ByVal oPlaybook As Playbook.MITAREXPlayBook, ByVal oEventSettings As EventSettings.MITAREXEventSettings, ByVal oSecurity As Security.MITAREXSecurity)
        MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)
        InitializeComponent()
        ' mbEHRReport cannot have been set yet at this point, so the checkbox always starts
        ' hidden; FormatForm shows it later when the flag is on.
        chkNotification.Visible = mbEHRReport
    End Sub
    ''' <summary>
    ''' Turns the selected entries of one access combo into two comma-separated id lists. Items are
    ''' read in list order. An item with indentation 0 is a heading, and its text (ReportUsersDesc
    ''' or ReportSecurityGroupsDesc) decides which list the selected items after it go to. If the
    ''' combo's text is Nothing, the ByRef strings are left untouched; otherwise a list with no
    ''' selections comes back as Nothing.
    ''' </summary>
    Private Sub GetUsersAndGroups(ByRef objAllowed As UI.MITAREXComboEx, ByRef sUsers As String, ByRef sSecGroups As String)
        Dim objItem As UI.MITAREXComboEx.NGComboExItem
        Dim sCatDesc As String = String.Empty
        Dim sValue As String = String.Empty
        If objAllowed.CtlText = Nothing Then
            objItem = Nothing
            Return
        End If
        'Initialize the strings
        sUsers = Nothing
        sSecGroups = Nothing
        For Each objItem In objAllowed.ListItems
            With objItem
                'A zero indentation marks the Users or Security Groups heading
                If .Indentation = 0 Then
                    ' Remembers the current section; selected items before any heading have an
                    ' empty category and are dropped by the Select Case below.
                    If sCatDesc <> .Text Then
                        sCatDesc = .Text
                    End If
                End If
                If .Selected Then
                    'Get the item name and the ID - value stored in the text property - and add it to the associated string
                    sValue = mcMisc.MMGetCurrentComboValue(objAllowed, 0, .Index)
                    If Len(sValue) > 0 Then
                        ' Values under any other heading text are ignored.
                        Select Case sCatDesc
                            Case ReportUsersDesc
                                sUsers = sUsers & sValue & ","
                            Case ReportSecurityGroupsDesc
                                sSecGroups = sSecGroups & sValue & ","
                        End Select
                    End If
                End If
            End With
        Next objItem
        objItem = Nothing
        ' Example: selected users U1 and U7 build "U1,U7," in the loop, and cutting the last
        ' character gives "U1,U7".
        If Not String.IsNullOrEmpty(sUsers) Then
            sUsers = Strings.Left(sUsers, Len(sUsers) - 1)
        End If
        If Not String.IsNullOrEmpty(sSecGroups) Then
            sSecGroups = Strings.Left(sSecGroups, Len(sSecGroups) - 1)
        End If
    End Sub
    ''' <summary>
    ''' Load-time setup: button images, a form icon made from imgForm's bitmap, and empty access
    ''' lists so that a cancelled or empty dialog returns empty strings.
    ''' </summary>
    Private Sub MMFormUseObjects()
        Images.MITAREXImages.SetupCommandButton(cmdOK, "")
        Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
        Dim hIcon As IntPtr = CType(imgForm.Image, System.Drawing.Bitmap).GetHicon()
        ' The icon is cloned before the Using block disposes the wrapper, and the raw handle is
        ' destroyed afterwards, so the form keeps its own copy and the native handle is not
        ' leaked.
        Using oIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(oIcon.Clone(), System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)
        'Init strings used for security
        msRunUsers = String.Empty
        msRunSecGroups = String.Empty
        msModUsers = String.Empty
        msModSecGroups = String.Empty
        msSaveUsers = String.Empty
        msSaveSecGroups = String.Empty
    End Sub
    ''' <summary>
    ''' Entry point: refuses to open when the practice has no report types, and otherwise shows the
    ''' dialog modally. ReportID and SaveReport are cleared first, so both describe only this
    ''' session.
    ''' </summary>
    Public Sub Go()

        Dim alTypes(,) As String = Nothing
        Dim iReturn As Short

        msReportID = String.Empty
        mbSaveReport = False

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "report_type_mstr"
            .Columns = "report_type_id"
            .Where = "WHERE practice_id = '" & mcODBC.DBCheckSingleQuotes(mcMisc.PracticeID) & "'"
            .MaxRecords = -50
        End With
        ' ReportServer selects the report-server connection mcODBCRS instead of mcODBC; the same
        ' switch appears before the other report-table queries.
        If mcODBC.ReportServer Then
            iReturn = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, alTypes, miNumCols, mlNumRows))
        Else
            iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alTypes, miNumCols, mlNumRows))
        End If

        'Check to see if any report types have been defined
        If mlNumRows < 1 Then
            mcMisc.ShowMessageBox("Cannot save report." & vbNewLine & "There are no report types defined for this practice." & vbNewLine & "Please access Report Types from Master Files to add report types.", MsgBoxStyle.Information, "")
        Else
            alTypes = Nothing
            Me.ShowDialog()
        End If
    End Sub
    Public Property SaveReport() As Boolean
        Get
            Return mbSaveReport
        End Get
        Set(ByVal Value As Boolean)
            mbSaveReport = Value
        End Set
    End Property
    Public Property ReportType() As String
        Get
            Return msReportType
        End Get
        Set(ByVal Value As String)
            msReportType = Value
        End Set
    End Property
    Public Property ReportName() As String
        Get
            Return msReportName
        End Get
        Set(ByVal Value As String)
            msReportName = Value
        End Set
    End Property
    Public ReadOnly Property RunUsers() As String
        Get
            Return msRunUsers
        End Get
    End Property
    Public ReadOnly Property RunSecGroups() As String
        Get
            Return msRunSecGroups
        End Get
    End Property
    Public ReadOnly Property ModUsers() As String
        Get
            Return msModUsers
        End Get
    End Property
    Public ReadOnly Property ModSecGroups() As String
        Get
            Return msModSecGroups
        End Get
    End Property
    Public ReadOnly Property SaveUsers() As String
        Get
            Return msSaveUsers
        End Get
    End Property
    Public ReadOnly Property SaveSecGroups() As String
        Get
            Return msSaveSecGroups
        End Get
    End Property
    Public Property ReportID() As String
        Get
            Return msReportID
        End Get
        Set(ByVal Value As String)
            msReportID = Value
        End Set
    End Property
    ''' <summary>
    ''' Checks the description and type fields through mcMisc.ValidateForm, then runs the Run/Modify
    ''' cross-check only if those pass. Load calls this with False and OK calls it with True; the
    ''' flag is passed to ValidateForm unchanged.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        '**********************************************************************************
        'Description: This procedure will determine if all the required information has
        '             been filled in.  If bFlag is True, all the information is checked.
        '             If bFlag is False, only the information stored in lMaskBits is
        '             checked.  Since lMaskBits is used within certain conditions to mask
        '             the fact that an error is detected.
        'Parameters: bFlag = TRUE/FALSE
        'Returns   : True if the data is valid
        '**********************************************************************************

        Dim controls(2) As Object
        Dim labels(2) As Object
        Dim mbValid As Boolean

        mbValid = True
        ' Entries start at index 1 and pair each control with its label; index 0 stays Nothing.
        controls(1) = txtReportDesc
        controls(2) = cboType

        labels(1) = lblSaveAs
        labels(2) = lblReportType

        mbValid = mcMisc.ValidateForm(controls, labels, bFlag)
        ' Skipped when the basic fields fail, so its message box appears only for otherwise
        ' complete input.
        If mbValid Then mbValid = ValidateUserSecuredCombos()

        ValidateData = mbValid
        Array.Clear(controls, 0, controls.Length)
        Array.Clear(labels, 0, labels.Length)
        Exit Function
    End Function
    ''' <summary>
    ''' Requires every entry selected in the Modify combo to be selected in Run as well, matching by
    ''' combo value. Names of unmatched entries are listed in one message, and the result is False.
    ''' If either combo's text is Nothing, the check is skipped and True is returned. Example:
    ''' Modify has A and B selected and Run has only A, so the message lists B.
    ''' </summary>
    Private Function ValidateUserSecuredCombos() As Boolean
        Dim objItem As NGComboExItem
        Dim objAllowedItem As NGComboExItem
        Dim sAllowedModProps As String = String.Empty
        Dim sAllowedItems As String = String.Empty
        Dim bCheck As Boolean = True
        If cboAllowedModify.CtlText = Nothing Then Return bCheck
        If cboAllowedRun.CtlText = Nothing Then Return bCheck

        For Each objItem In cboAllowedModify.ListItems
            With objItem
                sAllowedModProps = Nothing
                Dim bMatch As Boolean = False
                If .Selected Then
                    sAllowedModProps = mcMisc.MMGetCurrentComboValue(cboAllowedModify, 0, .Index)
                    ' Linear scan of Run for each selected Modify entry; it stops at the first
                    ' selected match.
                    For Each objAllowedItem In cboAllowedRun.ListItems
                        With objAllowedItem
                            If .Selected Then
                                If sAllowedModProps = mcMisc.MMGetCurrentComboValue(cboAllowedRun, 0, .Index) Then
                                    bMatch = True
                                    Exit For
                                End If
                            End If
                        End With
                    Next objAllowedItem

                    ' The display text, not the id, goes into the message.
                    If Not bMatch Then sAllowedItems = sAllowedItems & cboAllowedModify.ListItems.Item(.Index).Text & vbNewLine
                End If
            End With
        Next objItem
        objItem = Nothing
        objAllowedItem = Nothing
        If Not sAllowedItems = Nothing Then
            mcMisc.ShowMessageBox("The following list of users and/or groups is selected to modify the report but is not selected to run the report." & "  " & vbNewLine & _
                                  "If a user or group is selected to modify the report, they must also be selected to run the report." & vbNewLine & _
                                   sAllowedItems, MsgBoxStyle.Information, "")
            bCheck = False
        End If
        Return bCheck

    End Function
    ''' <summary>
    ''' Fills the Run, Modify and Save combos with the same layout: a Users heading at indentation
    ''' 0, then each user at indentation 5 tagged with its user_id, then a Security Groups heading
    ''' followed by each group tagged with its group_id. GetUsersAndGroups and SelectAllowedCombos
    ''' rely on this heading order to tell users from groups. Both queries use mcODBC even when
    ''' ReportServer is set.
    ''' </summary>
    Private Sub LoadAllowedCombos()
        Dim alList(,) As String = Nothing
        Dim i As Short
        Dim z As Short
        'cboAllowedRun
        cboAllowedRun.Clear()
        cboAllowedRun.Visible = True
        ' Kept unsorted, because the section logic elsewhere depends on items staying in the order
        ' they were added.
        cboAllowedRun.Sorted = False
        cboAllowedRun.ListItems.Add(-1, Nothing, ReportUsersDesc, Nothing, Nothing, 0, False, False, Nothing, Nothing)
        'cboAllowedModify
        cboAllowedModify.Clear()
        cboAllowedModify.Visible = True
        cboAllowedModify.Sorted = False
        cboAllowedModify.ListItems.Add(-1, Nothing, ReportUsersDesc, Nothing, Nothing, 0, False, False, Nothing, Nothing)
        ' cboAllowedSave
        cboAllowedSave.Clear()
        cboAllowedSave.Visible = True
        cboAllowedSave.Sorted = False
        cboAllowedSave.ListItems.Add(-1, Nothing, ReportUsersDesc, Nothing, Nothing, 0, False, False, Nothing, Nothing)

        With mcTrans
            .Init()
            .Trans = "select distinct"
            ' Users linked through user_group_xref to any security group of the current enterprise
            ' and practice, and not flagged deleted; distinct keeps a user who belongs to several
            ' groups from appearing more than once.
            .Table = "security_groups sg, user_group_xref ugx, user_mstr um"
            .Columns = "um.last_name , um.first_name, um.mi, ugx.user_id"
            .Where = "where sg.group_id = ugx.group_id" & " and sg.enterprise_id = '" & mcODBC.DBCheckSingleQuotes(mcMisc.EnterpriseID) & "'" & " and sg.practice_id = '" & mcODBC.DBCheckSingleQuotes(mcMisc.PracticeID) & "'" & " and um.delete_ind = 'N' " & " and ugx.user_id = um.user_id "
            .OrderBy = "order by um.last_name, um.first_name"
            ' Column 1 is formatted as a full name; the loop below reads column 1 as the display
            ' text and column 2 as the id stored in the item's tag.
            .FormatCol(1) = TransTypeFormat.mmFormatFullNameLFM
        End With
        i = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alList, miNumCols, mlNumRows))

        ' alList is indexed (column, row) from 1; with no rows the loop does nothing, and the
        ' heading is left with no entries.
        For z = 1 To mlNumRows
            cboAllowedRun.ListItems.Add(-1, Nothing, Trim(alList(1, z)), Nothing, Nothing, 5, False, True, Trim(alList(2, z)), Nothing)
            cboAllowedModify.ListItems.Add(-1, Nothing, Trim(alList(1, z)), Nothing, Nothing, 5, False, True, Trim(alList(2, z)), Nothing)
            cboAllowedSave.ListItems.Add(-1, Nothing, Trim(alList(1, z)), Nothing, Nothing, 5, False, True, Trim(alList(2, z)), Nothing)
        Next z

        'cboAllowedRun
        cboAllowedRun.ListItems.Add(-1, Nothing, ReportSecurityGroupsDesc, Nothing, Nothing, 0, False, False, Nothing, Nothing)
        'cboAllowedModify
        cboAllowedModify.ListItems.Add(-1, Nothing, ReportSecurityGroupsDesc, Nothing, Nothing, 0, False, False, Nothing, Nothing)
        ' cboAllowedSave
        cboAllowedSave.ListItems.Add(-1, Nothing, ReportSecurityGroupsDesc, Nothing, Nothing, 0, False, False, Nothing, Nothing)
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "security_groups"
            .Columns = "group_name, group_id"
            ' All groups of the practice, without any enterprise filter.
            .Where = "where practice_id = '" & mcODBC.DBCheckSingleQuotes(mcMisc.PracticeID) & "'"
            .OrderBy = "order by group_name"
        End With
        i = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alList, miNumCols, mlNumRows))

        For z = 1 To mlNumRows
            cboAllowedRun.ListItems.Add(-1, Nothing, Trim(alList(1, z)), Nothing, Nothing, 5, False, True, Trim(alList(2, z)), Nothing)
            cboAllowedModify.ListItems.Add(-1, Nothing, Trim(alList(1, z)), Nothing, Nothing, 5, False, True, Trim(alList(2, z)), Nothing)
            cboAllowedSave.ListItems.Add(-1, Nothing, Trim(alList(1, z)), Nothing, Nothing, 5, False, True, Trim(alList(2, z)), Nothing)
        Next z
    End Sub
    ''' <summary>
    ''' Runs one of two load-time steps, chosen by sType. LOAD sizes txtReportDesc from the
    ''' report_properties.description column. SELECT fills cboType with the practice's report types
    ''' that are not flagged deleted and builds the access combos. When an incoming report type is
    ''' set, it also finds the saved report with the current description and type and preselects its
    ''' stored users and groups. SELECT reads txtReportDesc.Text, so Load sets the text before
    ''' calling it.
    ''' </summary>
    Private Sub SQL(ByVal sType As String)
        Dim i As Short
        Dim z As String = String.Empty
        mcTrans.Init()
        mcTrans.Trans = "select"
        Select Case sType
            Case "LOAD"
                mcTrans.Table = "report_properties"
                mcTrans.Columns = "description"
                moTrans(1) = txtReportDesc
                If mcODBC.ReportServer Then
                    i = mcMisc.Process(mcODBCRS.DBSetMaxLengths(moTrans, mcTrans))
                Else
                    i = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans))
                End If
            Case "SELECT"
                mcTrans.Table = "report_type_mstr"
                mcTrans.Columns = "description, report_type_id, delete_ind"
                ' A NULL delete_ind counts as not deleted; the explicit IS NULL test is needed
                ' because <> 'Y' alone excludes NULL rows in SQL.
                mcTrans.Where = "where practice_id = '" & mcODBC.DBCheckSingleQuotes(mcMisc.PracticeID) & "'" & " and (delete_ind IS NULL" & " or delete_ind <> 'Y')"
                mcTrans.OrderBy = "order by description"
                moTrans(1) = cboType
                mcTrans.FormatCol(TransTypeGeneral.Description) = TransTypeFormat.mmFormatText

                If mcODBC.ReportServer Then
                    i = mcMisc.Process(mcODBCRS.DBTransMulti(cboType, mcTrans, miNumCols, mlNumRows))
                Else
                    i = mcMisc.Process(mcODBC.DBTransMulti(cboType, mcTrans, miNumCols, mlNumRows))
                End If

                ' Built after the types, so the preselection below has items to mark.
                LoadAllowedCombos()

                If Not msReportType = Nothing Then
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "report_properties"
                        .Columns = Nothing
                        ' The single result is read back from mcTrans.Vars(1) rather than into a
                        ' control.
                        .VarColumns = "report_id"
                        .Where = "where description = '" & mcODBC.DBCheckSingleQuotes(txtReportDesc.Text) & "' and practice_id = '" & mcODBC.DBCheckSingleQuotes(mcMisc.PracticeID) & "' and report_type_id = '" & mcODBC.DBCheckSingleQuotes(msReportType) & "'"
                    End With
                    If mcODBC.ReportServer Then
                        i = mcMisc.Process(mcODBCRS.DBTransSingle(moTrans, mcTrans))
                    Else
                        i = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                    End If

                    ' A blank id means no saved report matches, and the combos keep no selection.
                    If Not Trim(mcTrans.Vars(1)) = Nothing Then
                        z = Trim(mcTrans.Vars(1))

                        SelectAllowedCombos(cboAllowedRun, "RUN", z)
                        SelectAllowedCombos(cboAllowedModify, "MODIFY", z)
                        SelectAllowedCombos(cboAllowedSave, "SAVE", z)

                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Marks the items of objCombo that are stored for sReportID in the Run, Modify or Save tables;
    ''' RUN and MODIFY choose the first two, and any other value chooses the Save tables. The users
    ''' pass matches only items under the Users heading, and the groups pass only items under the
    ''' Security Groups heading. Each compares the first tab-separated field of an item's tag with
    ''' the stored id, ignoring case. Only the first matching item is selected for each stored id.
    ''' </summary>
    Private Sub SelectAllowedCombos(ByRef objCombo As UI.MITAREXComboEx, ByRef sType As String, ByRef sReportID As String)
        Dim alList(,) As String = Nothing
        Dim bFound As Boolean
        Dim i As Short, z As Short
        Dim lRows As Integer
        Dim iReturn As Short

        Dim objItem1 As UI.MITAREXComboEx.NGComboExItem

        With mcTrans
            .Init()
            .Trans = "select"
            If sType = "RUN" Then
                .Table = "report_usrs_allwd_run"
            ElseIf sType = "MODIFY" Then
                .Table = "report_usrs_allwd_modify"
            Else
                .Table = "report_usrs_allwd_save"
            End If
            .Columns = "user_id"
            .Where = "where practice_id = '" & mcODBC.DBCheckSingleQuotes(mcMisc.PracticeID) & "' and report_id = '" & mcODBC.DBCheckSingleQuotes(sReportID) & "'"
        End With

        'Now select the users allowed for this report in the combo

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alList, i, lRows))

        For z = 1 To lRows
            bFound = False
            For Each objItem1 In objCombo.ListItems
                With objItem1
                    ' bFound tracks whether the scan is inside the Users section and flips at
                    ' every heading, so group items are never compared with user ids. Example:
                    ' stored id u1 matches an item under Users tagged U1, and that item is
                    ' selected.
                    If .Indentation = 0 Then
                        If .Text = ReportUsersDesc Then
                            bFound = True
                        Else
                            bFound = False
                        End If
                    End If
                    If bFound Then
                        If UCase(mcMisc.StringParse(CStr(objItem1.TagVariant), vbTab, 1, 1)) = UCase(Trim(alList(1, z))) Then
                            objItem1.Selected = True
                            Exit For
                        End If
                    End If
                End With
            Next
            objItem1 = Nothing
        Next z

        'Now select the security groups allowed for this report in the combo
        With mcTrans
            .Init()
            .Trans = "select"
            If sType = "RUN" Then
                .Table = "report_sec_grp_allwd_run"
            ElseIf sType = "MODIFY" Then
                .Table = "report_sec_grp_allwd_modify"
            Else
                .Table = "report_sec_grp_allwd_save"
            End If
            .Columns = "group_id"
            .Where = "where practice_id = '" & mcODBC.DBCheckSingleQuotes(mcMisc.PracticeID) & "' and report_id = '" & mcODBC.DBCheckSingleQuotes(sReportID) & "'"
        End With

        iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alList, i, lRows))

        For z = 1 To lRows
            bFound = False
            For Each objItem1 In objCombo.ListItems
                With objItem1
                    ' Same section tracking as above, this time active only under the Security
                    ' Groups heading.
                    If .Indentation = 0 Then
                        If .Text = ReportSecurityGroupsDesc Then
                            bFound = True
                        Else
                            bFound = False
                        End If
                    End If
                    If bFound Then
                        If UCase(mcMisc.StringParse(CStr(objItem1.TagVariant), vbTab, 1, 1)) = UCase(Trim(alList(1, z))) Then
                            objItem1.Selected = True
                            Exit For
                        End If
                    End If
                End With
            Next
            objItem1 = Nothing
        Next z

        objItem1 = Nothing

    End Sub
    ''' <summary>
    ''' Calls run from the bottom control up to txtReportDesc, so the description box is the last
    ''' one moved to the top of the tab order; chkNotification is included only for EHR reports.
    ''' </summary>
    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cboAllowedSave)
        SetToTopTabIndex(cboAllowedModify)
        SetToTopTabIndex(cboAllowedRun)
        SetToTopTabIndex(cboType)
        SetToTopTabIndex(txtReportDesc)
        If mbEHRReport Then
            SetToTopTabIndex(chkNotification)
        End If
    End Sub
    ''' <summary>
    ''' Every click, close-up or leave of this combo ends up here: the event is passed to
    ''' mcEventSettings, and the form is marked dirty.
    ''' </summary>
    Private Sub cboAllowedModify_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAllowedModify.ClickEvent
        mcEventSettings.UseObject(cboAllowedModify, EventSettings.EventAction.ngEAClickCombo)
        mbDirty = True
    End Sub
    Private Sub cboAllowedModify_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAllowedModify.CloseUp
        cboAllowedModify_ClickEvent(cboAllowedModify, New System.EventArgs())
    End Sub
    Private Sub cboAllowedModify_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAllowedModify.Leave
        cboAllowedModify_ClickEvent(cboAllowedModify, New System.EventArgs())
    End Sub
    Private Sub cboAllowedRun_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAllowedRun.ClickEvent
        mcEventSettings.UseObject(cboAllowedRun, EventSettings.EventAction.ngEAClickCombo)
        mbDirty = True
    End Sub
    Private Sub cboAllowedRun_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAllowedRun.CloseUp
        cboAllowedRun_ClickEvent(cboAllowedRun, New System.EventArgs())
    End Sub
    Private Sub cboAllowedRun_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAllowedRun.Leave
        cboAllowedRun_ClickEvent(cboAllowedRun, New System.EventArgs())
    End Sub
    Private Sub cboAllowedSave_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAllowedSave.ClickEvent
        mcEventSettings.UseObject(cboAllowedSave, EventSettings.EventAction.ngEAClickCombo)
        mbDirty = True
    End Sub
    Private Sub cboAllowedSave_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAllowedSave.CloseUp
        cboAllowedSave_ClickEvent(cboAllowedSave, New System.EventArgs())
    End Sub
    Private Sub cboAllowedSave_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAllowedSave.Leave
        cboAllowedSave_ClickEvent(cboAllowedSave, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Same pattern as the access combos, but mcEventSettings is notified only when ReportServer is
    ''' off.
    ''' </summary>
    Private Sub cboType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboType.ClickEvent
        If Not mcODBC.ReportServer Then
            mcEventSettings.UseObject(cboType, EventSettings.EventAction.ngEAClickCombo)
        End If
        mbDirty = True
    End Sub
    Private Sub cboType_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboType.CloseUp
        cboType_ClickEvent(cboType, New System.EventArgs())
    End Sub
    Private Sub cboType_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboType.Leave
        cboType_ClickEvent(cboType, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' Closes without touching SaveReport, which Go left False, so the caller sees a cancel.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Accepts the dialog. After validation it looks up a saved report with the entered
    ''' description, practice and type. A match whose name and type equal the values passed in is
    ''' reused without a prompt. Any other match needs the user's consent to overwrite; answering No
    ''' returns focus to the description box and leaves the dialog open. On success, the name, type
    ''' id, notification flag and the three access lists are stored, and SaveReport is set before
    ''' closing.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
        Dim iReturn As Short
        Dim z As String
        If Not ValidateData(True) Then
            Exit Sub
        End If
        ' The selected type's combo value is used as report_type_id in the lookup below.
        z = Trim(mcMisc.MMGetCurrentComboValue(cboType, 1, cboType.ListIndex))

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "report_properties"
            .Columns = Nothing
            .VarColumns = "report_id"
            .Where = "where description = '" & mcODBC.DBCheckSingleQuotes(txtReportDesc.Text) & "' and practice_id = '" & mcODBC.DBCheckSingleQuotes(mcMisc.PracticeID) & "' and report_type_id = '" & mcODBC.DBCheckSingleQuotes(z) & "'"
        End With
        If mcODBC.ReportServer Then
            iReturn = mcMisc.Process(mcODBCRS.DBTransSingle(moTrans, mcTrans))
        Else
            iReturn = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
        End If

        If Not Trim(mcTrans.Vars(1)) = Nothing Then
            Dim resp As Short
            msReportID = Trim(mcTrans.Vars(1))
            ' Example: the dialog opens with ReportName Monthly and type T1, and OK is pressed
            ' unchanged, so the found id is reused with no prompt; renaming onto a different
            ' existing report asks first.
            If msReportName = txtReportDesc.Text And msReportType = z Then
            Else
                resp = mcMisc.ShowMessageBox("This report name exists.  Overwrite the saved report?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "")
                If resp = MsgBoxResult.Yes Then
                    msReportID = Trim(mcTrans.Vars(1))
                Else
                    txtReportDesc.Focus()
                    Exit Sub
                End If
            End If
        End If

        ' When the dialog was opened by Go, ReportID is still empty at this point for a new name,
        ' and holds the existing id after an accepted overwrite.
        msReportName = txtReportDesc.Text
        msReportType = z
        mbNotification = chkNotification.Checked
        ' Fills the six list fields exposed through RunUsers, ModUsers, SaveUsers and their
        ' SecGroups counterparts.
        GetUsersAndGroups(cboAllowedRun, msRunUsers, msRunSecGroups)
        GetUsersAndGroups(cboAllowedModify, msModUsers, msModSecGroups)
        GetUsersAndGroups(cboAllowedSave, msSaveUsers, msSaveSecGroups)
        mbSaveReport = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Order matters here: the description text must be set before SQL("SELECT") looks up the
    ''' existing report, layout runs once visibility is known, and the dirty flag is reset after all
    ''' controls are filled.
    ''' </summary>
    Private Sub frmReportSave_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        mcMisc.SetFormDefaults(Me, True)
        SetTabOrder()
        MMFormUseObjects()
        'Load Description for Report
        SQL("LOAD")
        txtReportDesc.Text = msReportName

        'Load and select Report Type
        SQL("SELECT")
        ' Selects the type item that matches the incoming ReportType string.
        mcMisc.ComboFindString(cboType, msReportType, Nothing)

        FormatForm()

        mbDirty = False 'initialize dirty flag to false
        ' Runs validation with False as part of opening; the result is not used.
        ValidateData(False)
        mcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.mmStatusReady, Nothing)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Stacks the visible access sections under cboType and sizes the form. Positions are worked
    ''' out in twips: each label sits 75 twips below the control above it, and each combo starts 30
    ''' twips before its label's bottom. A section hidden by security is skipped, and i counts the
    ''' visible ones.
    ''' </summary>
    Private Sub FormatForm()
        Dim i As Short = 0
        lblReportType.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtReportDesc.Top) + VB6.PixelsToTwipsY(txtReportDesc.Height) + 75)
        cboType.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblReportType.Top) + VB6.PixelsToTwipsY(lblReportType.Height) - 30)

        ' Each section is shown only when the user holds the matching security operation.
        If mcSecurity.CheckOperation(Security.PermPosOperation.ngReportsAllowRunMemReportSecure) Then
            i = i + 1
            lblAllowedToRun.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboType.Top) + VB6.PixelsToTwipsY(cboType.Height) + 75)
            cboAllowedRun.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblAllowedToRun.Top) + VB6.PixelsToTwipsY(lblAllowedToRun.Height) - 30)
        Else
            cboAllowedRun.Visible = False
            lblAllowedToRun.Visible = False
        End If

        If mcSecurity.CheckOperation(Security.PermPosOperation.ngReportsAllowModifyMemReportSecure) Then
            i = i + 1

            If lblAllowedToRun.Visible Then
                lblAllowedToModify.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboAllowedRun.Top) + VB6.PixelsToTwipsY(cboAllowedRun.Height) + 75)
                cboAllowedModify.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblAllowedToModify.Top) + VB6.PixelsToTwipsY(lblAllowedToModify.Height) - 30)

            Else
                lblAllowedToModify.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboType.Top) + VB6.PixelsToTwipsY(cboType.Height) + 75)
                cboAllowedModify.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblAllowedToModify.Top) + VB6.PixelsToTwipsY(lblAllowedToModify.Height) - 30)

            End If
        Else
            cboAllowedModify.Visible = False
            lblAllowedToModify.Visible = False
        End If

        If mcSecurity.CheckOperation(Security.PermPosOperation.ngReportsAllowSaveMemReportSecure) Then
            i = i + 1
            ' Save is placed under the lower of Run and Modify when either is visible, or under
            ' cboType when both are hidden.
            If lblAllowedToRun.Visible And lblAllowedToModify.Visible Then
                lblAllowedToSave.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboAllowedModify.Top) + VB6.PixelsToTwipsY(cboAllowedModify.Height) + 75)
                cboAllowedSave.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblAllowedToSave.Top) + VB6.PixelsToTwipsY(lblAllowedToSave.Height) - 30)
            ElseIf lblAllowedToRun.Visible And Not lblAllowedToModify.Visible Then
                lblAllowedToSave.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboAllowedRun.Top) + VB6.PixelsToTwipsY(cboAllowedRun.Height) + 75)
                cboAllowedSave.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblAllowedToSave.Top) + VB6.PixelsToTwipsY(lblAllowedToSave.Height) - 30)

            ElseIf Not lblAllowedToRun.Visible And lblAllowedToModify.Visible Then
                lblAllowedToSave.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboAllowedModify.Top) + VB6.PixelsToTwipsY(cboAllowedModify.Height) + 75)
                cboAllowedSave.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblAllowedToSave.Top) + VB6.PixelsToTwipsY(lblAllowedToSave.Height) - 30)
            ElseIf Not lblAllowedToRun.Visible And Not lblAllowedToModify.Visible Then
                lblAllowedToSave.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboType.Top) + VB6.PixelsToTwipsY(cboType.Height) + 75)
                cboAllowedSave.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblAllowedToSave.Top) + VB6.PixelsToTwipsY(lblAllowedToSave.Height) - 30)
            End If
        Else
            cboAllowedSave.Visible = False
            lblAllowedToSave.Visible = False
        End If

        ' OK is placed by formula rather than from the last combo: cboType bottom + i * (75 +
        ' label height + 15 + combo height) + 120 twips. Example: with i = 2, a 195-twip label and
        ' a 315-twip combo give 2 * 600 + 120 = 1320 twips below cboType. The heights always come
        ' from lblAllowedToRun and cboAllowedSave, even when those are hidden.
        cmdOK.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboType.Top) + VB6.PixelsToTwipsY(cboType.Height) + (75 + VB6.PixelsToTwipsY(lblAllowedToRun.Height) + 15 + VB6.PixelsToTwipsY(cboAllowedSave.Height)) * i + 120)
        cmdCancel.Top = cmdOK.Top
        ' The form height leaves 750 twips below the buttons.
        Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdOK.Top) + VB6.PixelsToTwipsY(cmdOK.Height) + 750)
        ' For EHR reports, the buttons and the form move by 20 pixels, not twips, and the checkbox
        ' is placed 30 pixels below cboAllowedSave's top.
        If mbEHRReport Then
            cmdOK.Top = cmdOK.Top + 20
            cmdCancel.Top = cmdOK.Top
            chkNotification.Visible = True
            chkNotification.Top = cboAllowedSave.Top + 30
            Me.Height = Me.Height + 20
        End If

    End Sub
    ''' <summary>
    ''' Releases the query descriptor and the control reference; after this, mcTrans is Nothing, so
    ''' Go and the queries cannot run again on this instance.
    ''' </summary>
    Private Sub frmReportSave_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mcTrans = Nothing
        Array.Clear(moTrans, 0, moTrans.Length)
    End Sub
    ''' <summary>
    ''' Any edit marks the form dirty, including the text set during Load, which Load then clears.
    ''' </summary>
    Private Sub txtReportDesc_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReportDesc.Change
        mbDirty = True
    End Sub
End Class
