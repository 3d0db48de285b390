''' <summary>
''' Holds one employer record (main address, primary contact, a secondary contact and address,
''' business type, external ID, note, delete flag and create/modify audit data) in private fields,
''' each exposed through a plain property. PopulateProperties fills these fields from the
''' employer_mstr table for the key already held in EmployerID, so a caller sets EmployerID first
''' and then calls it. The query returns a two-dimensional string array, indexed by column and then
''' by row, and the fields are copied from it in the same order as the column list. When the lookup
''' does not yield exactly one row, the fields keep whatever values they had before the call.
''' </summary>
Public Class ZENREROEmployer

	'---------------------------------------------------------------
	' Class: ZENREROEmployer
	'---------------------------------------------------------------

	'---------------------------------------------------------------
	' Class Variables
	'---------------------------------------------------------------
	Private msEmployerID As String
	Private msName As String
	Private msPhone As String
	Private msPhoneExt As String
	Private msFax As String
	Private msEmailAddress As String
	Private msAddress1 As String
	Private msAddress2 As String
	Private msCity As String
	Private msState As String
	Private msZip As String
	Private msCounty As String
	Private msCountry As String
	Private msContactLastName As String
	Private msContactFirstName As String
	Private msContactMiddleName As String
	Private msContactPhone As String
	Private msContactPhoneExt As String
	Private msSecConLastName As String
	Private msSecConFirstName As String
	Private msSecConMiddleName As String
	Private msSecConPhone As String
	Private msSecConPhoneExt As String
	Private msSecAddress1 As String
	Private msSecAddress2 As String
	Private msSecCity As String
	Private msSecState As String
	Private msSecZip As String
	Private msSecCounty As String
	Private msSecCountry As String
	Private msTypeOfBusiness As String
	Private msExtID As String
	Private msNote As String
	Private msDeleteInd As String
	''' <summary>
	''' Stored as an integer although the query returns text; PopulateProperties converts it and
	''' uses 0 for an empty column.
	''' </summary>
	Private mlCreatedBy As Integer
	''' <summary>
	''' Audit timestamps are kept exactly as the text the query returns, with no parsing or
	''' formatting.
	''' </summary>
	Private msCreateTimestamp As String
	Private mlModifiedBy As Integer
	Private msModifyTimestamp As String
	''' <summary>
	''' Holds the row_timestamp column and is exposed as RowTS, not under its own name.
	''' </summary>
	Private msTimeStamp As String

	' Property Let/Get Declarations
	Public Property EmployerID() As String
		Get
			EmployerID = msEmployerID
		End Get
		Set(ByVal Value As String)
			msEmployerID = Value
		End Set
	End Property
	Public Property Name() As String
		Get
			Name = msName
		End Get
		Set(ByVal Value As String)
			msName = Value
		End Set
	End Property
	Public Property Phone() As String
		Get
			Phone = msPhone
		End Get
		Set(ByVal Value As String)
			msPhone = Value
		End Set
	End Property
	Public Property PhoneExt() As String
		Get
			PhoneExt = msPhoneExt
		End Get
		Set(ByVal Value As String)
			msPhoneExt = Value
		End Set
	End Property
	Public Property Fax() As String
		Get
			Fax = msFax
		End Get
		Set(ByVal Value As String)
			msFax = Value
		End Set
	End Property
	Public Property EmailAddress() As String
		Get
			EmailAddress = msEmailAddress
		End Get
		Set(ByVal Value As String)
			msEmailAddress = Value
		End Set
	End Property
	Public Property Address1() As String
		Get
			Address1 = msAddress1
		End Get
		Set(ByVal Value As String)
			msAddress1 = Value
		End Set
	End Property
	Public Property Address2() As String
		Get
			Address2 = msAddress2
		End Get
		Set(ByVal Value As String)
			msAddress2 = Value
		End Set
	End Property
	Public Property City() As String
		Get
			City = msCity
		End Get
		Set(ByVal Value As String)
			msCity = Value
		End Set
	End Property
	Public Property State() As String
		Get
			State = msState
		End Get
		Set(ByVal Value As String)
			msState = Value
		End Set
	End Property
	Public Property Zip() As String
		Get
			Zip = msZip
		End Get
		Set(ByVal Value As String)
			msZip = Value
		End Set
	End Property
	Public Property County() As String
		Get
			County = msCounty
		End Get
		Set(ByVal Value As String)
			msCounty = Value
		End Set
	End Property
	Public Property Country() As String
		Get
			Country = msCountry
		End Get
		Set(ByVal Value As String)
			msCountry = Value
		End Set
	End Property
	Public Property SecAddress1() As String
		Get
			SecAddress1 = msSecAddress1
		End Get
		Set(ByVal Value As String)
			msSecAddress1 = Value
		End Set
	End Property
	Public Property SecAddress2() As String
		Get
			SecAddress2 = msSecAddress2
		End Get
		Set(ByVal Value As String)
			msSecAddress2 = Value
		End Set
	End Property
	Public Property SecCity() As String
		Get
			SecCity = msSecCity
		End Get
		Set(ByVal Value As String)
			msSecCity = Value
		End Set
	End Property
	Public Property SecState() As String
		Get
			SecState = msSecState
		End Get
		Set(ByVal Value As String)
			msSecState = Value
		End Set
	End Property
	Public Property SecZip() As String
		Get
			SecZip = msSecZip
		End Get
		Set(ByVal Value As String)
			msSecZip = Value
		End Set
	End Property
	Public Property SecCounty() As String
		Get
			SecCounty = msSecCounty
		End Get
		Set(ByVal Value As String)
			msSecCounty = Value
		End Set
	End Property
	Public Property SecCountry() As String
		Get
			SecCountry = msSecCountry
		End Get
		Set(ByVal Value As String)
			msSecCountry = Value
		End Set
	End Property
	Public Property ContactLastName() As String
		Get
			ContactLastName = msContactLastName
		End Get
		Set(ByVal Value As String)
			msContactLastName = Value
		End Set
	End Property
	Public Property ContactFirstName() As String
		Get
			ContactFirstName = msContactFirstName
		End Get
		Set(ByVal Value As String)
			msContactFirstName = Value
		End Set
	End Property
	Public Property ContactMiddleName() As String
		Get
			ContactMiddleName = msContactMiddleName
		End Get
		Set(ByVal Value As String)
			msContactMiddleName = Value
		End Set
	End Property
	Public Property ContactPhone() As String
		Get
			ContactPhone = msContactPhone
		End Get
		Set(ByVal Value As String)
			msContactPhone = Value
		End Set
	End Property
	Public Property ContactPhoneExt() As String
		Get
			ContactPhoneExt = msContactPhoneExt
		End Get
		Set(ByVal Value As String)
			msContactPhoneExt = Value
		End Set
	End Property
	Public Property TypeOfBusiness() As String
		Get
			TypeOfBusiness = msTypeOfBusiness
		End Get
		Set(ByVal Value As String)
			msTypeOfBusiness = Value
		End Set
	End Property
	Public Property ExtID() As String
		Get
			ExtID = msExtID
		End Get
		Set(ByVal Value As String)
			msExtID = Value
		End Set
	End Property
	Public Property Note() As String
		Get
			Note = msNote
		End Get
		Set(ByVal Value As String)
			msNote = Value
		End Set
	End Property
	Public Property DeleteInd() As String
		Get
			DeleteInd = msDeleteInd
		End Get
		Set(ByVal Value As String)
			msDeleteInd = Value
		End Set
	End Property
	Public Property CreatedBy() As Integer
		Get
			CreatedBy = mlCreatedBy
		End Get
		Set(ByVal Value As Integer)
			mlCreatedBy = Value
		End Set
	End Property
	Public Property ModifiedBy() As Integer
		Get
			ModifiedBy = mlModifiedBy
		End Get
		Set(ByVal Value As Integer)
			mlModifiedBy = Value
		End Set
	End Property
	Public Property CreateTS() As String
		Get
			CreateTS = msCreateTimestamp
		End Get
		Set(ByVal Value As String)
			msCreateTimestamp = Value
		End Set
	End Property
	Public Property ModifyTS() As String
		Get
			ModifyTS = msModifyTimestamp
		End Get
		Set(ByVal Value As String)
			msModifyTimestamp = Value
		End Set
	End Property
	''' <summary>
	''' Returns the row_timestamp value loaded by PopulateProperties, or whatever a caller last
	''' assigned.
	''' </summary>
	Public Property RowTS() As String
		Get
			RowTS = msTimeStamp
		End Get
		Set(ByVal Value As String)
			msTimeStamp = Value
		End Set
	End Property

	''' <summary>
	''' Runs a single-row select on employer_mstr keyed by msEmployerID and overwrites the fields
	''' from the result, so EmployerID must be set beforehand.
	''' </summary>
	Public Sub PopulateProperties()

		' Describes the query: Init is called first, then the transaction kind, table, columns and
		' where clause are set before the object is passed to the loader.
		Dim lctTT As New GalraNo.Epm.Components.Odbc.MITAREXTransType
		Dim lasList(,) As String
		Dim lbAP As Short
		Dim llRecs As Integer
		Dim llProcStat As Short

		' Any runtime error in the body jumps to ErrHnd, which reports it and then leaves through
		' goFinish.
		On Error GoTo ErrHnd

		lasList = Nothing

		With lctTT
			.Init()
			.Trans = "select"
			.Table = "employer_mstr"
			' The position in this list fixes the first array index used below: employer_id is 1,
			' name is 2, and so on through row_timestamp at 39. Reordering or inserting a column
			' shifts every later assignment.
			.Columns = "employer_id, " & "name, Phone, phone_ext, " & "Fax, email_address, " & "address_line_1, address_line_2, City, State, Zip, County_id, Country_id, " & "contact_last_name, contact_first_name, contact_middle_name, contact_phone, contact_phone_ext, " & "sec_con_last_name, sec_con_first_name, sec_con_middle_name, sec_con_phone, sec_con_phone_ext, " & "sec_address_line_1, sec_address_line_2, sec_city, sec_state, sec_zip, sec_county_id, sec_country_id, " & "type_of_business, external_id, Note, delete_ind, created_by, modified_by, create_timestamp, modify_timestamp, row_timestamp "
			' Single quotes in the key are doubled so the literal stays closed; an ID of O'Neil is
			' sent as 'O''Neil'.
			.Where = "where employer_id = '" & Replace(msEmployerID, "'", "''") & "'"
		End With

		' DBLoadArray runs the select and reports the row count in llRecs, and that count alone
		' decides the branch below.
		llProcStat = gcMisc.Process(gcODBC.DBLoadArray(lctTT, lasList, lbAP, llRecs, Nothing))

		Select Case llRecs
			' Zero rows, several rows or any other count all fall here and leave every field,
			' including msEmployerID, unchanged.
			Case Is <> 1
				' error or no result; do nothing

			Case Else
				' successful

				msEmployerID = lasList(1, 1)
				' Both array indices start at 1: the first picks the column by its position in the
				' list, and the second, always 1 here, picks the first row.
				msName = lasList(2, 1)
				msPhone = lasList(3, 1)
				msPhoneExt = lasList(4, 1)
				msFax = lasList(5, 1)
				msEmailAddress = lasList(6, 1)
				msAddress1 = lasList(7, 1)
				msAddress2 = lasList(8, 1)
				msCity = lasList(9, 1)
				msState = lasList(10, 1)
				msZip = lasList(11, 1)
				' County and Country receive the County_id and Country_id columns (positions 12
				' and 13), so they hold the stored values of those columns rather than names.
				msCounty = lasList(12, 1)
				msCountry = lasList(13, 1)
				msContactLastName = lasList(14, 1)
				msContactFirstName = lasList(15, 1)
				msContactMiddleName = lasList(16, 1)
				msContactPhone = lasList(17, 1)
				msContactPhoneExt = lasList(18, 1)
				msSecConLastName = lasList(19, 1)
				msSecConFirstName = lasList(20, 1)
				msSecConMiddleName = lasList(21, 1)
				msSecConPhone = lasList(22, 1)
				msSecConPhoneExt = lasList(23, 1)
				' Positions 24 through 30 are the secondary address columns, in the same order as
				' the main address at 7 through 13.
				msSecAddress1 = lasList(24, 1)
				msSecAddress2 = lasList(25, 1)
				msSecCity = lasList(26, 1)
				msSecState = lasList(27, 1)
				msSecZip = lasList(28, 1)
				msSecCounty = lasList(29, 1)
				msSecCountry = lasList(30, 1)
				msTypeOfBusiness = lasList(31, 1)
				msExtID = lasList(32, 1)
				msNote = lasList(33, 1)
				msDeleteInd = lasList(34, 1)
				' An empty created_by is mapped to 0 instead of being converted; "42" becomes 42.
				' A non-numeric, non-empty value raises a conversion error that goes to ErrHnd,
				' leaving the fields already assigned above changed.
				If lasList(35, 1) <> vbNullString Then
					mlCreatedBy = lasList(35, 1)
				Else
					mlCreatedBy = 0
				End If

				' Same rule as created_by: empty gives 0, and a numeric string is converted to an
				' integer.
				If lasList(36, 1) <> vbNullString Then
					mlModifiedBy = lasList(36, 1)
				Else
					mlModifiedBy = 0
				End If

				' The last three columns are copied as text, with no date conversion.
				msCreateTimestamp = lasList(37, 1)
				msModifyTimestamp = lasList(38, 1)
				msTimeStamp = lasList(39, 1)

		End Select

' The common exit, reached both after a normal load and after the error handler, so the
' transaction object is released on every path.
goFinish: 

		lctTT = Nothing

		Exit Sub
ErrHnd: 

		' The error is reported with the class name and method name and is not raised again. A
		' caller can only see the failure through fields that are unchanged or partly overwritten.
		gcMisc.MMErrorMsg(Err, TypeName(Me), "PopulateProperties")

		' Returns to the shared exit, so the cleanup there also runs after an error.
		GoTo goFinish

	End Sub

End Class
