Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents txtFilterStartDate As GalraNo.Epm.Components.UI.MITAREXDateComboArray

    Public WithEvents txtNameRange As Microsoft.VisualBasic.Compatibility.VB6.TextBoxArray

    Public WithEvents txtNumber As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray

    Public WithEvents txtSingleDate As GalraNo.Epm.Components.UI.MITAREXDateComboArray

    Public WithEvents vseTab As GalraNo.Epm.Components.UI.MITAREXTabPageArray
End Class
