Partial Friend Class frmUserPrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	Public WithEvents fraSearchOptions As System.Windows.Forms.GroupBox
	Public WithEvents chkPrintPagesIndividually As System.Windows.Forms.CheckBox
	Public WithEvents chkPrintPageNotes As System.Windows.Forms.CheckBox
	Public WithEvents txtWatermarkText As System.Windows.Forms.TextBox
	Public WithEvents chkWatermarkText As System.Windows.Forms.CheckBox
	Public WithEvents chkPrintICSNotes As System.Windows.Forms.CheckBox
	Public WithEvents chkPrintAnnotations As System.Windows.Forms.CheckBox
	Public WithEvents fraPrinting As System.Windows.Forms.GroupBox
	Public WithEvents lstCustomCharts As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cmdCustomChartMenu As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdCustomChartPromote_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdCustomChartDemote_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdCustomChartPromote_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents _cmdCustomChartDemote_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents fraCustomChart As System.Windows.Forms.GroupBox
    Public WithEvents chkSingleClickSignature As System.Windows.Forms.CheckBox
	Public WithEvents chkNewViewer As System.Windows.Forms.CheckBox
	Public WithEvents chkSignatureWarning As System.Windows.Forms.CheckBox
	Public WithEvents cboFitTo As GalraNo.Epm.Components.UI.MITAREXComboEx
	Public WithEvents cmdFont As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents txtFont As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents cmdColor As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents txtColor As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents spnFontSize As GalraNo.Epm.Components.UI.MITAREXSpinner
    Public WithEvents cboDefaultAnnotation1 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboDefaultTemplate As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboDefaultAnnotation2 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents lbAnnotationFontSize As System.Windows.Forms.Label
    Public WithEvents _lblAssColor_1 As System.Windows.Forms.Label
    Public WithEvents _lblAssColor_0 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents fraViewer As System.Windows.Forms.GroupBox
    Public WithEvents chkDocTypeClearing As System.Windows.Forms.CheckBox
    Public WithEvents chkAutoPost As System.Windows.Forms.CheckBox
    Public WithEvents chkPreventSync As System.Windows.Forms.CheckBox
    Public WithEvents chkCacheUDData As System.Windows.Forms.CheckBox
    Public WithEvents chkCachePatientData As System.Windows.Forms.CheckBox
    Public WithEvents chkBarcode As System.Windows.Forms.CheckBox
    Public WithEvents chkPreview As System.Windows.Forms.CheckBox
    Public WithEvents cboQuickIndex As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboDefaultDocType As GalraNo.Epm.Components.UI.MITAREXComboEx
#End Region
End Class
