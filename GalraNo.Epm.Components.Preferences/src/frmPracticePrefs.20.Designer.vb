Partial Class frmPracticePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm


    Public WithEvents cboApprovalProfile As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents chkRecurringRentalBilling As System.Windows.Forms.CheckBox
    Public WithEvents chkAllowExecution As System.Windows.Forms.CheckBox
    Public WithEvents chkEligSecTer As System.Windows.Forms.CheckBox
    Public WithEvents cboNDC As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblNDC As System.Windows.Forms.Label
    Public WithEvents tabOrdersModulePref As GalraNo.Epm.Components.UI.MITAREXTabControl
    Public WithEvents ordersModule_tabPage_All As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents ordersModule_tabPage_LabRad As GalraNo.Epm.Components.UI.MITAREXTabPage
    Friend WithEvents ordersModule_tabpage_Imm As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents chkEHRProvLocInd As GalraNo.Epm.Components.UI.MITAREXCheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents cmdDrillNotifyGrp As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents txtGroupToNotify As System.Windows.Forms.TextBox
    Public WithEvents chkIncludePendAppr As System.Windows.Forms.CheckBox
    Public WithEvents cboNonCoordinated As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblNonCoordinated As System.Windows.Forms.Label
    Public WithEvents cboBHBilling As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblBHBilling As System.Windows.Forms.Label
    Public WithEvents sprBHRounding As GalraNo.Epm.Components.UI.MITAREXSpread
    Public WithEvents lblBehavioralHealth As GalraNo.Epm.Components.UI.MITAREXLabel
    Public WithEvents chkRptPrefLimitPrompt As System.Windows.Forms.CheckBox
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents Label36 As System.Windows.Forms.Label
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents cboUsersSuppressDUR As System.Windows.Forms.CheckBox
    Public WithEvents cboPracticeSuppressDUR As System.Windows.Forms.CheckBox
    Public WithEvents cboMinGerPrecaution As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboMinPedPrecaution As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboMinDrugProblem As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboMinDrugAllergy As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboMinDrugDUR As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _vsePracPref_34 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Friend WithEvents ctrlPatientInfoBar As GalraNo.EMR.PatientInfoControl.PatientInfoBarPreferencesControl
    Friend WithEvents _vsePracPref_35 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Friend WithEvents _vsePracPref_36 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lstListing As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend WithEvents grpRTS As System.Windows.Forms.GroupBox
    Friend WithEvents grpOMLab As System.Windows.Forms.GroupBox
    Public WithEvents chkOMNewRadiologyOrders As GalraNo.Epm.Components.UI.MITAREXCheckBox
End Class
