Partial Friend Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	Public WithEvents cboCounty As GalraNo.Epm.Components.UI.MITAREXComboExArray
	Public WithEvents cboState As GalraNo.Epm.Components.UI.MITAREXComboExArray
    Public WithEvents cboUDS As GalraNo.Epm.Components.UI.MITAREXComboExArray
	Public WithEvents cmdContact As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents cmdDemote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
	Public WithEvents cmdMenu As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
	Public WithEvents cmdPromote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
	Public WithEvents cmdUD As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
	Public WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
	Public WithEvents fraUDS As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblUD As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linUDSNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lstSearchUD As GalraNo.Epm.Components.ListBox.MITAREXListBoxArray
    Public WithEvents tmrSearchUD As Microsoft.VisualBasic.Compatibility.VB6.TimerArray
    Public WithEvents txtAddress1 As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtAddress2 As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtCity As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
	Public WithEvents txtContactComment As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
    Public WithEvents txtContactExt As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray
    Public WithEvents txtContactPhone As Microsoft.VisualBasic.Compatibility.VB6.MaskedTextBoxArray
#End Region
End Class
