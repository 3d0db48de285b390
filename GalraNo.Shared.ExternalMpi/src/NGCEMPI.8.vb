' Links a local person to an external master patient index through PatientServicesProxy. It can
' look a person up by external ID, person number or name, refresh the stored MPI, check for a
' local chart, and add the person to the index. Each call connects a new proxy at the URL from
' GetDiscoveryEMPIURL and builds a ProxyUserContext from the enterprise, practice and user in
' mcMisc plus an external system ID. Lookups return results mostly through shared class state:
' mlCount, the masReturn arrays (filled directly or by PopResultsEMPI), and miIndex or
' miSelectedIndex. When the index holds a different external ID from the local one,
' CreatePatientLink and LogSigEvents record the change.
Imports GalraNo.Epm.Components.Odbc
Imports System.Runtime
#If Not TARGET_DB = "ORACLE" Then
Imports System.Data.Odbc
#End If
Imports GalraNo.Hie.Gateway.Proxy
Imports GalraNo.Epm.Components.Misc
Imports System.Data.SqlTypes
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.App


Partial Public Class NGCEMPI
#If False Then ' A repeat of the enum in NGCEMPI.vb, which is built.
    Public Enum ngMPIMode
        ngMPIModeGalraNoOnly
        ngMPIModeExternal
    End Enum
#End If

    Public Enum ngMPIConnectionStatus
        ngMPIConnectionStatusConnected
        ngMPIConnectionStatusDisconnected
    End Enum

    ''' <summary>
    ''' Handles MPI search from MPI-Link on External Id.
    ''' ForVerifiedPerson, Import, WebIP and HL7 interface
    ''' </summary>
    ''' <param name="sInputID">External ID record value</param>
    ''' <param name="sLastName"></param>
    ''' <returns>
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetEMPIByExtId(ByVal sInputID As String, ByVal sLastName As String) As String

        Dim filter As PatientFilter
        Dim extCol As PatientCollection
        Dim cEMPIService As PatientServicesProxy
        Dim proxyUserCtx As ProxyUserContext

        Dim lastError As String = Nothing
        Dim id As Integer
        Dim numProblems As Long
        Dim extID As Patient
        Dim extContent As String
        Dim nFld As String
        Dim iPerson As Integer
        Dim method As String

        ' Without the trusted-link flag set to Y, no search is made. The function still sets a
        ' count of 1 and returns Nothing, so callers see one nominal result with no data copied.
        If msTrustedLinkInd <> "Y" Then
            GetEMPIByExtId = Nothing
            mlCount = 1
            Exit Function
        End If

        cEMPIService = New PatientServicesProxy
        filter = New PatientFilter
        extCol = New PatientCollection
        proxyUserCtx = New ProxyUserContext
        ' A new proxy is connected on each call and nothing is kept between calls.
        Dim cqrendPointUri = GetDiscoveryEMPIURL()
        cEMPIService.Connect(cqrendPointUri)
        ' Name and sex are blanked so the search runs only on the external ID and person number
        ' set below.
        filter.LastName = ""
        filter.FirstName = ""
        filter.Sex = ""
        lastError = ""

        ' mlCount is zeroed before the search. An empty result collection skips the loop and
        ' leaves it at 0; copying a match sets it to 1.
        numProblems = 0
        mlCount = 0
        extContent = ""
        proxyUserCtx.EnterpriseId = mcMisc.EnterpriseID
        proxyUserCtx.PracticeId = mcMisc.PracticeID
        proxyUserCtx.UserId = mcMisc.User
        proxyUserCtx.ExternalSystemId = msExtSysId


        ' A blank input ID is reported to the user but does not stop the search. The filter then
        ' carries only the internal person number.
        If sInputID <> vbNullString Then
            filter.ExternalPatientId = sInputID
        Else
            mcMisc.ShowMessageBox("Person has an external ID record in EPM with a blank external id.", MsgBoxStyle.OkOnly, "")
        End If
        filter.InternalPatientId = mcPerson.PersonNbr
        method = "QRF Interface GetEMPIByExtId"
        LogEvent(TypeName(Me), method, "Call cQRProxy.FindPatient")
        extCol = cEMPIService.FindPatient(filter, proxyUserCtx)
        LogEvent(TypeName(Me), method, "Exit cQRProxy.FindPatient")

        ' Only the first returned patient is used, because the loop ends with Exit For after
        ' copying it. The result arrays therefore hold at most one entry.
        For Each extID In extCol
            With extID
                mlCount = 1
                ' Each result array is re-created with upper bound mlCount (1), giving slots 0 and
                ' 1. Earlier contents are discarded, and slot 1 is the one filled below.
                ReDim masReturnDOB(mlCount)
                ReDim masReturnCity(mlCount)
                ReDim masReturnFirstName(mlCount)
                ReDim masReturnGender(mlCount)
                ReDim masReturnHomePhone(mlCount)
                ReDim masReturnLastName(mlCount)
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
                ReDim masReturnWorkPhone(mlCount)
                ReDim masReturnWorkPhoneExt(mlCount)
                ReDim masReturnCountry(mlCount)
                ReDim masReturnCountryID(mlCount)
                ReDim masReturnCounty(mlCount)
                ReDim masReturnCountyID(mlCount)
                ReDim masReturnNGPersonID(mlCount)
                ReDim masReturnExternalID(mlCount)
                ReDim masReturnConfidence(mlCount)
                ReDim masReturnRace(mlCount)
                ReDim masReturnRaceID(mlCount)
                ReDim masReturnLanguage(mlCount)
                ReDim masReturnLanguageID(mlCount)
                ReDim masReturnReligion(mlCount)
                ReDim masReturnReligionID(mlCount)
                ReDim masReturnChurch(mlCount)
                ReDim masReturnChurchID(mlCount)
                ReDim masReturnEthnicity(mlCount)
                ReDim masReturnEthnicityID(mlCount)
                ReDim masReturnExpiredIndicator(mlCount)
                ReDim masReturnDateofDeath(mlCount)
                ReDim masReturnHomePhoneComment(mlCount)
                ReDim masReturnSecondHomePhone(mlCount)
                ReDim masReturnSecondHomePhoneComment(mlCount)
                ReDim masReturnMobilePhone(mlCount)
                ReDim masReturnMobilePhoneComment(mlCount)
                ReDim masReturnWorkPhone(mlCount)
                ReDim masReturnWorkPhoneComment(mlCount)
                ReDim masReturnEmail(mlCount)
                ReDim masReturnAddressType(mlCount)
                ReDim masReturnAddressTypeDesc(mlCount)

                extContent = .ExternalId
                ' id starts at 0 as a fresh local, so this makes it 1, matching the single slot
                ' the arrays were sized for.
                id = id + 1

                ' The birthday is kept only when its string form is 8 to 10 characters long; for
                ' example, 1/2/2000 is reformatted as 20000102. Any other length clears the entry.
                If CStr(.Birthday) <> vbNullString Then
                    nFld = "Birthday"
                    masReturnDOB(id) = CStr(.Birthday)
                    If Len(masReturnDOB(id)) >= 8 And Len(masReturnDOB(id)) <= 10 Then
                        masReturnDOB(id) = Format(.Birthday, "yyyyMMdd")
                    Else
                        masReturnDOB(id) = vbNullString
                    End If
                End If

                If .FirstName <> vbNullString Then
                    nFld = "FirstName"
                    masReturnFirstName(id) = .FirstName
                End If
                If .LastName <> vbNullString Then
                    nFld = "LastName"
                    masReturnLastName(id) = .LastName
                End If

                If .Sex <> vbNullString Then
                    nFld = "Sex"
                    masReturnGender(id) = .Sex
                End If
                ' The home phone is cut to its first 13 characters and stripped of parentheses and
                ' dashes, so (555)555-1234 becomes 5555551234. Spaces are left in place.
                If .HomePhoneNumber <> vbNullString Then
                    nFld = "HomePhoneNumber1"
                    masReturnHomePhone(id) = Left$(.HomePhoneNumber, 13)
                    nFld = "HomePhoneNumber2"
                    masReturnHomePhone(id) = mcMisc.RemoveChar(masReturnHomePhone(id), "(")
                    nFld = "HomePhoneNumber3"
                    masReturnHomePhone(id) = mcMisc.RemoveChar(masReturnHomePhone(id), ")")
                    nFld = "HomePhoneNumber4"
                    masReturnHomePhone(id) = mcMisc.RemoveChar(masReturnHomePhone(id), "-")
                End If

                If .MiddleName <> vbNullString Then
                    nFld = "MiddleName"
                    masReturnMiddleName(id) = .MiddleName
                End If
                If .SSN <> vbNullString Then
                    nFld = "SSN"
                    masReturnSSN(id) = .SSN
                End If
                ' Double quote characters are removed from the free-text comments, the email
                ' address and the address type before they are stored.
                If .HomePhoneComment <> String.Empty Then
                    nFld = "HomePhoneComment"
                    masReturnHomePhoneComment(id) = .HomePhoneComment.Replace("""", String.Empty)
                End If

                If .WorkPhoneComment <> String.Empty Then
                    nFld = "WorkPhoneComment"
                    masReturnWorkPhoneComment(id) = .WorkPhoneComment.Replace("""", String.Empty)
                End If

                ' Second home and mobile numbers are copied as they are, without the trimming and
                ' stripping applied to the home and work phones.
                If .SecondHomePhoneNumber <> String.Empty Then
                    nFld = "SecondHomePhoneNumber"
                    masReturnSecondHomePhone(id) = .SecondHomePhoneNumber
                End If

                If .SecondHomePhoneComment <> String.Empty Then
                    nFld = "SecondHomePhoneComment"
                    masReturnSecondHomePhoneComment(id) = .SecondHomePhoneComment.Replace("""", String.Empty)
                End If

                If .MobilePhoneNumber <> String.Empty Then
                    nFld = "MobilePhoneNumber"
                    masReturnMobilePhone(id) = .MobilePhoneNumber
                End If

                If .MobilePhoneComment <> String.Empty Then
                    nFld = "MobilePhoneComment"
                    masReturnMobilePhoneComment(id) = .MobilePhoneComment.Replace("""", String.Empty)
                End If

                If .WorkPhoneComment <> String.Empty Then
                    nFld = "WorkPhoneComment"
                    masReturnWorkPhoneComment(id) = .WorkPhoneComment.Replace("""", String.Empty)
                End If


                If .EmailAddress <> String.Empty Then
                    nFld = "EmailAddress"
                    masReturnEmail(id) = .EmailAddress.Replace("""", String.Empty)
                End If

                ' The address type is read only when an address object exists. AndAlso stops
                ' before AddressTypeCode is touched on a missing address.
                If .Address IsNot Nothing AndAlso .Address.AddressTypeCode <> String.Empty Then
                    nFld = "AddressType"
                    masReturnAddressType(id) = .Address.AddressTypeCode.Replace("""", String.Empty)
                End If

                If .Address IsNot Nothing Then


                    If .Address.Address1 <> vbNullString Then
                        nFld = "Address1"
                        masReturnAddress1(id) = .Address.Address1
                    End If
                    If .Address.Address2 <> vbNullString Then
                        nFld = "Address2"
                        masReturnAddress2(id) = .Address.Address2
                    End If
                    If .Address.City <> vbNullString Then
                        nFld = "City"
                        masReturnCity(id) = .Address.City
                    End If
                    If .Address.State <> vbNullString Then
                        nFld = "State"
                        masReturnState(id) = .Address.State
                    End If

                    If .Address.ZipCode <> vbNullString Then
                        nFld = "ZipCode"
                        ' A ZIP+4 such as 12345-6789 (10 characters, dash at position 6) is stored
                        ' as the nine digits 123456789. Any other form is copied unchanged.
                        If (Len(.Address.ZipCode) = 10) And (InStr(.Address.ZipCode, "-") = 6) Then
                            masReturnZip(id) = Left$(.Address.ZipCode, 5) & Right$(.Address.ZipCode, 4)
                        Else
                            masReturnZip(id) = .Address.ZipCode

                        End If
                    End If

                End If

                If .NamePrefix <> vbNullString Then
                    nFld = "NamePrefix"
                    masReturnPrefix(id) = .NamePrefix
                End If
                If .NameSuffix <> vbNullString Then
                    nFld = "NameSuffix"
                    masReturnSuffix(id) = .NameSuffix
                End If
                If .MothersMaidenName <> vbNullString Then
                    nFld = "MothersMaidenName"
                    masReturnMothersMaidenName(id) = .MothersMaidenName
                End If
                ' Each coded value (marital status, religion, ethnicity, church, language) is
                ' copied the same way. The first block stores the code and blanks the description,
                ' then the second block fills the description when one is present. A missing
                ' object blanks both entries.
                If Not .MaritalStatus Is Nothing Then
                    If .MaritalStatus.Code <> vbNullString Then
                        nFld = "MaritalStatus"
                        masReturnMaritalStatusID(id) = .MaritalStatus.Code
                        masReturnMaritalStatus(id) = vbNullString
                    End If
                Else
                    masReturnMaritalStatusID(id) = vbNullString
                End If

                If Not .MaritalStatus Is Nothing Then
                    If .MaritalStatus.Description <> vbNullString Then
                        nFld = "MaritalStatus"
                        masReturnMaritalStatus(id) = .MaritalStatus.Description
                    End If
                Else
                    masReturnMaritalStatus(id) = vbNullString
                End If

                If Not .Religion Is Nothing Then
                    If .Religion.Code <> vbNullString Then
                        nFld = "Religion"
                        masReturnReligionID(id) = .Religion.Code
                        masReturnReligion(id) = vbNullString

                    End If
                Else
                    masReturnReligionID(id) = vbNullString
                End If

                If Not .Religion Is Nothing Then
                    If .Religion.Description <> vbNullString Then
                        nFld = "Religion"
                        masReturnReligion(id) = .Religion.Description
                    End If
                Else
                    masReturnReligion(id) = vbNullString
                End If

                ' Races are stored as a jagged array. Entry id becomes an inner array of
                ' Races.Count + 1 slots, filled from 0 to Count - 1, so two races fill slots 0 and
                ' 1 and leave slot 2 empty. An empty list gives one empty slot in both arrays.
                If .Races IsNot Nothing Then
                    If .Races.Count > 0 Then
                        ReDim Preserve masReturnRace(id)(.Races.Count)
                        ReDim Preserve masReturnRaceID(id)(.Races.Count)
                        For iPerson = 0 To .Races.Count - 1
                            If .Races(iPerson).Code <> vbNullString Then
                                nFld = "Race"
                                masReturnRaceID(id)(iPerson) = .Races(iPerson).Code
                            End If
                            If .Races(iPerson).Description <> vbNullString Then
                                nFld = "Race"
                                masReturnRace(id)(iPerson) = .Races(iPerson).Description
                            End If
                        Next iPerson
                    Else
                        ReDim masReturnRace(id)(0)
                        ReDim masReturnRaceID(id)(0)
                    End If
                Else
                    ' With no race list, only the race ID entry is given a single empty slot.
                    ReDim Preserve masReturnRaceID(id)(0)
                End If

                If Not .Ethnicity Is Nothing Then
                    If .Ethnicity.Code <> vbNullString Then
                        nFld = "Ethnicity"
                        masReturnEthnicityID(id) = .Ethnicity.Code
                        masReturnEthnicity(id) = vbNullString

                    End If
                Else
                    masReturnEthnicityID(id) = vbNullString
                End If

                If Not .Ethnicity Is Nothing Then
                    If .Ethnicity.Description <> vbNullString Then
                        nFld = "Ethnicity"
                        masReturnEthnicity(id) = .Ethnicity.Description
                    End If

                Else
                    masReturnEthnicity(id) = vbNullString
                End If

                If Not .Church Is Nothing Then
                    If .Church.Code <> vbNullString Then
                        nFld = "Church"
                        masReturnChurchID(id) = .Church.Code
                        masReturnChurch(id) = vbNullString

                    End If
                Else
                    masReturnChurchID(id) = vbNullString
                End If

                If Not .Church Is Nothing Then
                    If .Church.Description <> vbNullString Then
                        nFld = "Church"
                        masReturnChurch(id) = .Church.Description
                    End If
                Else
                    masReturnChurch(id) = vbNullString
                End If

                If Not .Language Is Nothing Then
                    If .Language.Code <> vbNullString Then
                        nFld = "Language"
                        masReturnLanguageID(id) = .Language.Code
                        masReturnLanguage(id) = vbNullString

                    End If
                Else
                    masReturnLanguageID(id) = vbNullString
                End If

                If Not .Language Is Nothing Then
                    If .Language.Description <> vbNullString Then
                        nFld = "Language"
                        masReturnLanguage(id) = .Language.Description
                    End If

                Else
                    masReturnLanguage(id) = vbNullString
                End If


                ' The work phone is normalised like the home phone. Any text after the 14th
                ' character is taken as the extension: for (555)555-1234 x42, length 17, the last
                ' 3 characters, x42, become the extension.
                If .WorkPhoneNumber <> vbNullString Then
                    nFld = "WorkPhone1"
                    masReturnWorkPhone(id) = Left$(.WorkPhoneNumber, 13)
                    nFld = "WorkPhone2"
                    masReturnWorkPhone(id) = mcMisc.RemoveChar(masReturnWorkPhone(id), "(")
                    nFld = "WorkPhone3"
                    masReturnWorkPhone(id) = mcMisc.RemoveChar(masReturnWorkPhone(id), ")")
                    nFld = "WorkPhone4"
                    masReturnWorkPhone(id) = mcMisc.RemoveChar(masReturnWorkPhone(id), "-")
                    nFld = "WorkPhone5"
                    If Len(.WorkPhoneNumber) > 13 Then
                        nFld = "WorkPhone6"
                        masReturnWorkPhoneExt(id) = Right$(.WorkPhoneNumber, Len(.WorkPhoneNumber) - 14)
                    End If
                End If
                nFld = "extIDobj.ExternalPatientId"

                masReturnExternalID(id) = .ExternalId

                ' When the index holds a different external ID from the one searched (compared
                ' after trimming), the person is linked to the index's ID. A significant event
                ' records both the old and new values.
                If Trim(.ExternalId) <> Trim(sInputID) Then
                    CreatePatientLink(mcPerson.PersonID, .ExternalId)
                    LogSigEvents(sInputID, .ExternalId, mcPerson.PersonID, EventIDConstants.SigIDExternaMpiCErtClrd)
                End If


                If CStr(.DeceasedFlag) <> vbNullString Then
                    nFld = "DeceasedFlag"
                    masReturnExpiredIndicator(id) = .DeceasedFlag
                End If
                ' miIndex is pointed at slot 1, the one just filled, before UpdateDemographics is
                ' called.
                miIndex = 1  'since only QRF returns one record

                UpdateDemographics()

                Exit For
            End With
        Next

        ' Both exits return Nothing, so callers get results through mlCount, the result arrays and
        ' UpdateDemographics.
        GetEMPIByExtId = Nothing
        LogEvent(TypeName(Me), method, "GetQRFByExtId " & mlCount)

        cEMPIService = Nothing
        filter = Nothing
        extCol = Nothing
        extID = Nothing

    End Function

    ''' <summary>
    ''' Reports whether the current practice has a patient row for this person ID, and returns False
    ''' without querying when the ID is empty. Both IDs are embedded in the WHERE text with each
    ''' single quote doubled, so O'Neil is sent as O''Neil. The result is True only when the first
    ''' returned column, trimmed, equals the ID passed in.
    ''' </summary>
    Public Function ExternalPersonHasChart(ByVal sPersonID As String) As Boolean

        Const ksPROC_NAME = "DoesExternalPersonHaveAChart"
        Dim oPatient As New MITAREXTransType
        Dim masVars() As String = Nothing
        Dim miRow As Integer
        Dim masInitVars() As Object = Nothing

        ExternalPersonHasChart = False

        If sPersonID = vbNullString Then
            Exit Function
        End If

        With oPatient

            .Init()
            .Trans = "SELECT"
            .Table = "patient"
            .VarColumns = "person_id"
            .Where = "WHERE practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & _
            "' AND person_id = '" & Replace(sPersonID, "'", "''") & "'"
        End With

        miRow = mcMisc.Process(mcODBC.DBTransSingle(masInitVars, oPatient, Nothing))

        If Trim(oPatient.Vars(1)) = sPersonID Then
            ExternalPersonHasChart = True
        End If

        masInitVars = Nothing

    End Function


    ''' <summary>
    ''' Asks the index which external ID it holds for this person number and compares it with
    ''' currentMpi. A non-empty sAdditionalMPISysID replaces msExtSysId for this call only.
    ''' </summary>
    Public Sub RefreshPersonMpi(ByVal currentMpi As String, ByVal sPersonNbr As String, Optional ByVal sAdditionalMPISysID As String = "")

        Dim cEMPIService As New PatientServicesProxy
        Dim proxyUserCtx As New ProxyUserContext
        Dim filter As New PatientFilter
        Dim method As String

        Dim P_mPatient As Patient

        Dim sEndPoint As String = GetDiscoveryEMPIURL()

        cEMPIService.Connect(sEndPoint)

        proxyUserCtx.EnterpriseId = mcMisc.EnterpriseID
        proxyUserCtx.PracticeId = mcMisc.PracticeID
        proxyUserCtx.UserId = mcMisc.User
        If sAdditionalMPISysID = "" Then
            proxyUserCtx.ExternalSystemId = msExtSysId
        Else

            proxyUserCtx.ExternalSystemId = sAdditionalMPISysID
        End If

        filter.InternalPatientId = sPersonNbr

        method = "PatientService.GetPatientIdentifier"

        LogEvent(TypeName(Me), method, "Call cQRProxy.GetPatientIdentifier")
        P_mPatient = cEMPIService.GetPatientIdentifier(filter, proxyUserCtx)
        LogEvent(TypeName(Me), method, "Exit cQRProxy.GetPatientIdentifier")

        ' Comparing a String with = Nothing is also true for an empty string, so both cases show
        ' the no-MPI message and leave mlCount untouched. A matching ID only sets mlCount to 1. A
        ' different ID is logged, recorded as a significant event and linked before mlCount is set
        ' to 1.
        If P_mPatient.ExternalId = Nothing Then
            mcMisc.ShowMessageBox("Person does not have an MPI in the external system", MsgBoxStyle.OkOnly, "")
        ElseIf P_mPatient.ExternalId = currentMpi Then
            mlCount = 1
        ElseIf P_mPatient.ExternalId <> currentMpi Then
            LogEvent(TypeName(Me), method, "Changing person MPI for personNbr=" & sPersonNbr & " from '" & currentMpi & "' to '" & P_mPatient.ExternalId & "'")
            LogSigEvents(currentMpi, P_mPatient.ExternalId, mcPerson.PersonID, EventIDConstants.SigIDExternaMpiCErtClrd)
            CreatePatientLink(mcPerson.PersonID, P_mPatient.ExternalId)
            mlCount = 1
        End If
    End Sub

    ''' <summary>
    ''' Adds the person to the external index: the given name and sex with the demographics set on
    ''' this object, under its person number. Returns the external ID the index gives the person.
    ''' An optional system ID, when given, replaces msExtSysId for this one add.
    ''' </summary>
    Public Function NGMiniAdd(ByVal sFirstName As String, ByVal sLastName As String, ByVal sGender As String, ByVal sMiddleName As String, Optional ByVal sAdditionalMPISysID As String = "") As String

        Dim cEMPIService As New PatientServicesProxy
        Dim proxyUserCtx As New ProxyUserContext
        Dim oPatient As New Patient
        Dim method As String

        cEMPIService.Connect(GetDiscoveryEMPIURL())

        proxyUserCtx.EnterpriseId = mcMisc.EnterpriseID
        proxyUserCtx.PracticeId = mcMisc.PracticeID
        proxyUserCtx.UserId = mcMisc.User
        If sAdditionalMPISysID = "" Then
            proxyUserCtx.ExternalSystemId = msExtSysId
        Else
            proxyUserCtx.ExternalSystemId = sAdditionalMPISysID
        End If

        With oPatient
            .InternalId = msPersonNbr
            .FirstName = sFirstName
            .LastName = sLastName
            .MiddleName = sMiddleName
            .Sex = sGender
            ' Birthday is sent only when DOB parses as a date; otherwise the patient is sent
            ' without one.
            If IsDate(Me.DOB) Then .Birthday = CDate(Me.DOB)
            .SSN = Me.SSN
            .NamePrefix = Me.Prefix
            .NameSuffix = Me.Suffix
            .MothersMaidenName = Me.MothersMaidenName
            .HomePhoneNumber = Me.HomePhone
            .HomePhoneComment = Me.HomePhoneComment
            .SecondHomePhoneNumber = Me.SecondHomePhone
            .SecondHomePhoneComment = Me.SecondHomePhoneComment
            .WorkPhoneNumber = Me.WorkPhone
            .WorkPhoneExtension = Me.WorkPhoneExt
            .WorkPhoneComment = Me.WorkPhoneComment
            .MobilePhoneNumber = Me.MobilePhone
            .MobilePhoneComment = Me.MobilePhoneComment
            .EmailAddress = Me.Email
            ' The address object and every coded value are created even when the source properties
            ' are empty. The index therefore receives blank values inside objects rather than
            ' missing objects.
            .Address = New Address
            .Address.Address1 = Me.Address1
            .Address.Address2 = Me.Address2
            .Address.City = Me.City
            .Address.State = Me.State
            .Address.ZipCode = Me.Zip
            .Address.AddressTypeCode = Me.AddressTypeID
            .MaritalStatus = New CodedValue With {.Code = Me.MaritalStatusCode, .Description = Me.MaritalStatus}
            .Religion = New CodedValue With {.Code = Me.ReligionCode, .Description = Me.Religion}
            .Ethnicity = New CodedValue With {.Code = Me.EthnicityCode, .Description = Me.Ethnicity}
            .Church = New CodedValue With {.Code = Me.ChurchCode, .Description = Me.Church}
            .Language = New CodedValue With {.Code = Me.LanguageCode, .Description = Me.Language}
            ' Races is sent as a one-item list built from the single race held on this object.
            .Races = New List(Of CodedValue)
            .Races.Add(New CodedValue With {.Code = Me.RaceCode, .Description = Me.Race})
        End With

        method = "PatientService.CreatePatient"
        LogEvent(TypeName(Me), method, "Call cQRProxy.CreatePatient")
        ' oPatient is replaced by the patient the service returns, and that object's ExternalId
        ' becomes the function's result.
        oPatient = cEMPIService.CreatePatient(oPatient, proxyUserCtx)
        LogEvent(TypeName(Me), method, "Exit cQRProxy.CreatePatient " & oPatient.ExternalId)

        NGMiniAdd = oPatient.ExternalId

    End Function


    ''' <summary>
    ''' Reads the person with this external ID from the external MPI into the Return* lists and
    ''' Count (094 person screens), as GetEMPIByExtId asks the index.
    ''' </summary>
    Public Sub GetPerson(ByVal sExternalID As String)
        FindPatients(Nothing, Nothing, Nothing, sExternalID, Nothing)
    End Sub

    ''' <summary>
    ''' Searches the external MPI by the name and sex set on this object (094 person lookup); the
    ''' matches fill the Return* lists and Count. The index's filter has no field for the
    ''' caller's further attributes, so asAttributes is not sent.
    ''' </summary>
    Public Sub FindPerson(ByRef asAttributes As Object)
        FindPatients(msLastName, msFirstName, msGender, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The external ID of the person the index holds under this internal number (094), or Nothing.
    ''' </summary>
    Public Function GetEEByMRN(ByVal sMRN As String) As String
        FindPatients(Nothing, Nothing, Nothing, Nothing, sMRN)
        ' The MRN is sent as the internal patient ID. With several matches only position 1 is
        ' returned, and with none the result is Nothing.
        If mlCount > 0 Then Return ReturnExternalID(1)
        Return Nothing
    End Function

    ''' <summary>
    ''' The MRN the index returned for the chosen person (SelectedIndex), for the person screen
    ''' (094) when the index, not this system, numbers the chart. Position 0 gives an empty MRN.
    ''' </summary>
    Public Function GenerateMRN() As String
        Return ReturnMRN(miSelectedIndex)
    End Function

    ''' <summary>
    ''' Shared search behind GetPerson, FindPerson and GetEEByMRN. Each caller fills only the filter
    ''' fields it needs and passes Nothing for the rest, and the system ID is always msExtSysId.
    ''' mlCount takes the raw match count before PopResultsEMPI copies the matches.
    ''' </summary>
    Private Sub FindPatients(ByVal sLastName As String, ByVal sFirstName As String, ByVal sSex As String, ByVal sExternalID As String, ByVal sInternalID As String)
        Dim cEMPIService As New PatientServicesProxy
        Dim filter As New PatientFilter
        Dim proxyUserCtx As New ProxyUserContext
        Dim colPats As PatientCollection

        cEMPIService.Connect(GetDiscoveryEMPIURL())
        filter.LastName = sLastName
        filter.FirstName = sFirstName
        filter.Sex = sSex
        filter.ExternalPatientId = sExternalID
        filter.InternalPatientId = sInternalID
        proxyUserCtx.EnterpriseId = mcMisc.EnterpriseID
        proxyUserCtx.PracticeId = mcMisc.PracticeID
        proxyUserCtx.UserId = mcMisc.User
        proxyUserCtx.ExternalSystemId = msExtSysId
        LogEvent(TypeName(Me), "FindPatients", "Call cQRProxy.FindPatient")
        colPats = cEMPIService.FindPatient(filter, proxyUserCtx)
        LogEvent(TypeName(Me), "FindPatients", "Exit cQRProxy.FindPatient")
        mlCount = colPats.Count
        PopResultsEMPI(colPats)
    End Sub
End Class
