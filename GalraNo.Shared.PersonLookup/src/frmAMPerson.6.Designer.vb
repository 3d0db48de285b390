Partial Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    
    Public WithEvents txtSearchUD As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray
    Public WithEvents txtZip As Microsoft.VisualBasic.Compatibility.VB6.MaskedTextBoxArray
End Class
