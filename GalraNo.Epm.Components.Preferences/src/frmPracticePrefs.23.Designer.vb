Partial Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Friend WithEvents lblOMReportSystem As System.Windows.Forms.Label
    Public WithEvents cboOMReportSystem As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cmdMenuReports As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents lstOMDefaultReports As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend WithEvents lblTestFavorites As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents lstChrgSubDef As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cmdMnuChrgSubDef As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents lstOMTests As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cmdDrillTests As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents chkEnbDefCCProv As GalraNo.Epm.Components.UI.MITAREXCheckBox
    Public WithEvents chkOMAllowFinalSignOffOnlyInd As GalraNo.Epm.Components.UI.MITAREXCheckBox
    Public WithEvents chkOMMaintainTestFavorites As GalraNo.Epm.Components.UI.MITAREXCheckBox
    Public WithEvents chkOMMedicalNecessityInd As GalraNo.Epm.Components.UI.MITAREXCheckBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents chkReportProduction As System.Windows.Forms.CheckBox
    Friend WithEvents nupReportDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents grpAdvancePatientResp As System.Windows.Forms.GroupBox
    Public WithEvents chkReqEncLinkedToBenefitTab As System.Windows.Forms.CheckBox
    Public WithEvents chkReqEncLinkedToFinInfoTab As System.Windows.Forms.CheckBox
    Public WithEvents chkPatRespCalc As System.Windows.Forms.CheckBox
    Friend WithEvents helpPatResponsibilityNote As GalraNo.Epm.Components.UI.TALBETRAHelp
    Public WithEvents lblConcurAuditLib As System.Windows.Forms.Label
    Public WithEvents cboConcurAuditLib As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboEValidLocations As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblValidLocations As System.Windows.Forms.Label
    Public WithEvents cboEValidSpecialities As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblValidSpecialities As System.Windows.Forms.Label
    Public WithEvents lblInProgCondition As System.Windows.Forms.Label
    Public WithEvents chkDefNewEncConvertInprogress As System.Windows.Forms.CheckBox
    Public WithEvents cboDefaultVISCategory As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents lblDefaultVISCategory As System.Windows.Forms.Label
    Friend WithEvents _vsePracPref_37 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents _chkXchangeEnrolled As System.Windows.Forms.CheckBox
    Friend WithEvents lblNgSharePortal As System.Windows.Forms.Label
    Public WithEvents lstRHIOs As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cmdDrillRHIOs As GalraNo.Epm.Components.UI.MITAREXFpBtn


End Class
