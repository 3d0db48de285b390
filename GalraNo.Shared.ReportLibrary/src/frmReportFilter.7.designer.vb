Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security

Partial Class frmReportFilter
    Inherits NGEPMBaseForm

    Public WithEvents chkDHad As VB6.CheckBoxArray
    Public WithEvents chkDHaveNotHad As VB6.CheckBoxArray
    Public WithEvents chkDNotHad As VB6.CheckBoxArray
    Public WithEvents chkProbHad As VB6.CheckBoxArray
    Public WithEvents chkProbHaveNotHad As VB6.CheckBoxArray
    Public WithEvents chkProbNotHad As VB6.CheckBoxArray
    Public WithEvents chkHad As VB6.CheckBoxArray
    Public WithEvents chkHaveNotHad As VB6.CheckBoxArray
    Public WithEvents chkMHad As VB6.CheckBoxArray
    Public WithEvents chkMHaveNotHad As VB6.CheckBoxArray
    Public WithEvents chkMNotHad As VB6.CheckBoxArray
    Public WithEvents chkMostRecentRecord As VB6.CheckBoxArray
    Public WithEvents chkNotHad As VB6.CheckBoxArray
    Public WithEvents chkPHad As VB6.CheckBoxArray
    Public WithEvents chkPHaveNotHad As VB6.CheckBoxArray
    Public WithEvents chkPNotHad As VB6.CheckBoxArray
    Public WithEvents chkPatient As VB6.CheckBoxArray
    Public WithEvents chkTaskType As VB6.CheckBoxArray
    Public WithEvents cmbLAbnormal As VB6.ComboBoxArray
    Public WithEvents cmbPatientTabSearch As VB6.ButtonArray
    Public WithEvents cmbProcedureTabSearch As VB6.ButtonArray
    Public WithEvents cmdAddSearch As VB6.ButtonArray
    Public WithEvents cmdAddSqlInItem As VB6.ButtonArray
    Public WithEvents cmdAddSqlInItemN As VB6.ButtonArray
    Public WithEvents cmdAddSqlInItemD As VB6.ButtonArray
    Public WithEvents cmdButton As VB6.ButtonArray
    Public WithEvents cmdClearTab As VB6.ButtonArray
    Public WithEvents cmdDClear As VB6.ButtonArray
    Public WithEvents cmdProbClear As VB6.ButtonArray
    Public WithEvents cmdDemote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents cmdDiagnosisSearch As VB6.ButtonArray
    Public WithEvents cmdProblemsSearch As VB6.ButtonArray
    Public WithEvents cmdMClear As VB6.ButtonArray
    Public WithEvents cmdMSearch As VB6.ButtonArray
    Public WithEvents cmdPatientTabClear As VB6.ButtonArray
    Public WithEvents cmdPrClear As VB6.ButtonArray
    Public WithEvents cmdPrProvider As VB6.ButtonArray
    Public WithEvents cmdProcedureClear As VB6.ButtonArray
    Public WithEvents cmdProcedureSearch As VB6.ButtonArray
    Public WithEvents cmdProcedureTabClear As VB6.ButtonArray
    Public WithEvents cmdPromote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents cmdRemoveSearch As VB6.ButtonArray
    Public WithEvents cmdSearch As VB6.ButtonArray
    Public WithEvents cmdSubReport As VB6.ButtonArray
    Public WithEvents fraDANDOR As VB6.GroupBoxArray
    Public WithEvents fraProbANDOR As VB6.GroupBoxArray
    Public WithEvents fraDiagnosisSearchCode As VB6.GroupBoxArray
    Public WithEvents fraProbSearchCode As VB6.GroupBoxArray
    Public WithEvents fraFilter As VB6.GroupBoxArray
    Public WithEvents fraMANDOR As VB6.GroupBoxArray

End Class
