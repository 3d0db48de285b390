Partial Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
    Public WithEvents _cboUDS_4 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cboUDS_3 As GalraNo.Epm.Components.UI.MITAREXComboEx

    Public WithEvents chkSelfPay As System.Windows.Forms.CheckBox
    Public WithEvents cmdSearchUDS As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents txtSearchUDS As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents _cboUDS_0 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cboUDS_1 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cboUDS_2 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _lblUD_11 As System.Windows.Forms.Label
    Public WithEvents _lblUD_10 As System.Windows.Forms.Label
    Public WithEvents _lblUD_16 As System.Windows.Forms.Label
    Public WithEvents _lblUD_17 As System.Windows.Forms.Label
    Public WithEvents _lblUD_18 As System.Windows.Forms.Label
    Public WithEvents _lblUD_19 As System.Windows.Forms.Label

    Public WithEvents _vsView_8 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lstHistoryData As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lblPatientHistory As System.Windows.Forms.Label
    Public WithEvents _vsView_7 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents tabPerson As GalraNo.Epm.Components.UI.MITAREXTabControl
    Public WithEvents txtBirthDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents cboSex As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboRelation As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _tmrSearchUD_0 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_1 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_2 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_3 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_4 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_5 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_6 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_7 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_8 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_9 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_10 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_11 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_12 As System.Windows.Forms.Timer
    Public WithEvents _tmrSearchUD_13 As System.Windows.Forms.Timer
    Public WithEvents pnlDemo As System.Windows.Forms.Panel
    Public WithEvents cmdArrow As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdFlow As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _lblLabel_45 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_43 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_30 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_5 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_6 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_4 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_2 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_1 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_0 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_3 As System.Windows.Forms.Label
    Public WithEvents imgLookup As System.Windows.Forms.PictureBox
    Public WithEvents _lblLabel_7 As System.Windows.Forms.Label
    Public WithEvents cboCountry As GalraNo.Epm.Components.UI.MITAREXComboExArray
#End Region
End Class
