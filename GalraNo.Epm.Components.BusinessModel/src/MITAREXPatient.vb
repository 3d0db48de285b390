' Holds one patient's identity fields (person ID, names, MRN, SSN, statement flag, timestamp)
' along with links to an account object and to a collection of encounters, and exposes the name
' fields through the _IPerson and _IGuarantor interfaces. The default Name property builds or
' parses a full name from format flag bits. LoadGeographicInfo and LoadGeographicInfoMRN fill the
' fields from a person/patient query. Each builds a MITAREXTransType, runs it through
' modPass.gcODBC.DBLoadArray, and reads the first returned row by column position. Clear and
' Destroy release the account, the current encounter and the encounters, and mbDestroy records
' whether Destroy has run.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' Both interfaces are implemented by private properties that forward to the public ones, so the
''' trimming done in the public setters applies whichever view a caller uses.
''' </summary>
Public Class MITAREXPatient : Implements _IPerson, _IGuarantor
	
#Region "Event Procedures"
	
#Region "Class_Initialize"
	''' <summary>
	''' Clear runs Destroy and then resets mbDestroy, so a new object starts with no account or
	''' encounters and is not marked as destroyed.
	''' </summary>
	Private Sub Class_Initialize_Renamed()

		' Default values.
		Clear()
		'
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
#End Region

#Region "Class_Terminate"
	Private Sub Class_Terminate_Renamed()

		' Destroy is skipped when it has already run, either directly or through Clear, because
		' mbDestroy is then True.
		If Not mbDestroy Then
			Destroy()
		End If

	End Sub
#End Region

#End Region

#Region "Internal Variables"

	''' <summary>
	''' Splits "Last, First" input in the Name setter and nowhere else.
	''' </summary>
	Const mmDelimiter As String = ","

	' Indicates whether the destructor has been called explicitly.
	Private mbDestroy As Boolean

#End Region

#Region "Properties Declarations"

	' Patient object.  Properties of the account object contain financial info
	' for this patient.
	Private mobjAccount As MITAREXAccount

	'Description:- This property specifies the first name of the patient.
	Private msFirstName As String

	'Description:- This property specifies the Person ID of the patient.
	Private msPersonID As String

	'Description:- This property specifies a boolean determining if the patient is to receive statements.
	Private mbPrintStatements As Boolean

	'Description:- This property specifies the Medical Record Number of the patient.
	Private msMRN As String

	'Description:- This property specifies the Social Security Number of the patient.
	Private msSSN As String

	'Description:- This property specifies the last name of the patient.
	Private msLastName As String

	'Description:- This property specifies the middle name of the patient.
	Private msMiddleName As String

	' Pointer to the current encounter.
	Private mobjCurrentEncounter As MITAREXEncounter

	' Collection of encounter objects.
	Private mobjEncounters As MITAREXEncounters

	'Description:- This property specifies the timestamp of the patient.
	Private msTimeStamp As String
#End Region

#Region "Property Procedures"

	Public Property Account() As MITAREXAccount
		Get
			Return mobjAccount
		End Get
		Set(ByVal Value As MITAREXAccount)

			If mobjAccount Is Nothing Then
				mobjAccount = New MITAREXAccount()
			End If
			' The new account created just above is replaced at once, so after any set the field
			' holds exactly Value, and assigning Nothing clears it.
			mobjAccount = Value
		End Set
	End Property


	' The encounter currently active.
	Public Property CurrentEncounter() As MITAREXEncounter
		Get
			' When no encounter has been chosen, the first one in Encounters becomes current and
			' is cached. Reading this property can therefore create an empty encounters collection
			' through the Encounters getter.
			If mobjCurrentEncounter Is Nothing Then
				If Not Encounters Is Nothing Then
					mobjCurrentEncounter = Encounters.First()
				End If
			End If
			Return mobjCurrentEncounter
		End Get
		Set(ByVal Value As MITAREXEncounter)
			mobjCurrentEncounter = Value

		End Set
	End Property


	Public Property FirstName() As String
		Get
			Return msFirstName
		End Get
		Set(ByVal Value As String)
			msFirstName = Value
		End Set
	End Property


	Public Property PersonID() As String
		Get
			Return msPersonID
		End Get
		Set(ByVal Value As String)
			' The ID is trimmed on both sides. The load functions test Len(PersonID), so an ID
			' made only of spaces counts as missing.
			msPersonID = Trim(Value)
		End Set
	End Property


	Public Property PrintStatements() As Boolean
		Get
			Return mbPrintStatements
		End Get
		Set(ByVal Value As Boolean)
			mbPrintStatements = Value
		End Set
	End Property


	Public Property SSN() As String
		Get
			Return msSSN
		End Get
		Set(ByVal Value As String)
			msSSN = Value
		End Set
	End Property


	Public Property MRN() As String
		Get
			Return msMRN
		End Get
		Set(ByVal Value As String)
			msMRN = Value
		End Set
	End Property


	Public Property LastName() As String
		Get
			Return msLastName
		End Get
		Set(ByVal Value As String)
			msLastName = Value
		End Set
	End Property


	Public Property MiddleName() As String
		Get
			Return msMiddleName
		End Get
		Set(ByVal Value As String)
			' Only trailing spaces are removed; leading spaces in a middle name are kept.
			msMiddleName = RTrim(Value)
		End Set
	End Property

	''' <summary>
	''' The getter tests the flag bits in a fixed order, and the first bit that is set wins. For
	''' example, with First "Ann", Middle "Lee" and Last "Roe": mmFirstMiddleLast gives "Ann Lee
	''' Roe", mmFirstMidInitLast gives "Ann L. Roe", mmLastFirst with mmUseDelimiters gives "Roe,
	''' Ann", and mmLastFirst alone gives "Roe Ann".
	''' </summary>
	Default Public Property Name(ByVal enumFormat As MITAREXBusinessEnums.NameFormatConstants) As String
		Get


			Dim sTempName As String
			' Return the patient name based on the parameter.

			sTempName = String.Empty

			' When both first and last names are empty the result stays empty, even if a middle
			' name is set.
			If Len(msLastName) = 0 And Len(msFirstName) = 0 Then

			ElseIf enumFormat And MITAREXBusinessEnums.NameFormatConstants.mmFirstMiddleLast Then

				' An empty middle name drops out together with its space, and Trim removes the
				' leftover space when the first or last name is missing; for example, First "" and
				' Last "Roe" gives "Roe".
				sTempName = Trim(msFirstName & " " & IIf(Len(msMiddleName) > 0, msMiddleName & " ", vbNullString) & msLastName)

			ElseIf enumFormat And MITAREXBusinessEnums.NameFormatConstants.mmFirstMidInitLast Then

				If Len(msMiddleName) > 0 Then
					sTempName = Trim(msFirstName & " " & Left(msMiddleName, 1) & ". " & msLastName)
				Else
					sTempName = Trim(msFirstName & " " & msLastName)
				End If

			ElseIf enumFormat And MITAREXBusinessEnums.NameFormatConstants.mmFirstLast Then

				sTempName = Trim(msFirstName & " " & msLastName)

			ElseIf enumFormat And MITAREXBusinessEnums.NameFormatConstants.mmLastFirst Then

				If enumFormat And MITAREXBusinessEnums.NameFormatConstants.mmUseDelimiters Then
					sTempName = Trim(msLastName & ", " & msFirstName)
				Else
					sTempName = Trim(msLastName & " " & msFirstName)
				End If

			End If

			' A format with none of the tested bits, such as mmLastFirstMiddle on its own, returns
			' an empty string.
			Name = sTempName

		End Get
		Set(ByVal Value As String)

			' The setter only parses when mmUseDelimiters is also set. Any other format leaves all
			' name fields unchanged.
			If enumFormat And MITAREXBusinessEnums.NameFormatConstants.mmLastFirst Then

				If enumFormat And MITAREXBusinessEnums.NameFormatConstants.mmUseDelimiters Then
					' The first comma-separated piece becomes the last name and the second becomes
					' the first name, as extracted by StringParse; for example, "Roe, Ann" gives
					' Last "Roe" and First "Ann".
					LastName = RTrim(modPass.gcMisc.StringParse(Value, mmDelimiter, 1, 1))
					FirstName = Trim(modPass.gcMisc.StringParse(Value, mmDelimiter, 2, 2))

				End If

			ElseIf enumFormat And MITAREXBusinessEnums.NameFormatConstants.mmLastFirstMiddle Then

				If enumFormat And MITAREXBusinessEnums.NameFormatConstants.mmUseDelimiters Then
					Dim strTmp As String = String.Empty
					' The part after the comma is split again on a space into first and middle
					' name; for example, "Roe, Ann Lee" gives First "Ann", Middle "Lee" and Last
					' "Roe".
					strTmp = Trim(modPass.gcMisc.StringParse(Value, mmDelimiter, 2, 2))
					FirstName = Trim(modPass.gcMisc.StringParse(strTmp, " ", 1, 1))
					MiddleName = Trim(modPass.gcMisc.StringParse(strTmp, " ", 2, 2))
					LastName = RTrim(modPass.gcMisc.StringParse(Value, mmDelimiter, 1, 1))
				End If
			End If

		End Set
	End Property


	Public Property TimeStamp() As String
		Get
			Return msTimeStamp
		End Get
		Set(ByVal Value As String)
			msTimeStamp = Value
		End Set
	End Property


	' The collection of encounters that the patient is responsible for.
	' The Encounters property should only be used to add a collection
	' of encounters to the patient object.  It should NOT be used to
	' retrieve a collection of encounters from the patient object.  To
	' retrieve encounters that belong to a certain patient a collection
	' object should be created and loaded directly.
	' DO NOT CREATE the mobjEncounters member directly.  It must be
	' passed into this Property Let.  The other Encounter functions,
	' like LoadAll, cannot use this object to get data.
	' 7/6/98 If mobjEncounters is empty then create a new object.

	Public Property Encounters() As MITAREXEncounters
		Get
			' Create a new Encounter object if it doesn't exist.
			If mobjEncounters Is Nothing Then
				' The collection is created on first read, so this getter never returns Nothing,
				' while Destroy checks the field itself so that it never creates a collection only
				' to destroy it.
				mobjEncounters = New MITAREXEncounters()
			End If
			Return mobjEncounters
		End Get
		Set(ByVal Value As MITAREXEncounters)

			Dim objEncounter As MITAREXEncounter

			' The cached current encounter is dropped so that the CurrentEncounter getter picks
			' the first encounter of the new collection. Value must not be Nothing, because For
			' Each over Nothing throws.
			mobjCurrentEncounter = Nothing
			mobjEncounters = Value

			For	Each objEncounter In Value
				' Each encounter gets this patient as its Parent, linking it back to the patient
				' that holds it.
				objEncounter.Parent = Me
			Next objEncounter

			objEncounter = Nothing

		End Set
	End Property

#Region "He Interface"

	''' <summary>
	''' A patient has no company name, so the guarantor view always reads an empty string and
	''' ignores any assignment.
	''' </summary>
	Private Property CompanyName1() As String Implements _IGuarantor.CompanyName
		Get
			Return String.Empty
		End Get
		Set(ByVal value As String)

		End Set
	End Property

	Private Property FirstName1() As String Implements _IGuarantor.FirstName
		Get
			Return FirstName
		End Get
		Set(ByVal value As String)
			FirstName = value
		End Set
	End Property

	''' <summary>
	''' The guarantor Id maps to PersonID, so an Id set here is trimmed as well.
	''' </summary>
	Private Property Id() As String Implements _IGuarantor.Id
		Get
			Return PersonID
		End Get
		Set(ByVal value As String)
			PersonID = value
		End Set
	End Property

	Private Property LastName1() As String Implements _IGuarantor.LastName
		Get
			Return LastName
		End Get
		Set(ByVal value As String)
			LastName = value
		End Set
	End Property

	Private Property MiddleName1() As String Implements _IGuarantor.MiddleName
		Get
			Return MiddleName
		End Get
		Set(ByVal value As String)
			MiddleName = value
		End Set
	End Property
#End Region

#Region "He Interface"
	Private Property sFirstName() As String Implements _IPerson.FirstName
		Get
			Return FirstName
		End Get
		Set(ByVal value As String)
			FirstName = value
		End Set
	End Property

	Private Property sPersonID() As String Implements _IPerson.PersonID
		Get
			Return PersonID
		End Get
		Set(ByVal value As String)
			PersonID = value
		End Set
	End Property

	Private Property sLastName() As String Implements _IPerson.LastName
		Get
			Return LastName
		End Get
		Set(ByVal value As String)
			LastName = value
		End Set
	End Property

	Private Property sMiddleName() As String Implements _IPerson.MiddleName
		Get
			Return MiddleName
		End Get
		Set(ByVal value As String)
			MiddleName = value
		End Set
	End Property

	''' <summary>
	''' This forwards to the default Name property with the same flags, so the formatting and
	''' parsing rules above apply unchanged.
	''' </summary>
	Private Property sName(ByVal enumValue As MITAREXBusinessEnums.NameFormatConstants) As String Implements _IPerson.Name
		Get
			Return Name(enumValue)
		End Get
		Set(ByVal value As String)
			Name(enumValue) = value
		End Set
	End Property


#End Region
#End Region

#Region "Procedure Declarations"

	'Description:     This procedure clears the values of all private variables.
	Public Sub Clear()

		' Destroy leaves mbDestroy True, so it is reset here to let the cleared object be used
		' again.
		Destroy()
		mbDestroy = False

	End Sub

	'Description:     Sets all the variables to nothing/null
	Public Sub Destroy()

		mobjAccount = Nothing
		CurrentEncounter = Nothing


		' Only an existing collection is destroyed; reading Encounters without this check would
		' create an empty collection first.
		If Not mobjEncounters Is Nothing Then
			Encounters.Destroy()
			mobjEncounters = Nothing
		End If
		mbDestroy = True

	End Sub

	'Description:       This procedure loads the geographical properties with values from the Patient Table in the database.
	Public Function LoadGeographicInfo(Optional ByVal sEncounterID As String = "") As Boolean

		' Any runtime error below, including the Err.Raise calls, jumps to PROC_ERR.
		On Error GoTo PROC_ERR

		Dim llErrNum As Short
		Dim lvDataOut(,) As String = Nothing
		Dim llRetVal As Short
		Dim CNT As Integer

		' At least one lookup key is needed. Without one, control goes to PROC_ERR, which reports
		' the error and returns False.
		If Len(PersonID) = 0 And Len(sEncounterID) = 0 Then
			GoTo PROC_ERR
		End If

		Dim llTransType As New GalraNo.Epm.Components.Odbc.MITAREXTransType

		' An encounter ID takes priority over a PersonID that is already set.
		If Len(sEncounterID) > 0 Then
			'
			'if we have an encounter ID, main need to call the encounter tables.
			'
			With llTransType
				.Trans = "SELECT"
                ' The LEFT JOIN keeps a person who has no patient row for this practice, in which
                ' case the pt columns come back empty. patient_encounter is joined through the
                ' WHERE clause.
                .Table = "person per" & _
                         " LEFT JOIN patient pt ON per.person_id = pt.person_id" & _
                         " AND pt.practice_id = '" & modPass.gcMisc.PracticeID & "'" & _
                         ", patient_encounter pe "
				' The column order fixes the lvDataOut indexes read below: 1 person_id, 2 first, 3
				' middle, 4 last, 5 print flag, 6 MRN, 7 SSN.
				.Columns = "per.person_id, first_name, middle_name, last_name, " & _
									 "pt.print_stmt_ind, "
				If modPass.gcODBC.DBMS = DBMSList.Oracle Then
					.Columns = .Columns & _
					       " LPAD(to_char(pt.med_rec_nbr), 12, '0'), " & _
					       "per.ssn"
				Else
					' The MRN is left-padded with zeros to 12 characters; for example, "123"
					' becomes "00000000000123", and its right 12 characters are "000000000123".
					.Columns = .Columns & _
					       "right('00000000000' + pt.med_rec_nbr, 12), " & _
					       "per.ssn "
				End If
				.Where = "WHERE pe.practice_id = '" & modPass.gcMisc.PracticeID & "'" & _
								 " AND pe.enc_id = '" & modPass.gcODBC.DBCheckSingleQuotes(sEncounterID) & "'" & _
								 " AND pe.person_id = per.person_id "

				' The MRN column gets the DB_MED_REC_NBR format unless the
				' UnassignedEncounterAccess preference is "C" or "D". The FormatCol indexes must
				' follow the column positions above.
				If modPass.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.UnassignedEncounterAccess, False) = "C" Or modPass.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.UnassignedEncounterAccess, False) = "D" Then
				Else
					.FormatCol(6) = TransTypeFormat.DB_MED_REC_NBR
				End If

				.FormatCol(7) = TransTypeFormat.DB_SSN

            End With


            ' DBLoadArray fills lvDataOut, indexed (column, row) from 1, and sets CNT to the
            ' number of rows.
            llRetVal = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(llTransType, lvDataOut, llErrNum, CNT, Nothing))
            ' With no rows in silent mode, the raise is caught by On Error and reaches PROC_ERR,
            ' which raises it again to the caller as 30003. Otherwise a message is shown and the
            ' function exits returning False.
            If CNT = 0 Then
                If modPass.gcMisc.SilentMode Then
                    Err.Raise(30088, TypeName(Me) & ".LoadGeographicInfo")
                Else
                    modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadGeographicInfo")
                End If

                'Assign an error number
                gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".LoadGeographicInfo"
                GoTo PROC_EXIT
            End If

            ' Only the first row is read, and in this branch extra rows are not checked.
            msPersonID = lvDataOut(1, 1)
            msFirstName = lvDataOut(2, 1)
            msMiddleName = lvDataOut(3, 1)
            msLastName = lvDataOut(4, 1)
            ' The flag is True only for "Y" in either case; any other value gives False.
            mbPrintStatements = IIf(UCase(lvDataOut(5, 1)) = "Y", True, False)
            msMRN = lvDataOut(6, 1)
            msSSN = lvDataOut(7, 1)
        Else

            With llTransType

                .Trans = "SELECT"
                .Table = "person per" & _
                         " LEFT JOIN patient pt ON per.person_id = pt.person_id" & _
                         " AND pt.practice_id = '" & modPass.gcMisc.PracticeID & "'"

                ' This branch does not select person_id, so every index is one lower than in the
                ' encounter branch, and PersonID is not overwritten.
                .Columns = "first_name, middle_name, last_name, " & _
                                     "pt.print_stmt_ind, "

                If modPass.gcODBC.DBMS = DBMSList.Oracle Then
                    .Columns = .Columns & _
                            " LPAD(to_char(pt.med_rec_nbr), 12, '0'), " & _
                            "per.ssn"
                Else
                    .Columns = .Columns & _
                            "right('00000000000' + pt.med_rec_nbr, 12), " & _
                            "per.ssn "
                End If

                .Where = "WHERE per.person_id = '" & modPass.gcODBC.DBCheckSingleQuotes(PersonID) & "'"

                If modPass.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.UnassignedEncounterAccess, False) = "C" Or modPass.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.UnassignedEncounterAccess, False) = "D" Then
                Else
                    .FormatCol(5) = TransTypeFormat.DB_MED_REC_NBR
                End If

                .FormatCol(6) = TransTypeFormat.DB_SSN

            End With


            llRetVal = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(llTransType, lvDataOut, llErrNum, CNT, Nothing))
            ' Zero rows is not an error here: the fields stay unchanged and the function still
            ' returns True.
            If CNT > 0 Then

                ' More than one matching person is reported as error 30089, in the same way as the
                ' zero-row case above.
                If CNT > 1 Then
                    If modPass.gcMisc.SilentMode Then
                        Err.Raise(30089, TypeName(Me) & ".LoadGeographicInfo")
                    Else
                        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadGeographicInfo")
                    End If

                    'Assign an error number
                    gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".LoadGeographicInfo"
                    GoTo PROC_EXIT
                End If

                msFirstName = lvDataOut(1, 1)
                msMiddleName = lvDataOut(2, 1)
                msLastName = lvDataOut(3, 1)
                mbPrintStatements = IIf(UCase(lvDataOut(4, 1)) = "Y", True, False)
                msMRN = lvDataOut(5, 1)
                msSSN = lvDataOut(6, 1)
            End If
        End If

        ' Only the successful paths reach this line, so every exit through PROC_EXIT that skips it
        ' returns False.
        LoadGeographicInfo = True

PROC_EXIT:
		llTransType = Nothing
		Exit Function

' In silent mode the error is raised again to the caller as 30003 with the original description.
' Otherwise it is shown, and in both cases the text is appended to gsErrorMessage.
PROC_ERR:

		If modPass.gcMisc.SilentMode Then
            Err.Raise(30003, TypeName(Me) & ".LoadGeographicInfo", Err.Description)
        Else
            modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadGeographicInfo")
        End If

        'Assign an error number
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".LoadGeographicInfo"
        LoadGeographicInfo = False
        GoTo PROC_EXIT

    End Function

	'Description:       This procedure loads the geographical properties with values from
	'                   the Patient Table in the database.
	Public Function LoadGeographicInfoMRN(Optional ByVal sMedRecNbr As String = "") As Boolean


		On Error GoTo PROC_ERR

		Dim llTransType As New GalraNo.Epm.Components.Odbc.MITAREXTransType
		Dim lvDataOut(,) As String = Nothing
		Dim llErrNum As Short
		Dim llRetVal As Short
        Dim CNT As Integer

        If Len(PersonID) = 0 And Len(sMedRecNbr) = 0 Then
            GoTo PROC_ERR
        End If

        ' An MRN takes priority over a PersonID that is already set, and only the person and
        ' patient tables are queried.
        If Len(sMedRecNbr) > 0 Then
            '
            'when only the MRN is passed into the MRN default property, the join only
            'has to be done on patient.
            '
            With llTransType
                .Trans = "SELECT"
                .Table = "person per" & _
                         " LEFT JOIN patient pt ON per.person_id = pt.person_id" & _
                         " AND pt.practice_id = '" & modPass.gcMisc.PracticeID & "'"
                .Columns = "per.person_id, first_name, middle_name, " & _
                                   "last_name, pt.print_stmt_ind, "
                If modPass.gcODBC.DBMS = DBMSList.Oracle Then
                    .Columns = .Columns & _
                           " LPAD(to_char(pt.med_rec_nbr), 12, '0'), " & _
                           "per.ssn"
                Else
                    .Columns = .Columns & _
                           "right('00000000000' + pt.med_rec_nbr, 12), " & _
                           "per.ssn "
                End If

                ' A stored MRN matches in any of three forms: padded with "0" and cut to its right
                ' 12 characters, right-trimmed as given, or padded with spaces and cut to 12.
                .Where = "WHERE pt.practice_id = '" & modPass.gcMisc.PracticeID & "'" & _
                         " AND (pt.med_rec_nbr = '" & modPass.gcODBC.DBCheckSingleQuotes(Right(modPass.gcMisc.PadString(sMedRecNbr, "0", 12), 12)) & "'" & _
                         " or pt.med_rec_nbr = '" & modPass.gcODBC.DBCheckSingleQuotes(RTrim(sMedRecNbr)) & "'" & _
                         " or pt.med_rec_nbr = '" & modPass.gcODBC.DBCheckSingleQuotes(Right(modPass.gcMisc.PadString(sMedRecNbr, " ", 12), 12)) & "') "

                If modPass.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.UnassignedEncounterAccess, False) = "C" Or modPass.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.UnassignedEncounterAccess, False) = "D" Then
                Else
                    .FormatCol(6) = TransTypeFormat.DB_MED_REC_NBR
                End If

                .FormatCol(7) = TransTypeFormat.DB_SSN

            End With


            ' Results are read the same way as in LoadGeographicInfo, and zero rows in silent mode
            ' again reaches the caller as 30003.
            llRetVal = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(llTransType, lvDataOut, llErrNum, CNT, Nothing))
            If CNT = 0 Then
                If modPass.gcMisc.SilentMode Then
                    Err.Raise(30088, TypeName(Me) & ".LoadGeographicInfoMRN")
                Else
                    modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadGeographicInfoMRN")
                End If

                'Assign an error number
                gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".LoadGeographicInfoMRN"
                GoTo PROC_EXIT
            End If

            ' When several patients match the MRN, only the first returned row is used.
            msPersonID = lvDataOut(1, 1)
            msFirstName = lvDataOut(2, 1)
            msMiddleName = lvDataOut(3, 1)
            msLastName = lvDataOut(4, 1)
            mbPrintStatements = IIf(UCase(lvDataOut(5, 1)) = "Y", True, False)
            msMRN = lvDataOut(6, 1)
            msSSN = lvDataOut(7, 1)

        Else

            'if no MRN is passed in and the PersonID has already been set, just load patient data
            '
            With llTransType

                .Trans = "SELECT"
                .Table = "person per" & _
                         " LEFT JOIN patient pt ON per.person_id = pt.person_id" & _
                         " AND pt.practice_id = '" & modPass.gcMisc.PracticeID & "'"
                .Columns = "first_name, middle_name, last_name, " & _
                           "pt.print_stmt_ind, "
                If modPass.gcODBC.DBMS = DBMSList.Oracle Then
                    .Columns = .Columns & _
                           " LPAD(to_char(to_number(pt.med_rec_nbr)), 12, '0'), " & _
                           "per.ssn"
                Else
                    .Columns = .Columns & _
                           "right('00000000000' + pt.med_rec_nbr, 12), " & _
                           "per.ssn "
                End If

                .Where = "WHERE per.person_id = '" & modPass.gcODBC.DBCheckSingleQuotes(PersonID) & "'"

                If modPass.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.UnassignedEncounterAccess, False) = "C" Or modPass.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.UnassignedEncounterAccess, False) = "D" Then
                Else
                    .FormatCol(5) = TransTypeFormat.DB_MED_REC_NBR
                End If

                .FormatCol(6) = TransTypeFormat.DB_SSN

            End With


            llRetVal = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(llTransType, lvDataOut, llErrNum, CNT, Nothing))
            ' With no matching person, the fields keep their values and the function returns True;
            ' more than one match raises 30089.
            If CNT > 0 Then

                If CNT > 1 Then
                    If modPass.gcMisc.SilentMode Then
                        Err.Raise(30089, TypeName(Me) & ".LoadGeographicInfoMRN")
                    Else
                        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadGeographicInfoMRN")
                    End If

                    'Assign an error number
                    gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".LoadGeographicInfoMRN"
                    GoTo PROC_EXIT
                End If

                msFirstName = lvDataOut(1, 1)
                msMiddleName = lvDataOut(2, 1)
                msLastName = lvDataOut(3, 1)
                mbPrintStatements = IIf(UCase(lvDataOut(4, 1)) = "Y", True, False)
                msMRN = lvDataOut(5, 1)
                msSSN = lvDataOut(6, 1)
            End If
        End If

        LoadGeographicInfoMRN = True

PROC_EXIT:
		llTransType = Nothing
		Exit Function

PROC_ERR:

		If modPass.gcMisc.SilentMode Then
            Err.Raise(30003, TypeName(Me) & ".LoadGeographicInfoMRN", Err.Description)
        Else
            modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadGeographicInfoMRN")
        End If

        'Assign an error number
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".LoadGeographicInfoMRN"
        LoadGeographicInfoMRN = False
        GoTo PROC_EXIT

    End Function

#End Region

End Class
