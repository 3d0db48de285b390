Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Class frmUserPrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	Public WithEvents lblDefaultDoctype As Label
	Public WithEvents Label3 As Label
	Public WithEvents fraFiling As GroupBox
	Public WithEvents chkDefaultToday As CheckBox
	Public WithEvents cboUser As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboTaskCategory As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents Label4 As Label
	Public WithEvents Label2 As Label
	Public WithEvents fraTasking As GroupBox
	Public WithEvents _vseUserPrefs_7 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents _sprAutoFlow_0 As GalraNo.Epm.Components.UI.MITAREXSpread
	Public WithEvents _sprAutoFlow_1 As GalraNo.Epm.Components.UI.MITAREXSpread
	Public WithEvents _lblLabel_71 As Label
	Public WithEvents _lblLabel_72 As Label
	Public WithEvents _vseUserPrefs_8 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents _vseUserPrefs_9 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents tabPreferences As GalraNo.Epm.Components.UI.MITAREXTabControl
	Public WithEvents txtUserPrefName As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents imgCheck As PictureBox
	Public WithEvents lblUserPrefName As Label
	Public WithEvents imgForm As PictureBox
	Public WithEvents chkAdvisor As CheckBoxArray
	Public WithEvents chkSecure As CheckBoxArray
	Public WithEvents cmdCustomChartDemote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
	Public WithEvents cmdCustomChartPromote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
	Public WithEvents cmdDemote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
	Public WithEvents cmdPromote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
	Public WithEvents lblAssColor As LabelArray
	Public WithEvents lblLabel As LabelArray
	Public WithEvents lblLogon As LabelArray
	Public WithEvents linHorizontal As LabelArray
	Public WithEvents optDefaultMail As RadioButtonArray
	Public WithEvents optTasksSortOrder As RadioButtonArray
	Public WithEvents spnLimit As GalraNo.Epm.Components.UI.MITAREXSpinnerArray
	Public WithEvents sprAutoFlow As GalraNo.Epm.Components.UI.MITAREXSpreadArray
	Public WithEvents vseUserPrefs As GalraNo.Epm.Components.UI.MITAREXTabPageArray
End Class
