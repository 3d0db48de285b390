''' <summary>
''' Holds the inputs for one check: location, Medicare part, CPT4 codes, ICD9 codes and patient
''' details. CPT4 and ICD9 values are set as delimited strings and kept in collections. The ICD9
''' setter stores each code twice: once through MCSAddItem with all dots removed, and once as a raw
''' trimmed token keyed by its dotless form. The getter rebuilds the string from the raw collection,
''' and the delimiter is a comma unless MNDelimiter changes it before the codes are set.
''' </summary>
Public Class MMCS_MN_IN

	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub

	Private Sub Class_Initialize_Renamed()
		msDelimiter = ","
	End Sub

	Public Property MNLocation() As String
		Get
			MNLocation = msLocation
		End Get
		Set
			msLocation = Value
		End Set
	End Property

	Public Property MNICD9() As String
		Get
			MNICD9 = MCSReturnItem(mcolICD9Raw, msDelimiter)
		End Get
		Set(ByVal sNewValue As String)
			' Each set adds to the codes already held rather than replacing them.
			Dim sToken As String
			Dim sTok1 As String

			sTok1 = RemoveChar(sNewValue, ".")
			MCSAddItem(mcolICD9, sTok1, msDelimiter)

			If mcolICD9Raw Is Nothing Then
				mcolICD9Raw = New Collection
			End If


			sToken = Trim$(GetToken(sNewValue, msDelimiter))
			Do While (sToken <> vbNullString)
				Try
					' Keying by the dotless code drops repeats, so after setting "250.00, 25000"
					' the raw collection keeps only "250.00".
					mcolICD9Raw.Add(sToken, RemoveChar(sToken, "."))
				Catch ex As Exception
					' Only the duplicate-key error from Collection.Add is swallowed; any other
					' error goes back to the caller.
					If ex.Message.Contains("Duplicate key") = False Then
						Throw ex
					End If
				End Try


				' And start again with the next ICD9 Code
				sToken = Trim$(GetToken(vbNullString, msDelimiter))
			Loop
		End Set
	End Property

	Public Property MNCPT4() As String
		Get
			MNCPT4 = MCSReturnItem(mcolCPT4, msDelimiter)
		End Get
		Set(ByVal Value As String)
			MCSAddItem(mcolCPT4, Value, msDelimiter)
		End Set
	End Property

	Public Property MNMCPart() As MMCS_MN.eMNPart
		Get
			MNMCPart = mePart
		End Get
		Set(ByVal mePartNew As MMCS_MN.eMNPart)
			mePart = mePartNew
		End Set
	End Property

	Public Property MNSex() As MMCS_MN.eMNSex
		Get
			MNSex = meSex
		End Get
		Set(ByVal meSexNew As MMCS_MN.eMNSex)
			meSex = meSexNew
		End Set
	End Property

	Public Property MNBirthdate() As String
		Get
			MNBirthdate = msBirthdate
		End Get
		Set(ByVal sBirthdateNew As String)
			msBirthdate = sBirthdateNew
		End Set
	End Property

	Public Property MNDelimiter() As String
		Get
			MNDelimiter = msDelimiter
		End Get
		Set(ByVal sNewValue As String)
			msDelimiter = sNewValue
		End Set
	End Property

	''' <summary>
	''' These Friend accessors hand out the internal collections themselves rather than copies.
	''' mcolICD9Raw is Nothing until MNICD9 is first set.
	''' </summary>
	Friend ReadOnly Property MNICD9Col() As Collection
		Get
			MNICD9Col = mcolICD9
		End Get
	End Property

	Friend ReadOnly Property MNCPT4Col() As Collection
		Get
			MNCPT4Col = mcolCPT4
		End Get
	End Property

	Friend ReadOnly Property MNICD9ColRaw() As Collection
		Get
			MNICD9ColRaw = mcolICD9Raw
		End Get
	End Property

	Private meSex As MMCS_MN.eMNSex
	Private msBirthdate As String
	Private msLocation As String
	Private mePart As MMCS_MN.eMNPart
	Private mcolCPT4 As Collection
	Private msDelimiter As String
	Private mcolICD9 As Collection
	Private mcolICD9Raw As Collection

End Class
