Partial Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents sprAutoFlow As GalraNo.Epm.Components.UI.MITAREXSpreadArray
    Public WithEvents cboInput As GalraNo.Epm.Components.UI.MITAREXComboExArray
    Public WithEvents cmbInput As GalraNo.Epm.Components.UI.MITAREXComboExArray
    Public WithEvents txtAdvisor As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtChartsUD As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray
    Public WithEvents txtClaims As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents _vsePracPref_28 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vsePracPref_29 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vsePracPref_30 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vsePracPref_31 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents _lblLabel_91 As System.Windows.Forms.Label
    Public WithEvents chkElectPayMethod As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents _chkElectPayMethod_0 As System.Windows.Forms.CheckBox
    Public WithEvents cboVisaTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboMstrCrdTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboAmerExpTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboDiscoverTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboECheckTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboEDebitTranCode As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents txtETRegKeyID As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents vsePracPref As GalraNo.Epm.Components.UI.MITAREXTabPageArray
End Class
