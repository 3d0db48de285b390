' Runs a modal lookup dialog that lets the user pick a CPT4, ICD9, SIM, formulary provider or
' reason code from a database-backed list. A caller sets the code list and mode, either through
' the properties or through one of the Get functions, and then calls Go, which shows the form with
' ShowDialog. On Load, InitForm sets the caption and icon for the code list, and InitSearch builds
' a MITAREXSearch object bound to txtSearch, lstSearch and tmrSearch. That object receives the
' table, column and filter settings for the query. Control events are forwarded to the search
' object, and OK copies the selected row into msCode and msLabel, which the Get functions return
' once ShowDialog comes back.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports System.Runtime.InteropServices


Friend Class frmDataSearch

    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mcPlaybook As MITAREXPlayBook

    ''' <summary>
    ''' Picks the table, query filter, caption and icon. It is set by Mode, CodeList or a Get
    ''' function, and it must be set before the form loads.
    ''' </summary>
    Private mlCodeList As MITAREXSearchCPTICD.CodeListConstants
    Private msCode As String = String.Empty
    ''' <summary>
    ''' Picks the column layout. The five "get code" modes use a two-column grid with the code at
    ''' column 0, and any other mode has delete_ind at column 0 with the code and description after
    ''' it.
    ''' </summary>
    Private mlMode As MITAREXSearchCPTICD.mmGoModes
    Private msLabel As String = String.Empty
    Private mcSearch As MITAREXSearch
    ''' <summary>
    ''' Set only by Cancel. GetCPT4Code reads it to return Nothing and then clears it; Load also
    ''' resets it to False.
    ''' </summary>
    Private mbCancel As Boolean
    Private msPracticeID As String = String.Empty
    ''' <summary>
    ''' True while Load runs, so CheckedChanged handlers raised by setup code do not reset the
    ''' search before mcSearch exists.
    ''' </summary>
    Private mbIsLoading As Boolean

    ''' <summary>
    ''' Library filter and starting text for reason-code searches; only the five-argument
    ''' constructor fills these.
    ''' </summary>
    Private msReasonCodeLibID As String
    Private msInitialValue As String

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook)
        MyBase.New()
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
    End Sub
    ''' <summary>
    ''' Constructor for reason-code lookups; it also stores the library ID and the text to
    ''' pre-search with.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal sReasonCodeLibID As String, sInitialValue As String)
        MyBase.New()
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        msReasonCodeLibID = sReasonCodeLibID
        msInitialValue = sInitialValue
    End Sub
    Public WriteOnly Property PracticeID As String
        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property
    ''' <summary>
    ''' Besides storing the mode, it sets the matching code list, so callers need not also set
    ''' CodeList. A mode with no match leaves mlCodeList as it was.
    ''' </summary>
    Public WriteOnly Property Mode As MITAREXSearchCPTICD.mmGoModes
        Set(ByVal Value As MITAREXSearchCPTICD.mmGoModes)
            mlMode = Value
            If (mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetCPT4Code) Then
                mlCodeList = MITAREXSearchCPTICD.CodeListConstants.mmCPT4
            End If
            If (mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetICD9Code) Then
                mlCodeList = MITAREXSearchCPTICD.CodeListConstants.mmICD9
            End If
            If (mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetSIMCode) Then
                mlCodeList = MITAREXSearchCPTICD.CodeListConstants.mmSIM
            End If

            If mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetFormularyProvider Then
                mlCodeList = MITAREXSearchCPTICD.CodeListConstants.mmFormularyProvider
            End If

            If (mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetReasonCode) Then
                mlCodeList = MITAREXSearchCPTICD.CodeListConstants.mmReasonCode
            End If

        End Set
    End Property
    ''' <summary>
    ''' Sets the code list on its own. This allows the three-column browse layout for a list while
    ''' mlMode holds a value other than the five get modes.
    ''' </summary>
    Public WriteOnly Property CodeList As MITAREXSearchCPTICD.CodeListConstants
        Set(ByVal Value As MITAREXSearchCPTICD.CodeListConstants)
            mlCodeList = Value
        End Set
    End Property
    ''' <summary>
    ''' Checked switches to match-anywhere searching and forces description search. Setting
    ''' optSearchByDescription here raises its CheckedChanged handler, which calls ResetSearch(2).
    ''' Unchecked returns to begins-with matching on whatever column is current.
    ''' </summary>
    Private Sub chkSearch_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSearch.CheckStateChanged
        If mbIsLoading Then Exit Sub

        If (Not mcSearch Is Nothing) Then
            With mcSearch
                If chkSearch.CheckState = CheckState.Checked Then
                    .SearchMode = .mmSearchModeAny
                    optSearchByDescription.Checked = True
                    lblSearchText.Text = "Type the keyphrase of the item you want to locate"
                Else
                    .SearchMode = .mmSearchModeBegin
                    lblSearchText.Text = "Type the first letter(s) of the item you want to locate"
                End If
            End With
            txtSearch.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Tab indexes are set in code so the search box comes first, then the list, then the buttons
    ''' and options.
    ''' </summary>
    Private Sub SetTabOrder()
        txtSearch.TabIndex = 0
        lstSearch.TabIndex = 1
        cmdClose.TabIndex = 2
        cmdOK.TabIndex = 3
        cmdCancel.TabIndex = 4
        optSearchByCode.TabIndex = 5
        optSearchByDescription.TabIndex = 6
        chkSearch.TabIndex = 7
    End Sub
    ''' <summary>
    ''' Cancel skips PassCode, so msCode and msLabel keep whatever they held before.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        mbCancel = True
        Close()
    End Sub
    ''' <summary>
    ''' Close neither copies a selection nor sets mbCancel; it is hidden for formulary provider
    ''' searches.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        PassCode()
        Close()
    End Sub

    ''' <summary>
    ''' Order matters here. InitForm reads mlCodeList and mlMode to set the caption and buttons, and
    ''' InitSearch then configures and runs the query. Finally clears mbIsLoading and restores the
    ''' cursor even if either call throws.
    ''' </summary>
    Private Sub frmDataSearch_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            mbIsLoading = True
            Cursor.Current = Cursors.WaitCursor

            SetTabOrder()
            mcMisc.SetFormDefaults(Me, True)
            InitForm()
            InitSearch()

            mbCancel = False
        Finally
            mbIsLoading = False
            Cursor.Current = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Drops the search object when the form closes; the next Load builds a new one in InitSearch.
    ''' </summary>
    Private Sub frmDataSearch_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        mcSearch = Nothing
    End Sub

    Private Sub lstSearch_CaretChange(ByVal Index As Integer) Handles lstSearch.CaretChange
        ''if active form is parent form , others do noting

        Dim hactivewin As IntPtr

        ' List notifications are passed on only when this form is the active window, compared by
        ' handle.
        hactivewin = Form.ActiveForm.Handle
        If hactivewin.ToInt32 <> Me.Handle.ToInt32 Then
            Exit Sub
        End If
        mcSearch.ListBoxItemChange(Index, False)
    End Sub
    Private Sub lstSearch_ColumnSize() Handles lstSearch.ColumnSize
        mcSearch.ListBoxColumnSize()
    End Sub

    ''' <summary>
    ''' Not wired to an event. It is called from the item double-click and Return-key handlers, and
    ''' it accepts the selection like OK does, but only in the five get modes and only when a row is
    ''' selected.
    ''' </summary>
    Private Sub lstSearch_DblClick()
        Select Case mlMode
            Case MITAREXSearchCPTICD.mmGoModes.mmModeGetCPT4Code, MITAREXSearchCPTICD.mmGoModes.mmModeGetICD9Code, _
                 MITAREXSearchCPTICD.mmGoModes.mmModeGetSIMCode, MITAREXSearchCPTICD.mmGoModes.mmModeGetFormularyProvider, _
                 MITAREXSearchCPTICD.mmGoModes.mmModeGetReasonCode
                If (mcSearch.ListIndex > -1) Then
                    cmdOK_Click(cmdOK, New System.EventArgs())
                End If
        End Select
    End Sub
    Private Sub lstSearch_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSearch.ItemDblClick
        Select Case mlMode
            Case MITAREXSearchCPTICD.mmGoModes.mmModeGetCPT4Code, MITAREXSearchCPTICD.mmGoModes.mmModeGetICD9Code, _
                 MITAREXSearchCPTICD.mmGoModes.mmModeGetSIMCode, MITAREXSearchCPTICD.mmGoModes.mmModeGetFormularyProvider, _
                 MITAREXSearchCPTICD.mmGoModes.mmModeGetReasonCode
                If (mcSearch.ListIndex > -1) Then
                    lstSearch_DblClick()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Same active-window check as CaretChange before the click is passed on to the search object.
    ''' </summary>
    Private Sub lstSearch_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSearch.ItemClick

        Dim hactivewin As IntPtr

        hactivewin = Form.ActiveForm.Handle
        If hactivewin.ToInt32 <> Me.Handle.ToInt32 Then
            Exit Sub
        End If
        mcSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)
    End Sub
    Private Sub optSearchByCode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSearchByCode.CheckedChanged
        If mbIsLoading Then Exit Sub

        If optSearchByCode.Checked Then
            ResetSearch(1)
        End If
    End Sub
    Private Sub optSearchByDescription_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSearchByDescription.CheckedChanged
        If mbIsLoading Then Exit Sub

        If optSearchByDescription.Checked Then
            ResetSearch(2)
        End If
    End Sub
    ''' <summary>
    ''' Takes 1 for code and 2 for description, which suits the three-column layout with delete_ind
    ''' at 0. In the five get modes there is no delete_ind column, so one is subtracted. For
    ''' example, picking Code in ICD9 code mode gives 1 - 1 = 0, the icd9cm_code_id column. Clear
    ''' then empties the current search so it starts again on the new column.
    ''' </summary>
    Private Sub ResetSearch(ByVal iSearchColumn As Integer)
        If (Not mcSearch Is Nothing) Then
            With mcSearch
                .SearchColumn = iSearchColumn
                Select Case mlMode
                    Case MITAREXSearchCPTICD.mmGoModes.mmModeGetCPT4Code, MITAREXSearchCPTICD.mmGoModes.mmModeGetICD9Code, _
                         MITAREXSearchCPTICD.mmGoModes.mmModeGetSIMCode, MITAREXSearchCPTICD.mmGoModes.mmModeGetFormularyProvider, _
                         MITAREXSearchCPTICD.mmGoModes.mmModeGetReasonCode
                        .SearchColumn -= 1
                End Select

                .Clear()
            End With
            txtSearch.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Reads the selected row from the search grid. In the five get modes the code is column 0 and
    ''' the label column 1; otherwise column 0 is delete_ind, so the code and label move to 1 and 2.
    ''' With no selection (ListIndex -1) both fields keep their earlier values.
    ''' </summary>
    Private Sub PassCode()
        With mcSearch
            If (.ListIndex > -1) Then
                If mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetCPT4Code Or mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetICD9Code Or _
                  mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetSIMCode Or mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetFormularyProvider Or _
                  mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetReasonCode Then
                    msCode = Trim(.TextMatrix(.ListIndex, 0))
                    msLabel = Trim(.TextMatrix(.ListIndex, 1))
                Else
                    msCode = Trim(.TextMatrix(.ListIndex, 1))
                    msLabel = Trim(.TextMatrix(.ListIndex, 2))
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Win32 call that frees the unmanaged icon handle made by GetHicon.
    ''' </summary>
    <DllImport("user32.dll")> _
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Icon.FromHandle does not take ownership of the handle, so the icon is cloned into a separate
    ''' object before the Finally block destroys the handle. Without DestroyIcon, each call would
    ''' leak one GDI icon handle. The image must be a Bitmap or the cast fails.
    ''' </summary>
    Private Function IconFromImage(ByVal oImage As Image) As System.Drawing.Icon
        Dim hIcon As IntPtr = CType(oImage, Bitmap).GetHicon()
        Try
            Return CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        Finally
            DestroyIcon(hIcon)
        End Try
    End Function

    Private Sub InitForm()
        MITAREXImages.SetupCommandButton(cmdClose, "")
        MITAREXImages.SetupImage(imgHide, "LISTHIDE")

        Call mcMisc.SetFormDefaults(Me, True)

        ' Sets the caption and form icon for each code list. An unrecognised list only shows a
        ' message, and loading continues.
        Select Case mlCodeList
            Case MITAREXSearchCPTICD.CodeListConstants.mmICD9
                Text = "ICD-CM Code Search"
                MITAREXImages.SetupImage(imgForm, "DOCTORBAG")
                Icon = IconFromImage(imgForm.Image)
            Case MITAREXSearchCPTICD.CodeListConstants.mmCPT4
                Text = "CPT4 Code Search"
                MITAREXImages.SetupImage(imgForm, "NEEDLE")
                Icon = IconFromImage(imgForm.Image)
            Case MITAREXSearchCPTICD.CodeListConstants.mmSIM
                Text = "SIM Code Search"
                MITAREXImages.SetupImage(imgForm, "SIMMAINT")
                Icon = IconFromImage(imgForm.Image)
            Case MITAREXSearchCPTICD.CodeListConstants.mmReasonCode
                Text = "Reason Code Search"
                MITAREXImages.SetupImage(imgForm, "REASONCODELIB")
                Icon = IconFromImage(imgForm.Image)
            Case MITAREXSearchCPTICD.CodeListConstants.mmFormularyProvider
                Text = "Formulary Provider Search"
                MITAREXImages.SetupImage(imgForm, "SIMMAINT")
                Icon = IconFromImage(imgForm.Image)
                ' TwipsToPixelsX converts VB6 twips to pixels at the screen's DPI. At 96 DPI, 15
                ' twips make one pixel, so 6845 twips widen the form to about 456 pixels for the
                ' longer organisation names.
                Width = Compatibility.VB6.Support.TwipsToPixelsX(6845)
                txtSearch.Width = Compatibility.VB6.Support.TwipsToPixelsX(6515)
                imgForm.Left = Compatibility.VB6.Support.TwipsToPixelsX(6155)
                lstSearch.Width = Compatibility.VB6.Support.TwipsToPixelsX(6140)
                cmdOK.Left = Compatibility.VB6.Support.TwipsToPixelsX(4310)
                cmdCancel.Left = Compatibility.VB6.Support.TwipsToPixelsX(5510)
                cmdClose.Visible = False
            Case Else
                '*** Developer Error ***
                Call mcMisc.ShowMessageBox("Internal error, unexpected condition found trying to load search screen.", vbExclamation, "")
        End Select

        ' OK is shown and styled only for the five get modes.
        Select Case mlMode
            Case MITAREXSearchCPTICD.mmGoModes.mmModeGetCPT4Code, MITAREXSearchCPTICD.mmGoModes.mmModeGetICD9Code, _
                 MITAREXSearchCPTICD.mmGoModes.mmModeGetSIMCode, MITAREXSearchCPTICD.mmGoModes.mmModeGetFormularyProvider, _
                 MITAREXSearchCPTICD.mmGoModes.mmModeGetReasonCode
                cmdOK.Visible = True
                MITAREXImages.SetupCommandButton(cmdOK, "")
                MITAREXImages.SetupCommandButton(cmdCancel, "")
        End Select

    End Sub

    Private Sub tmrSearch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSearch.Tick
        mcSearch.TimerEvent()
    End Sub

    Private Sub txtSearch_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.Enter
        mcSearch.TextBoxGotFocus()
    End Sub

    ''' <summary>
    ''' Keys keeps its modifier flags above the low 16 bits (Shift &amp;H10000, Control &amp;H20000,
    ''' Alt &amp;H40000). Integer division by &amp;H10000 therefore gives a VB6-style shift mask.
    ''' For example, Ctrl+A, &amp;H20041, becomes 2.
    ''' </summary>
    Private Sub txtSearch_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        mcSearch.TextBoxKeyDown(eventArgs, Shift)
    End Sub

    ''' <summary>
    ''' Return acts like a double-click on the list, so it picks the highlighted row and closes;
    ''' other keys go to the search object.
    ''' </summary>
    Private Sub txtSearch_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyPressEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Return Then
            lstSearch_DblClick()
        Else
            mcSearch.TextBoxKeyPress(eventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Closes the dialog, then asks the playbook to print the CPT4, ICD9 or SIM list. The flag is
    ''' "Y" when description search is selected. Other code lists post nothing.
    ''' </summary>
    Private Sub PrintList()
        'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        Dim sDescFlag As String

        If optSearchByDescription.Checked = True Then
            sDescFlag = "Y"
        Else
            sDescFlag = "N"
        End If


        Close()
        With mcPlaybook
            Select Case mlCodeList
                Case MITAREXSearchCPTICD.CodeListConstants.mmCPT4
                    .MMPostMessage(QBCalls.mmCPT4PrintFromSearch, Me, sDescFlag)
                Case MITAREXSearchCPTICD.CodeListConstants.mmICD9
                    .MMPostMessage(QBCalls.mmICD9PrintFromSearch, Me, sDescFlag)
                Case MITAREXSearchCPTICD.CodeListConstants.mmSIM
                    .MMPostMessage(QBCalls.mmSIMPrintFromSearch, Me, sDescFlag)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Builds the search object and wires it to the text box, list, timer, MITAREXMisc and the
    ''' database wrapper. SetDefault runs before the shared style settings, and each branch below
    ''' then sets the table, columns and filter before calling Go. The current date comes from the
    ''' database as a YYYYMMDD string and is compared as text with eff_date and exp_date.
    ''' </summary>
    Private Sub InitSearch()

        Dim sCurrentDate As String = String.Empty
        sCurrentDate = mcODBC.DBGetDateTime("YYYYMMDD")

        mcSearch = New MITAREXSearch(mcMisc, mcODBC)

        With mcSearch

            .TextBox = txtSearch
            .ListBox = lstSearch

            .MMMisc = mcMisc
            .MMODBC = mcODBC

            .ListBox.MMMisc = mcMisc
            .ListBox.MMODBC = mcODBC

            .TimerCtl = tmrSearch

            Call .SetDefault()

            .Style = .mmStyleTextList
            .SearchMode = .mmSearchModeBegin
            .AutoSizeAndPositionListBox = False
            .BypassCount = True
        End With

        With mcSearch
            Select Case mlCodeList
                Case MITAREXSearchCPTICD.CodeListConstants.mmICD9
                    ' ICD9 code mode shows only codes that are not deleted and are effective
                    ' today. The other layout leaves TransWhereBase empty and shows delete_ind at
                    ' column 0, flagged through ColumnDeleteInd.
                    If mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetICD9Code Then
                        .AutoSizeAndPositionListBox = True
                        .TransTables = "icd9cm_code_mstr"
                        .TransColumns = "icd9cm_code_id,description"
                        .TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y')AND eff_date <= '" & sCurrentDate & "' AND exp_date >= '" & sCurrentDate & "' "
                        .SearchColumn = 0
                        .Columns = 2
                        .ColumnWidth(0) = 67
                        .ColumnText(0) = "ICD9 Code"

                        .ColumnWidth(1) = 7
                        .ColumnText(1) = "Description"
                    Else
                        .TransTables = "icd9cm_code_mstr"
                        .TransColumns = "delete_ind,icd9cm_code_id,description"
                        .TransWhereBase = Nothing
                        .TransMaxRecords = 50
                        .SearchColumn = 1
                        .Columns = 3
                        .ColumnDeleteInd(0) = True

                        .ColumnWidth(1) = 67
                        .ColumnText(1) = "ICD9 Code"

                        .ColumnWidth(2) = 7
                        .ColumnText(2) = "Description"
                    End If
                    .Go()

                Case MITAREXSearchCPTICD.CodeListConstants.mmCPT4
                    .TransTables = "cpt4_code_mstr"
                    .TransMaxRecords = 50
                    ' CPT4 code mode filters only on delete_ind, with no date range; the other
                    ' layout shows every row along with its delete flag.
                    If mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetCPT4Code Then
                        .AutoSizeAndPositionListBox = True

                        .TransColumns = "cpt4_code_id,description"
                        .TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y')"
                        .SearchColumn = 0
                        .Columns = 2

                        .ColumnWidth(0) = 67
                        .ColumnText(0) = "CPT4 Code"

                        .ColumnWidth(1) = 7
                        .ColumnText(1) = "Description"
                    Else
                        .TransColumns = "delete_ind,cpt4_code_id,description"
                        .TransWhereBase = Nothing
                        .SearchColumn = 1
                        .Columns = 3
                        .ColumnDeleteInd(0) = True
                        .ColumnWidth(1) = 67
                        .ColumnText(1) = "CPT4 Code"

                        .ColumnWidth(2) = 7
                        .ColumnText(2) = "Description"
                    End If
                    .Go()
                Case MITAREXSearchCPTICD.CodeListConstants.mmSIM
                    ' SIM codes are joined to practice_misc through service_item_lib_id, so only
                    ' the library of msPracticeID is searched; PracticeID must be set before Go.
                    ' Single quotes in the ID are doubled to keep the SQL literal intact.
                    .TransTables = "service_item_mstr, practice_misc pm"
                    .TransMaxRecords = 50

                    If mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetSIMCode Then
                        .AutoSizeAndPositionListBox = True
                        .TransColumns = "service_item_id, description"
                        .TransWhereBase = "WHERE ((service_item_mstr.delete_ind IS NULL OR service_item_mstr.delete_ind <> 'Y') AND service_item_mstr.eff_date  <= '" & sCurrentDate & "' AND service_item_mstr.exp_date >= '" & sCurrentDate & "') AND (pm.practice_id = '" & Replace(msPracticeID, "'", "''") & "' AND pm.service_item_lib_id = service_item_mstr.service_item_lib_id )"
                        .SearchColumn = 0
                        .Columns = 2

                        .ColumnWidth(0) = 67
                        .ColumnText(0) = "SIM Code"

                        .ColumnWidth(1) = 7
                        .ColumnText(1) = "Description"
                    Else
                        .TransColumns = "service_item_mstr.delete_ind, service_item_id, description"
                        .TransWhereBase = Nothing
                        .SearchColumn = 1
                        .Columns = 3
                        .ColumnDeleteInd(0) = True
                        .ColumnWidth(1) = 67
                        .ColumnText(1) = "SIM Code"

                        .ColumnWidth(2) = 7
                        .ColumnText(2) = "Description"
                        ' Replaces the Nothing set a few lines above. The browse layout keeps the
                        ' date and practice filters but drops the delete_ind test, so deleted
                        ' items still appear with their flag.
                        .TransWhereBase = "WHERE (service_item_mstr.eff_date <= '" & sCurrentDate & "' AND service_item_mstr.exp_date >= '" & sCurrentDate & "') AND (pm.practice_id = '" & Replace(msPracticeID, "'", "''") & "' AND pm.service_item_lib_id = service_item_mstr.service_item_lib_id )"
                    End If
                    .Go()

                Case MITAREXSearchCPTICD.CodeListConstants.mmFormularyProvider
                    ' Lists only organisations whose org_id appears as a plan_id in ng_formulary,
                    ' using the same two-column layout as the code modes.
                    .TransTables = "is_formulary_org isf, ng_formulary ng"
                    .TransMaxRecords = 100
                    .AutoSizeAndPositionListBox = True
                    .TransColumns = "isf.org_id, isf.org_name"
                    .TransWhereBase = "WHERE isf.org_id = ng.plan_id"
                    .SearchColumn = 0
                    .Columns = 2

                    .ColumnWidth(0) = 67
                    .ColumnText(0) = "Orginization ID"

                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .Go()

                Case MITAREXSearchCPTICD.CodeListConstants.mmReasonCode
                    .TransTables = "reason_code_mstr"
                    .TransWhereBase = Nothing
                    .AutoSizeAndPositionListBox = True
                    ' The third column, seq_nbr, has width 0, so it is loaded but not shown, and
                    ' OrderColumn 2 refers to it.
                    .TransColumns = "reazon_code, description, seq_nbr"
                    .SearchColumn = 0
                    .Columns = 3

                    .ColumnWidth(0) = 67
                    .ColumnText(0) = "Reason Code"

                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"

                    .ColumnWidth(2) = 0
                    .ColumnText(2) = "Seq_nbr"

                    ' Only rows not flagged deleted in the library passed to the constructor are
                    ' shown, with quotes in the ID doubled.
                    .TransWhereBase = "WHERE delete_ind = 'N' AND library_id = '" + Replace(msReasonCodeLibID, "'", "''") + "'"
                    .OrderColumn = 2
                    .TransOrderBy2 = 1
                    ' With a starting value the search opens already filtered to it; otherwise the
                    ' whole library list is loaded at once.
                    If msInitialValue <> String.Empty Then
                        .InitTextValue = msInitialValue
                    Else
                        .LoadEntireList = True
                    End If
                    .Go()

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Rejects the _CodeReset value of the code list, showing an error and returning False.
    ''' </summary>
    Private Function ValidateParms() As Boolean

        If mlCodeList = MITAREXSearchCPTICD.CodeListConstants._CodeReset Then
            Call mcMisc.ShowMessageBox("Internal error validating parameters in Search screen.", vbExclamation, "")
            ValidateParms = False
        Else
            ValidateParms = True
        End If

    End Function

    ''' <summary>
    ''' Both branches call ShowDialog, so the form opens modally whenever ValidateParms passes.
    ''' ShowDialog blocks until the form closes, and only then do the Get functions read msCode and
    ''' msLabel.
    ''' </summary>
    Public Sub Go()
        If (ValidateParms() And (mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetCPT4Code Or mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetICD9Code Or mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetSIMCode Or mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetFormularyProvider)) Then
            ShowDialog()

        ElseIf (ValidateParms()) Then
            ShowDialog()

        End If

    End Sub

    ''' <summary>
    ''' Sets the list and mode directly, so no property call is needed first. Cancel returns Nothing
    ''' and leaves sLabel untouched; otherwise it returns the chosen code and label.
    ''' </summary>
    Public Function GetCPT4Code(ByRef sLabel As String) As String
        mlCodeList = MITAREXSearchCPTICD.CodeListConstants.mmCPT4
        mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetCPT4Code

        Call Go()

        If mbCancel Then
            mbCancel = False
            GetCPT4Code = Nothing
        Else
            GetCPT4Code = msCode
            sLabel = msLabel
        End If
    End Function

    ''' <summary>
    ''' Returns msCode and msLabel after the dialog closes, whether or not the user cancelled.
    ''' </summary>
    Public Function GetICD9Code(ByRef sLabel As String) As String
        mlCodeList = MITAREXSearchCPTICD.CodeListConstants.mmICD9
        mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetICD9Code

        Call Go()

        GetICD9Code = msCode
        sLabel = msLabel
    End Function

    ''' <summary>
    ''' Closes the dialog when the playbook reports a patient change; every other message is
    ''' ignored.
    ''' </summary>
    Public Sub CCOWProcessMessage(ByRef MsgID As QBCalls, ByRef objCaller As Object, ByVal ParamArray avParms() As Object)

        Select Case MsgID
            Case QBCalls.mmChangePatient
                Close()
        End Select

    End Sub

    ''' <summary>
    ''' PracticeID must already be set, since the SIM query filters on it.
    ''' </summary>
    Public Function GetSIMCode(ByRef sLabel As String) As String
        mlCodeList = MITAREXSearchCPTICD.CodeListConstants.mmSIM
        mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetSIMCode

        Call Go()

        GetSIMCode = msCode
        sLabel = msLabel
    End Function

    Public Function GetFormularyProvider(ByRef sLabel As String) As String

        mlCodeList = MITAREXSearchCPTICD.CodeListConstants.mmFormularyProvider
        mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetFormularyProvider

        Call Go()

        GetFormularyProvider = msCode
        sLabel = msLabel

    End Function

    ''' <summary>
    ''' Meant for the five-argument constructor: the reason-code query filters on the library ID
    ''' passed there.
    ''' </summary>
    Public Function GetReasonCode(ByRef sLabel As String) As String
        mlCodeList = MITAREXSearchCPTICD.CodeListConstants.mmReasonCode
        mlMode = MITAREXSearchCPTICD.mmGoModes.mmModeGetReasonCode

        Call Go()

        GetReasonCode = msCode
        sLabel = msLabel

    End Function


End Class
