Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
    Public WithEvents cboPatientReasonCodeLib As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboPayerReasonCodeLib As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cboWriteOffBal_1 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _Line1_2 As GalraNo.Epm.Components.UI.MITAREXLine
    Public WithEvents _lblInfo_27 As System.Windows.Forms.Label
    Public WithEvents _Line1_38 As GalraNo.Epm.Components.UI.MITAREXLine
    Public WithEvents _lblInfo_17 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_56 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_55 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_54 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_12 As System.Windows.Forms.Label
    Public WithEvents _lblInfo_10 As System.Windows.Forms.Label
    Public WithEvents _Line1_1 As GalraNo.Epm.Components.UI.MITAREXLine
    Public WithEvents _vsePracPref_27 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents tabPreferences As GalraNo.Epm.Components.UI.MITAREXTabControl
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents imgCheck As System.Windows.Forms.PictureBox
    Public WithEvents imgIcon As System.Windows.Forms.PictureBox
    Public WithEvents Line1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents cboBadDebt As GalraNo.Epm.Components.UI.MITAREXComboExArray
    Public WithEvents cboExport As GalraNo.Epm.Components.UI.MITAREXComboExArray
    Public WithEvents cboFeeTicketUser As GalraNo.Epm.Components.UI.MITAREXComboExArray
    Public WithEvents cboWriteOffBal As GalraNo.Epm.Components.UI.MITAREXComboExArray
    Public WithEvents chk3dMRNbr As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents chkASSrchAhead As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents chkAlerts As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents chkBillMod As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents chkCharges As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents chkCreditCard As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
#End Region
End Class
