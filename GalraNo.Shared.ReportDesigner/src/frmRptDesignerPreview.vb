' Adds two private Boolean flags to the designer form.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Partial Public Class frmRptDesigner
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	Private mbFormVisible As Boolean
	Private mbOneTime As Boolean


End Class
