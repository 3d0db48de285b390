Partial Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents chkCOBBalanceWarning As System.Windows.Forms.CheckBox
    Friend WithEvents cboBrileLixPayTran As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents lblBrileLixPayTran As System.Windows.Forms.Label
    Public WithEvents chkDispPOP As System.Windows.Forms.CheckBox
    Public WithEvents cboNoteStorageLocation As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents cboTitleBarAttribute2 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboUseSigOverride As System.Windows.Forms.CheckBox
    Public WithEvents cboAllowPrescribingDelegates As System.Windows.Forms.CheckBox
    Public WithEvents cboDisplayPdrBrief As System.Windows.Forms.CheckBox
    Public WithEvents cboEnablePatientSavings As System.Windows.Forms.CheckBox
    Public WithEvents cboAllowMultiDestination As System.Windows.Forms.CheckBox
    Public WithEvents cboUseStandardSigs As System.Windows.Forms.CheckBox
    Public WithEvents cboUseTallManMeds As System.Windows.Forms.CheckBox
    Public WithEvents cboSendGenericName As System.Windows.Forms.CheckBox
    Public WithEvents cboUseNewMedModule As System.Windows.Forms.CheckBox
    Public WithEvents cboPatientReportStorageLocation As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents cboPatientEmailStorageLocation As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents chkETPartialCredit As System.Windows.Forms.CheckBox
    Public WithEvents txtMaxAmt As GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
    Friend WithEvents lblStmtMinAmtTo As System.Windows.Forms.Label
    Friend WithEvents lblStmtMinAmtFrom As System.Windows.Forms.Label
    Public WithEvents chkAllowActLckEnc As System.Windows.Forms.CheckBox
    Public WithEvents cboTitleBarAttribute4 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboTitleBarAttribute3 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents chkBillEncDiags As System.Windows.Forms.CheckBox
    Public WithEvents chkForceExistingPayer As System.Windows.Forms.CheckBox
    Public WithEvents chkRequireDobSexForGuar As System.Windows.Forms.CheckBox
    Public WithEvents _vsePracPref_32 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents cboEligProfileLib As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents cboClmStatusProfileLib As GalraNo.Epm.Components.UI.MITAREXComboEx
End Class
