' Pushes the demographics returned for the record at miIndex onto the person row by building one
' partial UPDATE through MITAREXTransType. Only when that update affects rows does it replace the
' person's race cross-reference rows and log a significant event per tracked change. Each
' non-blank returned field appends a column name to a comma list and its value to the next 1-based
' Vars slot, so the list and the slots must stay in step. When mbExtMPI is set and msUseQRFInd is
' "Y", coded fields first pass through the Convert routines, and flag decides whether the column
' is written. StoreDemographicChanges gathers new and old values while the update is built, and
' LogSigEvents sends them after it succeeds; errors go to a handler that reports through mcMisc
' and leaves through the common cleanup.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App

Partial Public Class NGCEMPI
    ''' <summary>
    ''' Takes the old side of each change from mcPerson and the new side from the masReturn arrays
    ''' at miIndex. It returns nothing, so the result shows only in the log and in the database.
    ''' </summary>
    Public Sub UpdateDemographics()
        ' Any runtime error from here on goes to ErrorHandler, which reports it and falls into
        ' ExitFor, so a failure midway abandons the rest of the method and runs no later step.
        On Error GoTo ErrorHandler

        ' sEvent names this method in every LogEvent line and in the error report.
        Const sEvent As String = "UpdateDemographics"
        Dim sAction As String = String.Empty
        Dim sActionFilter As String = String.Empty
        Dim sTableName As String = String.Empty

        Dim sReturnLanguage As String = String.Empty
        Dim sReturnMaritalStatus As String = String.Empty
        Dim sReturnReligion As String = String.Empty
        Dim sReturnCountry As String = String.Empty
        Dim sReturnCounty As String = String.Empty

        ' mcODBCTrans describes the person UPDATE; its Vars and VarFormat slots are filled from 1
        ' upward, using iCount as the index.
        Dim mcODBCTrans As New MITAREXTransType
        Dim iCount As Short = 0
        ' Parallel lists of new and old values filled by StoreDemographicChanges and read from
        ' index 1 when the change events are logged.
        Dim laUpdatePersonalDemogs() As String
        Dim laUpdatePersonalDemogsFrom() As String
        Dim vaUpdatePersonalDemogsMctr() As Object
        ' Batch for the race cross-reference: slot 1 holds the DELETE, slot n + 2 holds the INSERT
        ' for race entry n, and slot 0 is never filled.
        Dim masUpdRaceID() As MITAREXTransTSType
        ' raceItemsCount is the zero-based position in the returned race list, and it also picks
        ' the batch slot (position + 2).
        Dim raceItemsCount As Integer
        Dim iRet As Short
        ' flag carries the outcome of the Convert routines; it is zeroed before each call so the
        ' following test reads only what that call left in it.
        Dim flag As Integer

        LogEvent(TypeName(Me), sEvent, "Begin UpdateDemographics.")

        ' Without the loaded person there are no old values to compare and no person_id to target,
        ' so the method logs this and leaves.
        If mcPerson Is Nothing Then
            LogEvent(TypeName(Me), sEvent, "Missing mcPerson object.")
            GoTo ExitFor
        End If

        sActionFilter = vbNullString
        iCount = 0
        ' Each call starts with single-slot arrays; because logging reads from index 1, an update
        ' with no tracked changes logs no events.
        ReDim laUpdatePersonalDemogs(0)
        ReDim laUpdatePersonalDemogsFrom(0)
        vaUpdatePersonalDemogsMctr = Nothing
        masUpdRaceID = Nothing

        With mcODBCTrans
            .Init()
            ' Nothing is collected unless both returned last and first names are non-blank;
            ' otherwise sActionFilter stays empty and the UPDATE below is still assembled with no
            ' columns.
            If Trim(masReturnLastName(miIndex)) <> vbNullString And Trim(masReturnFirstName(miIndex)) <> vbNullString Then
                If Trim(masReturnDOB(miIndex)) <> vbNullString Then
                    ' Every block follows the same pattern: add ", " only when the list already
                    ' has a name, append the column, bump iCount, store the value. With only a DOB
                    ' and a city returned, the list becomes "date_of_birth, city", with Vars(1)
                    ' the DOB and Vars(2) the city.
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "date_of_birth"
                    iCount += 1
                    .Vars(iCount) = masReturnDOB(miIndex)

                    'setup to log DOB event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "DOB", mcPerson.BirthDate(), masReturnDOB(miIndex))
                End If

                If Trim(masReturnCity(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "city"
                    iCount += 1
                    .Vars(iCount) = masReturnCity(miIndex)

                    'setup to log City
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "City", mcPerson.City(), masReturnCity(miIndex))
                End If

                ' First name is already known to be non-blank from the outer test, so this block
                ' runs whenever the outer block does.
                If Trim(masReturnFirstName(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "first_name"
                    iCount += 1
                    .Vars(iCount) = masReturnFirstName(miIndex)

                    'setup to log FirstName event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "FirstName", mcPerson.FirstName(), masReturnFirstName(miIndex))
                End If

                If Trim(masReturnGender(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "sex"
                    iCount += 1
                    .Vars(iCount) = masReturnGender(miIndex)

                    'setup to log Gender event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "Gender", mcPerson.Sex(), masReturnGender(miIndex))
                End If
                If Trim(masReturnHomePhone(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "home_phone"
                    iCount += 1
                    .Vars(iCount) = masReturnHomePhone(miIndex)

                    'setup to log HomePhone event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "HomePhone", mcPerson.HomePhone(), masReturnHomePhone(miIndex))
                End If
                ' As with first name, the outer test already guarantees a non-blank last name
                ' here.
                If Trim(masReturnLastName(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "last_name"
                    iCount += 1
                    .Vars(iCount) = masReturnLastName(miIndex)

                    'setup to log LastName event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "LastName", mcPerson.LastName(), masReturnLastName(miIndex))
                End If
                If Trim(masReturnMiddleName(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "middle_name"
                    iCount += 1
                    .Vars(iCount) = masReturnMiddleName(miIndex)

                    'setup to log MiddleName event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "MiddleName", mcPerson.MiddleName(), masReturnMiddleName(miIndex))
                End If
                If Trim(masReturnSSN(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "ssn"
                    iCount += 1
                    'Also add mask fmt
                    If Len(masReturnSSN(miIndex)) = 11 And InStr(masReturnSSN(miIndex), "-") = 4 And _
                       InStrRev(masReturnSSN(miIndex), "-") = 7 Then
                        ' The mask format is set only for an 11-character value whose first hyphen
                        ' is at position 4 and whose last hyphen is at position 7, the shape
                        ' 999-99-9999; any other SSN shape is stored with no format set for its
                        ' slot.
                        .VarFormat(iCount) = TransTypeFormat._SSNMask
                    End If
                    .Vars(iCount) = masReturnSSN(miIndex)

                    'setup to log SSN event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "SSN", mcPerson.SSN(), masReturnSSN(miIndex))
                End If
                If Trim(masReturnAddress1(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "address_line_1"
                    iCount += 1
                    .Vars(iCount) = masReturnAddress1(miIndex)

                    'setup to log Address1 event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "Address1", mcPerson.Address1(), masReturnAddress1(miIndex))
                End If
                If Trim(masReturnAddress2(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "address_line_2"
                    iCount += 1
                    .Vars(iCount) = masReturnAddress2(miIndex)

                    'setup to log Address2 event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "Address2", mcPerson.Address2(), masReturnAddress2(miIndex))
                End If
                If Trim(masReturnState(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "state"
                    iCount += 1
                    .Vars(iCount) = masReturnState(miIndex)

                    'setup to log State event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "State", mcPerson.State(), masReturnState(miIndex))
                End If
                If Trim(masReturnZip(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "zip"
                    iCount += 1
                    .Vars(iCount) = masReturnZip(miIndex)

                    'setup to log Zip event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "Zip", mcPerson.Zip(), masReturnZip(miIndex))
                End If
                ' The phone comment, second phone, mobile, email, address type, prefix, suffix and
                ' marital status columns are written but not passed to StoreDemographicChanges, so
                ' no demographic event is logged for them.
                If Trim(masReturnHomePhoneComment(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "home_phone_comment"
                    iCount += 1
                    .Vars(iCount) = masReturnHomePhoneComment(miIndex)
                End If
                If Trim(masReturnSecondHomePhone(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "sec_home_phone"
                    iCount += 1
                    .Vars(iCount) = masReturnSecondHomePhone(miIndex)
                End If
                If Trim(masReturnSecondHomePhoneComment(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "sec_home_phone_comment"
                    iCount += 1
                    .Vars(iCount) = masReturnSecondHomePhoneComment(miIndex)
                End If
                If Trim(masReturnMobilePhone(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "cell_phone"
                    iCount += 1
                    .Vars(iCount) = masReturnMobilePhone(miIndex)
                End If
                If Trim(masReturnMobilePhoneComment(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "cell_phone_comment"
                    iCount += 1
                    .Vars(iCount) = masReturnMobilePhoneComment(miIndex)
                End If
                If Trim(masReturnWorkPhoneComment(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "day_phone_comment"
                    iCount += 1
                    .Vars(iCount) = masReturnWorkPhoneComment(miIndex)
                End If
                If Trim(masReturnEmail(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "email_address"
                    iCount += 1
                    .Vars(iCount) = masReturnEmail(miIndex)
                End If
                ' AndAlso keeps the index off a Nothing array. When the external MPI and the QRF
                ' indicator are both on, ConvertAddressType gets the description and code, and the
                ' column is kept only if flag ends above zero.
                If Not IsNothing(masReturnAddressType) AndAlso _
                    (Trim(masReturnAddressType(miIndex)) <> String.Empty) Then
                    If mbExtMPI And msUseQRFInd = "Y" Then
                        flag = 0
                        ConvertAddressType(masReturnAddressTypeDesc(miIndex), masReturnAddressType(miIndex), flag)
                    End If
                    ' The comparison binds before Not, and Not before Or, so this reads as
                    ' (msUseQRFInd is not "Y") Or (flag > 0); with the indicator off, the code is
                    ' written as returned.
                    If Not msUseQRFInd = "Y" Or flag > 0 Then
                        sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                        sActionFilter = sActionFilter & "address_type"
                        iCount += 1
                        .Vars(iCount) = masReturnAddressType(miIndex)
                    End If
                End If
                If Trim(masReturnPrefix(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "prefix"
                    iCount += 1
                    .Vars(iCount) = masReturnPrefix(miIndex)
                End If
                If Trim(masReturnSuffix(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "suffix"
                    iCount += 1
                    .Vars(iCount) = masReturnSuffix(miIndex)
                End If
                If Trim(masReturnWorkPhone(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "day_phone"
                    iCount += 1
                    .Vars(iCount) = masReturnWorkPhone(miIndex)

                    'setup to log DayPhone event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "DayPhone", mcPerson.DayPhone(), masReturnWorkPhone(miIndex))
                End If
                If Trim(masReturnWorkPhoneExt(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "day_phone_ext"
                    iCount += 1
                    .Vars(iCount) = masReturnWorkPhoneExt(miIndex)

                    'setup to log DayPhoneExt event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "DayPhoneExt", mcPerson.DayPhoneExtension(), masReturnWorkPhoneExt(miIndex))
                End If
                ' A death date writes two columns, the date itself and expired_ind, and logs an
                ' event for each.
                If Trim(masReturnDateofDeath(miIndex)) <> vbNullString Then
                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "expired_date"
                    iCount += 1
                    .Vars(iCount) = masReturnDateofDeath(miIndex)

                    'setup to log DOD event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "DOD", mcPerson.ExpiredDate(), masReturnDateofDeath(miIndex))

                    sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                    sActionFilter = sActionFilter & "expired_ind"
                    iCount += 1
                    ' Inside this branch the date is non-blank, so this yields "Y"; the same Vars
                    ' slot is then passed as the new value for the DeathInd event.
                    .Vars(iCount) = IIf(Not masReturnDateofDeath(miIndex) = vbNullString, "Y", "N")

                    'setup to log Death indicator event
                    StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "DeathInd", mcPerson.ExpiredInd(), .Vars(iCount))
                End If
                ' Country writes the name and the ID as two columns, with _NoLookup on the ID. The
                ' test is on the untrimmed ID, so a name returned without an ID is not written.
                If Not IsNothing(masReturnCountryID) Then
                    If masReturnCountryID(miIndex) <> vbNullString Then
                        sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                        sActionFilter = sActionFilter & "country"
                        iCount += 1
                        .Vars(iCount) = masReturnCountry(miIndex)

                        sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                        sActionFilter = sActionFilter & "country_id"
                        iCount += 1
                        .VarFormat(iCount) = TransTypeFormat._NoLookup
                        .Vars(iCount) = masReturnCountryID(miIndex)

                        'setup to log Country event
                        StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "Country", mcPerson.Country(), masReturnCountry(miIndex))
                    End If
                End If
                ' County follows the country pattern: gated on the ID, two columns written,
                ' _NoLookup on the ID, and the event logged with the county name.
                If Not IsNothing(masReturnCountyID) Then
                    If masReturnCountyID(miIndex) <> vbNullString Then
                        sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                        sActionFilter = sActionFilter & "county"
                        iCount += 1
                        .Vars(iCount) = masReturnCounty(miIndex)

                        sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                        sActionFilter = sActionFilter & "county_id"
                        iCount += 1
                        .VarFormat(iCount) = TransTypeFormat._NoLookup
                        .Vars(iCount) = masReturnCountyID(miIndex)

                        'setup to log County event
                        StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "County", mcPerson.County(), masReturnCounty(miIndex))
                    End If
                End If

                'Marital status
                If Not IsNothing(masReturnMaritalStatusID) Then
                    ' Either a description or an ID opens this block, but only the ID is written,
                    ' into marital_status.
                    If Trim(masReturnMaritalStatus(miIndex)) <> vbNullString Or Trim(masReturnMaritalStatusID(miIndex)) <> vbNullString Then
                        If mbExtMPI And msUseQRFInd = "Y" Then
                            flag = 0
                            ConvertMaritalStatus(Nothing, masReturnMaritalStatus(miIndex), masReturnMaritalStatusID(miIndex), flag)
                        End If
                        If Not msUseQRFInd = "Y" Or flag > 0 Then
                            sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                            sActionFilter = sActionFilter & "marital_status"
                            iCount += 1
                            .Vars(iCount) = masReturnMaritalStatusID(miIndex)
                        End If
                    End If
                End If

                'religion
                If Not IsNothing(masReturnReligionID) Then
                    If Trim(masReturnReligionID(miIndex)) <> vbNullString Then
                        If mbExtMPI And msUseQRFInd = "Y" Then
                            flag = 0
                            ConvertReligion(Nothing, masReturnReligion(miIndex), masReturnReligionID(miIndex), flag)
                        End If
                        If Not msUseQRFInd = "Y" Or flag > 0 Then
                            sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                            ' Two column names go in as one string, so exactly two Vars slots must
                            ' follow; iCount is bumped twice to match.
                            sActionFilter = sActionFilter & "religion,religion_id"
                            iCount += 1
                            .Vars(iCount) = masReturnReligion(miIndex)
                            iCount += 1
                            .VarFormat(iCount) = TransTypeFormat._NoLookup
                            .Vars(iCount) = masReturnReligionID(miIndex)

                            'setup to log Religion event
                            StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "Religion", mcPerson.Religion(), masReturnReligion(miIndex))
                        End If
                    End If
                End If
                'language
                If Not IsNothing(masReturnLanguageID) Then
                    ' Language follows the religion pattern: the ID gates the block, and the
                    ' description and ID go in as two columns, with _NoLookup on the ID only.
                    If Trim(masReturnLanguageID(miIndex)) <> vbNullString Then
                        If mbExtMPI And msUseQRFInd = "Y" Then
                            flag = 0
                            ConvertLanguage(Nothing, masReturnLanguage(miIndex), masReturnLanguageID(miIndex), flag)
                        End If
                        If Not msUseQRFInd = "Y" Or flag > 0 Then
                            sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                            sActionFilter = sActionFilter & "language,language_id"
                            iCount += 1
                            .Vars(iCount) = masReturnLanguage(miIndex)
                            iCount += 1
                            .VarFormat(iCount) = TransTypeFormat._NoLookup
                            .Vars(iCount) = masReturnLanguageID(miIndex)

                            'setup to log Language event
                            StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "Language", mcPerson.Language(), masReturnLanguage(miIndex))
                        End If
                    End If
                End If

                ' Race builds its own SQL batch instead of adding columns to the person UPDATE.
                ' masReturnRaceID(miIndex) is an array of codes, and masReturnRace(miIndex) holds
                ' the matching descriptions at the same positions.
                If Not IsNothing(masReturnRaceID) AndAlso _
                    Trim(CStr(masReturnRaceID(miIndex).Length > 0)) Then
                    ' Sized so the top index equals the slot of the last INSERT: for three
                    ' entries, indices run 0 to 4, with the DELETE in 1 and the INSERTs in 2, 3
                    ' and 4.
                    ReDim masUpdRaceID(masReturnRaceID(miIndex).Length + 1)
                    For raceItemsCount = 0 To masReturnRaceID(miIndex).Length - 1
                        flag = 0
                        ' An entry that already has both a code and a description counts directly.
                        ' Otherwise ConvertRace is asked to supply the missing part. flag is
                        ' cleared for each entry, so each entry is judged on its own by the
                        ' test below.
                        If mbExtMPI And msUseQRFInd = "Y" Then
                            If (Not String.IsNullOrEmpty((masReturnRaceID(miIndex)(raceItemsCount))) AndAlso _
                                Not String.IsNullOrEmpty((masReturnRace(miIndex)(raceItemsCount)))) Then
                                flag += 1
                            Else
                                ConvertRace(Nothing, masReturnRace(miIndex)(raceItemsCount), masReturnRaceID(miIndex)(raceItemsCount), flag)
                            End If
                        End If
                        ' And binds before Or: with the QRF indicator off, an entry counts when
                        ' its code is non-empty; with it on, only flag decides.
                        If Not msUseQRFInd = "Y" And Not String.IsNullOrEmpty(masReturnRaceID(miIndex)(raceItemsCount)) Or flag > 0 Then
                            'setup to log Race event
                            StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "Race", mcPerson.Race(), masReturnRace(miIndex)(raceItemsCount))

                            'If rowaffected>0 then delete person race/eth so moved here
                            masUpdRaceID(1) = New MITAREXTransTSType
                            ' The DELETE is written into slot 1 again for each counted entry, so
                            ' the batch holds one DELETE, ahead of all INSERTs, whenever at least
                            ' one entry counts.
                            masUpdRaceID(1).Sql = String.Format("DELETE FROM person_race_xref WHERE person_id = '{0}'", mcPerson.PersonID())
                            ' ReDim Preserve resizes the batch so its top index is this entry's
                            ' slot, dropping any higher slots. After the loop, the top index
                            ' belongs to the last counted entry, or stays Length + 1 if none was
                            ' counted.
                            ReDim Preserve masUpdRaceID(raceItemsCount + 2)
                            masUpdRaceID(raceItemsCount + 2) = New MITAREXTransTSType
                            ' race_order records the entry's zero-based position in the returned
                            ' list. Single quotes in the code and the description are doubled so
                            ' they stay inside the SQL literals.
                            masUpdRaceID(raceItemsCount + 2).Sql = String.Format("INSERT INTO person_race_xref " & _
                                                                             "(person_id, race_item_id, race, race_order) " & _
                                                                             "VALUES ('{0}', '{1}', '{2}', '{3}')", mcPerson.PersonID(), _
                                                                             Replace(masReturnRaceID(miIndex)(raceItemsCount), "'", "''"), _
                                                                             Replace(masReturnRace(miIndex)(raceItemsCount), "'", "''"), raceItemsCount)

                            ' Each INSERT carries the same partial signature format as the person
                            ' UPDATE.
                            masUpdRaceID(raceItemsCount + 2).Signature = SignatureFormat.mmSigPartial
                        End If
                    Next

                End If
                'ethnicity
                If Not IsNothing(masReturnEthnicityID) Then
                    If Trim(masReturnEthnicityID(miIndex)) <> vbNullString Then
                        If mbExtMPI And msUseQRFInd = "Y" Then
                            flag = 0
                            ConvertEthnicity(Nothing, masReturnEthnicity(miIndex), masReturnEthnicityID(miIndex), flag)
                        End If
                        If Not msUseQRFInd = "Y" Or flag > 0 Then
                            sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                            sActionFilter = sActionFilter & "ethnicity,ethnicity_id"
                            iCount += 1
                            .Vars(iCount) = masReturnEthnicity(miIndex)
                            ' Unlike religion, language and church, ethnicity sets _NoLookup on
                            ' both the description slot and the ID slot.
                            .VarFormat(iCount) = TransTypeFormat._NoLookup
                            iCount += 1
                            .VarFormat(iCount) = TransTypeFormat._NoLookup
                            .Vars(iCount) = masReturnEthnicityID(miIndex)

                            'setup to log Ethnicity event
                            StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "Ethnicity", mcPerson.Ethnicity(), masReturnEthnicity(miIndex))
                        End If
                    End If
                End If

                'church
                If Not IsNothing(masReturnChurchID) Then
                    ' Church follows the same pattern: the ID gates the block, the conversion runs
                    ' when QRF applies, and the description and ID are written as two columns.
                    If Trim(masReturnChurchID(miIndex)) <> vbNullString Then
                        If mbExtMPI And msUseQRFInd = "Y" Then
                            flag = 0
                            ConvertChurch(Nothing, masReturnChurch(miIndex), masReturnChurchID(miIndex), flag)
                        End If
                        If Not msUseQRFInd = "Y" Or flag > 0 Then
                            sActionFilter = IIf(Trim(sActionFilter) <> vbNullString, sActionFilter & ", ", vbNullString)
                            sActionFilter = sActionFilter & "church,church_id"
                            iCount += 1
                            .Vars(iCount) = masReturnChurch(miIndex)
                            iCount += 1
                            .VarFormat(iCount) = TransTypeFormat._NoLookup
                            .Vars(iCount) = masReturnChurchID(miIndex)

                            'setup to log Church event
                            StoreDemographicChanges(laUpdatePersonalDemogs, laUpdatePersonalDemogsFrom, "Church", mcPerson.Church(), masReturnChurch(miIndex))
                        End If
                    End If
                End If

            End If
            ' The transaction is finished after the With body however many columns were collected;
            ' the WHERE targets the one person row for the current enterprise and person IDs.
            .Trans = "UPDATE"
            .Table = "person"
            .VarColumns = sActionFilter
            ' VarColumns takes the comma list built above; its names must be in the same order as
            ' Vars(1) to Vars(iCount).
            .Signature = SignatureFormat.mmSigPartial
            .Where = "WHERE enterprise_id = '" & mcMisc.EnterpriseID & "' AND " & _
                " person_id = '" & mcPerson.PersonID() & "'"
        End With

        ' The person ID is checked only after the transaction is built, but before anything runs,
        ' so a blank ID leaves the database untouched.
        If Trim(mcPerson.PersonID) = vbNullString Then
            LogEvent(TypeName(Me), sEvent, "UpdateDemographics failed- missing person_ID.")
            GoTo ExitFor
        End If

        ' mcMisc.Process turns the DBTransSingle result into iRet; -1 together with a positive row
        ' count is what this method treats as success.
        iRet = mcMisc.Process(mcODBC.DBTransSingle(vaUpdatePersonalDemogsMctr, mcODBCTrans, Nothing))
        If iRet = -1 And mcODBCTrans.Rows > 0 Then
            ' Race rows are replaced only after the person row was updated, under the same guard
            ' used when the batch was built. iRet is overwritten by this call and is not checked
            ' again before the events are logged.
            If Not IsNothing(masReturnRaceID) AndAlso _
                Trim(CStr(masReturnRaceID(miIndex).Length > 0)) Then
                iRet = mcMisc.Process(mcODBC.DBExecManyTS(masUpdRaceID, False, False))
            End If

            ' Events are logged only on the success path, one per stored change, pairing each new
            ' value with the old value at the same index.
            For iCount = 1 To UBound(laUpdatePersonalDemogs)

                'SEND ORIG VALUES IN CASE THEY WANT TO UNDO. PER CMS DEMOGRAPHIC ENHANCEMENT
                LogSigEvents(laUpdatePersonalDemogs(iCount), laUpdatePersonalDemogsFrom(iCount), mcPerson.PersonID(), EventIDConstants.DemographicChanged)

            Next
            LogEvent(TypeName(Me), sEvent, "UpdateDemographics completed successfully.")
        End If
ExitFor:
        ' Shared exit for success, early returns and errors: the transaction object and the SQL
        ' batch are released before leaving.
        vaUpdatePersonalDemogsMctr = Nothing
        masUpdRaceID = Nothing
        mcODBCTrans = Nothing
        masUpdRaceID = Nothing
        Exit Sub

ErrorHandler:
        ' MMErrorMsg receives the Err object with the class and method names; control then goes to
        ' the same cleanup as a normal exit.
        mcMisc.MMErrorMsg(Err, TypeName(Me), sEvent)
        GoTo ExitFor
    End Sub


End Class
