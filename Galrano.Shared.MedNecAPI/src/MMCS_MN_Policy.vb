''' <summary>
''' Describes one policy returned by a check: its dates, number, requirements, location, part,
''' carrier and description, all held as plain values. Its parameters arrive in MNAddPolicyParam as
''' one CRLF-separated string together with a count. MNGetPolicyParam splits that string into a
''' 1-based array only on the first indexed request and reuses the array afterwards. Calling
''' MNAddPolicyParam again clears the ready flag, so the next request splits the new string.
''' </summary>
Public Class MMCS_MN_Policy

    Public Property MNPolicyIndex() As Integer
		Get
			MNPolicyIndex = mlIndex
		End Get
		Set(ByVal sNewValue As Integer)
			mlIndex = sNewValue
		End Set
	End Property

	Public Property MNEffDate() As String
		Get
			MNEffDate = msMNEffDate
		End Get
		Set(ByVal sNewValue As String)
			msMNEffDate = sNewValue
		End Set
	End Property

	Public Property MNPublishDate() As String
		Get
			MNPublishDate = msMNPublishDate
		End Get
		Set(ByVal sNewValue As String)
			msMNPublishDate = sNewValue
		End Set
	End Property

	Public Property MNUpdateDate() As String
		Get
			MNUpdateDate = msMNUpdateDate
		End Get
		Set(ByVal sNewValue As String)
			msMNUpdateDate = sNewValue
		End Set
	End Property

	Public Property MNPolicyNumber() As String
		Get
			MNPolicyNumber = msMNPolicyNumber
		End Get
		Set(ByVal sNewValue As String)
			msMNPolicyNumber = sNewValue
		End Set
	End Property

	Public Property MNSexRequirement() As String
		Get
			MNSexRequirement = msMNSexRequirement
		End Get
		Set(ByVal sNewValue As String)
			msMNSexRequirement = sNewValue
		End Set
	End Property

	Public Property MNFrequencyLimit() As String
		Get
			MNFrequencyLimit = msMNFrequencyLimit
		End Get
		Set(ByVal sNewValue As String)
			msMNFrequencyLimit = sNewValue
		End Set
	End Property

	Public Property MNAgeRequirement() As String
		Get
			MNAgeRequirement = msMNAgeRequirement
		End Get
		Set(ByVal sNewValue As String)
			msMNAgeRequirement = sNewValue
		End Set
	End Property

	Public Property MNAdditionalInfo() As String
		Get
			MNAdditionalInfo = msMNAdditionalInfo
		End Get
		Set(ByVal sNewValue As String)
			msMNAdditionalInfo = sNewValue
		End Set
	End Property

	Public Property MNLocation() As String
		Get
			MNLocation = msMNLocation
		End Get
		Set(ByVal pvNewValue As String)
			msMNLocation = pvNewValue
		End Set
	End Property

	Public Property MNPart() As MMCS_MN.eMNPart
		Get
			MNPart = meMNPart
		End Get
		Set(ByVal pvNewValue As MMCS_MN.eMNPart)
			meMNPart = pvNewValue
		End Set
	End Property

	Public Property MNCarrier() As String
		Get
			MNCarrier = msCarrier
		End Get
		Set(ByVal sNewValue As String)
			msCarrier = sNewValue
		End Set
	End Property

	Public Property MNType() As String
		Get
			MNType = msType
		End Get
		Set(ByVal sNewValue As String)
			msType = sNewValue
		End Set
	End Property

    Public Property MNPolicyDesc() As String
		Get
			MNPolicyDesc = msDesc
		End Get
		Set(ByVal sNewValue As String)
			msDesc = sNewValue
		End Set
	End Property

	''' <summary>
	''' Formats the part passed in, not this policy's MNPart.
	''' </summary>
	Public Function MNPartName(ByRef ePart As MMCS_MN.eMNPart) As String

		MNPartName = MCSGetPartStr(ePart)

	End Function

	''' <summary>
	''' The count is taken as given, and the array is later sized from it, so it should be at least
	''' the number of lines in sParams.
	''' </summary>
	Friend Function MNAddPolicyParam(ByRef lParamCount As Integer, ByRef sParams As String) As Boolean

		Dim sParamsTemp As String = String.Empty

		msPolParam = sParams
		mlPolParamCount = lParamCount
		mbPolParamArrayInit = False

	End Function

	''' <summary>
	''' An index of -1 returns the whole unsplit string, and an index above the count returns an
	''' empty string.
	''' </summary>
	Public Function MNGetPolicyParam(ByRef iParam As Short) As String

		Dim i As Short
		Dim sToken As String

		If (iParam = -1) Then
			MNGetPolicyParam = msPolParam
		ElseIf (iParam > mlPolParamCount) Then
			MNGetPolicyParam = vbNullString
		Else
			' Is the sParamArray initialized?
			If Not (mbPolParamArrayInit) Then
				' If not, initialize and populate it.
				ReDim maPolParam(mlPolParamCount)
				sToken = GetToken(msPolParam, vbCrLf)
				' The loop stops at the first empty token that GetToken returns, and any slots
				' after it stay Nothing.
				Do While (sToken <> vbNullString)
					i = i + 1
					maPolParam(i) = sToken
					sToken = GetToken(vbNullString, vbCrLf)
				Loop
				mbPolParamArrayInit = True
			End If
			MNGetPolicyParam = maPolParam(iParam)
		End If

	End Function

    ''' <summary>
    ''' Narrows the stored Integer count to Short.
    ''' </summary>
    Public Function MNGetPolicyParamCount() As Short

        MNGetPolicyParamCount = mlPolParamCount

    End Function

	Private mlIndex As Integer
	Private msMNEffDate As String
	Private msMNPublishDate As String
	Private msMNUpdateDate As String
	Private msMNPolicyNumber As String
	Private msType As String
	Private msMNSexRequirement As String
	Private msMNFrequencyLimit As String
	Private msMNAgeRequirement As String
	Private msMNAdditionalInfo As String
	Private msMNLocation As String
	Private meMNPart As MMCS_MN.eMNPart
	Private msCarrier As String
    Private msDesc As String

    ''' <summary>
    ''' msPolParam and mlPolParamCount hold the source data. maPolParam caches them and is valid
    ''' only while mbPolParamArrayInit is True.
    ''' </summary>
    Private msPolParam As String
	Private maPolParam() As String
	Private mlPolParamCount As Integer
	Private mbPolParamArrayInit As Boolean

End Class
