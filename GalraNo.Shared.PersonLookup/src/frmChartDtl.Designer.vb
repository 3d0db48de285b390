Partial Class frmChartDtl
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents cboMarketPlan As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents txtNoticeSent As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents txtNoticeReceived As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents cboNotice As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboUserNoteDesc As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cmdArrow As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdFlow As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cboMarketLocation As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _lblUD_5 As System.Windows.Forms.Label
    Public WithEvents _lblUD_6 As System.Windows.Forms.Label
    Public WithEvents _lblUD_7 As System.Windows.Forms.Label
    Public WithEvents _lblUD_8 As System.Windows.Forms.Label
    Public WithEvents _lblMarketing_1 As System.Windows.Forms.Label
    Public WithEvents _lblMarketing_0 As System.Windows.Forms.Label
    Public WithEvents lblNoticeNotes As System.Windows.Forms.Label
    Public WithEvents lblNotice As System.Windows.Forms.Label
    Public WithEvents lblNoticeReceived As System.Windows.Forms.Label
    Public WithEvents lblNoticeSent As System.Windows.Forms.Label
    Public WithEvents lblReferring As System.Windows.Forms.Label
    Public WithEvents lblCoManaged As System.Windows.Forms.Label
    Public WithEvents lblMarketingData As System.Windows.Forms.Label
    Public WithEvents lblMarketingPlan As System.Windows.Forms.Label
    Public WithEvents lblRendering As System.Windows.Forms.Label
    Public WithEvents _lblUD_4 As System.Windows.Forms.Label
    Public WithEvents _lblUD_3 As System.Windows.Forms.Label
    Public WithEvents _lblUD_2 As System.Windows.Forms.Label
    Public WithEvents _lblUD_1 As System.Windows.Forms.Label
    Public WithEvents imgMedical As System.Windows.Forms.PictureBox
    Public WithEvents lblMarketing As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblUD As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents txtUD As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray
End Class
