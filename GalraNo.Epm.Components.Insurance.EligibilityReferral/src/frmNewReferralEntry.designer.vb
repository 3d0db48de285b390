Imports GalraNo.Epm.Components.UI
Imports Microsoft.VisualBasic.Compatibility
Partial Class frmNewReferralEntry
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Public WithEvents txtIDCode As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cboInsurances As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents txtNumberVisits As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents _cmdDrill_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdDrill_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents txtReferringTo As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cboRendering As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboRendLocation As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents dcbFromDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents dcbThruDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents lblThruDate As System.Windows.Forms.Label
    Public WithEvents lblFromDate As System.Windows.Forms.Label
    Public WithEvents lblTypeOfService As System.Windows.Forms.Label
    Public WithEvents lblDateOfService As System.Windows.Forms.Label
    Public WithEvents lblPlaceOfService As System.Windows.Forms.Label
    Public WithEvents lblEntityType As System.Windows.Forms.Label
    Public WithEvents lblRefIDCode As System.Windows.Forms.Label
    Public WithEvents lblRefCodeQualifier As System.Windows.Forms.Label
    Public WithEvents lblCodeQualifier As System.Windows.Forms.Label
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Public WithEvents imgNewReferralEntry As System.Windows.Forms.PictureBox
    Public WithEvents lblIDCode As System.Windows.Forms.Label
    Public WithEvents lblReqLoc As System.Windows.Forms.Label
    Public WithEvents lblICD9 As System.Windows.Forms.Label
    Public WithEvents lblCPT4 As System.Windows.Forms.Label
    Public WithEvents lblNumberOfEnc As System.Windows.Forms.Label
    Public WithEvents lblNotes As System.Windows.Forms.Label
    Public WithEvents lblReferredTo As System.Windows.Forms.Label
    Public WithEvents lblReqPhy As System.Windows.Forms.Label
    Public WithEvents lblInsurance As System.Windows.Forms.Label
    Public WithEvents imgIns As System.Windows.Forms.PictureBox
    Public WithEvents cmdDrill As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
	Public WithEvents optDateRange As VB6.RadioButtonArray
	Public WithEvents optAlternateSearchOptions As VB6.RadioButtonArray
    Public WithEvents lblEventQualifier As System.Windows.Forms.Label
    Public WithEvents cboEventQualifier As GalraNo.Epm.Components.UI.MITAREXComboEx
End Class
