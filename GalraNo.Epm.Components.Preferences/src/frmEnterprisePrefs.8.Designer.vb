Partial Class frmEnterprisePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	Public WithEvents txtReasonCodeSub1 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtReasonCodeSub2 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents lblReasonCodeSub1 As System.Windows.Forms.Label
	Public WithEvents lblReasonCodeSub2 As System.Windows.Forms.Label
	Public WithEvents chkBatchGroupings As System.Windows.Forms.CheckBox
    Public WithEvents _chkRequireUDS_9 As System.Windows.Forms.CheckBox
    Public WithEvents _chkRequireUDS_8 As System.Windows.Forms.CheckBox
	Public WithEvents chkReqCommCode As System.Windows.Forms.CheckBox
	Public WithEvents fraEAD As System.Windows.Forms.GroupBox
    Public WithEvents _vsEntity_6 As UI.MITAREXTabPage
    Public WithEvents fraWatermarkOptions As System.Windows.Forms.GroupBox
    Public WithEvents lblOrientation As System.Windows.Forms.Label
    Public WithEvents cboWatermarkOrientation As UI.MITAREXComboEx
    Public WithEvents txtWatermark As System.Windows.Forms.TextBox
    Public WithEvents chkPrintWatermark As System.Windows.Forms.CheckBox
    Public WithEvents sspFontSize As UI.MITAREXSpinner
    Public WithEvents lblWatermarkFontsize As System.Windows.Forms.Label
    Public WithEvents fraGenOptions As System.Windows.Forms.GroupBox
    Public WithEvents chkEnableAlerts As System.Windows.Forms.CheckBox
    Public WithEvents chkCategory As System.Windows.Forms.CheckBox
    Public WithEvents sspMaxResults As UI.MITAREXSpinner
    Public WithEvents spnMaxOCRDocuments As UI.MITAREXSpinner
    Public WithEvents spnMaxDPI As UI.MITAREXSpinner
    Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_1 As System.Windows.Forms.Label
    Public WithEvents _lblMaxDPI_2 As System.Windows.Forms.Label
    Public WithEvents chkImpersonate As System.Windows.Forms.CheckBox
    Public WithEvents fraImpersonate As System.Windows.Forms.GroupBox
    Public WithEvents txtImpersonateDomain As System.Windows.Forms.TextBox
    Public WithEvents txtImpersonateUserName As System.Windows.Forms.TextBox
    Public WithEvents txtImpersonatePassword As System.Windows.Forms.TextBox
    Public WithEvents _lblNWILabel_0 As System.Windows.Forms.Label
    Public WithEvents _lblNWILabel_1 As System.Windows.Forms.Label
    Public WithEvents _lblNWILabel_2 As System.Windows.Forms.Label
    Public WithEvents fraDocStorage As System.Windows.Forms.GroupBox
    Public WithEvents txtStoragePath As System.Windows.Forms.TextBox
    Public WithEvents cmdDrill As UI.MITAREXFpBtn
    Public WithEvents _lblLabel_3 As System.Windows.Forms.Label
    Public WithEvents fraImage As System.Windows.Forms.GroupBox
    Public WithEvents chkCompression As System.Windows.Forms.CheckBox
    Public WithEvents fraRemoteScanning As System.Windows.Forms.GroupBox
    Public WithEvents sspMaxScanningServices As UI.MITAREXSpinner
    Public WithEvents _lblMaxScanningServices_5 As System.Windows.Forms.Label
    Public WithEvents chkRemoteScanning As System.Windows.Forms.CheckBox
    Public WithEvents chkPracticeQuickFile As System.Windows.Forms.CheckBox
    Public WithEvents _vsEntity_3 As UI.MITAREXTabPage
    Public WithEvents cboClientDefinedLookup As UI.MITAREXComboEx
    Public WithEvents _lblCD_10 As System.Windows.Forms.Label
    Public WithEvents _vsEntity_2 As UI.MITAREXTabPage
	Friend WithEvents ctlHelp As UI.TALBETRAHelp
	Public WithEvents txtFileName As System.Windows.Forms.TextBox
#End Region 
End Class
