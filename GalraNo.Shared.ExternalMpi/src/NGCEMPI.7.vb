' Copies patients returned by an external MPI query into the class's shared result arrays, which
' run side by side with one index per patient. PopResultsEMPI first rereads the external MPI
' settings if the practice has changed. It fills anything only when mbExtMPI is True and
' msUseQRFInd is "Y": it calls ResetModulePatVars to size the arrays to mlCount, then fills them
' from index 1 upward. Text fields go through IsDeleteString, so the two-quote delete marker
' becomes an empty string, and coded fields are passed with their codes to the Convert routines.
' On a normal exit mlCount holds the number of patients copied.
Option Strict Off
Option Explicit On

Imports GalraNo.Hie.Gateway.Proxy
Imports GalraNo.Epm.Components.Misc


Partial Public Class NGCEMPI

#If False Then ' A repeat of the declarations in NGCEMPI.vb, which are built.
	''' <summary>
	''' Both arrays are jagged: each outer slot is one patient, and it holds its own inner array
	''' with one entry per race of that patient.
	''' </summary>
	Private masReturnRace()() As String
	Private masReturnRaceID()() As String
#End If


	Private Sub PopResultsEMPI(ByVal colPats As PatientCollection)
		'-------------------------------------------------------------------------
		'Populate globals used by parent with the result of the query
		'-------------------------------------------------------------------------
		Dim i As Integer
		On Error GoTo ErrorHandler
		Dim lErrorNumber As Long
		Dim sErrorDescription As String
		Dim sProcName As String = "PopResultsEMPI"

		Dim sErrField As String


		' Settings are reread only when the cached practice differs from mcMisc.PracticeID, so the
		' mbExtMPI and msUseQRFInd flags tested next are read after any reload.
		If msCurrentPracticeID <> mcMisc.PracticeID Then
			GetExternalMPISettings()
		End If


		' If either test fails, no array is reset or filled, so they keep their earlier contents,
		' while mlCount is still set to 0 below because i stays 0.
		If mbExtMPI = True And msUseQRFInd = "Y" Then
			'Lets see if we can jam it all into the arrays here.
			If mlCount > 0 Then
				' mlCount arrives holding the expected result count, and it decides how large the
				' arrays become before any patient is read.
				LogEvent(TypeName(Me), sProcName, "cQR.Count = " & mlCount)

				' ResetModulePatVars must run before the loop because it sizes the arrays that the
				' loop indexes into.
				ResetModulePatVars()

				' i is incremented before each patient is stored, so the first patient lands in
				' index 1 and index 0 is never written. With upper bound mlCount, at most mlCount
				' patients fit, and one more raises an error that goes to ErrorHandler.
				i = 0
				For Each oPat As Patient In colPats
					With oPat
						i += 1

						' The birthday's string form is kept only if it is 8 to 10 characters
						' long, and is then rewritten with the yyyyMMdd pattern. For example,
						' 10-character text is reformatted, while 19-character text is set to
						' Nothing.
						If IsNothing(.Birthday) = False Then
							sErrField = "Birthday"
							masReturnDOB(i) = CStr(.Birthday)
							If Len(masReturnDOB(i)) >= 8 And Len(masReturnDOB(i)) <= 10 Then
								masReturnDOB(i) = Format(.Birthday, "yyyyMMdd")
							Else
								masReturnDOB(i) = Nothing
							End If
						End If

						' The same rule holds for each text field: a Nothing value leaves the slot
						' as the reset left it, the delete marker stores String.Empty, and any
						' other value is copied as is.
						If IsNothing(.FirstName) = False Then
							sErrField = "FirstName"
							If IsDeleteString(.FirstName) Then
								masReturnFirstName(i) = String.Empty
							Else
								masReturnFirstName(i) = .FirstName
							End If
						End If

						If IsNothing(.MiddleName) = False Then
							sErrField = "MiddleName"
							If IsDeleteString(.MiddleName) Then
								masReturnMiddleName(i) = String.Empty
							Else
								masReturnMiddleName(i) = .MiddleName
							End If
						End If
						If IsNothing(.LastName) = False Then
							sErrField = "LastName"
							If IsDeleteString(.LastName) Then
								masReturnLastName(i) = String.Empty
							Else
								masReturnLastName(i) = .LastName
							End If
						End If
						If IsNothing(.Sex) = False Then
							sErrField = "Sex"
							If IsDeleteString(.Sex) Then
								masReturnGender(i) = String.Empty
							Else
								masReturnGender(i) = .Sex
							End If
						End If
						If IsNothing(.SSN) = False Then
							sErrField = "SSN"
							If IsDeleteString(.SSN) Then
								masReturnSSN(i) = String.Empty
							Else
								masReturnSSN(i) = .SSN
							End If
						End If
						' Only the first 13 characters are kept, and then parentheses and hyphens
						' are stripped. For example, (555)123-4567 becomes 5551234567. Spaces are
						' not removed.
						If IsNothing(.HomePhoneNumber) = False Then
							If IsDeleteString(.HomePhoneNumber) Then
								sErrField = "HomePhoneNumber"
								masReturnHomePhone(i) = String.Empty
							Else
								sErrField = "HomePhoneNumber1"
								masReturnHomePhone(i) = Left(.HomePhoneNumber, 13)
								sErrField = "HomePhoneNumber2"
								masReturnHomePhone(i) = mcMisc.RemoveChar(masReturnHomePhone(i), "(")
								sErrField = "HomePhoneNumber3"
								masReturnHomePhone(i) = mcMisc.RemoveChar(masReturnHomePhone(i), ")")
								sErrField = "HomePhoneNumber4"
								masReturnHomePhone(i) = mcMisc.RemoveChar(masReturnHomePhone(i), "-")
							End If
						End If
						If IsNothing(.WorkPhoneNumber) = False Then
							sErrField = "WorkPhone"
							If IsDeleteString(.WorkPhoneNumber) Then
								masReturnWorkPhone(i) = String.Empty
							Else
								sErrField = "WorkPhone1"
								masReturnWorkPhone(i) = Left(.WorkPhoneNumber, 13)
								sErrField = "WorkPhone2"
								masReturnWorkPhone(i) = mcMisc.RemoveChar(masReturnWorkPhone(i), "(")
								sErrField = "WorkPhone3"
								masReturnWorkPhone(i) = mcMisc.RemoveChar(masReturnWorkPhone(i), ")")
								sErrField = "WorkPhone4"
								masReturnWorkPhone(i) = mcMisc.RemoveChar(masReturnWorkPhone(i), "-")

								sErrField = "WorkPhone5"
								' The length is tested on the original value. Text past the 14th
								' character becomes the extension, so (555)123-4567x89 (16
								' characters) gives Right(…, 2) = 89, and a value of exactly 14
								' characters gives an empty extension.
								If Len(.WorkPhoneNumber) > 13 Then
									sErrField = "WorkPhone6"
									masReturnWorkPhoneExt(i) = Right(.WorkPhoneNumber, Len(.WorkPhoneNumber) - 14)

								End If
							End If
						End If
						' This block runs after the work-phone block, so an explicit
						' WorkPhoneExtension replaces any extension that was cut from the work
						' phone number.
						If IsNothing(.WorkPhoneExtension) = False Then
							sErrField = "WorkPhoneExtension"
							If IsDeleteString(.WorkPhoneExtension) Then
								masReturnWorkPhoneExt(i) = String.Empty
							Else
								masReturnWorkPhoneExt(i) = .WorkPhoneExtension
							End If
						End If

						If IsNothing(.HomePhoneComment) = False Then
							sErrField = "HomePhoneComment"
							If IsDeleteString(.HomePhoneComment) Then
								masReturnHomePhoneComment(i) = String.Empty
							Else
								masReturnHomePhoneComment(i) = .HomePhoneComment
							End If
						End If

						If IsNothing(.WorkPhoneComment) = False Then
							sErrField = "WorkPhoneComment"
							If IsDeleteString(.WorkPhoneComment) Then
								masReturnWorkPhoneComment(i) = String.Empty
							Else
								masReturnWorkPhoneComment(i) = .WorkPhoneComment
							End If
						End If

						If IsNothing(.SecondHomePhoneNumber) = False Then
							sErrField = "SecondHomePhoneNumber"
							If IsDeleteString(.SecondHomePhoneNumber) Then
								masReturnSecondHomePhone(i) = String.Empty
							Else
								masReturnSecondHomePhone(i) = .SecondHomePhoneNumber
							End If
						End If

						If IsNothing(.SecondHomePhoneComment) = False Then
							sErrField = "SecondHomePhoneComment"
							If IsDeleteString(.SecondHomePhoneComment) Then
								masReturnSecondHomePhoneComment(i) = String.Empty
							Else
								masReturnSecondHomePhoneComment(i) = .SecondHomePhoneComment
							End If
						End If

						If IsNothing(.MobilePhoneNumber) = False Then
							sErrField = "MobilePhoneNumber"
							If IsDeleteString(.MobilePhoneNumber) Then
								masReturnMobilePhone(i) = String.Empty
							Else
								masReturnMobilePhone(i) = .MobilePhoneNumber
							End If
						End If

						If IsNothing(.MobilePhoneComment) = False Then
							sErrField = "MobilePhoneComment"
							If IsDeleteString(.MobilePhoneComment) Then
								masReturnMobilePhoneComment(i) = String.Empty
							Else
								masReturnMobilePhoneComment(i) = .MobilePhoneComment
							End If
						End If

						If IsNothing(.EmailAddress) = False Then
							sErrField = "EmailAddres"
							If IsDeleteString(.EmailAddress) Then
								masReturnEmail(i) = String.Empty
							Else
								masReturnEmail(i) = .EmailAddress
							End If
						End If


						' AndAlso is needed so that AddressTypeCode is not read when Address is
						' Nothing. The description slot is passed to ConvertAddressType only for a
						' real code, never for the delete marker.
						If IsNothing(.Address) = False AndAlso IsNothing(.Address.AddressTypeCode) = False Then
							sErrField = "AddressType"
							If IsDeleteString(.Address.AddressTypeCode) Then
								masReturnAddressType(i) = String.Empty
							Else
								masReturnAddressType(i) = .Address.AddressTypeCode
								ConvertAddressType(masReturnAddressTypeDesc(i), masReturnAddressType(i), 0)
							End If
						End If

						If IsNothing(.Address) = False Then
							If IsNothing(.Address.Address1) = False Then
								sErrField = "Address1"
								If IsDeleteString(.Address.Address1) Then
									masReturnAddress1(i) = String.Empty
								Else
									masReturnAddress1(i) = .Address.Address1
								End If
							End If
							If IsNothing(.Address.Address2) = False Then
								sErrField = "Address2"
								If IsDeleteString(.Address.Address2) Then
									masReturnAddress2(i) = String.Empty
								Else
									masReturnAddress2(i) = .Address.Address2
								End If
							End If
							If IsNothing(.Address.City) = False Then
								sErrField = "City"
								If IsDeleteString(.Address.City) Then
									masReturnCity(i) = String.Empty
								Else
									masReturnCity(i) = .Address.City
								End If
							End If
							If IsNothing(.Address.State) = False Then
								sErrField = "State"
								If IsDeleteString(.Address.State) Then
									masReturnState(i) = String.Empty
								Else
									masReturnState(i) = .Address.State
								End If
							End If
							If IsNothing(.Address.ZipCode) = False Then
								sErrField = "ZipCode"
								If IsDeleteString(.Address.ZipCode) Then
									masReturnZip(i) = String.Empty
								Else
									masReturnZip(i) = .Address.ZipCode
								End If
							End If
						End If

						If IsNothing(.NamePrefix) = False Then
							sErrField = "NamePrefix"
							If IsDeleteString(.NamePrefix) Then
								masReturnPrefix(i) = String.Empty
							Else
								masReturnPrefix(i) = .NamePrefix
							End If
						End If
						If IsNothing(.NameSuffix) = False Then
							sErrField = "NameSuffix"
							If IsDeleteString(.NameSuffix) Then
								masReturnSuffix(i) = String.Empty
							Else
								masReturnSuffix(i) = .NameSuffix
							End If
						End If
						If IsNothing(.MothersMaidenName) = False Then
							sErrField = "MothersMaidentName"
							If IsDeleteString(.MothersMaidenName) Then
								masReturnMothersMaidenName(i) = String.Empty
							Else
								masReturnMothersMaidenName(i) = .MothersMaidenName
							End If
						End If

						If IsNothing(.ExternalId) = False Then
							sErrField = "ExternalId"
							If IsDeleteString(.ExternalId) Then
								masReturnExternalID(i) = String.Empty
							Else
								masReturnExternalID(i) = .ExternalId
							End If
						End If

						If IsNothing(.DeceasedFlag) = False Then
							sErrField = "DeceasedFlag"
							If IsDeleteString(.DeceasedFlag) Then
								masReturnExpiredIndicator(i) = String.Empty
							Else
								masReturnExpiredIndicator(i) = .DeceasedFlag
							End If
						End If

						' This uses the same 8-to-10-character length rule and the yyyyMMdd
						' reformatting as the birthday.
						If IsNothing(.DateOfDeath) = False Then
							sErrField = "DateOfDeath"
							masReturnDateofDeath(i) = CStr(.DateOfDeath)
							If Len(masReturnDateofDeath(i)) >= 8 And Len(masReturnDateofDeath(i)) <= 10 Then
								masReturnDateofDeath(i) = Format(.DateOfDeath, "yyyyMMdd")
							Else
								masReturnDateofDeath(i) = Nothing
							End If
						End If

						' The coded fields below share one pattern: a present code is stored as
						' the ID and passed with the matching description slot to its Convert
						' routine. A missing object clears only the ID slot, and an object with no
						' code leaves both slots unchanged.
						If .MaritalStatus IsNot Nothing Then
							If .MaritalStatus.Code <> Nothing Then
								sErrField = "MaritalStatus"
								masReturnMaritalStatusID(i) = .MaritalStatus.Code
								ConvertMaritalStatus(Nothing, masReturnMaritalStatus(i), masReturnMaritalStatusID(i), 0)
							End If
						Else
							masReturnMaritalStatusID(i) = Nothing
						End If

						If .Religion IsNot Nothing Then
							If .Religion.Code <> Nothing Then
								sErrField = "Religion"
								masReturnReligionID(i) = .Religion.Code
								ConvertReligion(Nothing, masReturnReligion(i), masReturnReligionID(i), 0)
							End If
						Else
							masReturnReligionID(i) = Nothing
						End If

						' Races are stored per race, not per patient. A race whose Code is Nothing
						' leaves its inner slot as Nothing, so IDs and descriptions stay aligned
						' by index j.
						If .Races IsNot Nothing Then
							If .Races.Count > 0 Then
								' ReDim Preserve keeps the outer upper bound at mlCount and keeps the
								' race lists of earlier patients. The inner list is then sized to
								' the race count, so 2 races give slots 0 and 1.
								ReDim Preserve masReturnRace(mlCount)
								ReDim Preserve masReturnRaceID(mlCount)
								ReDim masReturnRace(i)(.Races.Count - 1)
								ReDim masReturnRaceID(i)(.Races.Count - 1)
								For j = 0 To .Races.Count - 1
									If .Races(j).Code <> Nothing Then
										sErrField = "Race"
										masReturnRaceID(i)(j) = .Races(j).Code
										ConvertRace(Nothing, masReturnRace(i)(j), masReturnRaceID(i)(j), 0)
									End If
								Next
							End If
							' An empty race list still gets a one-slot inner array (index 0), so
							' readers find an array rather than Nothing for this patient.
							If .Races.Count <= 0 Then
								ReDim Preserve masReturnRace(mlCount)
								ReDim Preserve masReturnRaceID(mlCount)
								ReDim masReturnRace(i)(0)
								ReDim masReturnRaceID(i)(0)
							End If
						Else
							' When Races is Nothing, no inner arrays are created, so this
							' patient's slot in both race arrays stays Nothing.
							ReDim Preserve masReturnRaceID(mlCount)
						End If

						If .Ethnicity IsNot Nothing Then
							If .Ethnicity.Code <> Nothing Then
								sErrField = "Ethnicity"
								masReturnEthnicityID(i) = .Ethnicity.Code
								ConvertEthnicity(Nothing, masReturnEthnicity(i), masReturnEthnicityID(i), 0)
							End If
						Else
							masReturnEthnicityID(i) = Nothing
						End If

						If .Church IsNot Nothing Then
							If .Church.Code <> Nothing Then
								sErrField = "Church"
								masReturnChurchID(i) = .Church.Code
								ConvertChurch(Nothing, masReturnChurch(i), masReturnChurchID(i), 0)
							End If
						Else
							masReturnChurchID(i) = Nothing
						End If

						If .Language IsNot Nothing Then
							If .Language.Code <> Nothing Then
								sErrField = "Language"
								masReturnLanguageID(i) = .Language.Code
								ConvertLanguage(Nothing, masReturnLanguage(i), masReturnLanguageID(i), 0)
							End If
						Else
							masReturnLanguageID(i) = Nothing
						End If
					End With

				Next
			Else
				LogEvent(TypeName(Me), sProcName, "PopResultsMeditech  - No Results")
			End If
		End If

		' This runs only on the normal path, because ErrorHandler jumps past it. After a failure,
		' mlCount keeps the value it had when the method was entered, not the number of patients
		' copied.
		mlCount = i
		If mlCount = 0 Then
			LogEvent(TypeName(Me), sProcName, "PopResultsMeditech  - No Results")
		End If

ExitHere:
		Exit Sub

' sErrField holds the tag of the last field started, so the log shows which field failed and
' i shows which patient.
ErrorHandler:
		' The error number and description are copied first, so the log line below still has them
		' whatever MMErrorMsg does with Err.
		lErrorNumber = Err.Number
		sErrorDescription = Err.Description
		mcMisc.MMErrorMsg(Err, TypeName(Me), "PopResultsMeditech " & sErrField)

		LogEvent(TypeName(Me), "PopResultsMeditech", "Error in PopResultsMeditech: " & sErrField & " " & lErrorNumber & " - " & sErrorDescription)
		LogEvent(TypeName(Me), "PopResultsMeditech", "On error, count = " & i & " " & sErrField)
		GoTo ExitHere
	End Sub

	''' <summary>
	''' The result is a boxed Boolean, and callers use it directly in If, which relies on Option
	''' Strict Off conversion. The marker is two double-quote characters, so an explicit "" from the
	''' source is told apart from a field that is simply absent (Nothing).
	''' </summary>
	Private Function IsDeleteString(ByVal value As String) As Object
		Const strDeleteString = """"""

		If (value = strDeleteString) Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Each ReDim without Preserve discards the old contents and creates mlCount + 1 slots of
	''' Nothing, with indexes 0 through mlCount. This is why PopResultsEMPI must call it only after
	''' mlCount is set.
	''' </summary>
	Private Sub ResetModulePatVars()
		'reset empi variables
		ReDim masReturnDOB(mlCount)

		ReDim masReturnCity(mlCount)

		ReDim masReturnFirstName(mlCount)

		ReDim masReturnGender(mlCount)

		ReDim masReturnHomePhone(mlCount)

		ReDim masReturnLastName(mlCount)

		' MRN, Age, Country, County, NGPersonID and Confidence are cleared here but not filled by
		' PopResultsEMPI, so after a query they stay Nothing.
		ReDim masReturnMRN(mlCount)

		ReDim masReturnMiddleName(mlCount)

		ReDim masReturnSSN(mlCount)

		ReDim masReturnAge(mlCount)

		ReDim masReturnAddress1(mlCount)

		ReDim masReturnAddress2(mlCount)

		ReDim masReturnState(mlCount)

		ReDim masReturnZip(mlCount)

		ReDim masReturnPrefix(mlCount)

		ReDim masReturnSuffix(mlCount)

		ReDim masReturnMothersMaidenName(mlCount)

		ReDim masReturnMaritalStatus(mlCount)

		ReDim masReturnMaritalStatusID(mlCount)

		' Only the outer race arrays are sized here. Each patient's inner array is created later,
		' in PopResultsEMPI.
		ReDim masReturnRace(mlCount)

		ReDim masReturnRaceID(mlCount)

		ReDim masReturnWorkPhone(mlCount)

		ReDim masReturnWorkPhoneExt(mlCount)

		ReDim masReturnCountry(mlCount)

		ReDim masReturnCountryID(mlCount)

		ReDim masReturnCounty(mlCount)

		ReDim masReturnCountyID(mlCount)

		ReDim masReturnNGPersonID(mlCount)

		ReDim masReturnExternalID(mlCount)

		ReDim masReturnConfidence(mlCount)

		ReDim masReturnLanguage(mlCount)

		ReDim masReturnLanguageID(mlCount)

		ReDim masReturnReligion(mlCount)

		ReDim masReturnReligionID(mlCount)

		ReDim masReturnEthnicity(mlCount)

		ReDim masReturnEthnicityID(mlCount)

		ReDim masReturnChurch(mlCount)

		ReDim masReturnChurchID(mlCount)

		ReDim masReturnExpiredIndicator(mlCount)

		ReDim masReturnDateofDeath(mlCount)

		ReDim masReturnHomePhoneComment(mlCount)

		ReDim masReturnSecondHomePhone(mlCount)

		ReDim masReturnSecondHomePhoneComment(mlCount)

		ReDim masReturnMobilePhone(mlCount)

		ReDim masReturnMobilePhoneComment(mlCount)

		ReDim masReturnWorkPhoneComment(mlCount)

		ReDim masReturnEmail(mlCount)

		ReDim masReturnAddressType(mlCount)

		ReDim masReturnAddressTypeDesc(mlCount)
	End Sub

End Class
