Partial Public Class frmRptDesigner
	Inherits GalraNo.Epm.Base.NGEPMBaseForm


#Region "Weightage Avg Report"

#End Region

End Class
