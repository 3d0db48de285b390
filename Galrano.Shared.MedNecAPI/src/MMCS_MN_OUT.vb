''' <summary>
''' Carries the outcome of one check: the pass code, the index of the passing policy, and the
''' policies found. Policies are kept in a Collection keyed by each policy's MNPolicyIndex as text.
''' MNCheck links the input back through MNIn, so MNICD9 returns the codes that were checked.
''' MNPassingPolicy looks a policy up by that key, while MNGetPolicy reads it by 1-based position.
''' </summary>
Public Class MMCS_MN_OUT

	Public Property MNPass() As MMCS_MN.eMNReturnCode
		Get
			MNPass = meMNPass
		End Get
		Set(ByVal mePassNew As MMCS_MN.eMNReturnCode)
			meMNPass = mePassNew
		End Set
	End Property

	Public Property MNPassingPolicyIndex() As Integer
		Get
			MNPassingPolicyIndex = mlIndex
		End Get
		Set(ByVal lPassingPolicyIndexNew As Integer)
			mlIndex = lPassingPolicyIndexNew
		End Set
	End Property

	Public Property MNPassingICD9() As String
		Get
			MNPassingICD9 = msICD9
		End Get
		Set(ByVal sNewValue As String)
			msICD9 = sNewValue
		End Set
	End Property

	Public Property MNCPT4() As String
		Get
			MNCPT4 = msCPT4
		End Get
		Set(ByVal sNewValue As String)
			msCPT4 = sNewValue
		End Set
	End Property

	Friend Property MNIn() As MMCS_MN_IN
		Get
			MNIn = mclsIN
		End Get
		Set(ByVal clsNew As MMCS_MN_IN)
			mclsIN = clsNew
		End Set
	End Property

	ReadOnly Property MNICD9() As String
		Get
			If (mclsIN Is Nothing) Then
				MNICD9 = Nothing
			Else
				MNICD9 = mclsIN.MNICD9
			End If
		End Get
	End Property

	Friend Function AddPolicy(ByRef clsPolicy As MMCS_MN_Policy) As Boolean

		If (mcolPolicy Is Nothing) Then
			mcolPolicy = New Microsoft.VisualBasic.Collection
		End If
		' A second policy with the same MNPolicyIndex makes Collection.Add raise a duplicate-key
		' error.
		mcolPolicy.Add(clsPolicy, CStr(clsPolicy.MNPolicyIndex))

	End Function

	Public Function MNPassText(Optional ByRef ePass As MMCS_MN.eMNReturnCode = Nothing) As String


		' An omitted argument compares equal to Nothing, which is 0 for this enum. No member has
		' that value, so the stored result is used.
		If (ePass = Nothing) Then
			MNPassText = MCSGetPassText(meMNPass)
		Else
			MNPassText = MCSGetPassText(ePass)
		End If

	End Function

	Public Function MNPassingPolicy() As MMCS_MN_Policy

		' An index of 0 means no policy passed.
		If (mlIndex = 0) Then
			MNPassingPolicy = Nothing
		Else
			MNPassingPolicy = mcolPolicy.Item(CStr(mlIndex))
		End If

	End Function

	Public Function MNGetPolicy(ByRef iParam As Short) As MMCS_MN_Policy

		If (mcolPolicy Is Nothing) Then
			MNGetPolicy = Nothing
		ElseIf (iParam > mcolPolicy.Count) Then
			MNGetPolicy = Nothing
		Else
			MNGetPolicy = mcolPolicy.Item(iParam)
		End If

	End Function

	Public Function MNGetPolicyCount() As Short
		If (mcolPolicy Is Nothing) Then
			MNGetPolicyCount = 0
		Else
			MNGetPolicyCount = mcolPolicy.Count
		End If
	End Function

	Public Sub New()

	End Sub


	Private mlIndex As Integer
	Private msICD9 As String
	Private msCPT4 As String
	Private meMNPass As MMCS_MN.eMNReturnCode
	Private mcolPolicy As Collection
	Private mclsIN As MMCS_MN_IN

End Class
