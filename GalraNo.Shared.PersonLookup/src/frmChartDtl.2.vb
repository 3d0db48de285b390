' Drives a modal chart-detail dialog for one person: it loads button images and captions, lays out
' the controls, and shows the form. The caller sets write-only properties such as PersonID,
' ButtonType, AutoFlow and ChartCreate, then calls Go. Go registers the form, toggles the
' outsource checkbox from a practice preference, and opens the dialog only when a person ID is
' present. FormUseObjects fills the eight user-defined captions that PositionControls reads, so
' the captions must be set before layout runs. Results are read back through Status, Dirty and
' ChartDetailSQLStmt.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Search
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmChartDtl
    Inherits NGEPMBaseForm

    Private mcPrivacyNotice As MITAREXPrivacyNotice = New MITAREXPrivacyNotice

    ''' <summary>
    ''' Win32 call that frees the unmanaged icon handle created by Bitmap.GetHicon in
    ''' FormUseObjects; the garbage collector does not release that handle.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The three search helpers share the global gcMisc and gcODBC objects.
        mcSearch = New MITAREXSearch(gcMisc, gcODBC)
        mcSearch2 = New MITAREXSearch(gcMisc, gcODBC)
        mcReferringSearch = New MITAREXSearch(gcMisc, gcODBC)
    End Sub

    ''' <summary>
    ''' Hides user-defined fields that have no caption, then stacks every later control top to
    ''' bottom. Each position is worked out in twips and converted back to pixels.
    ''' </summary>
    Private Sub PositionControls()

        Dim iUDCount As Short

        ' A label with empty text hides both itself and the text box at the same index, for
        ' indexes 1 to 8.
        For iUDCount = 1 To 8
            With lblUD(iUDCount)
                If Len(.Text) = 0 Then
                    txtUD(iUDCount).Visible = False
                    .Visible = False
                End If
            End With
        Next

        ' Work with "Marketing" label, fields etc.
        If lblUD(1).Text = vbNullString And lblUD(2).Text = vbNullString And lblUD(3).Text = vbNullString And lblUD(4).Text = vbNullString Then

            ' With all eight captions empty, the marketing block starts 75 twips below
            ' txtReferring.
            If lblUD(5).Text = vbNullString And lblUD(6).Text = vbNullString And lblUD(7).Text = vbNullString And lblUD(8).Text = vbNullString Then

                lblMarketingPlan.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtReferring.Top) + VB6.PixelsToTwipsY(txtReferring.Height) + 75)
            Else

                ' Place "Marketing" label, fields etc. correctly according to existing user text.
                lblUD(5).Top = lblUD(1).Top
                ' Only fields 5 to 8 have captions, so they move up into the row of fields 1 to 4
                ' and leave no blank row. The marketing block then starts 90 twips below that row.
                txtUD(5).Top = txtUD(1).Top
                lblUD(6).Top = lblUD(1).Top
                txtUD(6).Top = txtUD(1).Top
                lblUD(7).Top = lblUD(1).Top
                txtUD(7).Top = txtUD(1).Top
                lblUD(8).Top = lblUD(1).Top
                txtUD(8).Top = txtUD(1).Top

                lblMarketingPlan.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtUD(5).Top) + VB6.PixelsToTwipsY(txtUD(5).Height) + 90)
            End If
        ElseIf lblUD(5).Text = vbNullString And lblUD(6).Text = vbNullString And lblUD(7).Text = vbNullString And lblUD(8).Text = vbNullString Then

            ' Only the first row has captions here. If both rows have captions, no branch runs and
            ' lblMarketingPlan keeps its designer position.
            lblMarketingPlan.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtUD(1).Top) + VB6.PixelsToTwipsY(txtUD(1).Height) + 75)
        End If

        lblMarketingData.Top = lblMarketingPlan.Top
        lblMarketing(1).Top = lblMarketingPlan.Top
        ' Each row is placed at the previous control's top plus its height plus a gap. At 15 twips
        ' per pixel, a label at 200 px with a height of 13 px gives 3000 + 195 + 15 = 3210 twips,
        ' which is 214 px.
        cboMarketPlan.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblMarketingPlan.Top) + VB6.PixelsToTwipsY(lblMarketingPlan.Height) + 15)
        txtMarketData.Top = cboMarketPlan.Top
        txtMarketDetails.Top = cboMarketPlan.Top
        cboMarketLocation.Top = cboMarketPlan.Top
        ' The lookup button sits 30 twips below the combo's top, and FormUseObjects brings it to
        ' the front.
        cmdLookup.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboMarketPlan.Top) + 30)
        lblMarketing(0).Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboMarketPlan.Top) + VB6.PixelsToTwipsY(cboMarketPlan.Height) + 90)
        cboUserNoteDesc.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblMarketing(0).Top) + VB6.PixelsToTwipsY(lblMarketing(0).Height) + 15)
        chkCoManage.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboUserNoteDesc.Top) + VB6.PixelsToTwipsY(cboUserNoteDesc.Height) + 275)
        lblCoManaged.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboUserNoteDesc.Top) + VB6.PixelsToTwipsY(cboUserNoteDesc.Height) + 90)
        txtCoManage.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblCoManaged.Top) + VB6.PixelsToTwipsY(lblCoManaged.Height) + 15)
        cmdCoManage.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtCoManage.Top) + 30)
        lblNoticeSent.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtCoManage.Top) + VB6.PixelsToTwipsY(txtCoManage.Height) + 90)
        lblNoticeReceived.Top = lblNoticeSent.Top
        lblNotice.Top = lblNoticeSent.Top
        lblNoticeNotes.Top = lblNoticeSent.Top
        txtNoticeSent.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblNoticeSent.Top) + VB6.PixelsToTwipsY(lblNoticeSent.Height) + 15)
        txtNoticeReceived.Top = txtNoticeSent.Top
        cboNotice.Top = txtNoticeSent.Top
        txtNoticeNotes.Top = txtNoticeSent.Top
        cmdOK.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtNoticeNotes.Top) + VB6.PixelsToTwipsY(txtNoticeNotes.Height) + 120)
        cmdCancel.Top = cmdOK.Top
        cmdWhoWhen.Top = cmdOK.Top

        ' In AutoFlow mode, OK is replaced by cmdArrow and cmdFlow. The arrow's right edge sits 90
        ' twips left of Cancel, and cmdFlow sits directly left of the arrow.
        If mbAutoFlow Then
            cmdOK.Visible = False
            cmdArrow.Visible = True
            cmdFlow.Visible = True
            cmdArrow.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdCancel.Left) - VB6.PixelsToTwipsX(cmdArrow.Width) - 90)
            cmdFlow.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdArrow.Left) - VB6.PixelsToTwipsX(cmdFlow.Width))
            cmdArrow.Top = cmdCancel.Top
            cmdFlow.Top = cmdCancel.Top
        Else
            cmdArrow.Visible = False
            cmdFlow.Visible = False
        End If

        ' Without update access for module 567, the marketing controls are locked only when a plan
        ' is already selected (ListIndex above 0). An unset plan stays editable.
        If Not gcSecurity.CheckModuleUpdateAccess(CType(567, GalraNo.Epm.Components.Security.PermPosModule)) Then

            If cboMarketPlan.ListIndex > 0 Then
                cboMarketPlan.Enabled = False
                txtMarketData.Enabled = False
                cboMarketLocation.Enabled = False
                txtMarketDetails.Enabled = False
                cboUserNoteDesc.Enabled = False
            End If
        End If

        ' The form height tracks cmdOK's bottom plus 675 twips. cmdOK is positioned even when it
        ' is hidden in AutoFlow mode, so the height still holds.
        Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdOK.Top) + VB6.PixelsToTwipsY(cmdOK.Height) + 675)
    End Sub

    ''' <summary>
    ''' Sets up images, the window icon, the WhoWhen visibility and the user-defined captions.
    ''' </summary>
    Private Sub FormUseObjects()
        ' Image buttons...
        ' Setup buttons...
        Epm.Components.Images.MITAREXImages.SetupCommandButton(CType(cmdWhoWhen, Object), "WHOWHEN")
        Epm.Components.Images.MITAREXImages.SetupCommandButton(CType(cmdLookup, Object), "")
        Epm.Components.Images.MITAREXImages.SetupCommandButton(CType(cmdOK, Object), "")
        Epm.Components.Images.MITAREXImages.SetupCommandButton(CType(cmdCancel, Object), "")

        If mbAutoFlow Then
            Epm.Components.Images.MITAREXImages.SetupCommandButton(CType(cmdArrow, Object), "")
            ' The flow button's image comes from ButtonType, so that property must be set before
            ' this runs.
            Epm.Components.Images.MITAREXImages.SetupCommandButton(CType(cmdFlow, Object), msButtonType)
        End If

        ' Setup picture...
        Epm.Components.Images.MITAREXImages.SetupImage(Me.imgMedical, "")
        ' GetHicon creates an unmanaged handle that Icon.FromHandle does not take ownership of.
        ' The form keeps a clone, and the raw handle is destroyed once the temporary icon is
        ' disposed.
        Dim hIcon As IntPtr = (CType(imgMedical.Image, Drawing.Bitmap)).GetHicon
        Using icoTemp As Drawing.Icon = Drawing.Icon.FromHandle(hIcon)
            Icon = CType(icoTemp.Clone, Drawing.Icon)
        End Using
        DestroyIcon(hIcon)

        ' The WhoWhen button is hidden and disabled while a chart is being created.
        If mbChartCreate Then
            cmdWhoWhen.Enabled = False
            cmdWhoWhen.Visible = False
        Else
            cmdWhoWhen.Enabled = True
            cmdWhoWhen.Visible = True
        End If

        With gcODBC
            ' Captions 1 to 4 and 5 to 8 come from two separate sets of four practice preferences.
            ' An empty preference hides that field in PositionControls.
            lblUD(1).Text = CStr(.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.lChartDtlUserDefined1Desc, False))
            lblUD(2).Text = CStr(.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.lChartDtlUserDefined2Desc, False))
            lblUD(3).Text = CStr(.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.lChartDtlUserDefined3Desc, False))
            lblUD(4).Text = CStr(.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.lChartDtlUserDefined4Desc, False))
            lblUD(5).Text = CStr(.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ChartDtlUserDefined1Desc, False))
            lblUD(6).Text = CStr(.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ChartDtlUserDefined2Desc, False))
            lblUD(7).Text = CStr(.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ChartDtlUserDefined3Desc, False))
            lblUD(8).Text = CStr(.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ChartDtlUserDefined4Desc, False))
        End With

        cmdLookup.BringToFront()
    End Sub

    Public WriteOnly Property PersonID() As String
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    Public WriteOnly Property ApptID() As String
        Set(ByVal Value As String)
            msApptID = Value
        End Set
    End Property

    Public WriteOnly Property ButtonType() As String
        Set(ByVal Value As String)
            msButtonType = Value
        End Set
    End Property

    Public WriteOnly Property AutoFlow() As Boolean
        Set(ByVal Value As Boolean)
            mbAutoFlow = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the first element of mobjSQL, which Go resets to Nothing before the dialog is shown.
    ''' </summary>
    Public ReadOnly Property ChartDetailSQLStmt() As MITAREXTransTSType
        Get
            ChartDetailSQLStmt = mobjSQL(1)
        End Get
    End Property

    Public WriteOnly Property ChartCreate() As Boolean
        Set(ByVal Value As Boolean)
            mbChartCreate = Value
        End Set
    End Property

    Public WriteOnly Property SQLOnly() As Boolean
        Set(ByVal Value As Boolean)
            mbSQLOnly = Value
        End Set
    End Property

    Public ReadOnly Property Status() As Short
        Get
            Status = miStatus
        End Get
    End Property

    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

    ''' <summary>
    ''' Entry point after the properties are set; it registers the form for its lifetime and
    ''' unregisters it at the end.
    ''' </summary>
    Public Sub Go()

        gcPlaybook.MMRegObject(Me)

        ' Initialize global flag to calling application...
        mobjSQL = Nothing

        ' The exempt-outsource checkbox is shown and enabled only when the practice preference is
        ' true.
        If Not gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.chartDtlExcludeMedicalOutsource, False) Then
            chkExemptOutsource.Visible = False
            chkExemptOutsource.Enabled = False
        Else
            chkExemptOutsource.Visible = True
            chkExemptOutsource.Enabled = True
        End If

        ' An empty PersonID shows a warning and never opens the dialog. The unregister call below
        ' still runs on both paths.
        If msPersonID = vbNullString Then
            gcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")

        Else
            ' Blocks until the dialog closes, so Status and Dirty are read only after this
            ' returns.
            Me.ShowDialog()
        End If

        gcPlaybook.MMUnRegObject(Me)

    End Sub
End Class
