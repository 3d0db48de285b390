' Holds one person's demographic, address, phone and audit data, loaded from the person table by a
' single query. There are two ways to load it. A caller can set PersonID and call
' PopulateProperties, or call LoadPersonByNumber, which turns a person number into a person_id
' within the enterprise and practice in gcMisc and then calls PopulateProperties itself. Nearly
' every value is kept as the string form of its column, so a database null becomes an empty
' string; only CreatedBy and ModifiedBy are parsed to integers. Both loaders catch any exception
' and pass it to gcMisc.MMErrorMsg instead of rethrowing, so callers get no failure signal beyond
' the fields left as they were.
Option Strict Off
Option Explicit On
Imports GalraNo.Data
Imports GalraNo.Core
Public Class ZENREROPerson
    ''' <summary>
    ''' Key for PopulateProperties: it must hold a value before that method runs, and after a
    ''' successful load it is overwritten with the string form of the stored person_id.
    ''' </summary>
    Private msPersonID As String
    Private msEnterpriseID As String
    Private msPracticeID As String
    Private msLastName As String
    Private msFirstName As String
    Private msMiddleName As String
    Private msPriorLastName As String
    Private msAddress1 As String
    Private msAddress2 As String
    Private msCity As String
    Private msState As String
    Private msZip As String
    Private msCountry As String
    Private msCounty As String
    Private msHomePhone As String
    Private msSecAddress1 As String
    Private msSecAddress2 As String
    Private msSecCity As String
    Private msSecState As String
    Private msSecZip As String
    Private msSecCountry As String
    Private msSecCounty As String
    Private msSecHomePhone As String
    Private msDayPhone As String
    Private msDayPhoneExtension As String
    Private msAltPhone As String
    Private msAltPhoneDesc As String
    Private msAltPhoneExtension As String
    ''' <summary>
    ''' Holds whatever text the date_of_birth column gives through ToString; no date parsing or
    ''' formatting is applied here.
    ''' </summary>
    Private msBirthDate As String
    Private msSex As String
    Private msSSN As String
    Private msMaritalStatus As String
    Private msExpiredInd As String
    Private msExpiredDate As String
    Private msSmokerInd As String
    Private msVeteranInd As String
    Private msRace As String
    Private msLanguage As String
    Private msReligion As String
    Private msChurch As String
    Private msStudentStatus As String
    ''' <summary>
    ''' Loaded from primarycare_prov_id, and the matching name field below from
    ''' primarycare_prov_name.
    ''' </summary>
    Private msPrimaryCarePhysID As String
    Private msPrimaryCarePhysName As String
    Private msImageID As String
    Private msExternalID As String
    Private msEmailAddress As String
    Private msIntHomePhone As String
    Private msIntWorkPhone As String
    Private msIntZip As String
    ''' <summary>
    ''' The two audit user fields are Integer, unlike the rest, and are filled with
    ''' Integer.TryParse, so an empty or non-numeric column leaves them at 0.
    ''' </summary>
    Private mlCreatedBy As Integer
    Private msCreateTimestamp As String
    Private mlModifiedBy As Integer
    Private msModifyTimestamp As String
    ''' <summary>
    ''' Filled from row_timestamp, a different column from the create_timestamp and modify_timestamp
    ''' values held in the fields above.
    ''' </summary>
    Private msTimeStamp As String
    Private msPersonNbr As String
    Private msNickName As String
    Private msMothersMaidenName As String
    Private msPrefix As String
    Private msSuffix As String
    Private msEthnicity As String
    Private msHomePhoneComment As String
    Private msSecondHomePhoneComment As String
    ''' <summary>
    ''' Filled from the cell_phone column, and its comment field from cell_phone_comment.
    ''' </summary>
    Private msMobilePhone As String
    Private msMobilePhoneComment As String
    ''' <summary>
    ''' Filled from the alt_phone_comment column.
    ''' </summary>
    Private msWorkPhoneComment As String
    Private msAddressType As String
#Region "Properties"

    ''' <summary>
    ''' Setting this does not change the scope of LoadPersonByNumber, which filters on
    ''' gcMisc.EnterpriseID rather than on this property.
    ''' </summary>
    Public Property EnterpriseID() As String
        Get
            EnterpriseID = msEnterpriseID
        End Get
        Set(value As String)
            msEnterpriseID = value
        End Set
    End Property

    Public Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get
        Set(value As String)
            msPracticeID = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this and then calling PopulateProperties is the direct way to load a person; an
    ''' empty value makes PopulateProperties return without querying.
    ''' </summary>
    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(value As String)
            msPersonID = value
        End Set
    End Property

    Public Property LastName() As String
        Get
            LastName = msLastName
        End Get
        Set(value As String)
            msLastName = value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            FirstName = msFirstName
        End Get
        Set(value As String)
            msFirstName = value
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            MiddleName = msMiddleName
        End Get
        Set(value As String)
            msMiddleName = value
        End Set
    End Property

    Public Property PriorLastName() As String
        Get
            PriorLastName = msPriorLastName
        End Get
        Set(value As String)
            msPriorLastName = value
        End Set
    End Property

    Public Property Address1() As String
        Get
            Address1 = msAddress1
        End Get
        Set(value As String)
            msAddress1 = value
        End Set
    End Property


    Public Property Address2() As String
        Get
            Address2 = msAddress2
        End Get
        Set(value As String)
            msAddress2 = value
        End Set
    End Property

    Public Property City() As String
        Get
            City = msCity
        End Get
        Set(value As String)
            msCity = value
        End Set
    End Property

    Public Property State() As String
        Get
            State = msState
        End Get
        Set(value As String)
            msState = value
        End Set
    End Property

    Public Property Zip() As String
        Get
            Zip = msZip
        End Get
        Set(value As String)
            msZip = value
        End Set
    End Property

    Public Property Country() As String
        Get
            Country = msCountry
        End Get
        Set(value As String)
            msCountry = value
        End Set
    End Property

    Public Property County() As String
        Get
            County = msCounty
        End Get
        Set(value As String)
            msCounty = value
        End Set
    End Property

    Public Property HomePhone() As String
        Get
            HomePhone = msHomePhone
        End Get
        Set(value As String)
            msHomePhone = value
        End Set
    End Property

    Public Property SecAddress1() As String
        Get
            SecAddress1 = msSecAddress1
        End Get
        Set(value As String)
            msSecAddress1 = value
        End Set
    End Property


    Public Property SecAddress2() As String
        Get
            SecAddress2 = msSecAddress2
        End Get
        Set(value As String)
            msSecAddress2 = value
        End Set
    End Property

    Public Property SecCity() As String
        Get
            SecCity = msSecCity
        End Get
        Set(value As String)
            msSecCity = value
        End Set
    End Property

    Public Property SecState() As String
        Get
            SecState = msSecState
        End Get
        Set(value As String)
            msSecState = value
        End Set
    End Property

    Public Property SecZip() As String
        Get
            SecZip = msSecZip
        End Get
        Set(value As String)
            msSecZip = value
        End Set
    End Property

    Public Property SecCountry() As String
        Get
            SecCountry = msSecCountry
        End Get
        Set(value As String)
            msSecCountry = value
        End Set
    End Property

    Public Property SecCounty() As String
        Get
            SecCounty = msSecCounty
        End Get
        Set(value As String)
            msSecCounty = value
        End Set
    End Property

    Public Property SecHomePhone() As String
        Get
            SecHomePhone = msSecHomePhone
        End Get
        Set(value As String)
            msSecHomePhone = value
        End Set
    End Property

    Public Property DayPhone() As String
        Get
            DayPhone = msDayPhone
        End Get
        Set(value As String)
            msDayPhone = value
        End Set
    End Property

    Public Property DayPhoneExtension() As String
        Get
            DayPhoneExtension = msDayPhoneExtension
        End Get
        Set(value As String)
            msDayPhoneExtension = value
        End Set
    End Property

    Public Property AltPhone() As String
        Get
            AltPhone = msAltPhone
        End Get
        Set(value As String)
            msAltPhone = value
        End Set
    End Property

    Public Property AltPhoneDesc() As String
        Get
            AltPhoneDesc = msAltPhoneDesc
        End Get
        Set(value As String)
            msAltPhoneDesc = value
        End Set
    End Property

    Public Property AltPhoneExtension() As String
        Get
            AltPhoneExtension = msAltPhoneExtension
        End Get
        Set(value As String)
            msAltPhoneExtension = value
        End Set
    End Property

    ''' <summary>
    ''' Text as read from date_of_birth by PopulateProperties, for example an empty string when the
    ''' column is null.
    ''' </summary>
    Public Property BirthDate() As String
        Get
            BirthDate = msBirthDate
        End Get
        Set(value As String)
            msBirthDate = value
        End Set
    End Property

    Public Property Sex() As String
        Get
            Sex = msSex
        End Get
        Set(value As String)
            msSex = value
        End Set
    End Property

    Public Property SSN() As String
        Get
            SSN = msSSN
        End Get
        Set(value As String)
            msSSN = value
        End Set
    End Property

    Public Property MaritalStatus() As String
        Get
            MaritalStatus = msMaritalStatus
        End Get
        Set(value As String)
            msMaritalStatus = value
        End Set
    End Property

    Public Property ExpiredInd() As String
        Get
            ExpiredInd = msExpiredInd
        End Get
        Set(value As String)
            msExpiredInd = value
        End Set
    End Property

    Public Property ExpiredDate() As String
        Get
            ExpiredDate = msExpiredDate
        End Get
        Set(value As String)
            msExpiredDate = value
        End Set
    End Property

    Public Property SmokerInd() As String
        Get
            SmokerInd = msSmokerInd
        End Get
        Set(value As String)
            msSmokerInd = value
        End Set
    End Property

    Public Property VeteranInd() As String
        Get
            VeteranInd = msVeteranInd
        End Get
        Set(value As String)
            msVeteranInd = value
        End Set
    End Property

    Public Property Race() As String
        Get
            Race = msRace
        End Get
        Set(value As String)
            msRace = value
        End Set
    End Property

    Public Property Language() As String
        Get
            Language = msLanguage
        End Get
        Set(value As String)
            msLanguage = value
        End Set
    End Property

    Public Property Religion() As String
        Get
            Religion = msReligion
        End Get
        Set(value As String)
            msReligion = value
        End Set
    End Property

    Public Property Church() As String
        Get
            Church = msChurch
        End Get
        Set(value As String)
            msChurch = value
        End Set
    End Property

    Public Property StudentStatus() As String
        Get
            StudentStatus = msStudentStatus
        End Get
        Set(value As String)
            msStudentStatus = value
        End Set
    End Property

    Public Property PrimaryCarePhysID() As String
        Get
            PrimaryCarePhysID = msPrimaryCarePhysID
        End Get
        Set(value As String)
            msPrimaryCarePhysID = value
        End Set
    End Property

    Public Property PrimaryCarePhysName() As String
        Get
            PrimaryCarePhysName = msPrimaryCarePhysName
        End Get
        Set(value As String)
            msPrimaryCarePhysName = value
        End Set
    End Property

    Public Property ImageID() As String
        Get
            ImageID = msImageID
        End Get
        Set(value As String)
            msImageID = value
        End Set
    End Property

    Public Property ExternalID() As String
        Get
            ExternalID = msExternalID
        End Get
        Set(value As String)
            msExternalID = value
        End Set
    End Property

    Public Property EmailAddress() As String
        Get
            EmailAddress = msEmailAddress
        End Get
        Set(value As String)
            msEmailAddress = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this starts no lookup; LoadPersonByNumber takes the number as its argument and fills
    ''' this field only through the PopulateProperties call it makes.
    ''' </summary>
    Public Property PersonNbr() As String
        Get
            PersonNbr = msPersonNbr
        End Get
        Set(value As String)
            msPersonNbr = value
        End Set
    End Property

    Public Property NickName() As String
        Get
            NickName = msNickName
        End Get
        Set(value As String)
            msNickName = value
        End Set
    End Property

    Public Property IntHomePhone() As String
        Get
            IntHomePhone = msIntHomePhone
        End Get
        Set(value As String)
            msIntHomePhone = value
        End Set
    End Property

    Public Property IntWorkPhone() As String
        Get
            IntWorkPhone = msIntWorkPhone
        End Get
        Set(value As String)
            msIntWorkPhone = value
        End Set
    End Property

    Public Property IntZip() As String
        Get
            IntZip = msIntZip
        End Get
        Set(value As String)
            msIntZip = value
        End Set
    End Property

    ''' <summary>
    ''' Zero either when it was never loaded or when created_by was null or not a whole number.
    ''' </summary>
    Public Property CreatedBy() As Integer
        Get
            CreatedBy = mlCreatedBy
        End Get
        Set(value As Integer)
            mlCreatedBy = value
        End Set
    End Property


    Public Property CreateTimestamp() As String
        Get
            CreateTimestamp = msCreateTimestamp
        End Get
        Set(value As String)
            msCreateTimestamp = value
        End Set
    End Property

    Public Property ModifiedBy() As Integer
        Get
            ModifiedBy = mlModifiedBy
        End Get
        Set(value As Integer)
            mlModifiedBy = value
        End Set
    End Property

    Public Property ModifyTimestamp() As String
        Get
            ModifyTimestamp = msModifyTimestamp
        End Get
        Set(value As String)
            msModifyTimestamp = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by row_timestamp, separate from CreateTimestamp and ModifyTimestamp.
    ''' </summary>
    Public Property TimeStamp() As String
        Get
            TimeStamp = msTimeStamp
        End Get
        Set(value As String)
            msTimeStamp = value
        End Set
    End Property

    Public Property MothersMaidenName() As String
        Get
            MothersMaidenName = msMothersMaidenName
        End Get
        Set(value As String)
            msMothersMaidenName = value
        End Set
    End Property

    Public Property Prefix() As String
        Get
            Prefix = msPrefix
        End Get
        Set(value As String)
            msPrefix = value
        End Set
    End Property

    Public Property Suffix() As String
        Get
            Suffix = msSuffix
        End Get
        Set(value As String)
            msSuffix = value
        End Set
    End Property

    Public Property Ethnicity() As String
        Get
            Ethnicity = msEthnicity
        End Get
        Set(value As String)
            msEthnicity = value
        End Set
    End Property

    Public Property HomePhoneComment() As String
        Get
            HomePhoneComment = msHomePhoneComment
        End Get
        Set(value As String)
            msHomePhoneComment = value
        End Set
    End Property

    Public Property SecondHomePhoneComment() As String
        Get
            SecondHomePhoneComment = msSecondHomePhoneComment
        End Get
        Set(value As String)
            msSecondHomePhoneComment = value
        End Set
    End Property

    Public Property MobilePhone() As String
        Get
            MobilePhone = msMobilePhone
        End Get
        Set(value As String)
            msMobilePhone = value
        End Set
    End Property

    Public Property MobilePhoneComment() As String
        Get
            MobilePhoneComment = msMobilePhoneComment
        End Get
        Set(value As String)
            msMobilePhoneComment = value
        End Set
    End Property

    Public Property WorkPhoneComment() As String
        Get
            WorkPhoneComment = msWorkPhoneComment
        End Get
        Set(value As String)
            msWorkPhoneComment = value
        End Set
    End Property

    Public Property AddressType() As String
        Get
            AddressType = msAddressType
        End Get
        Set(value As String)
            msAddressType = value
        End Set
    End Property



#End Region

    ''' <summary>
    ''' Reads the person row whose person_id equals msPersonID and copies every selected column into
    ''' the backing fields. It changes nothing unless exactly one row comes back, so a missing
    ''' person leaves earlier values in place rather than clearing them.
    ''' </summary>
    Public Sub PopulateProperties()
        Dim sSqlString As New Text.StringBuilder
        Dim colNGParams As New List(Of SmartParam)

        Try
            ' In VB, comparing a String to Nothing with = treats Nothing and "" as equal, so an
            ' empty id also exits here before any connection is opened.
            If msPersonID = Nothing Then Exit Sub

            ' The id is sent as a bound parameter rather than placed in the SQL text, so its
            ' contents cannot change the query.
            colNGParams.Add(New SmartParam("@PersonID", msPersonID, ParameterDirection.Input))

            sSqlString.Append("SELECT enterprise_id, practice_id, person_id, last_name, first_name, middle_name, prior_last_name, address_line_1, address_line_2, ")
            sSqlString.Append("city, state, zip, country, county, home_phone, sec_address_line_1, sec_address_line_2, sec_city, sec_state, sec_zip, sec_country, sec_county, ")
            sSqlString.Append("sec_home_phone, day_phone, day_phone_ext, alt_phone, alt_phone_desc, alt_phone_ext, date_of_birth, Sex, SSN, marital_status, expired_ind, expired_date, smoker_ind, ")
            ' Race is not read from a column but computed per row by dbo.fn_get_person_race and
            ' aliased as Race; the later Item("Race") lookup depends on that alias.
            sSqlString.Append("veteran_ind, dbo.fn_get_person_race(person_id) as Race, Language, Religion, Church, student_status, null, primarycare_prov_id, primarycare_prov_name, image_id, external_id, email_address, ")
            sSqlString.Append("created_by, create_timestamp, modified_by, modify_timestamp, row_timestamp, int_home_phone, int_work_phone, int_zip, person_nbr, nickname, mothers_maiden_name, prefix, suffix, ethnicity, ")
            ' Column names here must match the Item(...) names read below exactly; renaming one
            ' side without the other makes the read throw and land in the Catch.
            sSqlString.Append("home_phone_comment, sec_home_phone_comment, cell_phone, cell_phone_comment, alt_phone_comment, address_type ")
            sSqlString.Append("FROM person ")
            sSqlString.Append("WHERE person_id = @PersonID")

            ' The client, the SmartDataTable and the DataTable are each disposed when their Using
            ' block ends, even when a read inside throws.
            Using ngl As New DatabaseClient(InstanceMgr.ProcessInstance)
                Using People As New SmartDataTable(sSqlString.ToString(), ngl, colNGParams.ToArray())
                    Using dt As DataTable = People.DataTable
                        ' Exactly one row is required; with zero rows, or with several rows
                        ' sharing the id, no field is touched and the method ends quietly.
                        If dt.Rows.Count = 1 Then

                            msEnterpriseID = dt.Rows(0).Item("enterprise_id").ToString()
                            msPracticeID = dt.Rows(0).Item("practice_id").ToString()
                            ' The id is reassigned from the row so it holds the stored string form
                            ' of person_id, which may differ in case or format from what the
                            ' caller set.
                            msPersonID = dt.Rows(0).Item("person_id").ToString()
                            msLastName = dt.Rows(0).Item("last_name").ToString()
                            msFirstName = dt.Rows(0).Item("first_name").ToString()
                            msMiddleName = dt.Rows(0).Item("middle_name").ToString()
                            msPriorLastName = dt.Rows(0).Item("prior_last_name").ToString()
                            msAddress1 = dt.Rows(0).Item("address_line_1").ToString()
                            msAddress2 = dt.Rows(0).Item("address_line_2").ToString()
                            msCity = dt.Rows(0).Item("city").ToString()
                            msState = dt.Rows(0).Item("state").ToString()
                            msZip = dt.Rows(0).Item("zip").ToString()
                            msCountry = dt.Rows(0).Item("country").ToString()
                            msCounty = dt.Rows(0).Item("county").ToString()
                            msHomePhone = dt.Rows(0).Item("home_phone").ToString()
                            msSecAddress1 = dt.Rows(0).Item("sec_address_line_1").ToString()
                            msSecAddress2 = dt.Rows(0).Item("sec_address_line_2").ToString()
                            msSecCity = dt.Rows(0).Item("sec_city").ToString()
                            msSecState = dt.Rows(0).Item("sec_state").ToString()
                            msSecZip = dt.Rows(0).Item("sec_zip").ToString()
                            msSecCountry = dt.Rows(0).Item("sec_country").ToString()
                            msSecCounty = dt.Rows(0).Item("sec_county").ToString()
                            msSecHomePhone = dt.Rows(0).Item("sec_home_phone").ToString()
                            msDayPhone = dt.Rows(0).Item("day_phone").ToString()
                            msDayPhoneExtension = dt.Rows(0).Item("day_phone_ext").ToString()
                            msAltPhone = dt.Rows(0).Item("alt_phone").ToString()
                            msAltPhoneDesc = dt.Rows(0).Item("alt_phone_desc").ToString()
                            msAltPhoneExtension = dt.Rows(0).Item("alt_phone_ext").ToString()
                            msBirthDate = dt.Rows(0).Item("date_of_birth").ToString()
                            msSex = dt.Rows(0).Item("Sex").ToString()
                            msSSN = dt.Rows(0).Item("SSN").ToString()
                            msMaritalStatus = dt.Rows(0).Item("marital_status").ToString()
                            msExpiredInd = dt.Rows(0).Item("expired_ind").ToString()
                            msExpiredDate = dt.Rows(0).Item("expired_date").ToString()
                            msSmokerInd = dt.Rows(0).Item("smoker_ind").ToString()
                            msVeteranInd = dt.Rows(0).Item("veteran_ind").ToString()
                            msRace = dt.Rows(0).Item("Race").ToString()
                            msLanguage = dt.Rows(0).Item("Language").ToString()
                            msReligion = dt.Rows(0).Item("Religion").ToString()
                            msChurch = dt.Rows(0).Item("Church").ToString()
                            msStudentStatus = dt.Rows(0).Item("student_status").ToString()
                            msPrimaryCarePhysID = dt.Rows(0).Item("primarycare_prov_id").ToString()
                            msPrimaryCarePhysName = dt.Rows(0).Item("primarycare_prov_name").ToString()
                            msImageID = dt.Rows(0).Item("image_id").ToString()
                            msExternalID = dt.Rows(0).Item("external_id").ToString()
                            msEmailAddress = dt.Rows(0).Item("email_address").ToString()
                            ' TryParse writes 0 into mlCreatedBy when parsing fails; for a null
                            ' column ToString gives "", which gives 0.
                            Integer.TryParse(dt.Rows(0).Item("created_by").ToString(), mlCreatedBy)
                            msCreateTimestamp = dt.Rows(0).Item("create_timestamp").ToString()
                            ' Same rule as for created_by: a null or non-numeric modified_by
                            ' leaves mlModifiedBy at 0.
                            Integer.TryParse(dt.Rows(0).Item("modified_by").ToString(), mlModifiedBy)
                            msModifyTimestamp = dt.Rows(0).Item("modify_timestamp").ToString()
                            msTimeStamp = dt.Rows(0).Item("row_timestamp").ToString()
                            msIntHomePhone = dt.Rows(0).Item("int_home_phone").ToString()
                            msIntWorkPhone = dt.Rows(0).Item("int_work_phone").ToString()
                            msIntZip = dt.Rows(0).Item("int_zip").ToString()
                            msPersonNbr = dt.Rows(0).Item("person_nbr").ToString()
                            msNickName = dt.Rows(0).Item("nickname").ToString()
                            msMothersMaidenName = dt.Rows(0).Item("mothers_maiden_name").ToString()
                            msPrefix = dt.Rows(0).Item("prefix").ToString()
                            msSuffix = dt.Rows(0).Item("suffix").ToString()
                            msEthnicity = dt.Rows(0).Item("ethnicity").ToString()
                            msHomePhoneComment = dt.Rows(0).Item("home_phone_comment").ToString()
                            msSecondHomePhoneComment = dt.Rows(0).Item("sec_home_phone_comment").ToString()
                            ' The property names differ from the column names here: MobilePhone
                            ' comes from cell_phone and WorkPhoneComment from alt_phone_comment.
                            msMobilePhone = dt.Rows(0).Item("cell_phone").ToString()
                            msMobilePhoneComment = dt.Rows(0).Item("cell_phone_comment").ToString()
                            msWorkPhoneComment = dt.Rows(0).Item("alt_phone_comment").ToString()
                            msAddressType = dt.Rows(0).Item("address_type").ToString()
                        End If
                    End Using
                End Using
            End Using


        Catch ex As Exception
            ' Any failure, including a missing column name, ends up here. Fields assigned before
            ' the failing line keep their new values, so the object can be left partly loaded.
            gcMisc.MMErrorMsg(ex, "", "")

        End Try

    End Sub

    ''' <summary>
    ''' Looks up person_id by person number inside the current enterprise and practice, then loads
    ''' the full record through PopulateProperties. Nothing is loaded, and msPersonID is not
    ''' changed, unless the lookup finds exactly one person.
    ''' </summary>
    Public Sub LoadPersonByNumber(ByVal sPersonNbr As String)
        Dim sSqlString As New Text.StringBuilder
        Dim colNGParams As New List(Of SmartParam)
        ' Set only when exactly one match is found; it gates the second query so
        ' PopulateProperties never runs with a stale or unset id because of this call.
        Dim bOK As Boolean

        bOK = False

        Try
            ' This first parameter holds the unpadded number for now and is replaced at index 0
            ' once the number is padded; the other two must stay after it.
            colNGParams.Add(New SmartParam("@PersonNbr", sPersonNbr, ParameterDirection.Input))
            ' Enterprise and practice come from gcMisc at call time, so the same number can
            ' resolve to different people, or none, depending on that global context.
            colNGParams.Add(New SmartParam("@EnterpriseID", gcMisc.EnterpriseID, ParameterDirection.Input))
            colNGParams.Add(New SmartParam("@PracticeID", gcMisc.PracticeID, ParameterDirection.Input))

            sSqlString.Append("SELECT person_id ")
            sSqlString.Append("FROM person ")
            sSqlString.Append("WHERE person_nbr = @PersonNbr and enterprise_id = @EnterpriseID and practice_id = @PracticeID")

            ' An empty number skips the query entirely. A Nothing argument throws on .Length and
            ' is reported by the Catch below.
            If sPersonNbr.Length > 0 Then

                ' The number is right-aligned to 12 characters with leading spaces, so "1234"
                ' becomes eight spaces followed by "1234". A number already 12 or more characters
                ' long is sent unchanged.
                sPersonNbr = sPersonNbr.PadLeft(12, " "c)
                ' Replacing element 0 keeps the parameter order built above; appending here would
                ' leave the unpadded value in place and add a second @PersonNbr.
                colNGParams(0) = New SmartParam("@PersonNbr", sPersonNbr, ParameterDirection.Input)

                Using ngl As New DatabaseClient(InstanceMgr.ProcessInstance)
                    Using People As New SmartDataTable(sSqlString.ToString(), ngl, colNGParams.ToArray())
                        Using dt As DataTable = People.DataTable
                            ' A person number shared by more than one person in this enterprise
                            ' and practice gives several rows and is treated the same as no match.
                            If dt.Rows.Count = 1 Then
                                msPersonID = dt.Rows(0).Item("person_id").ToString()
                                bOK = True
                            End If
                        End Using
                    End Using
                End Using

                ' Runs after the lookup's connection is disposed; PopulateProperties opens its own
                ' connection, re-reads the row by the id just stored, and overwrites all fields.
                If bOK Then PopulateProperties()
            End If

        Catch ex As Exception
            ' Errors from either the lookup or the chained PopulateProperties call are reported
            ' here and not rethrown. PopulateProperties catches its own errors, though, so only
            ' lookup failures arrive at this handler.
            gcMisc.MMErrorMsg(ex, "", "")

        End Try

    End Sub

End Class
