Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
    Friend WithEvents cmdPCSlidingFeeClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCLanguageBarrierClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCMigrantWorkerStatusClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCUDClientDef10Clear As System.Windows.Forms.Button
    Friend WithEvents cmdPCUDClientDef9Clear As System.Windows.Forms.Button
    Friend WithEvents cmdPCUDClientDef8Clear As System.Windows.Forms.Button
    Friend WithEvents cmdPCUDClientDef7Clear As System.Windows.Forms.Button
    Friend WithEvents cmdPCUDClientDef6Clear As System.Windows.Forms.Button
    Friend WithEvents cmdPCUDClientDef5Clear As System.Windows.Forms.Button
    Friend WithEvents cmdPCUDClientDef4Clear As System.Windows.Forms.Button
    Friend WithEvents cmdPCUDClientDef3Clear As System.Windows.Forms.Button
    Friend WithEvents cmdPCUDClientDef2Clear As System.Windows.Forms.Button
    Friend WithEvents cmdPCUDClientDef1Clear As System.Windows.Forms.Button
    Friend WithEvents cmdPCPovertyCatClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCPrimaryMedicalCovClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCCommunityCodeClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCDescendancyClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCClassBeneficiaryClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCIHSEligStatusClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCBloodQuantumClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCTribalAffiliationClear As System.Windows.Forms.Button
    Friend WithEvents cmdPCSchoolBasedHlthCtrClear As System.Windows.Forms.Button
	Friend WithEvents lblMRx_quanity As System.Windows.Forms.Label
    Friend WithEvents txtMRxQuanity As System.Windows.Forms.TextBox
    Public WithEvents cboMFilterRxQuanity As System.Windows.Forms.ComboBox
    Friend WithEvents txtMRxRefills As System.Windows.Forms.TextBox
    Public WithEvents cboMFilterRxRefills As System.Windows.Forms.ComboBox
    Friend WithEvents lblMRxRefills As System.Windows.Forms.Label
    Friend WithEvents txtMDuration As System.Windows.Forms.TextBox
    Public WithEvents cboMFilterDuration As System.Windows.Forms.ComboBox
    Friend WithEvents lblMDuration As System.Windows.Forms.Label
    Public WithEvents cboMFilterExpirationDate As System.Windows.Forms.ComboBox
    Public WithEvents lblMExpirationDate As System.Windows.Forms.Label
    Friend WithEvents txtMReason As System.Windows.Forms.TextBox
    Public WithEvents cboMFilterReason As System.Windows.Forms.ComboBox
    Friend WithEvents lblMReason As System.Windows.Forms.Label
    Friend WithEvents txtMUnits As System.Windows.Forms.TextBox
    Public WithEvents cboMFilterUnits As System.Windows.Forms.ComboBox
    Friend WithEvents lblMUnits As System.Windows.Forms.Label
    Public WithEvents cboMFilterLocation As System.Windows.Forms.ComboBox
    Public WithEvents cmdMLocationClear As System.Windows.Forms.Button
    Public WithEvents cmdMLocationSearch As System.Windows.Forms.Button
    Public WithEvents lblMLocation As System.Windows.Forms.Label
    Public WithEvents cboMFilterProvider As System.Windows.Forms.ComboBox
    Public WithEvents cmdMProviderClear As System.Windows.Forms.Button
    Public WithEvents cmdMProviderSearch As System.Windows.Forms.Button
    Public WithEvents lblMProvider As System.Windows.Forms.Label
    Public WithEvents cboAUnresolvedAllergies As System.Windows.Forms.ComboBox
    Friend WithEvents lblANoUnresolvedAllergie As System.Windows.Forms.Label
    Friend WithEvents lblMNoActiveMedications As System.Windows.Forms.Label
    Friend WithEvents cboMNoActiveMedications As System.Windows.Forms.ComboBox
    Friend WithEvents cboMSample As System.Windows.Forms.ComboBox
    Friend WithEvents cboMPRN As System.Windows.Forms.ComboBox
    Friend WithEvents cboMLimitRenewals As System.Windows.Forms.ComboBox
#End Region

End Class
