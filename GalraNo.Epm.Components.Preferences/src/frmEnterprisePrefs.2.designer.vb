Partial Class frmEnterprisePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	Public WithEvents txtLocSub2 As Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtLocSub1 As Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtLocationMstr As Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents lbl3MEditPayerID As System.Windows.Forms.Label
	Public WithEvents lblConytactSub1 As System.Windows.Forms.Label
	Public WithEvents lblConytactSub2 As System.Windows.Forms.Label
	Public WithEvents _lblLocMstr_2 As System.Windows.Forms.Label
	Public WithEvents lblPayerSub2 As System.Windows.Forms.Label
	Public WithEvents lblPayerSub1 As System.Windows.Forms.Label
	Public WithEvents lblSelfPay As System.Windows.Forms.Label
	Public WithEvents _lblLabel_59 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_58 As System.Windows.Forms.Label
	Public WithEvents _lblLogon_5 As System.Windows.Forms.Label
	Public WithEvents _lblProvSub_0 As System.Windows.Forms.Label
	Public WithEvents _lblProvSub_1 As System.Windows.Forms.Label
	Public WithEvents _vsEntity_0 As Epm.Components.UI.MITAREXTabPage
	Public WithEvents _vsEntity_1 As Epm.Components.UI.MITAREXTabPage
	Public WithEvents _vsEntity_4 As Epm.Components.UI.MITAREXTabPage
	Public WithEvents _vsEntity_5 As Epm.Components.UI.MITAREXTabPage
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdWhoWhen As Epm.Components.UI.MITAREXFpBtn
	Public WithEvents imgForm As System.Windows.Forms.PictureBox
	Public WithEvents chkCDReqAlways As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkCDReqChart As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkRequireUDS As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents lblCD As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblHelpText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblLocMstr As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblLogon As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblMaxDPI As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblMaxScanningServices As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblNWILabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblProvSub As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblStoredProc As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents txtCD As Epm.Components.UI.MITAREXMaskedTextBoxExArray
	Public WithEvents vsEntity As Epm.Components.UI.MITAREXTabPageArray
End Class
