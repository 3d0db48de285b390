Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.UI
Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region " Windows Form Designer generated code "
	Public WithEvents chkExternal As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkFeeTicket As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkInvoice As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkPayEntryDefaults As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkSchedAppts As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkSchedViewOptions As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents chkSlidingFee As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkSpecialtyBilling As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkState As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkUDReqd As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkVisitProvider As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents chkVisitReqPhys As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
	Public WithEvents cmdContractEditDemote As MITAREXFpBtnArray
	Public WithEvents cmdContractEditPromote As MITAREXFpBtnArray
	Public WithEvents fraAlerts As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents fraApptSched As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents fraBudget As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents fraERA As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents fraExternal As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents fraFeeTicket As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents fraGeneral As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents fraReports As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public WithEvents fraStmtBreak As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
    Public WithEvents imgCreditCard As Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray
	Public WithEvents imgNotPref As Microsoft.VisualBasic.Compatibility.VB6.PictureBoxArray
	Public WithEvents lblAlerts As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblBudget As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblCreditCard As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblHelpText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblInfo As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblPreList As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblStmtOffset As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblWaitlist As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents lblWaitlistInfo As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblPayProcMsg As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	Public WithEvents optBal As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optBreak As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optChargeMidLevel As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optEncounterReqFacility As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optFeeTicket As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optFeeTicketAppt As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optFeeTicketEnc As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optIBMode As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optRequireUD1Name As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optRequireUD2Name As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents spnData As MITAREXSpinnerArray
#End Region
End Class
