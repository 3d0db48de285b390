''' <summary>
''' Pairs an enterprise id with its display name. Both start as empty strings; the parameterless
''' constructor leaves them empty, and the two-argument one stores the given values, which the
''' properties then read and replace.
''' </summary>
Friend Class ZENREROEnterprise
	
	Private msEnterpriseID As String = String.Empty
	Private msEnterpriseName As String = String.Empty
	
	Sub New()
		MyBase.New()
	End Sub

	Sub New(ByVal sEnterpriseID As String, ByVal sEnterpriseName As String)
		MyBase.New()

		msEnterpriseID = sEnterpriseID
		msEnterpriseName = sEnterpriseName
	End Sub

	Public Property EnterpriseID() As String
		Get
			EnterpriseID = msEnterpriseID
		End Get
		Set(ByVal Value As String)
			msEnterpriseID = Value
		End Set
	End Property

	Public Property EnterpriseName() As String
		Get
			EnterpriseName = msEnterpriseName
		End Get
		Set(ByVal Value As String)
			msEnterpriseName = Value
		End Set
	End Property

End Class
