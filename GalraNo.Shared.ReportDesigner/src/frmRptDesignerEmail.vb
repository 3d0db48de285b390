Partial Public Class frmRptDesigner
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Declarations"

#End Region

End Class
