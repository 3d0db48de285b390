Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Shared.MemClean

Partial Friend Class frmEnterprisePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public Sub New()
        MyBase.New()

        mcTrans = New MITAREXTransType()
        moTrans = New Object(146) {}
        str_chkWriteEPMInfoToXml = ""
        mgExternal_id = ""
        mgEMPIUrl = ""
        mcODBC2 = New NGEPMCDB()
        mcMisc2 = New MITAREXMisc()
        mclstMultipleRHIOs = New MITAREXListBox()
        pCheck = New System.Drawing.Bitmap(1, 1)
        mbLoading = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        SetControlArrays()
    End Sub

    Private Sub SetControlArrays()
        On Error Resume Next


        chkRequireUDS.SetIndex(_chkRequireUDS_0, CType(0, Short))
        chkRequireUDS.SetIndex(_chkRequireUDS_1, CType(1, Short))
        chkRequireUDS.SetIndex(_chkRequireUDS_2, CType(2, Short))
        chkRequireUDS.SetIndex(_chkRequireUDS_3, CType(3, Short))
        chkRequireUDS.SetIndex(_chkRequireUDS_4, CType(4, Short))
        chkRequireUDS.SetIndex(_chkRequireUDS_5, CType(5, Short))
        chkRequireUDS.SetIndex(_chkRequireUDS_8, CType(8, Short))
        chkRequireUDS.SetIndex(_chkRequireUDS_9, CType(9, Short))
        lblCD.SetIndex(_lblCD_10, CType(0, Short))
        lblLabel.SetIndex(_lblLabel_0, CType(0, Short))
        lblLabel.SetIndex(_lblLabel_1, CType(1, Short))
        lblLabel.SetIndex(_lblLabel_3, CType(3, Short))
        lblLabel.SetIndex(_lblLabel_59, CType(59, Short))
        lblLabel.SetIndex(_lblLabel_58, CType(58, Short))
        lblLocMstr.SetIndex(_lblLocMstr_2, CType(2, Short))
        lblLogon.SetIndex(_lblLogon_5, CType(5, Short))
        lblMaxDPI.SetIndex(_lblMaxDPI_2, CType(2, Short))
        lblMaxScanningServices.SetIndex(_lblMaxScanningServices_5, CType(5, Short))
        lblNWILabel.SetIndex(_lblNWILabel_0, CType(0, Short))
        lblNWILabel.SetIndex(_lblNWILabel_1, CType(1, Short))
        lblNWILabel.SetIndex(_lblNWILabel_2, CType(2, Short))
        lblProvSub.SetIndex(_lblProvSub_0, CType(0, Short))
        lblProvSub.SetIndex(_lblProvSub_1, CType(1, Short))
        lblStoredProc.SetIndex(_lblStoredProc_4, CType(4, Short))
        lblStoredProc.SetIndex(_lblStoredProc_0, CType(0, Short))
        vsEntity.SetIndex(_vsEntity_0, 0)
        vsEntity.SetIndex(_vsEntity_1, 1)
        vsEntity.SetIndex(_vsEntity_2, 2)
        vsEntity.SetIndex(_vsEntity_3, 3)
        vsEntity.SetIndex(_vsEntity_4, 4)
        vsEntity.SetIndex(_vsEntity_5, 5)
        vsEntity.SetIndex(_vsEntity_6, 6)
        vsEntity.SetIndex(_vsEntity_8, 8)
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            Me.Location = New System.Drawing.Point(-9999, -9999)


            sprClientDefined.Dispose()

            Statics.Clean(GetType(modPreferences), Me)

            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub

    Public WithEvents chkDisplayUDS As System.Windows.Forms.CheckBox
    Public WithEvents _chkRequireUDS_0 As System.Windows.Forms.CheckBox
    Public WithEvents _chkRequireUDS_1 As System.Windows.Forms.CheckBox
    Public WithEvents _chkRequireUDS_2 As System.Windows.Forms.CheckBox
    Public WithEvents _chkRequireUDS_3 As System.Windows.Forms.CheckBox
    Public WithEvents _chkRequireUDS_4 As System.Windows.Forms.CheckBox
    Public WithEvents _chkRequireUDS_5 As System.Windows.Forms.CheckBox
    Public WithEvents txt3MEditPayerID As System.Windows.Forms.TextBox
    Public WithEvents chkEnterprisePatBalAlert As System.Windows.Forms.CheckBox
    Public WithEvents chkMultiCoPayInd As System.Windows.Forms.CheckBox
    Public WithEvents txtContractSub1 As System.Windows.Forms.TextBox
    Public WithEvents txtContractSub2 As System.Windows.Forms.TextBox
    Public WithEvents chkEnterpriseChartInd As System.Windows.Forms.CheckBox
    Public WithEvents chkEnterpriseChartDefaultInd As System.Windows.Forms.CheckBox
    Public WithEvents chkEnterprisePatAlert As System.Windows.Forms.CheckBox
    Public WithEvents chkArchiveClaim277Files As System.Windows.Forms.CheckBox
    Public WithEvents chkEncounterRateBilling As System.Windows.Forms.CheckBox
    Public WithEvents chkTasksBillProc As System.Windows.Forms.CheckBox
    Public WithEvents chkTasksClaimEdits As System.Windows.Forms.CheckBox
    Public WithEvents chkArchiveClaimAckFiles As System.Windows.Forms.CheckBox
    Public WithEvents txtPayerSub2 As System.Windows.Forms.TextBox
    Public WithEvents txtPayerSub1 As System.Windows.Forms.TextBox
    Public WithEvents chkExtManualChargeProc As System.Windows.Forms.CheckBox
    Public WithEvents txtSelfPay As System.Windows.Forms.TextBox
    Public WithEvents chkArchiveERAFiles As System.Windows.Forms.CheckBox
    Public WithEvents chkArchiveStatements As System.Windows.Forms.CheckBox
    Public WithEvents chkArchiveEClaimFiles As System.Windows.Forms.CheckBox
    Public WithEvents chkSaveChartNoteMN As System.Windows.Forms.CheckBox
    Public WithEvents chkEMRManualChargeProc As System.Windows.Forms.CheckBox
    Public WithEvents chkPracProviders As System.Windows.Forms.CheckBox
    Public WithEvents chkPracPayers As System.Windows.Forms.CheckBox
    Public WithEvents txtProvSub1 As MITAREXMaskedTextBoxEx
    Public WithEvents txtProvSub2 As MITAREXMaskedTextBoxEx
    Public WithEvents spnImageSize As MITAREXSpinner
End Class
