Partial Class frmAMEmployer
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
	Public WithEvents _lblLabel_21 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_22 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_23 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_24 As System.Windows.Forms.Label
	Public WithEvents fraProfile As System.Windows.Forms.GroupBox
	Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
	Public WithEvents vseGeneral As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents tabEmployer As GalraNo.Epm.Components.UI.MITAREXTabControl
	Public WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents imgHide As System.Windows.Forms.PictureBox
	Public WithEvents imgEmployer As System.Windows.Forms.PictureBox
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linLine As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
End Class
