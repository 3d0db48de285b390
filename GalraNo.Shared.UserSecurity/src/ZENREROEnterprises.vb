
''' <summary>
''' A dictionary of enterprise objects, keyed by enterprise id string.
''' </summary>
Friend Class ZENREROEnterprises
	Inherits Collections.Generic.Dictionary(Of String, ZENREROEnterprise)
End Class
