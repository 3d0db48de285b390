Partial Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

  Public WithEvents cmdLateFee As System.Windows.Forms.Button
  Public WithEvents _chkState_8 As System.Windows.Forms.CheckBox
  Public WithEvents _chkState_7 As System.Windows.Forms.CheckBox
  Public WithEvents chkForceStmtInd As System.Windows.Forms.CheckBox
  Public WithEvents _chkState_5 As System.Windows.Forms.CheckBox
  Public WithEvents _chkState_6 As System.Windows.Forms.CheckBox
  Public WithEvents txtStateUD2 As System.Windows.Forms.TextBox
  Public WithEvents _chkState_0 As System.Windows.Forms.CheckBox
  Public WithEvents _chkState_3 As System.Windows.Forms.CheckBox
  Public WithEvents _optBal_0 As System.Windows.Forms.RadioButton
  Public WithEvents _optBal_1 As System.Windows.Forms.RadioButton
  Public WithEvents _optBreak_0 As System.Windows.Forms.RadioButton
  Public WithEvents _optBreak_1 As System.Windows.Forms.RadioButton
  Public WithEvents _fraStmtBreak_1 As System.Windows.Forms.GroupBox
  Public WithEvents txtStateUD1 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
  Public WithEvents txtMinAmt As GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
  Public WithEvents txtStateUD3 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
  Public WithEvents cboStmtAging As GalraNo.Epm.Components.UI.MITAREXComboEx
  Public WithEvents cboSort As GalraNo.Epm.Components.UI.MITAREXComboEx
  Public WithEvents cboDngMsgMstr As GalraNo.Epm.Components.UI.MITAREXComboEx
  Public WithEvents cboPrintOne As GalraNo.Epm.Components.UI.MITAREXComboEx
  Public WithEvents _lblLabel_59 As System.Windows.Forms.Label
  Public WithEvents _lblLabel_16 As System.Windows.Forms.Label
  Public WithEvents _lblLabel_14 As System.Windows.Forms.Label
  Public WithEvents _lblInfo_7 As System.Windows.Forms.Label
  Public WithEvents _lblLabel_30 As System.Windows.Forms.Label
  Public WithEvents _lblLabel_43 As System.Windows.Forms.Label
  Public WithEvents _lblLabel_44 As System.Windows.Forms.Label
  Public WithEvents _lblInfo_0 As System.Windows.Forms.Label
  Public WithEvents _lblInfo_2 As System.Windows.Forms.Label
  Public WithEvents _Line1_4 As GalraNo.Epm.Components.UI.MITAREXLine
  Public WithEvents _Line1_5 As GalraNo.Epm.Components.UI.MITAREXLine
  Public WithEvents _vsePracPref_3 As GalraNo.Epm.Components.UI.MITAREXTabPage
  Public WithEvents cboVoidChargeAdjust As GalraNo.Epm.Components.UI.MITAREXComboEx
  Public WithEvents cboAccountAdjust As GalraNo.Epm.Components.UI.MITAREXComboEx
  Public WithEvents cboAccountPayment As GalraNo.Epm.Components.UI.MITAREXComboEx
  Public WithEvents cboSelfPayment As GalraNo.Epm.Components.UI.MITAREXComboEx
  Public WithEvents cboSelfAdjust As GalraNo.Epm.Components.UI.MITAREXComboEx
  Public WithEvents _cboBadDebt_0 As GalraNo.Epm.Components.UI.MITAREXComboEx
  Public WithEvents _cboBadDebt_1 As GalraNo.Epm.Components.UI.MITAREXComboEx
End Class
