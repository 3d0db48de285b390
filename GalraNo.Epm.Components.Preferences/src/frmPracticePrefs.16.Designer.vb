Partial Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Friend WithEvents imgPPVisa As System.Windows.Forms.PictureBox
    Public WithEvents cboPPCheckTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboPPDiscTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboPPAmerExpTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboPPMstrCardTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboPPVisaTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents omgPPOther As System.Windows.Forms.PictureBox
    Public WithEvents cboPPOtherTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents chkRepPracTitleDefault As System.Windows.Forms.CheckBox
    Public WithEvents chkWorkableTasks As System.Windows.Forms.CheckBox
    Public WithEvents chkLastEncDiags As CheckBox

    Public WithEvents grpICSPreferences As System.Windows.Forms.GroupBox

    Public WithEvents chkDeleteRefiledPAQEntry As System.Windows.Forms.CheckBox
    Public WithEvents sprSlidingFeeAlerts As GalraNo.Epm.Components.UI.MITAREXSpread
    Public WithEvents cboSlideRounding As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents chkExistingEncs As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Public WithEvents cboImageStorageLocation As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboDocumentStorageLocation As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboPatientEducationStorageLocation As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents lblPatientEducationStorageLocation As System.Windows.Forms.Label
    Public WithEvents chkSaveImageZoom As CheckBox
    Public WithEvents cboAnesModifiersLib As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label18 As Label
End Class
