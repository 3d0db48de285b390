Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents _cboCustomFilterExp_0 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _txtCustomDate_0 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _txtCustomChar_0 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents _txtCustomInt_0 As GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx
    Public WithEvents _txtCustomMoney_0 As GalraNo.Epm.Components.UI.MITAREXMaskedCurrencyBoxEx
    Public WithEvents _txtCustomBool_0 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents _cboANDOR_0 As System.Windows.Forms.ComboBox
    Public WithEvents _txtCustomDateFrom_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtCustomDateTo_0 As System.Windows.Forms.TextBox
    Public WithEvents _lblCustomField_0 As System.Windows.Forms.Label
    Public WithEvents _linVerticalSep_0 As System.Windows.Forms.Label
    Public WithEvents _linVerticalSep_1 As System.Windows.Forms.Label
    Public WithEvents picFilter2 As System.Windows.Forms.Panel
    Public WithEvents picFrame As System.Windows.Forms.Panel
    Public WithEvents tabFilter As GalraNo.Epm.Components.UI.MITAREXTabControl
    Public WithEvents cboAFilter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboANDOR As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboActive As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboBeforeAfter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboCustomFilterExp As GalraNo.Epm.Components.UI.MITAREXComboExArray 'Custom expression for Custom filters combobox control array
    Public WithEvents cboDBeforeAfter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboDDay As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboProbBeforeAfter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboProbDay As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboDFilter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray 'Diagnosis Filter combobox control array
    Public WithEvents cboDMonth As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboDYear As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboProbMonth As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboProbYear As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboDay As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboDiagnosis As Microsoft.VisualBasic.Compatibility.VB6.ListBoxArray 'list control for Diagnosis Name
    Public WithEvents cboProblems As Microsoft.VisualBasic.Compatibility.VB6.ListBoxArray
    Public WithEvents cboEntryFilter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboLFilter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboLabTestResult As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboMBeforeAfter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboMDay As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboMFilter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray 'Medication Filter combobox control array
    Public WithEvents cboMMonth As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboMYear As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboMedication As Microsoft.VisualBasic.Compatibility.VB6.ListBoxArray 'List control for medication name
    Public WithEvents cboMonth As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboNmbrEntries As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboNumber As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboNumberFilter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboPBeforeAfter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboPDay As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboPFilter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboPMonth As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboPYear As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboPrFilter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
    Public WithEvents cboPrProvider As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray 'Provider combobox control array
    Public WithEvents cboProcedure As Microsoft.VisualBasic.Compatibility.VB6.ListBoxArray 'List control for Procedure Name
    Public WithEvents cboPtFilter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray 'Patient Filter combobox control array
    Public WithEvents cboSelectedFilter As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray 'Selected Filter combobox control array
    Public WithEvents cboYear As Microsoft.VisualBasic.Compatibility.VB6.ComboBoxArray
End Class
