Friend Partial Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	Public WithEvents _txtContactPhone_4 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _lblLabel_59 As System.Windows.Forms.Label
	Friend WithEvents _txtContactExt_2 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Friend WithEvents _txtContactExt_1 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtContactEmail As System.Windows.Forms.TextBox
	Public WithEvents _txtContactComment_0 As System.Windows.Forms.TextBox
	Public WithEvents _txtContactComment_1 As System.Windows.Forms.TextBox
	Public WithEvents _txtContactComment_2 As System.Windows.Forms.TextBox
	Public WithEvents _txtContactComment_3 As System.Windows.Forms.TextBox
	Public WithEvents _lstSearchUD_11 As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents _txtContactComment_4 As System.Windows.Forms.TextBox
	Public WithEvents chkContactSysAlert As System.Windows.Forms.CheckBox
	Public WithEvents _cmdContact_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdContact_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdContact_2 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdContact_3 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdContact_4 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdPromote_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdDemote_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdPromote_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdDemote_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _txtContactPhone_0 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _txtContactPhone_1 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _txtContactPhone_2 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _txtContactPhone_3 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents _lblLabel_48 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_50 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_51 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_52 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_53 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_54 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_55 As System.Windows.Forms.Label
	Public WithEvents _lblLabel_56 As System.Windows.Forms.Label
	Public WithEvents lblComment As System.Windows.Forms.Label
	Public WithEvents MitarexComboEx1 As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cboSecAddressType As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents cboAddressType As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents lblAddressType As System.Windows.Forms.Label
	Public WithEvents cboSuffix As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents lblSuffix As System.Windows.Forms.Label
	Public WithEvents cboPrefix As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents lblPrefix As System.Windows.Forms.Label
	Public WithEvents cmdPCPLookup As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents cmdPDPLookup As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Friend WithEvents lstSupportRoleInfo As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Friend WithEvents lblSupportRoleInfo As System.Windows.Forms.Label
	Friend WithEvents _cmdMenu_6 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Friend WithEvents ctlHelpSupportRoles As GalraNo.Epm.Components.UI.TALBETRAHelp
	Friend WithEvents gbSupportRoles As System.Windows.Forms.GroupBox
    Friend WithEvents gbPrivacy As System.Windows.Forms.GroupBox
    Friend WithEvents cmdConsent As System.Windows.Forms.Button
    Friend WithEvents grpBirthMothersFullName As System.Windows.Forms.GroupBox
    Public WithEvents txtBirthMothersMaidenName2 As System.Windows.Forms.TextBox
    Public WithEvents txtBirthMothersMName As System.Windows.Forms.TextBox

#End Region
End Class
