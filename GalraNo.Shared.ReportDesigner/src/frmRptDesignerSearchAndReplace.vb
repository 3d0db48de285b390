Partial Public Class frmRptDesigner
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Declarations"
	''' <summary>
	''' Declare with String parameters passes ANSI strings by default, and QPRO32.DLL must be found
	''' at runtime.
	''' </summary>
	Private Declare Function InCount Lib "QPRO32.DLL" (ByVal Source As String, ByVal Search As String) As Integer


	' Define column and row position for search index of reportdesigner

#End Region

End Class
