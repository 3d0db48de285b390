Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmReportHeadFoot
    Inherits NGEPMBaseForm


    ''' <summary>
    ''' Plain pass-through to mbDirty; reading or setting it triggers nothing else.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

    ''' <summary>
    ''' The base form receives the misc, ODBC, playbook and event-settings objects, with Nothing in
    ''' the other four slots. The report-functions object is stored before InitializeComponent
    ''' builds the controls.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, _
                   ByVal oODBC As NGEPMCDB, _
                   ByVal oPlaybook As MITAREXPlayBook, _
                   ByVal oEventSettings As MITAREXEventSettings, _
                   ByVal oReportFunctions As MITAREXReportFunctions)
        MyBase.New(oMisc, oODBC, Nothing, oPlaybook, oEventSettings, Nothing, Nothing, Nothing)
        mcReportFunctions = oReportFunctions
        'call the designer code
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The calls run in reverse of the on-screen order: Cancel comes first and header check box 0
    ''' comes last. For each line the list gives the option buttons right, center, left, then its
    ''' input control, then its check box. A new control must be inserted at the matching place in
    ''' this reversed list. chkHeader(7) has no option buttons of its own.
    ''' </summary>
    Private Sub MMSetTabOrder()
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(chkMisc)
        SetToTopTabIndex(optAddendumLine5)
        SetToTopTabIndex(optAddendumLine4)
        SetToTopTabIndex(optAddendumLine3)
        SetToTopTabIndex(optAddendumLine2)
        SetToTopTabIndex(optAlignAddendumRight)
        SetToTopTabIndex(optAlignAddendumCenter)
        SetToTopTabIndex(optAlignAddendumLeft)
        SetToTopTabIndex(txtAddendum)
        SetToTopTabIndex(optAddendumLine1)
        SetToTopTabIndex(chkFooter(3))
        SetToTopTabIndex(optFooterRight(2))
        SetToTopTabIndex(optFooterCenter(2))
        SetToTopTabIndex(optFooterLeft(2))
        SetToTopTabIndex(cboFooterPage)
        SetToTopTabIndex(chkFooter(2))
        SetToTopTabIndex(optFooterRight(1))
        SetToTopTabIndex(optFooterCenter(1))
        SetToTopTabIndex(optFooterLeft(1))
        SetToTopTabIndex(cboFooterDateTime)
        SetToTopTabIndex(cboFooterDate)
        SetToTopTabIndex(chkFooter(1))
        SetToTopTabIndex(optFooterRight(0))
        SetToTopTabIndex(optFooterCenter(0))
        SetToTopTabIndex(optFooterLeft(0))
        SetToTopTabIndex(txtFooterFreeForm)
        SetToTopTabIndex(chkFooter(0))
        SetToTopTabIndex(chkHeader(7))
        SetToTopTabIndex(optHeaderRight(6))
        SetToTopTabIndex(optHeaderCenter(6))
        SetToTopTabIndex(optHeaderLeft(6))
        SetToTopTabIndex(chkHeader(6))
        SetToTopTabIndex(optHeaderRight(5))
        SetToTopTabIndex(optHeaderCenter(5))
        SetToTopTabIndex(optHeaderLeft(5))
        SetToTopTabIndex(chkHeader(5))
        SetToTopTabIndex(optHeaderRight(4))
        SetToTopTabIndex(optHeaderCenter(4))
        SetToTopTabIndex(optHeaderLeft(4))
        SetToTopTabIndex(cboHeaderPage)
        SetToTopTabIndex(chkHeader(4))
        SetToTopTabIndex(optHeaderRight(3))
        SetToTopTabIndex(optHeaderCenter(3))
        SetToTopTabIndex(optHeaderLeft(3))
        SetToTopTabIndex(cboHeaderDateTime)
        SetToTopTabIndex(cboHeaderDate)
        SetToTopTabIndex(chkHeader(3))
        SetToTopTabIndex(optHeaderRight(2))
        SetToTopTabIndex(optHeaderCenter(2))
        SetToTopTabIndex(optHeaderLeft(2))
        SetToTopTabIndex(txtHeaderSubtitle)
        SetToTopTabIndex(chkHeader(2))
        SetToTopTabIndex(optHeaderRight(1))
        SetToTopTabIndex(optHeaderCenter(1))
        SetToTopTabIndex(optHeaderLeft(1))
        SetToTopTabIndex(txtHeaderReport)
        SetToTopTabIndex(chkHeader(1))
        SetToTopTabIndex(optHeaderRight(0))
        SetToTopTabIndex(optHeaderCenter(0))
        SetToTopTabIndex(optHeaderLeft(0))
        SetToTopTabIndex(txtHeaderMain)
        SetToTopTabIndex(chkHeader(0))
    End Sub

    ''' <summary>
    ''' First resets all three footer items to Nothing with alignment 3, then fills in only the
    ''' lines whose check box is checked (CheckState 1). An unchecked line therefore never keeps a
    ''' value left over from an earlier call.
    ''' </summary>
    Private Sub MMUpdateFooter()
        With mcFooter
            .FreeForm = Nothing
            .FreeFormAlign = 3
            .DatePreparedFormat = Nothing
            .DatePreparedAlign = 3
            .PageNumFormat = Nothing
            .PageNumAlign = 3
            If chkFooter(0).CheckState = 1 Then
                .FreeForm = txtFooterFreeForm.Text
                .FreeFormAlign = MMGetFooterAlign(0)
            End If
            ' The date format joins two combo values with a caret. For example, date value D and
            ' time value T are stored as "D^T", so whatever reads DatePreparedFormat must split on
            ' "^".
            If chkFooter(1).CheckState = 1 Then
                .DatePreparedFormat = mcMisc.MMGetCurrentComboValue(cboFooterDate, 1, cboFooterDate.ListIndex) & "^" & mcMisc.MMGetCurrentComboValue(cboFooterDateTime, 1, cboFooterDateTime.ListIndex)
                .DatePreparedAlign = MMGetFooterAlign(1)
            End If
            If chkFooter(2).CheckState = 1 Then
                .PageNumFormat = mcMisc.MMGetCurrentComboValue(cboFooterPage, 1, cboFooterPage.ListIndex)
                .PageNumAlign = MMGetFooterAlign(2)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Each of the three title lines follows the same rule. If the trimmed stored title still
    ''' equals the trimmed text box text and the stored filter contains "^", the title and alignment
    ''' are refreshed but the filter is kept. Otherwise the filter becomes the new title when that
    ''' title contains "^", and is cleared when it does not. Trim and InStr treat a Nothing title or
    ''' filter as empty text.
    ''' </summary>
    Private Sub MMUpdateHeader()
        With mcHeader
            If chkHeader(0).CheckState = 1 Then
                ' StrComp mode 1 is a text comparison, so case is ignored. Example: stored
                ' "Totals" against typed " totals " counts as unchanged and keeps a caret filter.
                ' Typing "Summary" clears the filter, and typing "Q^1" sets the filter to "Q^1".
                If StrComp(Trim(.MainTitle), Trim(txtHeaderMain.Text), 1) = 0 And InStr(.MainTitleFilter, "^") > 0 Then
                    .MainTitle = txtHeaderMain.Text
                    .MainTitleAlign = MMGetHeaderAlign(0)
                Else
                    .MainTitle = txtHeaderMain.Text
                    .MainTitleAlign = MMGetHeaderAlign(0)
                    If InStr(.MainTitle, "^") > 0 Then
                        .MainTitleFilter = .MainTitle
                    Else
                        .MainTitleFilter = Nothing
                    End If
                End If
            Else
                .MainTitle = Nothing
                .MainTitleAlign = 3
                .MainTitleFilter = Nothing
            End If

            If chkHeader(1).CheckState = 1 Then
                If StrComp(Trim(.ReportTitle), Trim(txtHeaderReport.Text), 1) = 0 And InStr(.ReportTitleFilter, "^") > 0 Then
                    .ReportTitle = txtHeaderReport.Text
                    .ReportTitleAlign = MMGetHeaderAlign(1)
                Else
                    .ReportTitle = txtHeaderReport.Text
                    .ReportTitleAlign = MMGetHeaderAlign(1)
                    If InStr(.ReportTitle, "^") > 0 Then
                        .ReportTitleFilter = .ReportTitle
                    Else
                        .ReportTitleFilter = Nothing
                    End If
                End If
            Else
                .ReportTitle = Nothing
                .ReportTitleAlign = 3
                .ReportTitleFilter = Nothing
            End If
            If chkHeader(2).CheckState = 1 Then
                ' Unlike the main and report titles, StrComp mode 0 here is a binary comparison. A
                ' subtitle that differs from the stored one only in letter case therefore takes
                ' the Else branch and has its filter rebuilt from the new text.
                If StrComp(Trim(.SubTitle), Trim(txtHeaderSubtitle.Text), 0) = 0 And InStr(.SubTitleFilter, "^") > 0 Then
                    .SubTitle = txtHeaderSubtitle.Text
                    .SubTitleAlign = MMGetHeaderAlign(2)
                Else
                    .SubTitle = txtHeaderSubtitle.Text
                    .SubTitleAlign = MMGetHeaderAlign(2)
                    If InStr(.SubTitle, "^") > 0 Then
                        .SubTitleFilter = .SubTitle
                    Else
                        .SubTitleFilter = Nothing
                    End If
                End If
            Else
                .SubTitle = Nothing
                .SubTitleAlign = 3
                .SubTitleFilter = Nothing
            End If
            If chkHeader(3).CheckState = 1 Then
                ' Uses the same caret-joined date^time format as the footer, built from the
                ' header's own pair of combos.
                .DatePreparedFormat = mcMisc.MMGetCurrentComboValue(cboHeaderDate, 1, cboHeaderDate.ListIndex) & "^" & mcMisc.MMGetCurrentComboValue(cboHeaderDateTime, 1, cboHeaderDateTime.ListIndex)
                .DatePreparedAlign = MMGetHeaderAlign(3)
            Else
                .DatePreparedFormat = Nothing
                .DatePreparedAlign = 3
            End If
            If chkHeader(4).CheckState = 1 Then
                .PageNumFormat = mcMisc.MMGetCurrentComboValue(cboHeaderPage, 1, cboHeaderPage.ListIndex)
                .PageNumAlign = MMGetHeaderAlign(4)
            Else
                .PageNumFormat = Nothing
                .PageNumAlign = 3
            End If
            ' The practice name and logo lines have no input control, so only a True or False flag
            ' is stored along with the alignment.
            If chkHeader(5).CheckState = 1 Then
                .PracticeName = True
                .PracticeNameAlign = MMGetHeaderAlign(5)
            Else
                .PracticeName = False
                .PracticeNameAlign = 3
            End If
            If chkHeader(6).CheckState = 1 Then
                .PracticeLogo = True
                .PracticeLogoAlign = MMGetHeaderAlign(6)
            Else
                .PracticeLogo = False
                .PracticeLogoAlign = 3
            End If
        End With
    End Sub

    ''' <summary>
    ''' Callers can only read this value; mbCancelled is changed only inside the form.
    ''' </summary>
    Public ReadOnly Property Cancelled() As Boolean
        Get
            Cancelled = mbCancelled
        End Get
    End Property

    ''' <summary>
    ''' Write-only, because the form never hands the object back. MMUpdateFooter writes into
    ''' whatever object was assigned here.
    ''' </summary>
    Public WriteOnly Property ReportFooter() As MITAREXReportFooter
        Set(ByVal Value As MITAREXReportFooter)
            mcFooter = Value
        End Set
    End Property

    ''' <summary>
    ''' Same arrangement for the header. MMUpdateHeader writes into mcHeader, so this property must
    ''' be set first.
    ''' </summary>
    Public WriteOnly Property ReportHeader() As MITAREXReportHeader
        Set(ByVal Value As MITAREXReportHeader)
            mcHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain pass-through properties with no side effects; the form only holds these flags.
    ''' </summary>
    Public Property PrintRptDefinitions() As Boolean
        Get
            PrintRptDefinitions = mbPrintRptDefinitions
        End Get
        Set(ByVal Value As Boolean)
            mbPrintRptDefinitions = Value
        End Set
    End Property

    Public Property ReportAlwaysPrintHeader() As Boolean
        Get
            ReportAlwaysPrintHeader = mbAlwaysPrintHdr
        End Get
        Set(ByVal Value As Boolean)
            mbAlwaysPrintHdr = Value
        End Set
    End Property

    Public Property ReportAlwaysPrintFooter() As Boolean
        Get
            ReportAlwaysPrintFooter = mbAlwaysPrintFoot
        End Get
        Set(ByVal Value As Boolean)
            mbAlwaysPrintFoot = Value
        End Set
    End Property

    Private Sub MMFormUseObjects()

        ' When the ODBC object reports a report server, the header date line cannot be switched on
        ' or off from this form.
        If mcODBC.ReportServer Then
            chkHeader(3).Enabled = False
        End If

        mcMisc.SetFormDefaults(Me, True)

        '22610 Implementing themed images for button
        Call MITAREXImages.SetupCommandButton(cmdOK, "")
        Call MITAREXImages.SetupCommandButton(cmdCancel, "")

    End Sub
    ''' <summary>
    ''' Builds the label used in footer alignment warnings. Any index outside 0–2 gives "Unknown".
    ''' </summary>
    Private Function MMGetFootingDescription(ByRef iIndex As Short) As String
        MMGetFootingDescription = "Unknown"
        Select Case iIndex
            Case 0
                MMGetFootingDescription = "Free Form Text"
            Case 1
                MMGetFootingDescription = "Date Prepared"
            Case 2
                MMGetFootingDescription = "Page Number"
        End Select
    End Function


    Private Sub MMSyncFootingAlignment(ByRef iIndex As Short, ByRef yAlign As Byte)
        Dim m As Short
        For m = 0 To 2
            Select Case True
                ' Select Case True runs only the first case that matches. This empty case
                ' therefore skips disabled lines and the line being changed. A yAlign outside 0–2
                ' matches no case at all.
                Case pnlFooterOptions(m).Enabled = False, m = iIndex
                Case yAlign = 1
                    If optFooterCenter(m).Checked = True Then
                        mcMisc.ShowMessageBox("The " & MMGetFootingDescription(m) & " is already located in this position for this line.", MsgBoxStyle.Information, String.Empty)
                        Exit For
                    End If
                Case yAlign = 0
                    If optFooterLeft(m).Checked = True Then
                        mcMisc.ShowMessageBox("The " & MMGetFootingDescription(m) & " is already located in this position for this line.", MsgBoxStyle.Information, String.Empty)
                        Exit For
                    End If
                Case yAlign = 2
                    If optFooterRight(m).Checked = True Then
                        mcMisc.ShowMessageBox("The " & MMGetFootingDescription(m) & " is already located in this position for this line.", MsgBoxStyle.Information, String.Empty)
                        Exit For
                    End If
            End Select
        Next m

        Exit Sub
    End Sub

    Private Function MMGetHeadingDescription(ByRef iIndex As Short) As String
        MMGetHeadingDescription = "Unknown"
        Select Case iIndex
            Case 2
                MMGetHeadingDescription = "SubTitle"
            Case 3
                MMGetHeadingDescription = "Date Prepared"
            Case 4
                MMGetHeadingDescription = "Page Number"
        End Select
    End Function

    Private Sub MMSyncHeadingAlignment(ByRef iIndex As Short, ByRef yAlign As Byte)
        Dim m As Short
        If iIndex < 2 Or iIndex = 5 Then
            Exit Sub
        End If

        For m = 2 To 4
            Select Case True
                Case pnlHeaderOptions(m).Enabled = False, m = iIndex
                Case yAlign = 1
                    If optHeaderCenter(m).Checked = True Then
                        mcMisc.ShowMessageBox("The " & MMGetHeadingDescription(m) & " is already located in this position for this line.", MsgBoxStyle.Information, String.Empty)
                        Exit For
                    End If
                Case yAlign = 0
                    If optHeaderLeft(m).Checked = True Then
                        mcMisc.ShowMessageBox("The " & MMGetHeadingDescription(m) & " is already located in this position for this line.", MsgBoxStyle.Information, String.Empty)
                        Exit For
                    End If
                Case yAlign = 2
                    If optHeaderRight(m).Checked = True Then
                        mcMisc.ShowMessageBox("The " & MMGetHeadingDescription(m) & " is already located in this position for this line.", MsgBoxStyle.Information, String.Empty)
                        Exit For
                    End If
            End Select
        Next m
        Exit Sub
    End Sub


    ''' <summary>
    ''' iState 0 applies the enabled colour names from mcMisc, and iState 1 applies the disabled
    ''' ones. Any other value shows a message and changes nothing. Colours are looked up by name
    ''' with Color.FromName.
    ''' </summary>
    Private Sub MMToggleHeaderLine(ByVal iIndex As Short, ByVal iState As Short)
        'this proc will toggle background and text based on iState:
        '0 for enabled
        '1 for disabled
        Dim sBack As String
        Dim sFore As String
        Dim bToggle As Boolean
        Select Case iState
            Case 0
                sBack = mcMisc.mmEnabledBackground
                sFore = mcMisc.mmEnabledText
                bToggle = True
            Case 1
                sBack = mcMisc.mmDisabledBackground
                sFore = mcMisc.mmDisabledText
                bToggle = False
            Case Else
                mcMisc.ShowMessageBox("Unsupported call refreshing form.", MsgBoxStyle.Information, String.Empty)
                Exit Sub
        End Select

        Select Case iIndex
            Case 0
                With txtHeaderMain
                    .BackColor = System.Drawing.Color.FromName(sBack)
                    .ForeColor = System.Drawing.Color.FromName(sFore)
                    .Enabled = bToggle
                End With
            Case 1
                With txtHeaderReport
                    .BackColor = System.Drawing.Color.FromName(sBack)
                    .ForeColor = System.Drawing.Color.FromName(sFore)
                    .Enabled = bToggle
                End With
            Case 2
                With txtHeaderSubtitle
                    .BackColor = System.Drawing.Color.FromName(sBack)
                    .ForeColor = System.Drawing.Color.FromName(sFore)
                    .Enabled = bToggle
                End With
            Case 4
                With cboHeaderPage
                    .BackColor = System.Drawing.Color.FromName(sBack)
                    .ForeColor = System.Drawing.Color.FromName(sFore)
                    .Enabled = bToggle
                End With
            ' The date line has two combos, date and time, and both are toggled together.
            Case 3
                With cboHeaderDate
                    .BackColor = System.Drawing.Color.FromName(sBack)
                    .ForeColor = System.Drawing.Color.FromName(sFore)
                    .Enabled = bToggle
                End With
                With cboHeaderDateTime
                    .BackColor = System.Drawing.Color.FromName(sBack)
                    .ForeColor = System.Drawing.Color.FromName(sFore)
                    .Enabled = bToggle
                End With
            Case 5, 6
            Case Else
                Exit Sub
        End Select

        pnlHeaderOptions(iIndex).Enabled = bToggle
        With optHeaderCenter(iIndex)
            .ForeColor = System.Drawing.Color.FromName(sFore)
            .Enabled = bToggle
        End With
        With optHeaderLeft(iIndex)
            .ForeColor = System.Drawing.Color.FromName(sFore)
            .Enabled = bToggle
        End With
        With optHeaderRight(iIndex)
            .ForeColor = System.Drawing.Color.FromName(sFore)
            .Enabled = bToggle
        End With

        ' When a line is disabled with no alignment chosen, Center is checked. The greyed line
        ' then shows the same center value that MMGetHeaderAlign falls back to.
        If bToggle = False Then
            If optHeaderCenter(iIndex).Checked = True Then Exit Sub
            If optHeaderLeft(iIndex).Checked = True Then Exit Sub
            If optHeaderRight(iIndex).Checked = True Then Exit Sub
            'none selected, set center
            optHeaderCenter(iIndex).Checked = True
        End If

    End Sub

    Private Sub MMToggleFooterLine(ByRef iIndex As Short, ByRef iState As Short)
        'this proc will toggle background and text based on iState:
        '0 for enabled
        '1 for disabled
        Dim sBack As String
        Dim sFore As String
        Dim bToggle As Boolean
        Select Case iState
            Case 0
                sBack = mcMisc.mmEnabledBackground
                sFore = mcMisc.mmEnabledText
                bToggle = True
            Case 1
                sBack = mcMisc.mmDisabledBackground
                sFore = mcMisc.mmDisabledText
                bToggle = False
            Case Else
                mcMisc.ShowMessageBox("Unsupported call refreshing form.", MsgBoxStyle.Information, String.Empty)
                Exit Sub
        End Select

        Select Case iIndex
            Case 0
                With txtFooterFreeForm
                    .BackColor = System.Drawing.Color.FromName(sBack)
                    .ForeColor = System.Drawing.Color.FromName(sFore)
                    .Enabled = bToggle
                End With
            Case 2
                With cboFooterPage
                    .BackColor = System.Drawing.Color.FromName(sBack)
                    .ForeColor = System.Drawing.Color.FromName(sFore)
                    .Enabled = bToggle
                End With
            Case 1
                With cboFooterDate
                    .BackColor = System.Drawing.Color.FromName(sBack)
                    .ForeColor = System.Drawing.Color.FromName(sFore)
                    .Enabled = bToggle
                End With
                With cboFooterDateTime
                    .BackColor = System.Drawing.Color.FromName(sBack)
                    .ForeColor = System.Drawing.Color.FromName(sFore)
                    .Enabled = bToggle
                End With
            Case Else
                Exit Sub
        End Select

        pnlFooterOptions(iIndex).Enabled = bToggle
        With optFooterCenter(iIndex)
            .ForeColor = System.Drawing.Color.FromName(sFore)
            .Enabled = bToggle
        End With
        With optFooterLeft(iIndex)
            .ForeColor = System.Drawing.Color.FromName(sFore)
            .Enabled = bToggle
        End With
        With optFooterRight(iIndex)
            .ForeColor = System.Drawing.Color.FromName(sFore)
            .Enabled = bToggle
        End With

        ' Same fallback as the header: a disabled footer line with no option checked is set to
        ' Center.
        If bToggle = False Then
            If optFooterCenter(iIndex).Checked = True Then Exit Sub
            If optFooterLeft(iIndex).Checked = True Then Exit Sub
            If optFooterRight(iIndex).Checked = True Then Exit Sub
            'none selected, set center
            optFooterCenter(iIndex).Checked = True
        End If

    End Sub


    ''' <summary>
    ''' Reverses MMGetHeaderAlign: 0 checks Left, 1 checks Center and 2 checks Right. A stored 3, or
    ''' any other value, checks nothing and leaves the current buttons as they are.
    ''' </summary>
    Private Sub MMSelectHeaderAlign(ByRef iIndex As Short, ByRef yAlign As Byte)
        Select Case yAlign
            Case 1
                optHeaderCenter(iIndex).Checked = True
            Case 0
                optHeaderLeft(iIndex).Checked = True
            Case 2
                optHeaderRight(iIndex).Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Footer version of the same mapping; a value outside 0–2 leaves the buttons untouched.
    ''' </summary>
    Private Sub MMSelectFooterAlign(ByRef iIndex As Short, ByRef yAlign As Byte)
        Select Case yAlign
            Case 1
                optFooterCenter(iIndex).Checked = True
            Case 0
                optFooterLeft(iIndex).Checked = True
            Case 2
                optFooterRight(iIndex).Checked = True
        End Select
    End Sub


    ''' <summary>
    ''' Returns 1 (center) unless Left or Right is checked, so a line with no option checked reads
    ''' as center. Left is tested first, so if both Left and Right were checked the result would be
    ''' 0.
    ''' </summary>
    Private Function MMGetHeaderAlign(ByRef iIndex As Short) As Byte
        MMGetHeaderAlign = 1
        If optHeaderLeft(iIndex).Checked = True Then
            MMGetHeaderAlign = 0
        ElseIf optHeaderRight(iIndex).Checked = True Then
            MMGetHeaderAlign = 2
        End If
    End Function

    Private Function MMGetFooterAlign(ByRef iIndex As Short) As Byte
        MMGetFooterAlign = 1
        If optFooterLeft(iIndex).Checked = True Then
            MMGetFooterAlign = 0
        ElseIf optFooterRight(iIndex).Checked = True Then
            MMGetFooterAlign = 2
        End If
    End Function


    ''' <summary>
    ''' Unlike the header and footer getters, this reads the stored Position of the addendum entry
    ''' rather than any option button. Positions 1 and 2 pass through unchanged; 0 or any other
    ''' value gives 0.
    ''' </summary>
    Private Function MMGetAddendumAlign(ByVal iIndex As Integer) As Byte
        MMGetAddendumAlign = 0
        If macAddendum(iIndex).Position = 1 Then
            MMGetAddendumAlign = 1
        ElseIf macAddendum(iIndex).Position = 2 Then
            MMGetAddendumAlign = 2
        End If
    End Function


End Class
