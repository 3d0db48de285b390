''' <summary>
''' Maps string keys to ZENREROPractice objects, using the standard Dictionary behaviour unchanged.
''' </summary>
Friend Class ZENREROPractices
	Inherits Dictionary(Of String, ZENREROPractice)


End Class
