Partial Friend Class frmAMIns
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
    Private moTrans(42) As Object
    Private mbPatResponsibiltyEnabled As Boolean = False
    Private mcZip As New GalraNo.Epm.Components.ZipCode.MITAREXZipCode(mcMisc, mcODBC, mcEventSettings, mcPlaybook)
    Private pLeafSmall As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private mclstAuths As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private mclstRefs As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private mclstElig As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private mclstExternal As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private mclstInsCards As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private mclstCoPays As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private mclstEligibilityBenefit As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private mclstFinancialInfo As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private pSortAsc As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private pSortDesc As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private mmBlankDate As String = "__/__/____"
    Private cboEncounterCopayAmtChange As Boolean = False

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        SetControlArrays()
        InitializeDrarivan()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private Sub SetControlArrays ()
        On Error Resume Next

        cmdDemote.SetIndex(_cmdDemote_1, 1)
        cmdDemote.SetIndex(_cmdDemote_0, 0)
        cmdMenu.SetIndex(_cmdMenu_4, 4)
        cmdMenu.SetIndex(_cmdMenu_3, 3)
        cmdMenu.SetIndex(_cmdMenu_1, 1)
        cmdMenu.SetIndex(_cmdMenu_5, 5)
        cmdMenu.SetIndex(_cmdMenu_2, 2)
        cmdMenu.SetIndex(_cmdMenu_0, 0)
        cmdMenu.SetIndex(_cmdMenu_6, 6)
        cmdMenu.SetIndex(_cmdMenu_7, 7)
        cmdPromote.SetIndex(_cmdPromote_0, 0)
        cmdPromote.SetIndex(_cmdPromote_1, 1)
        lblLabel.SetIndex(_lblLabel_25, 25)
        lblLabel.SetIndex(_lblLabel_31, 31)
        lblLabel.SetIndex(_lblLabel_27, 27)
        lblLabel.SetIndex(_lblLabel_22, 22)
        lblLabel.SetIndex(_lblLabel_0, 0)
        lblLabel.SetIndex(_lblLabel_21, 21)
        lblLabel.SetIndex(_lblLabel_16, 16)
        lblLabel.SetIndex(_lblLabel_19, 19)
        lblLabel.SetIndex(_lblLabel_18, 18)
        lblLabel.SetIndex(_lblLabel_15, 15)
        lblLabel.SetIndex(_lblLabel_14, 14)
        lblLabel.SetIndex(_lblLabel_34, 34)
        lblLabel.SetIndex(_lblLabel_35, 35)
        lblLabel.SetIndex(_lblLabel_36, 36)
        lblLabel.SetIndex(_lblLabel_29, 29)
        lblLabel.SetIndex(_lblLabel_28, 28)
        lblLabel.SetIndex(_lblLabel_3, 3)
        lblLabel.SetIndex(_lblLabel_13, 13)
        lblLabel.SetIndex(_lblLabel_5, 5)
        lblLabel.SetIndex(_lblLabel_11, 11)
        lblLabel.SetIndex(_lblLabel_10, 10)
        lblLabel.SetIndex(_lblLabel_4, 4)
        lblLabel.SetIndex(_lblLabel_1, 1)
        lblLabel.SetIndex(_lblLabel_2, 2)
        lblLabel.SetIndex(_lblLabel_9, 9)
        lblLabel.SetIndex(_lblLabel_8, 8)
        lblLabel.SetIndex(_lblLabel_7, 7)
        lblLabel.SetIndex(_lblLabel_20, 20)
        lblLabel.SetIndex(_lblLabel_12, 12)
        lblLabel.SetIndex(_lblLabel_33, 33)
        lblLabel.SetIndex(_lblLabel_26, 26)
        lblLabel.SetIndex(_lblLabel_24, 24)
        lblLabel.SetIndex(_lblLabel_38, 38)
        lblLabel.SetIndex(_lblLabel_30, 30)
        lblLabel.SetIndex(_lblLabel_32, 32)
        lblLabel.SetIndex(_lblLabel_37, 37)
        lblLabel.SetIndex(_lblLabel_39, 39)
        lblPayer.SetIndex(_lblPayer_6, 6)
        lblPayer.SetIndex(_lblPayer_5, 5)
        lblPayer.SetIndex(_lblPayer_4, 4)
        lblPayer.SetIndex(_lblPayer_3, 3)
        lblPayer.SetIndex(_lblPayer_2, 2)
        lblPayer.SetIndex(_lblPayer_1, 1)
        lblPayer.SetIndex(_lblPayer_0, 0)
        optCopayType.SetIndex(_optCopayType_1, 1)
        optCopayType.SetIndex(_optCopayType_0, 0)
        optPracCopayType.SetIndex(_optPracCopayType_1, 1)
        optPracCopayType.SetIndex(_optPracCopayType_0, 0)
        vsTab.SetIndex(_vsTab_4, 4)
        vsTab.SetIndex(_vsTab_0, 0)
        vsTab.SetIndex(_vsTab_6, 6)
        vsTab.SetIndex(_vsTab_8, 8)
        vsTab.SetIndex(_vsTab_1, 1)
        vsTab.SetIndex(_vsTab_2, 2)
        vsTab.SetIndex(_vsTab_7, 7)
        vsTab.SetIndex(_vsTab_3, 3)
        vsTab.SetIndex(_vsTab_5, 5)
        vsBenefits.SetIndex(_vsBenefits_0, 0)
        vsBenefits.SetIndex(_vsBenefits_1, 1)
        txtInsCardName.SetIndex(_txtInsCardName_0, 0)
        txtInsCardName.SetIndex(_txtInsCardName_1, 1)
        txtInsCardName.SetIndex(_txtInsCardName_2, 2)
        txtInsCardName.SetIndex(_txtInsCardName_3, 3)
    End Sub

    Public Sub New(ByVal mcMisc As Epm.Components.Misc.MITAREXMisc, ByVal mcODBC As Epm.Components.Odbc.NGEPMCDB, ByVal mcEventSettings As Epm.Components.EventSettings.MITAREXEventSettings, ByVal mcPlaybook As Epm.Components.Playbook.MITAREXPlayBook, ByVal mcLicense As GalraNo.[Shared].Licensing.License.ZENREROLicense, ByVal mcSecurity As Epm.Components.Security.MITAREXSecurity, ByVal mcSigEvents As Epm.Components.SignificantEvents.MITAREXSigEvents)
        ' This call is required by the Windows Form Designer.
        MyBase.New(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, mcSigEvents, mcLicense)
        InitializeComponent()
        SetControlArrays()
        InitializeDrarivan()
    End Sub

    Public WithEvents picConvert As System.Windows.Forms.PictureBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents _lblLabel_25 As System.Windows.Forms.Label
    Public WithEvents lblPatSSN As System.Windows.Forms.Label
    Public WithEvents _lblLabel_31 As System.Windows.Forms.Label
    Public WithEvents _lblPayer_6 As System.Windows.Forms.Label
    Public WithEvents _lblPayer_5 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_27 As System.Windows.Forms.Label
    Public WithEvents imgBCBS As System.Windows.Forms.PictureBox
    Public WithEvents _lblPayer_4 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_22 As System.Windows.Forms.Label
    Public WithEvents lblPatName As System.Windows.Forms.Label
    Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
    Public WithEvents _lblPayer_3 As System.Windows.Forms.Label
    Public WithEvents _lblPayer_2 As System.Windows.Forms.Label
    Public WithEvents _lblPayer_1 As System.Windows.Forms.Label
    Public WithEvents _lblPayer_0 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_21 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_16 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_19 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_18 As System.Windows.Forms.Label
    Public WithEvents pnlDisplay As GalraNo.Epm.Components.UI.MITAREXPanel
    Public WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents brwPayer As System.Windows.Forms.WebBrowser
    Public WithEvents _vsTab_4 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lstCoPays As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents chkCopayExempt As System.Windows.Forms.CheckBox
    Public WithEvents txtEncounterCopayAmt As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtOverridePatCopay As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents _optCopayType_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optCopayType_0 As System.Windows.Forms.RadioButton
    Public WithEvents chkActive As System.Windows.Forms.CheckBox
    Public WithEvents chkPrimary As System.Windows.Forms.CheckBox
End Class
