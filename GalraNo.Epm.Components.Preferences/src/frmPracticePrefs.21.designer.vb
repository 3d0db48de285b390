Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Base

Partial Class frmPracticePrefs
    Inherits NGEPMBaseForm

    Public WithEvents chkOMPrintRadRequisitionInd As MITAREXCheckBox
    Public WithEvents chkOMPrintLabRequisitionInd As MITAREXCheckBox
    Public WithEvents chkOMNewLabOrders As MITAREXCheckBox
    Friend WithEvents lblLab As System.Windows.Forms.Label
    Public WithEvents cboOMLab As MITAREXComboEx
    Friend WithEvents lblRadiology As System.Windows.Forms.Label
    Public WithEvents cboOMRadiology As MITAREXComboEx
    Public WithEvents chkOMReqAllergyReview As MITAREXCheckBox
    Friend WithEvents lblOMDefaultRegistry As System.Windows.Forms.Label
    Public WithEvents cboOMDefaultRegistry As MITAREXComboEx
    Public WithEvents cmdDrillOMVacFavorites As MITAREXFpBtn
    Friend WithEvents lstOMVaccineFavorites As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend WithEvents grpVISPrintMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbnOMVISNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbnOMVISAuto As System.Windows.Forms.RadioButton
    Friend WithEvents rbnOMVISPrompt As System.Windows.Forms.RadioButton
    Public WithEvents lstOMLabPerfEnt As MITAREXListBox
    Friend WithEvents lblLabPerfEnt As System.Windows.Forms.Label
    Public WithEvents cmdDrillLabPerfEnt As MITAREXFpBtn
    Public WithEvents lstOMRadPerfEnt As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend WithEvents lblRadPerfEnt As System.Windows.Forms.Label
    Public WithEvents cmdDrillRadPerfEnt As MITAREXFpBtn
    Friend WithEvents lstOMCDCSchedule As MITAREXListBox
    Public WithEvents cmdMenuOMCDCSchedule As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Friend WithEvents grpOMCDCSchedule As System.Windows.Forms.GroupBox
    Friend WithEvents lblOMCDCCopyFromPractice As System.Windows.Forms.Label
    Public WithEvents cboOMCDCCopyFromPractice As MITAREXComboEx
    Friend WithEvents lblNoteOMCopyFromPrac As System.Windows.Forms.Label
    Friend WithEvents lblOMCDCApplyToAll As System.Windows.Forms.Label
    Public WithEvents chkOMCDCAppyToAll As MITAREXCheckBox
    Public WithEvents grpAuthAlert As System.Windows.Forms.GroupBox
    Public WithEvents spnEncCount As MITAREXSpinner
    Public WithEvents lblUnitLimit As System.Windows.Forms.Label
    Public WithEvents ChkEncAuthind As System.Windows.Forms.CheckBox
    Public WithEvents spnUnitCount As GalraNo.Epm.Components.UI.MITAREXSpinner
    Public WithEvents lblUnitAuthLimit As System.Windows.Forms.Label
    Public WithEvents ChkUnitAuthind As System.Windows.Forms.CheckBox
    Public WithEvents lblAuthAlerts As System.Windows.Forms.Label
    Public WithEvents lblAmtLimit As System.Windows.Forms.Label
    Public WithEvents ChkMaxAmtind As System.Windows.Forms.CheckBox
    Friend WithEvents txtAuthMaxAmt As MITAREXMaskedCurrencyBoxEx
    Friend WithEvents grpOMVaccineFavorites As System.Windows.Forms.GroupBox
    Friend WithEvents lblOMNoteFavCategory As System.Windows.Forms.Label
    Friend WithEvents lblOMFavCategory As System.Windows.Forms.Label
    Public WithEvents cboOMFavCategory As MITAREXComboEx
    Public WithEvents cmdMenuOMVacCategory As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents grpICSFilingOptions As System.Windows.Forms.GroupBox

End Class
