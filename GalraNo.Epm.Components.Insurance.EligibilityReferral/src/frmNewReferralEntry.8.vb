' Fills an eligibility or referral request object for one patient, payer and requesting provider
' by combining values picked on the form with a chain of single-table database lookups. GetAllData
' runs in a fixed order: search-option skip flags, then payer, then requesting provider and its
' address fallback chain, then the provider's request identifiers, then the subscriber or patient,
' then dates and service codes, then the dependent, then diagnoses, and for referral types the
' referred-to provider. Later steps reuse values written by earlier ones, so the order matters.
' Form fields such as msPayerID, msPersonID, msSubscriberPersonID and msVersion are read
' throughout, and several mb flags set here steer later segments.
Imports GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Odbc.NGEPMCDB
Imports GalraNo.Epm.Components.Odbc.MITAREXTransType
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.UI.MITAREXComboEx

Partial Friend Class frmNewReferralEntry
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    ''' <summary>
    ''' Returns True once every step has run, and False when a lookup cannot supply required
    ''' provider data or a runtime error occurs; in both failure cases a message is shown first.
    ''' sType "E" adds eligibility dates and diagnoses, while "N" and "V" add referral event dates
    ''' and referred-to provider data. oBatchInfo is filled in place for the caller.
    ''' </summary>
    Private Function GetAllData(ByRef sType As String, ByRef oBatchInfo As Rts.MITAREXBatchInfo) As Boolean
        Dim llRowCount As Integer
        ' Query results land here as (column, row), both starting at 1, so laResults(3, 1) is the
        ' third listed column of the first row. Each new query replaces the array, so a value must
        ' be read before the next DBLoadArray call.
        Dim laResults(,) As String
        Dim llRow As Integer
        Dim lbDataFound As Boolean
        Dim loTransType As MITAREXTransType
        Dim llCounter As Integer
        Dim lsResourceID As String
        Dim llStatus As Int16
        Dim lsPayerID As String
        Dim lsPayerDesc As String
        Dim loSel As List(Of MITAREXComboEx.NGComboExItem)
        Dim lsDate As String
        Dim lsValue As String
        Dim lsFunctionalCode As String
        Dim lsProviderLocationID As String
        Dim llNbrRows As Int16
        Dim lsRelationship As String
        Dim lsPatientPolicyNumber As String
        Dim lsReferToID As String
        ' Holds a label for the step now running. The error handler appends it to the error text,
        ' so a failure report names the last section reached.
        Dim loSb As New System.Text.StringBuilder(String.Empty) 'Debug variable
        On Error GoTo ErrorHandler

        loSb.Clear().Append("  Section :-  getting IDs from combo boxes ")
        ' Each combo value is read from a fixed column of the selected row: rendering column 1
        ' gives the provider id and location column 2 gives the location id. The insurance combo
        ' supplies the person-payer id in column 4 and a payer id in column 1.
        lsResourceID = mcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex)
        ' msNetworkPayerID is a form field, not a local, and the patient-policy and
        ' subscriber-policy queries below read it.
        msNetworkPayerID = mcMisc.MMGetCurrentComboValue(cboInsurances, 4, cboInsurances.ListIndex) 'should be person_payr id for insurance recorded in table
        lsProviderLocationID = mcMisc.MMGetCurrentComboValue(cboRendLocation, 2, cboRendLocation.ListIndex)
        ' lsPayerID from the combo is used only in the requesting provider's
        ' provider_practice_payers lookups; every other payer filter uses the form field
        ' msPayerID.
        lsPayerID = mcMisc.MMGetCurrentComboValue(cboInsurances, 1, cboInsurances.ListIndex)

        ' Starts empty so that, for types other than "E", the 2100C date value written later is an
        ' empty string.
        lsDate = String.Empty

        ' The alternate search option decides which subscriber identifiers go out. Option 0 sends
        ' the member id and drops names and birth date. Option 1 sends everything. Option 2 drops
        ' the member id and sends names and birth date. Option 3 sends the id and names but drops
        ' birth date. When no option is checked, the flags keep whatever values they held before.
        If optAlternateSearchOptions(0).Checked Then
            mbSkip2100C_NM108 = False
            mbSkip2100C_NM109 = False
            mbSkip2100C_DMG02 = True
            mbSkip2100C_NM103 = True
            mbSkip2100C_NM104 = True
            mbSkip2100C_NM105 = True
        ElseIf optAlternateSearchOptions(1).Checked Then
            mbSkip2100C_NM108 = False
            mbSkip2100C_NM109 = False
            mbSkip2100C_DMG02 = False
            mbSkip2100C_NM103 = False
            mbSkip2100C_NM104 = False
            mbSkip2100C_NM105 = False
        ElseIf optAlternateSearchOptions(2).Checked Then
            mbSkip2100C_NM108 = True
            mbSkip2100C_NM109 = True
            mbSkip2100C_DMG02 = False
            mbSkip2100C_NM103 = False
            mbSkip2100C_NM104 = False
            mbSkip2100C_NM105 = False
        ElseIf optAlternateSearchOptions(3).Checked Then
            mbSkip2100C_NM108 = False
            mbSkip2100C_NM109 = False
            mbSkip2100C_NM103 = False
            mbSkip2100C_NM104 = False
            mbSkip2100C_NM105 = False
            mbSkip2100C_DMG02 = True
        End If

        ' These identifiers go onto the request as given. Their values come from form state and
        ' the combos read above, before any lookup runs.
        oBatchInfo.PersonID = msPersonID
        oBatchInfo.ResourceID = lsResourceID
        oBatchInfo.PayerID = msPayerID
        oBatchInfo.PersonPayerID = msNetworkPayerID
        oBatchInfo.InsuredPersonID = msSubscriberPersonID
        oBatchInfo.LocationID = lsProviderLocationID

        loSb.Clear().Append("  Section :-  Preparing Select transaction on  payer_mstr")
        ' One transaction object is reused for every query below. Init is called before each use
        ' so that columns or where clauses from the previous query do not carry over.
        loTransType = New MITAREXTransType
        laResults = Nothing
        With loTransType
            .Init()
            .Trans = "Select"
            .Table = "payer_mstr"
            .Columns = "payer_name"
            ' Each value placed in a where clause has its single quotes doubled, so a value such
            ' as O'Neil stays inside the quoted literal. The same pattern is repeated for every
            ' query in this method.
            .Where = " where payer_id = '" & Replace(msPayerID, "'", "''") & "'"
        End With
        loSb.Clear().Append("  Section :-  Processing Select transaction on  payer_mstr ")
        llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
        ' The payer name is used only when exactly one payer_mstr row matches. With zero or
        ' several rows, the name, entity code and type stay unset, but the payer id qualifier and
        ' id below are still written.
        If llRowCount = 1 Then    '-- Trap Error
            oBatchInfo.Seg2100A_NM1(1) = "PR"
            oBatchInfo.Seg2100A_NM1(3) = UCase(Trim(laResults(1, 1)))
            oBatchInfo.Seg2100A_NM1(2) = "2"
        End If

        ' The payer identifier is written whether or not the name lookup succeeded.
        oBatchInfo.Seg2100A_NM1(8) = "PI"
        oBatchInfo.Seg2100A_NM1(9) = msPayerID

        loSb.Clear().Append("  Section :-  Preparing select transaction on  provider_mstr")
        With loTransType
            .Init()
            .Trans = "Select"
            .Table = "provider_mstr"
            .Columns = "last_name, first_name, middle_name, provider_id, phone, fax, email_address, national_provider_id "
            .Where = " where provider_id = '" & Replace(lsResourceID, "'", "''") & "'"
        End With
        loSb.Clear().Append("  Section :-  Processing select transaction on  provider_mstr")
        llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
        ' Provider name fields come from columns 1 to 3 (last, first, middle). Entity type "2" is
        ' only a starting value, and the provider_elig_ref_scp_mstr lookup below may replace it.
        If llRowCount = 1 Then    '-- Trap Error
            oBatchInfo.Seg2100B_NM1(1) = ngProvider
            oBatchInfo.Seg2100B_NM1(2) = "2"
            oBatchInfo.Seg2100B_NM1(3) = UCase(Trim(laResults(1, 1)))
            oBatchInfo.Seg2100B_NM1(4) = UCase(Trim(laResults(2, 1)))
            oBatchInfo.Seg2100B_NM1(5) = UCase(Trim(laResults(3, 1)))

            ' The NPI must be at least two characters after trimming to be used; a blank or
            ' single-character value leaves NM1 elements 8 and 9 unset. The later check at the
            ' identifier lookup depends on these two elements.
            If Len(UCase(Trim(laResults(8, 1)))) > 1 Then 'if there is no NPI then there is nothing
                oBatchInfo.Seg2100B_NM1(8) = ngNPI
                oBatchInfo.Seg2100B_NM1(9) = UCase(Trim(laResults(8, 1)))
            End If

            ' A contact segment is built only when a phone number exists and PER is not
            ' suppressed. Its name is "LAST, FIRST MIDDLE", built from the NM1 values just set.
            ' For example, SMITH, JOHN A gives "SMITH, JOHN A".
            If Len(UCase(Trim(laResults(5, 1)))) > 0 And mbSkip2100B_PER_All = False Then
                oBatchInfo.Seg2100B_PER(2) = oBatchInfo.Seg2100B_NM1(3) & ", " & oBatchInfo.Seg2100B_NM1(4) & " " & oBatchInfo.Seg2100B_NM1(5)
                oBatchInfo.Seg2100B_PER(3) = "TE"
                oBatchInfo.Seg2100B_PER(4) = UCase(Trim(laResults(5, 1)))
            End If
        End If

        loSb.Clear().Append("  Section :-  preparing select transaction on  practice")
        With loTransType
            .Init()
            .Trans = "Select"
            .Table = "practice"
            .Columns = "practice_name"
            .Where = " where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        End With
        loSb.Clear().Append("  Section :-  Processing select transaction on  practice")
        llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
        If llRowCount = 1 Then    '-- Trap Error
            lsPayerDesc = Microsoft.VisualBasic.Left(UCase(Trim(laResults(1, 1))), 30)
        End If

        ' The create_referral_ind flag is read for this practice and payer.
        loSb.Clear().Append("  Section :-  Preparing select transaction on  practice_payers")
        With loTransType
            .Init()
            .Trans = "Select"
            .Table = "practice_payers"
            .Columns = "create_referral_ind"
            .Where = " where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and payer_id = '" &
                     Replace(msPayerID, "'", "''") & "'"
        End With
        loSb.Clear().Append("  Section :-  Processing select transaction on  practice_payers")
        llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
        If llRowCount = 1 Then    '-- Trap Error
            ' The flag is set only by a single row whose value, trimmed and upper-cased, is "Y";
            ' "y " also counts. Any other value, no row, or several rows gives False.
            mbCreateReferral = IIf(UCase(Trim(laResults(1, 1))) = "Y", True, False)
        Else
            mbCreateReferral = False
        End If

        ' The requesting provider's address is resolved through a chain of lookups, each needing
        ' exactly one row. The order is: payer plus location, then payer plus default location,
        ' then default payer plus location, then default payer plus default location, then the
        ' provider's own record, then the practice. Zero or multiple matches at a step fall
        ' through to the next.
        loSb.Clear().Append("  Section :-  Preparing select transaction on  provider_practice_payers")
        With loTransType
            .Init()
            .Trans = "Select"
            .Table = "provider_practice_payers"
            .Columns = "address_line_1 , address_line_2, city, state, zip, country_id, provider_nbr"
            .Where = " where provider_id = '" & Replace(lsResourceID, "'", "''") & "' and  practice_id = '" &
                     Replace(mcMisc.PracticeID, "'", "''") & "' and payer_id = '" & Replace(lsPayerID, "'", "''") & "'"

            ' The location filter is added only when a location is selected. With no location, the
            ' first lookup matches on provider, practice and payer alone.
            If Len(Trim(lsProviderLocationID)) > 0 Then
                .Where = .Where & " and location_id = '" & Replace(lsProviderLocationID, "'", "''") & "'"
            End If

        End With
        loSb.Clear().Append("  Section :-  Processing select transaction on  provider_practice_payers")
        llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
        ' Address columns 1 to 5 fill N3 (two street lines) and N4 (city, state, zip). Country and
        ' provider number are selected but not read here.
        If llRowCount = 1 Then    '-- Trap Error
            oBatchInfo.Seg2100B_N3(1) = UCase(Trim(laResults(1, 1)))
            oBatchInfo.Seg2100B_N3(2) = UCase(Trim(laResults(2, 1)))
            oBatchInfo.Seg2100B_N4(1) = UCase(Trim(laResults(3, 1)))
            oBatchInfo.Seg2100B_N4(2) = UCase(Trim(laResults(4, 1)))
            oBatchInfo.Seg2100B_N4(3) = UCase(Trim(laResults(5, 1)))
        Else
            loSb.Clear().Append("  Section :-  Preparing select transaction on  provider_practice_payers")
            With loTransType
                .Init()
                .Trans = "Select"
                .Table = "provider_practice_payers"
                .Columns = "address_line_1 , address_line_2, city, state, zip, country_id, provider_nbr"
                ' This second attempt drops the selected location and takes the row flagged as the
                ' default location for this payer.
                .Where = " where provider_id = '" & Replace(lsResourceID, "'", "''") & "' and  practice_id = '" &
                         Replace(mcMisc.PracticeID, "'", "''") & "' and payer_id = '" & Replace(lsPayerID, "'", "''") &
                         "' and default_location_ind = 'Y'"
            End With
            loSb.Clear().Append("  Section :-  Processing select transaction on  provider_practice_payers")
            llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
            If llRowCount = 1 Then    '-- Trap Error
                oBatchInfo.Seg2100B_N3(1) = UCase(Trim(laResults(1, 1)))
                oBatchInfo.Seg2100B_N3(2) = UCase(Trim(laResults(2, 1)))
                oBatchInfo.Seg2100B_N4(1) = UCase(Trim(laResults(3, 1)))
                oBatchInfo.Seg2100B_N4(2) = UCase(Trim(laResults(4, 1)))
                oBatchInfo.Seg2100B_N4(3) = UCase(Trim(laResults(5, 1)))
            Else
                loSb.Clear().Append("  Section :-  Preparing select transaction on  provider_practice_payers")
                With loTransType
                    .Init()
                    .Trans = "Select"
                    .Table = "provider_practice_payers"
                    .Columns = "address_line_1 , address_line_2, city, state, zip, country_id, provider_nbr"
                    ' This third attempt drops the payer and takes the provider's default-payer
                    ' row, again limited to the selected location when there is one.
                    .Where = " where provider_id = '" & Replace(lsResourceID, "'", "''") & "' and  practice_id = '" &
                             Replace(mcMisc.PracticeID, "'", "''") & "' and  default_payer_ind = 'Y'"
                    If Len(Trim(lsProviderLocationID)) > 0 Then
                        .Where = .Where & " and location_id = '" & Replace(lsProviderLocationID, "'", "''") & "'"
                    End If
                End With
                loSb.Clear().Append("  Section :-  Processing select transaction on  provider_practice_payers")
                llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
                If llRowCount = 1 Then    '-- Trap Error
                    oBatchInfo.Seg2100B_N3(1) = UCase(Trim(laResults(1, 1)))
                    oBatchInfo.Seg2100B_N3(2) = UCase(Trim(laResults(2, 1)))
                    oBatchInfo.Seg2100B_N4(1) = UCase(Trim(laResults(3, 1)))
                    oBatchInfo.Seg2100B_N4(2) = UCase(Trim(laResults(4, 1)))
                    oBatchInfo.Seg2100B_N4(3) = UCase(Trim(laResults(5, 1)))
                Else
                    With loTransType
                        .Init()
                        .Trans = "Select"
                        .Table = "provider_practice_payers"
                        .Columns = "address_line_1 , address_line_2, city, state, zip, country_id, provider_nbr"
                        ' This fourth attempt uses neither payer nor selected location: it wants
                        ' the single row that is both default payer and default location.
                        .Where = " where provider_id = '" & Replace(lsResourceID, "'", "''") & "' and  practice_id = '" &
                                 Replace(mcMisc.PracticeID, "'", "''") & "' and default_payer_ind = 'Y' and default_location_ind = 'Y'"
                    End With
                    loSb.Clear().Append("  Section :-  Processing select transaction on  provider_mstr")
                    llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
                    If llRowCount = 1 Then    '-- Trap Error
                        oBatchInfo.Seg2100B_N3(1) = UCase(Trim(laResults(1, 1)))
                        oBatchInfo.Seg2100B_N3(2) = UCase(Trim(laResults(2, 1)))
                        oBatchInfo.Seg2100B_N4(1) = UCase(Trim(laResults(3, 1)))
                        oBatchInfo.Seg2100B_N4(2) = UCase(Trim(laResults(4, 1)))
                        oBatchInfo.Seg2100B_N4(3) = UCase(Trim(laResults(5, 1)))
                    Else
                        'if not found person_practice location or address
                        With loTransType
                            .Init()
                            .Trans = "Select"
                            .Table = "provider_mstr"
                            .Columns = "address_line_1 , address_line_2, city, state, zip"
                            ' The provider master row is used only when its first address line is
                            ' non-empty, so a provider with a blank address falls through to the
                            ' practice address.
                            .Where = " where provider_id = '" & Replace(lsResourceID, "'", "''") & "' and len(address_line_1) > 0"
                        End With
                        loSb.Clear().Append("  Section :-  Processing select transaction on  provider_mstr")
                        llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
                        If llRowCount = 1 Then    '-- Trap Error
                            oBatchInfo.Seg2100B_N3(1) = UCase(Trim(laResults(1, 1)))
                            oBatchInfo.Seg2100B_N3(2) = UCase(Trim(laResults(2, 1)))
                            oBatchInfo.Seg2100B_N4(1) = UCase(Trim(laResults(3, 1)))
                            oBatchInfo.Seg2100B_N4(2) = UCase(Trim(laResults(4, 1)))
                            oBatchInfo.Seg2100B_N4(3) = UCase(Trim(laResults(5, 1)))
                        Else
                            'If not found person info look in practice.
                            With loTransType
                                .Init()
                                .Trans = "Select"
                                .Table = "practice"
                                .Columns = "address_line_1 , address_line_2, city, state, zip"
                                ' The practice address is the last source tried and is also
                                ' required to have a first address line.
                                .Where = " where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and len(address_line_1) > 0"
                            End With
                            loSb.Clear().Append("  Section :-  Processing select transaction on  practice")
                            llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount,
                                                                         Nothing))
                            If llRowCount = 1 Then    '-- Trap Error
                                oBatchInfo.Seg2100B_N3(1) = UCase(Trim(laResults(1, 1)))
                                oBatchInfo.Seg2100B_N3(2) = UCase(Trim(laResults(2, 1)))
                                oBatchInfo.Seg2100B_N4(1) = UCase(Trim(laResults(3, 1)))
                                oBatchInfo.Seg2100B_N4(2) = UCase(Trim(laResults(4, 1)))
                                oBatchInfo.Seg2100B_N4(3) = UCase(Trim(laResults(5, 1)))
                            Else
                                ' When no source yields a usable address, the method stops with
                                ' False after showing which provider failed. The later segments
                                ' are then left as they were.
                                mcMisc.ShowMessageBox("Unable to determine address information for requesting provider (" &
                                                      cboRendering.Text & ")." & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Critical, "")
                                GetAllData = False
                                GoTo GetAllDataExit
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' The identifier row is chosen by role: eligibility mode looks for rows typed "receiver",
        ' and every other mode looks for "requester".
        If meNewReferralMode = EligRefSearchType.ngEligRefEligibility Then
            lsFunctionalCode = "receiver"
        Else
            lsFunctionalCode = "requester"
        End If
        With loTransType
            .Init()
            .Trans = "SELECT"
            .Table = "provider_elig_ref_scp_mstr"
            .Columns =
                "id_code, id_code_qual, ref_id_code1, ref_id_code_qual1, entity_type, ref_id_code_qual2, ref_id_code2, ref_id_code_qual3, ref_id_code3, ref_id_code_qual4, ref_id_code4, prv_id_code_qual, prv_id_code "
            ' The filter uses the form's msPayerID, not the combo-derived lsPayerID used in the
            ' address lookups.
            .Where = "WHERE provider_id = '" & Replace(lsResourceID, "'", "''") & "' AND payer_id = '" & Replace(msPayerID, "'", "''") & "' AND elig_ref_type = '" & lsFunctionalCode & "'"
        End With
        loSb.Clear().Append("  Section :-  Processing select transaction on  provider_elig_ref_scp_mstr")
        llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))

        loSb.Clear().Append("  Section :-  Receiver Entity ID code and Qualifier are currently hard coded")
        ' The 2010E entity code is set to the provider value for every request type; the "V"
        ' branch for 4010 later replaces it with "SJ".
        oBatchInfo.Seg2010E_NM1(1) = ngProvider


        ' Unlike most lookups here, any positive row count is accepted, and only the first row is
        ' read. Columns map as 1 id code, 2 its qualifier, 3/4 first reference id and qualifier, 5
        ' entity type, 6 to 11 three more qualifier/id pairs, and 12/13 provider-id qualifier and
        ' code.
        If llRowCount > 0 Then   '-- Trap Error
            ' The entity type from this table replaces the "2" written during the provider_mstr
            ' step.
            oBatchInfo.Seg2100B_NM1(2) = UCase(Trim(laResults(5, 1)))
            ' REF element 1 takes the qualifier in column 4 and element 2 the id in column 3. Note
            ' that the first pair's columns are listed id first, the reverse of pairs 2 to 4.
            oBatchInfo.Seg2100B_REF(1) = UCase(Trim(laResults(4, 1)))
            oBatchInfo.Seg2100B_REF(2) = UCase(Trim(laResults(3, 1)))
            oBatchInfo.Seg2100B_REF1(1) = UCase(Trim(laResults(6, 1)))
            oBatchInfo.Seg2100B_REF1(2) = UCase(Trim(laResults(7, 1)))
            oBatchInfo.Seg2100B_REF2(1) = UCase(Trim(laResults(8, 1)))
            oBatchInfo.Seg2100B_REF2(2) = UCase(Trim(laResults(9, 1)))
            oBatchInfo.Seg2100B_REF3(1) = UCase(Trim(laResults(10, 1)))
            oBatchInfo.Seg2100B_REF3(2) = UCase(Trim(laResults(11, 1)))
            ' The id code and qualifier replace the NPI values only when non-blank. A blank column
            ' keeps the NPI written from provider_mstr.
            If Len(Trim(laResults(2, 1))) > 0 Then
                oBatchInfo.Seg2100B_NM1(8) = UCase(Trim(laResults(2, 1)))
            End If
            If Len(Trim(laResults(1, 1))) > 0 Then
                oBatchInfo.Seg2100B_NM1(9) = UCase(Trim(laResults(1, 1)))
            End If
            If Len(Trim(laResults(12, 1))) And Len(Trim(laResults(13, 1))) Then
                oBatchInfo.Seg2100B_PRV(1) = UCase(Trim(laResults(12, 1)))
                ' The PRV element 2 qualifier depends on version: 4010 uses the mutually defined
                ' code and other versions use the provider-id qualifier constant.
                If msVersion = ng4010 Then
                    oBatchInfo.Seg2100B_PRV(2) = ngMutuallyDefined
                Else
                    oBatchInfo.Seg2100B_PRV(2) = ngProvID_Qualifier
                End If
                oBatchInfo.Seg2100B_PRV(3) = UCase(Trim(laResults(13, 1)))
            End If

        Else
            ' Without an identifier row, the request can still go out only if the NPI step filled
            ' both NM1 element 8 and element 9. Otherwise the method stops with False and names
            ' the provider and payer.
            loSb.Clear().Append("  Section :-  Checking for Seg2100B_NM18,9.Length ")
            ' NM1(8) is Nothing when the NPI step never ran, for example when provider_mstr did
            ' not return exactly one row or the NPI was too short. That case is reported the same
            ' way as empty elements.
            If oBatchInfo.Seg2100B_NM1(8) IsNot Nothing Then
                If (oBatchInfo.Seg2100B_NM1(8).Length = 0) Or (oBatchInfo.Seg2100B_NM1(9).Length = 0) Then
                    mcMisc.ShowMessageBox("Requesting provider (" & cboRendering.Text & ") not found in table for payer (" &
                                          oBatchInfo.Seg2100A_NM1(3) & ")." & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Critical, "")
                    GetAllData = False
                    GoTo GetAllDataExit
                End If
            Else
                mcMisc.ShowMessageBox("Requesting provider (" & cboRendering.Text & ") not found in table for payer (" &
                                      oBatchInfo.Seg2100A_NM1(3) & ")." & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Critical, "")
                GetAllData = False
                GoTo GetAllDataExit
            End If
        End If

        loSb.Clear().Append("  Section :-  22 SEGMENT  SUBSCRIBER")


        ' A patient-specific policy number is looked up only for payers whose master row has both
        ' disp_override_pol_nbr_ind and elec_pat_as_sub_ind set to 'Y'. The row must also match
        ' this patient, person-payer, payer and subscriber.
        lbDataFound = False
        lsPatientPolicyNumber = String.Empty


        With loTransType
            .Init()
            .Trans = "SELECT"
            .Table = "person_payers_pat_pol_nbrs np, payer_mstr pm "
            .Columns = "np.patient_policy_nbr"
            .Where = "WHERE np.person_id = '" & Replace(msPersonID, "'", "''") & "' AND np.person_payer_id = '" & Replace(msNetworkPayerID, "'", "''") & "' AND np.payer_id = '" & Replace(msPayerID, "'", "''") & "' AND np.insured_person_id = '" & Replace(msSubscriberPersonID, "'", "''") & "' AND np.payer_id = pm.payer_id AND pm.disp_override_pol_nbr_ind = 'Y' AND pm.elec_pat_as_sub_ind = 'Y'"
        End With

        loSb.Clear().Append("  Section :-  Processing trasaction on person_payers_pat_pol_nbrs np, payer_mstr pm ")
        llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
        ' Exactly one row supplies the patient's own policy number. Several rows show a
        ' data-integrity message but do not stop the method; lbDataFound stays False, so the
        ' subscriber path below is taken.
        If llRowCount = 1 Then    '-- Trap Error
            lsPatientPolicyNumber = Trim(laResults(1, 1))
            lbDataFound = True
        ElseIf llRowCount > 1 Then    '-- Trap Error
            mcMisc.ShowMessageBox("Data Integrity Issue: Patient has more than one Patient Policy Number records based on the same payer.  PersonID = " & msPersonID & "." & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Critical, "")
        ElseIf llRowCount = 0 Then  'There is not a patient policy number for this payer
        End If

        ' And binds tighter than Or, so this reads as (patient is not the subscriber, a policy
        ' number exists, and a row was found) or dependent loop skipped. When true, the patient is
        ' sent as the subscriber with relationship "99", and the dependent loop is not filled.
        If msSubscriberPersonID <> msPersonID And lsPatientPolicyNumber <> vbNullString And lbDataFound Or mbSkip2000D_All Then
            mbSendDependentInfo = False

            If Not mbSkip2100C_NM108 Then
                oBatchInfo.Seg2100C_NM1(8) = "MI"
            End If

            If Not mbSkip2100C_NM109 Then
                ' laResults still holds the policy-number query here, so column 1 row 1 is the
                ' patient's own policy number used as the member id.
                oBatchInfo.Seg2100C_NM1(9) = UCase(Trim(laResults(1, 1)))
            End If

            With loTransType
                .Init()
                .Trans = "Select"
                ' The person row is left-joined to the person_payer row for this payer and to the
                ' country list entry. Several payer rows can therefore come back for one person.
                .Table = "person p left join person_payer pp on p.person_id = pp.person_id and pp.payer_id = '" & Replace(msPayerID, "'", "''") & "' left join mstr_lists on mstr_lists.mstr_list_item_id = p.country_id and mstr_list_type = 'country' "
                .Columns =
                    "p.address_line_1, p.address_line_2, p.city, p.state, p.zip, p.last_name, p.first_name, p.middle_name, mstr_list_item_desc, p.date_of_birth, p.sex, p.ssn, p.person_nbr, pp.group_nbr, pp.plan_nbr, pp.person_payer_id"
                .Where = " where p.person_id = '" & Replace(msPersonID, "'", "''") & "'"
            End With
            'overwrite records in laReults with updated values
            loSb.Clear().Append("  Section :-  Processing trasaction on person left join mstr_lists ")
            llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
            ' Column 16 is pp.person_payer_id in this column list. The call receives llRowCount by
            ' reference, and the single-row test below uses it afterward.
            FilterByPersonPayerID(laResults, 16, llRowCount)
            If llRowCount = 1 Then    '-- Trap Error
                oBatchInfo.Seg2100C_TRN(1) = "1"
                ' The person number is left-padded with zeros to ten characters as the trace
                ' reference. For example, 4521 becomes 0000004521. A number longer than ten keeps
                ' only its last ten characters.
                oBatchInfo.Seg2100C_TRN(2) = Microsoft.VisualBasic.Right("0000000000" & UCase(Trim(laResults(13, 1))), 10)
                oBatchInfo.Seg2100C_TRN(3) = "9GALRANOEP"
                oBatchInfo.Seg2100C_N3(1) = UCase(Trim(laResults(1, 1)))
                oBatchInfo.Seg2100C_N3(2) = UCase(Trim(laResults(2, 1)))
                oBatchInfo.Seg2100C_N4(1) = UCase(Trim(laResults(3, 1)))
                oBatchInfo.Seg2100C_N4(2) = UCase(Trim(laResults(4, 1)))
                oBatchInfo.Seg2100C_N4(3) = UCase(Trim(laResults(5, 1)))
                ' Column 9 is the country description from the joined list, placed in the fourth
                ' N4 element.
                oBatchInfo.Seg2100C_N4(4) = UCase(Trim(laResults(9, 1)))

                oBatchInfo.Seg2100C_NM1(1) = "IL"
                oBatchInfo.Seg2100C_NM1(2) = "1"
                oBatchInfo.Seg2100C_NM1(3) = UCase(Trim(laResults(6, 1)))
                oBatchInfo.Seg2100C_NM1(4) = UCase(Trim(laResults(7, 1)))
                oBatchInfo.Seg2100C_NM1(5) = UCase(Trim(laResults(8, 1)))

                oBatchInfo.Seg2100C_DMG(2) = UCase(Trim(laResults(10, 1)))
                oBatchInfo.Seg2100C_DMG(3) = UCase(Trim(laResults(11, 1)))

                ' The REF id follows the qualifier already on oBatchInfo: SY takes the SSN (column
                ' 12), 6P takes group_nbr (column 14), and 18 takes plan_nbr (column 15). Any
                ' other qualifier leaves REF element 2 unchanged.
                If mbSkip2100C_REF_All = False Then
                    lsValue = oBatchInfo.Seg2100C_REF(1)
                    If lsValue = "SY" Then
                        oBatchInfo.Seg2100C_REF(2) = Trim(laResults(12, 1))
                    ElseIf lsValue = "6P" Then
                        oBatchInfo.Seg2100C_REF(2) = Trim(laResults(14, 1))
                    ElseIf lsValue = "18" Then
                        oBatchInfo.Seg2100C_REF(2) = Trim(laResults(15, 1)) 'Tight ref to lsValue value
                    End If
                End If

                mbSendDependentInfo = False
                oBatchInfo.Relationship = "99"
                ' The INS segment is filled only for versions other than 5010 and only when INS is
                ' not suppressed. It marks the subscriber as the insured person with relationship
                ' code 18.
                If msVersion <> ng5010 And Not mbSkip2100C_INS_All Then
                    oBatchInfo.Seg2100C_INS(1) = "Y"
                    oBatchInfo.Seg2100C_INS(2) = "18"
                    oBatchInfo.Seg2100C_INS(17) = "1"
                End If
                ' Called after the name and birth date fields are set, so whatever the override
                ' does is applied to the values written above.
                OverrideNameDOBFeature(oBatchInfo)
            End If
        Else
            ' Within this Else, mbSkip2000D_All is already False because the condition above would
            ' otherwise have been true, so only patient equals subscriber selects this branch. A
            ' different subscriber sets mbSendDependentInfo so the dependent section below runs.
            If msSubscriberPersonID = msPersonID Or mbSkip2000D_All Then
                mbSendDependentInfo = False
                oBatchInfo.Relationship = "99"
                If msVersion <> ng5010 And Not mbSkip2100C_INS_All Then
                    oBatchInfo.Seg2100C_INS(1) = "Y"
                    oBatchInfo.Seg2100C_INS(2) = "18"
                    oBatchInfo.Seg2100C_INS(17) = "1"
                End If

                oBatchInfo.Seg2110C_III(1) = GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.ngMutuallyDefined
                ' The III segment takes column 0 of the selected place-of-service override row.
                oBatchInfo.Seg2110C_III(2) = mcMisc.MMGetCurrentComboValue(cboPOSOverride, 0, cboPOSOverride.ListIndex)
            Else
                mbSendDependentInfo = True
            End If

            With loTransType
                .Init()
                .Trans = "Select"
                ' The subscriber is loaded here, not the patient. This list adds p.suffix at
                ' column 14, shifting group_nbr, plan_nbr and person_payer_id to columns 15, 16
                ' and 17.
                .Table = "person p left join person_payer pp on p.person_id = pp.person_id and pp.payer_id = '" & Replace(msPayerID, "'", "''") & "' left join mstr_lists on mstr_lists.mstr_list_item_id = p.country_id and mstr_list_type = 'country' "
                .Columns =
                    "p.address_line_1, p.address_line_2, p.city, p.state, p.zip, p.last_name, p.first_name, p.middle_name, mstr_list_item_desc,  p.date_of_birth, p.sex, p.ssn, p.person_nbr, p.suffix, pp.group_nbr, pp.plan_nbr, pp.person_payer_id"
                .Where = " where p.person_id = '" & Replace(msSubscriberPersonID, "'", "''") & "'"
            End With
            'overwrite records in laReults with updated values
            loSb.Clear().Append("  Section :-  Processing trasaction on person left join mstr_lists ")
            llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
            ' Column 17 is pp.person_payer_id for this longer column list; the subscriber branch
            ' above used 16 for the same field.
            FilterByPersonPayerID(laResults, 17, llRowCount)
            If llRowCount = 1 Then    '-- Trap Error
                'S1
                'N3
                'N4
                'Per
                ' N3 is the Street Address
                'Per is the phone numbers
                oBatchInfo.Seg2100C_TRN(1) = "1"
                oBatchInfo.Seg2100C_TRN(2) = Microsoft.VisualBasic.Right("0000000000" & UCase(Trim(laResults(13, 1))),
                                                                         10)
                oBatchInfo.Seg2100C_TRN(3) = "9GALRANOEP"
                oBatchInfo.Seg2100C_N3(1) = UCase(Trim(laResults(1, 1)))
                oBatchInfo.Seg2100C_N3(2) = UCase(Trim(laResults(2, 1)))
                oBatchInfo.Seg2100C_N4(1) = UCase(Trim(laResults(3, 1)))
                oBatchInfo.Seg2100C_N4(2) = UCase(Trim(laResults(4, 1)))
                oBatchInfo.Seg2100C_N4(3) = UCase(Trim(laResults(5, 1)))

                oBatchInfo.Seg2100C_NM1(1) = "IL"
                oBatchInfo.Seg2100C_NM1(2) = "1"
                oBatchInfo.Seg2100C_N4(4) = UCase(Trim(laResults(9, 1)))

                ' Names, suffix and demographics are copied by search option. Option 0 copies none
                ' of them. Options 1 and 2 copy last, first and middle name, suffix, birth date
                ' and sex. Option 3 copies names and suffix without birth date and sex.
                If optAlternateSearchOptions(0).Checked Then
                    '*Alternate=Subscriber information Only
                    'subscriber information must be the subscribers NOT dependnet
                    'Last Name First Name Middle Name Zip DOB Gender Relationship
                ElseIf optAlternateSearchOptions(1).Checked Then
                    '*Alternate=Subscriber information and DO
                    'we should send suffix of the dependent ifit has a value and the
                    'check list is being sent
                    'Subscriber/Dependent flag is always O or Other for Dependent (so it is never set to a value)

                    oBatchInfo.Seg2100C_NM1(3) = UCase(Trim(laResults(6, 1)))
                    oBatchInfo.Seg2100C_NM1(4) = UCase(Trim(laResults(7, 1)))
                    oBatchInfo.Seg2100C_NM1(5) = UCase(Trim(laResults(8, 1)))
                    oBatchInfo.Seg2100C_NM1(7) = UCase(Trim(laResults(14, 1)))
                    oBatchInfo.Seg2100C_DMG(2) = UCase(Trim(laResults(10, 1)))
                    oBatchInfo.Seg2100C_DMG(3) = UCase(Trim(laResults(11, 1)))

                ElseIf optAlternateSearchOptions(2).Checked Then
                    '*Alternate=Dependent information Only
                    'Only Dependents last Name First Name Middle Name Suffix Zipt dOB Gender Releatinship

                    oBatchInfo.Seg2100C_NM1(3) = UCase(Trim(laResults(6, 1)))
                    oBatchInfo.Seg2100C_NM1(4) = UCase(Trim(laResults(7, 1)))
                    oBatchInfo.Seg2100C_NM1(5) = UCase(Trim(laResults(8, 1)))
                    oBatchInfo.Seg2100C_NM1(7) = UCase(Trim(laResults(14, 1)))
                    oBatchInfo.Seg2100C_DMG(2) = UCase(Trim(laResults(10, 1)))
                    oBatchInfo.Seg2100C_DMG(3) = UCase(Trim(laResults(11, 1)))
                ElseIf optAlternateSearchOptions(3).Checked Then
                    '*Alternate=Dependent information except Birthdate and Gender
                    'Only Dependents last Name First Name Middle Name Suffix Zipt
                    'Reports all records according to value in the scenario file

                    oBatchInfo.Seg2100C_NM1(3) = UCase(Trim(laResults(6, 1)))
                    oBatchInfo.Seg2100C_NM1(4) = UCase(Trim(laResults(7, 1)))
                    oBatchInfo.Seg2100C_NM1(5) = UCase(Trim(laResults(8, 1)))

                    oBatchInfo.Seg2100C_NM1(7) = UCase(Trim(laResults(14, 1)))

                End If

                ' Same qualifier rule as the patient branch but with shifted columns: SY is column
                ' 12, 6P is column 15 and 18 is column 16, because suffix occupies column 14 here.
                ' This must run before the policy query below, which replaces laResults.
                If mbSkip2100C_REF_All = False Then
                    lsValue = oBatchInfo.Seg2100C_REF(1)
                    If lsValue = "SY" Then
                        oBatchInfo.Seg2100C_REF(2) = Trim(laResults(12, 1))
                    ElseIf lsValue = "6P" Then
                        oBatchInfo.Seg2100C_REF(2) = Trim(laResults(15, 1))
                    ElseIf lsValue = "18" Then
                        oBatchInfo.Seg2100C_REF(2) = Trim(laResults(16, 1))
                    End If
                End If

                'subs Pat Policy Nmbr
                With loTransType
                    .Init()
                    .Trans = "Select"
                    ' The subscriber's policy number is read from person_payer for the selected
                    ' person-payer id. The result is used as the member id whenever NM1 element 9
                    ' is not skipped.
                    .Table = "person_payer"
                    .Columns = "policy_nbr"
                    .Where = " where person_payer_id = '" &
                             Replace(msNetworkPayerID, "'", "''") & "' and person_id = '" & Replace(msSubscriberPersonID, "'", "''") & "'"
                End With

                llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
                If Not mbSkip2100C_NM108 Then
                    oBatchInfo.Seg2100C_NM1(8) = "MI"
                End If

                If Not mbSkip2100C_NM109 Then
                    ' laResults now holds only the policy_nbr column. When no row came back, this
                    ' read depends on what DBLoadArray leaves in the array.
                    oBatchInfo.Seg2100C_NM1(9) = UCase(Trim(laResults(1, 1)))
                End If
                OverrideNameDOBFeature(oBatchInfo)
            End If


        End If

        ' Eligibility requests get a date qualifier by version: 5010 uses the plan date code and
        ' other versions the service date code. The dependent copy is set only when the dependent
        ' loop is not skipped.
        If sType = "E" Then
            If msVersion = ng5010 Then
                oBatchInfo.Seg2100C_DTP(1) = ngPlanDate
                If Not mbSkip2000D_All Then
                    oBatchInfo.Seg2100D_DTP(1) = ngPlanDate
                End If
            Else
                oBatchInfo.Seg2100C_DTP(1) = ngServiceDate
                If Not mbSkip2000D_All Then
                    oBatchInfo.Seg2100D_DTP(1) = ngServiceDate
                End If
            End If

            If optDateRange(0).Checked = True Then
                ' A single date of service is formatted with the database date format and marked
                ' with the single-date format code.
                lsDate = mcODBC.DBFormat(dcbDateOfService.CtlText, DBFormatDate, False)
                oBatchInfo.Seg2100C_DTP(2) = ngSingleDateFormat
                If Not mbSkip2000D_All Then
                    oBatchInfo.Seg2100D_DTP(2) = ngSingleDateFormat
                End If
            Else
                ' The formatted strings are compared as text, and the earlier one, by string
                ' order, is placed first. For example, thru 20240105 and from 20240110 become
                ' "20240105-20240110". Equal dates take the Else branch, which produces the same
                ' string.
                If mcODBC.DBFormat(dcbFromDate.CtlText, DBFormatDate, False) < mcODBC.DBFormat(dcbThruDate.CtlText, DBFormatDate, False) Then
                    lsDate = mcODBC.DBFormat(dcbFromDate.CtlText, DBFormatDate, False) & "-" & mcODBC.DBFormat(dcbThruDate.CtlText, DBFormatDate, False)
                Else
                    lsDate = mcODBC.DBFormat(dcbThruDate.CtlText, DBFormatDate, False) & "-" & mcODBC.DBFormat(dcbFromDate.CtlText, DBFormatDate, False)
                End If
                oBatchInfo.Seg2100C_DTP(2) = ngRangeDateFormat
                If Not mbSkip2000D_All Then
                    oBatchInfo.Seg2100D_DTP(2) = ngRangeDateFormat
                End If
            End If
        End If



        ' Written for every request type. For "N" and "V" types, lsDate is still the empty string
        ' from the start of the method.
        oBatchInfo.Seg2100C_DTP(3) = lsDate
        ' The combo's item list is cast to a List so FindAll can apply the
        ' TypeOfServiceFindAllSelected predicate. The matching items' TagVariant values become
        ' service type codes.
        loSel = CType(cboTypeOfService.ListItems,
                      List(Of MITAREXComboEx.NGComboExItem)).FindAll(AddressOf TypeOfServiceFindAllSelected)


        If Not loSel Is Nothing Then
            ' Codes fill EQ from index 1 upward in list order. For example, two matched items fill
            ' EQ(1) and EQ(2).
            For llCounter = 0 To loSel.Count - 1
                oBatchInfo.Seg2110C_EQ(CShort(llCounter + 1)) = loSel.Item(llCounter).TagVariant
            Next
        End If

        If meNewReferralMode = EligRefSearchType.ngEligRefEligibility Then
            ' With CPT4 benefits chosen in eligibility mode, EQ positions 1 to 99 are rewritten
            ' from the CPT4 list. Positions past the list length are set to Nothing, so service
            ' type codes written above do not remain. For example, three CPT4 rows fill EQ(1..3)
            ' and clear EQ(4..99); rows past the 99th are ignored.
            If _optBenefitCPT4.Checked = True Then
                oBatchInfo.EligibilityWithCPT4 = True

                For llCounter = 0 To 98
                    If llCounter < lstCPT4.ListCount Then
                        oBatchInfo.Seg2110C_EQ(CShort(llCounter + 1)) = lstCPT4.CellText(llCounter, 0)
                    Else
                        oBatchInfo.Seg2110C_EQ(CShort(llCounter + 1)) = Nothing
                    End If
                Next
            End If
        End If

        ' The dependent loop receives the same date and the service type codes from loSel, not the
        ' CPT4 codes, because the CPT4 override above only touches the 2110C list.
        If Not mbSkip2000D_All Then
            oBatchInfo.Seg2100D_DTP(3) = lsDate
            If loSel Is Nothing = False Then
                For llCounter = 0 To loSel.Count - 1
                    oBatchInfo.Seg2110D_EQ(CShort(llCounter + 1)) = loSel.Item(llCounter).TagVariant
                Next
            End If
        End If

        loSb.Clear().Append("  Section :-  23 ALL SEGMENTS  DEPENDENT ")


        ' Runs only when the subscriber branch chose to send dependent data and the dependent loop
        ' is not suppressed. The patient's own person row is read here.
        If mbSendDependentInfo = True And mbSkip2000D_All = False Then
            With loTransType
                .Init()
                .Trans = "Select"
                .Table = "person"
                ' Column order differs from the subscriber queries: names come first (1 to 3),
                ' then address (4 to 8), country_id (9), birth date (10), sex (11), ssn (12),
                ' person_nbr (13) and suffix (14).
                .Columns =
                    "last_name, first_name, middle_name, address_line_1, address_line_2, city, state, zip, country_id, date_of_birth, sex, ssn, person_nbr, suffix"
                .Where = " where person_id = '" & Replace(msPersonID, "'", "''") & "'"
            End With
            llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
            If llRowCount = 1 Then    '-- Trap Error
                oBatchInfo.Seg2100D_TRN(1) = "1"
                oBatchInfo.Seg2100D_TRN(2) = Microsoft.VisualBasic.Right("0000000000" & UCase(Trim(laResults(13, 1))),
                                                                         10)
                oBatchInfo.Seg2100D_TRN(3) = "9GALRANOEP"
                oBatchInfo.Seg2100D_NM1(3) = UCase(Trim(laResults(1, 1)))
                oBatchInfo.Seg2100D_NM1(4) = UCase(Trim(laResults(2, 1)))
                oBatchInfo.Seg2100D_NM1(5) = UCase(Trim(laResults(3, 1)))
                oBatchInfo.Seg2100D_NM1(7) = UCase(Trim(laResults(14, 1)))
                oBatchInfo.Seg2100D_N3(1) = UCase(Trim(laResults(4, 1)))
                oBatchInfo.Seg2100D_N3(2) = UCase(Trim(laResults(5, 1)))
                oBatchInfo.Seg2100D_N4(1) = UCase(Trim(laResults(6, 1)))
                oBatchInfo.Seg2100D_N4(2) = UCase(Trim(laResults(7, 1)))
                oBatchInfo.Seg2100D_N4(3) = UCase(Trim(laResults(8, 1)))
                ' The fourth N4 element here receives the raw country_id column, not a description
                ' from the country list.
                oBatchInfo.Seg2100D_N4(4) = UCase(Trim(laResults(9, 1)))
                oBatchInfo.Seg2100D_DMG(2) = UCase(Trim(laResults(10, 1)))
                oBatchInfo.Seg2100D_DMG(3) = UCase(Trim(laResults(11, 1)))

                ' Each REF element is skipped on its own flag, and the whole segment on the _All
                ' flag. The qualifier is fixed to SY, and the value is the SSN from column 12.
                If (mbSkip2100D_REF_All = False) Then
                    If (mbSkip2100D_REF01 = False) Then
                        oBatchInfo.Seg2100D_REF(1) = "SY"
                    End If

                    If (mbSkip2100D_REF02 = False) Then
                        oBatchInfo.Seg2100D_REF(2) = Trim(laResults(12, 1))
                    End If
                End If

                oBatchInfo.Seg2110D_III(1) = GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.ngMutuallyDefined
                oBatchInfo.Seg2110D_III(2) = mcMisc.MMGetCurrentComboValue(cboPOSOverride, 0, cboPOSOverride.ListIndex)
            End If

            ' Column 3 of the selected insurance row is matched against code_tables descriptions
            ' to find a relationship code.
            lsRelationship = mcMisc.MMGetCurrentComboValue(cboInsurances, 3, cboInsurances.ListIndex)

            'get relationship from code_table, may have to add new type

            With loTransType
                .Init()
                .Trans = "Select"
                .Table = "person"
                .Columns = "date_of_birth, sex, person_nbr"
                .Where = " where person_id = '" & Replace(msSubscriberPersonID, "'", "''") & "'"
            End With
            loSb.Clear().Append("  Section :-  Processing select demograhic info on person ")
            ' The subscriber's row is reread so the 2100C trace uses the subscriber's person
            ' number. This overwrites the trace written earlier, and the birth date and sex are
            ' written unless skipped.
            llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
            If llRowCount = 1 Then    '-- Trap Error
                oBatchInfo.Seg2100C_TRN(1) = "1"
                oBatchInfo.Seg2100C_TRN(2) = Microsoft.VisualBasic.Right("0000000000" & UCase(Trim(laResults(3, 1))), 10)
                oBatchInfo.Seg2100C_TRN(3) = "9GALRANOEP"
                If Not mbSkip2100C_DMG02 Then
                    oBatchInfo.Seg2100C_DMG(2) = UCase(Trim(laResults(1, 1)))
                    oBatchInfo.Seg2100C_DMG(3) = UCase(Trim(laResults(2, 1)))
                End If
            End If

            If msVersion <> ng5010 And Not mbSkip2100D_INS_All Then
                With loTransType
                    .Init()
                    .Trans = "Select"
                    .Table = "code_tables"
                    .Columns = "code"
                    .Where = " where code_type = 'relation' and description = '" & Replace(lsRelationship, "'", "''") & "'"
                End With
                loSb.Clear().Append("  Section :-  Processing select on code_tables ")
                llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
                ' The dependent INS segment is written only for non-5010 versions. Element 1 is
                ' always "N". A single matching relation code of 01 or 19 is kept, and any other
                ' code becomes the other-adult constant. With no row or several rows, "19" is
                ' used.
                oBatchInfo.Seg2100D_INS(1) = "N"
                If llRowCount = 1 Then    '-- Trap Error
                    If (Trim(laResults(1, 1)) <> "01" And Trim(laResults(1, 1)) <> "19") Then
                        oBatchInfo.Seg2100D_INS(2) = ngOtherAdult
                    Else
                        oBatchInfo.Seg2100D_INS(2) = Trim(laResults(1, 1))
                    End If
                Else
                    oBatchInfo.Seg2100D_INS(2) = "19" '19=child, 18 = self

                End If
            End If
        End If

        If sType = "E" Then
            ' For eligibility, up to eight diagnoses are taken from the list, at zero-based HI
            ' positions 0 to 7. The first entry gets the principal qualifier (ABK for column 2
            ' value "10", else BK), and later entries get ABF or BF.
            For llCounter2 As Short = 0 To lstReqDiags.ListCount - 1
                If llCounter2 < 8 Then
                    If llCounter2 = 0 Then
                        If lstReqDiags.CellText(llCounter2, 2) = "10" Then
                            oBatchInfo.Seg2000Diag_HI(llCounter2).CodeListQualifierCode = "ABK"
                        Else
                            oBatchInfo.Seg2000Diag_HI(llCounter2).CodeListQualifierCode = "BK"
                        End If
                    Else
                        If lstReqDiags.CellText(llCounter2, 2) = "10" Then
                            oBatchInfo.Seg2000Diag_HI(llCounter2).CodeListQualifierCode = "ABF"
                        Else
                            oBatchInfo.Seg2000Diag_HI(llCounter2).CodeListQualifierCode = "BF"
                        End If
                    End If
                    oBatchInfo.Seg2000Diag_HI(llCounter2).IndustryCode = lstReqDiags.CellText(llCounter2, 0)
                End If
            Next
        End If


        loSb.Clear().Append("  Section :-  24 All Segments SPECIALTY PROVIDER AKA SERVICING PROVIDER ")

        ' Referral types "N" and "V" read the referred-to provider id from column 0 of the search
        ' grid's selected row, plus the event qualifier from column 1 of its combo.
        If sType = "N" Or sType = "V" Then
            lsReferToID = mcReferringToSearch.TextMatrix(mcReferringToSearch.ListIndex, 0)
            oBatchInfo.ReferringToPhysID = lsReferToID
            msEventQualifier = mcMisc.MMGetCurrentComboValue(cboEventQualifier, 1, cboEventQualifier.ListIndex)
            ' lsDate is reset to the single date of service here, whatever range was chosen for
            ' eligibility.
            lsDate = mcODBC.DBFormat(dcbDateOfService.CtlText, DBFormatDate, False)
            ' The combo's zero-based position picks one of seven DTP slots; for example, ListIndex
            ' 2 writes DTP3. Any position outside 0 to 6, including -1 for no selection, writes no
            ' event date.
            Select Case cboEventQualifier.ListIndex + 1
                Case 1
                    oBatchInfo.Seg2000E_DTP1(1) = msEventQualifier
                    oBatchInfo.Seg2000E_DTP1(2) = ngSingleDateFormat
                    oBatchInfo.Seg2000E_DTP1(3) = lsDate
                Case 2
                    oBatchInfo.Seg2000E_DTP2(1) = msEventQualifier
                    oBatchInfo.Seg2000E_DTP2(2) = ngSingleDateFormat
                    oBatchInfo.Seg2000E_DTP2(3) = lsDate
                Case 3
                    oBatchInfo.Seg2000E_DTP3(1) = msEventQualifier
                    oBatchInfo.Seg2000E_DTP3(2) = ngSingleDateFormat
                    oBatchInfo.Seg2000E_DTP3(3) = lsDate
                Case 4
                    oBatchInfo.Seg2000E_DTP4(1) = msEventQualifier
                    oBatchInfo.Seg2000E_DTP4(2) = ngSingleDateFormat
                    oBatchInfo.Seg2000E_DTP4(3) = lsDate
                Case 5
                    oBatchInfo.Seg2000E_DTP5(1) = msEventQualifier
                    oBatchInfo.Seg2000E_DTP5(2) = ngSingleDateFormat
                    oBatchInfo.Seg2000E_DTP5(3) = lsDate
                Case 6
                    oBatchInfo.Seg2000E_DTP6(1) = msEventQualifier
                    oBatchInfo.Seg2000E_DTP6(2) = ngSingleDateFormat
                    oBatchInfo.Seg2000E_DTP6(3) = lsDate
                Case 7
                    oBatchInfo.Seg2000E_DTP7(1) = msEventQualifier
                    oBatchInfo.Seg2000E_DTP7(2) = ngSingleDateFormat
                    oBatchInfo.Seg2000E_DTP7(3) = lsDate
            End Select


            ' For a "V" request in 4010, the 2010E loop is a copy of the requesting provider built
            ' above: name, id qualifier and id, and address, with entity code "SJ". Every other
            ' "N" or "V" case takes the Else branch.
            If sType = "V" And msVersion = ng4010 Then
                oBatchInfo.Seg2010E_NM1(1) = "SJ"
                oBatchInfo.Seg2010E_NM1(2) = "1"
                oBatchInfo.Seg2010E_NM1(3) = oBatchInfo.Seg2100B_NM1(3)
                oBatchInfo.Seg2010E_NM1(4) = oBatchInfo.Seg2100B_NM1(4)
                oBatchInfo.Seg2010E_NM1(5) = oBatchInfo.Seg2100B_NM1(5)
                oBatchInfo.Seg2010E_NM1(8) = oBatchInfo.Seg2100B_NM1(8)
                oBatchInfo.Seg2010E_NM1(9) = oBatchInfo.Seg2100B_NM1(9)
                oBatchInfo.Seg2010E_N3(1) = oBatchInfo.Seg2100B_N3(1)
                oBatchInfo.Seg2010E_N3(2) = oBatchInfo.Seg2100B_N3(2)
                oBatchInfo.Seg2010E_N4(1) = oBatchInfo.Seg2100B_N4(1)
                oBatchInfo.Seg2010E_N4(2) = oBatchInfo.Seg2100B_N4(2)
                oBatchInfo.Seg2010E_N4(3) = oBatchInfo.Seg2100B_N4(3)
            Else
                'cpt4 and diag qual
                For llCounter2 As Short = 0 To lstReqDiags.ListCount - 1
                    If llCounter2 < 12 Then
                        llRow = llCounter2 + 1
                        If llCounter2 = 0 Then
                            If lstReqDiags.CellText(llCounter2, 2) = "10" Then
                                oBatchInfo.Seg2000Diag_HI(CShort(llRow)).CodeListQualifierCode = "ABK"
                            Else
                                oBatchInfo.Seg2000Diag_HI(CShort(llRow)).CodeListQualifierCode = "BK"
                            End If
                        Else
                            If lstReqDiags.CellText(llCounter2, 2) = "10" Then
                                oBatchInfo.Seg2000Diag_HI(CShort(llRow)).CodeListQualifierCode = "ABF"
                            Else
                                oBatchInfo.Seg2000Diag_HI(CShort(llRow)).CodeListQualifierCode = "BF"
                            End If
                        End If
                        oBatchInfo.Seg2000Diag_HI(CShort(llRow)).IndustryCode = lstReqDiags.CellText(llCounter2, 0)

                        oBatchInfo.Seg2000Diag_HI(CShort(llRow)).DateTimeQualifier = ngSingleDateFormat
                        oBatchInfo.Seg2000Diag_HI(CShort(llRow)).DateTime = mcODBC.DBGetDateTime("YYYYMMDD")
                    End If
                Next

                ' Up to eleven procedures from the CPT4 list fill one-based positions 1 to 11.
                ' Their qualifier is BO under 4010 and HC otherwise, and each is stamped with the
                ' same database date.
                For llCounter2 As Short = 0 To lstCPT4.ListCount - 1
                    If llCounter2 < 11 Then
                        If msVersion = ng4010 Then
                            oBatchInfo.Seg2000Proc_HI(CShort(llCounter2 + 1)).CodeListQualifierCode = "BO"
                        Else
                            oBatchInfo.Seg2000Proc_HI(CShort(llCounter2 + 1)).CodeListQualifierCode =
                                "HC"
                        End If
                        oBatchInfo.Seg2000Proc_HI(CShort(llCounter2 + 1)).IndustryCode = lstCPT4.CellText(llCounter2, 0)

                        oBatchInfo.Seg2000Proc_HI(CShort(llCounter2 + 1)).DateTimeQualifier = ngSingleDateFormat
                        oBatchInfo.Seg2000Proc_HI(CShort(llCounter2 + 1)).DateTime = mcODBC.DBGetDateTime("YYYYMMDD")
                    End If
                Next
                'Referral Certification And Authorization Number
                oBatchInfo.Seg2000F_TRN(1) = "1" 'trace type code
                ' The referral trace reuses the 2100C trace number, so it must come after the
                ' subscriber and dependent steps that set it. When the dependent step runs, this
                ' is the subscriber's number.
                oBatchInfo.Seg2000F_TRN(2) = oBatchInfo.Seg2100C_TRN(2)
                oBatchInfo.Seg2000F_TRN(3) = "GALRANOEPM"

                oBatchInfo.Seg2000F_UM(1) = "SC" 'Health Care Services Review
                oBatchInfo.Seg2000F_UM(2) = "I"
                ' UM element 4 takes the same place-of-service override value used for the III
                ' segments.
                oBatchInfo.Seg2000F_UM(4) = mcMisc.MMGetCurrentComboValue(cboPOSOverride, 0, cboPOSOverride.ListIndex)
            End If

            ' Referred-to provider details are added only when a provider id was read from the
            ' grid. They are placed by version and type: 4010 "N" uses 2010E, 4010 "V" uses 2000F
            ' and 2010F, and other versions use 2010EA.
            If lsReferToID <> vbNullString Then
                If msVersion = ng4010 Then
                    If sType = "N" Then
                        oBatchInfo.Seg2010E_NM1(2) = mcMisc.MMGetCurrentComboValue(cboEntityType, 0, cboEntityType.ListIndex)
                        oBatchInfo.Seg2010E_NM1(8) = mcMisc.MMGetCurrentComboValue(cboCodeQualifier, 0, cboCodeQualifier.ListIndex)
                        ' The id code and reference id come from free-text boxes, trimmed and
                        ' upper-cased. Qualifiers come from column 0 of the entity, code and
                        ' reference combos.
                        oBatchInfo.Seg2010E_NM1(9) = UCase(Trim(txtIDCode.Text))

                        oBatchInfo.Seg2000E_REF(1) = mcMisc.MMGetCurrentComboValue(cboRefCodeQualifier, 0, cboRefCodeQualifier.ListIndex)
                        oBatchInfo.Seg2000E_REF(2) = UCase(Trim(txtRefIDCode.Text))
                    Else
                        oBatchInfo.Seg2000F_NM1(2) = mcMisc.MMGetCurrentComboValue(cboEntityType, 0, cboEntityType.ListIndex)
                        oBatchInfo.Seg2000F_NM1(8) = mcMisc.MMGetCurrentComboValue(cboCodeQualifier, 0, cboCodeQualifier.ListIndex)
                        oBatchInfo.Seg2000F_NM1(9) = UCase(Trim(txtIDCode.Text))

                        oBatchInfo.Seg2000F_REF(1) = mcMisc.MMGetCurrentComboValue(cboRefCodeQualifier, 0, cboRefCodeQualifier.ListIndex)
                        oBatchInfo.Seg2000F_REF(2) = UCase(Trim(txtRefIDCode.Text))
                    End If
                Else
                    oBatchInfo.Seg2010EA_NM1(2) = mcMisc.MMGetCurrentComboValue(cboEntityType, 0, cboEntityType.ListIndex)
                    oBatchInfo.Seg2010EA_NM1(8) = mcMisc.MMGetCurrentComboValue(cboCodeQualifier, 0, cboCodeQualifier.ListIndex)
                    oBatchInfo.Seg2010EA_NM1(9) = UCase(Trim(txtIDCode.Text))
                    oBatchInfo.Seg2010EA_REF(1) = mcMisc.MMGetCurrentComboValue(cboRefCodeQualifier, 0, cboRefCodeQualifier.ListIndex)
                    oBatchInfo.Seg2010EA_REF(2) = UCase(Trim(txtRefIDCode.Text))
                End If
                With loTransType
                    .Init()
                    .Trans = "Select"
                    ' The left join keeps the provider row even without a 'provider'-typed
                    ' identifier row for this payer; the identifier columns are then empty.
                    ' Columns: 1 to 3 names, 4 prv_id_code, 5 phone, 6 fax, 7 email, 8
                    ' prv_id_code_qual.
                    .Table =
                        "provider_mstr left join provider_elig_ref_scp_mstr on provider_mstr.provider_id = provider_elig_ref_scp_mstr.provider_id and elig_ref_type = 'provider' AND provider_elig_ref_scp_mstr.payer_id = '" &
                        Replace(msPayerID, "'", "''") & "'"
                    .Columns = "last_name, first_name, middle_name, prv_id_code, phone, fax, email_address, prv_id_code_qual"
                    .Where = " where provider_mstr.provider_id = '" & Replace(lsReferToID, "'", "''") & "'"
                End With
                loSb.Clear().Append("  Section :-  Processing select on  provider_mstr and provider_elig_ref_scp_mstr")
                llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
                If llRowCount = 1 Then    '-- Trap Error
                    If msVersion = ng4010 Then
                        If sType = "N" Then
                            oBatchInfo.Seg2010E_NM1(3) = UCase(Trim(laResults(1, 1)))
                            oBatchInfo.Seg2010E_NM1(4) = UCase(Trim(laResults(2, 1)))
                            oBatchInfo.Seg2010E_NM1(5) = UCase(Trim(laResults(3, 1)))
                            ' The 4010 "N" contact name is built the same way as the requesting
                            ' provider's, as "LAST, FIRST MIDDLE", followed by the phone from
                            ' column 5.
                            oBatchInfo.Seg2010E_PER(2) = oBatchInfo.Seg2010E_NM1(3) & ", " & oBatchInfo.Seg2010E_NM1(4) &
                                " " & oBatchInfo.Seg2010E_NM1(5)
                            oBatchInfo.Seg2010E_PER(3) = "TE"
                            oBatchInfo.Seg2010E_PER(4) = UCase(Trim(laResults(5, 1)))
                            oBatchInfo.Seg2010E_PRV(1) = Trim(laResults(8, 1))
                            oBatchInfo.Seg2010E_PRV(2) = ngMutuallyDefined
                            oBatchInfo.Seg2010E_PRV(3) = Trim(laResults(4, 1))
                        Else
                            oBatchInfo.Seg2010F_NM1(3) = UCase(Trim(laResults(1, 1)))
                            oBatchInfo.Seg2010F_NM1(4) = UCase(Trim(laResults(2, 1)))
                            oBatchInfo.Seg2010F_NM1(5) = UCase(Trim(laResults(3, 1)))
                            oBatchInfo.Seg2010F_PRV(1) = UCase(Trim(laResults(5, 1)))
                            oBatchInfo.Seg2010F_PRV(2) = ngMutuallyDefined
                            oBatchInfo.Seg2010F_PRV(3) = Trim(laResults(4, 1))
                        End If
                    Else
                        oBatchInfo.Seg2010EA_NM1(3) = UCase(Trim(laResults(1, 1)))
                        oBatchInfo.Seg2010EA_NM1(4) = UCase(Trim(laResults(2, 1)))
                        oBatchInfo.Seg2010EA_NM1(5) = UCase(Trim(laResults(3, 1)))
                        ' For versions other than 4010, the specialty qualifier comes from column
                        ' 8 and the code from column 4, with the provider-id qualifier constant
                        ' between them.
                        oBatchInfo.Seg2010EA_PRV(1) = Trim(laResults(8, 1))
                        oBatchInfo.Seg2010EA_PRV(2) = ngProvID_Qualifier
                        oBatchInfo.Seg2010EA_PRV(3) = Trim(laResults(4, 1))
                    End If
                End If

                With loTransType
                    .Init()
                    .Trans = "Select"
                    .Table = "provider_practice_payers"
                    .Columns =
                        "address_line_1 , address_line_2, city, state, zip, country_id, provider_nbr "
                    ' The referred-to provider's address uses a shorter fallback chain than the
                    ' requester's. It tries this payer plus the selected location, then default
                    ' payer plus location, then default payer plus default location. Only this
                    ' first step requires exactly one row.
                    .Where = " where provider_id = '" & Replace(lsReferToID, "'", "''") & "' and  practice_id = '" &
                             Replace(mcMisc.PracticeID, "'", "''") & "' and payer_id = '" & Replace(msPayerID, "'", "''") & "'"

                    If Len(Trim(lsProviderLocationID)) > 0 Then
                        .Where = .Where & " and location_id = '" & Replace(lsProviderLocationID, "'", "''") & "'"
                    End If
                End With
                llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))

                loSb.Clear().Append("  Section :-  Getting demographic info for service provider")
                If llRowCount = 1 Then    '-- Trap Error
                    If msVersion = ng4010 Then
                        If sType = "N" Then
                            oBatchInfo.Seg2010E_N3(1) = UCase(Trim(laResults(1, 1)))
                            oBatchInfo.Seg2010E_N3(2) = UCase(Trim(laResults(2, 1)))
                            oBatchInfo.Seg2010E_N4(1) = UCase(Trim(laResults(3, 1)))
                            oBatchInfo.Seg2010E_N4(2) = UCase(Trim(laResults(4, 1)))
                            oBatchInfo.Seg2010E_N4(3) = UCase(Trim(laResults(5, 1)))
                            ' The fourth N4 element takes country_id from column 6.
                            oBatchInfo.Seg2010E_N4(4) = UCase(Trim(laResults(6, 1)))
                        Else
                            oBatchInfo.Seg2010F_N3(1) = UCase(Trim(laResults(1, 1)))
                            oBatchInfo.Seg2010F_N3(2) = UCase(Trim(laResults(2, 1)))
                            oBatchInfo.Seg2010F_N4(1) = UCase(Trim(laResults(3, 1)))
                            oBatchInfo.Seg2010F_N4(2) = UCase(Trim(laResults(4, 1)))
                            oBatchInfo.Seg2010F_N4(3) = UCase(Trim(laResults(5, 1)))
                            oBatchInfo.Seg2010F_N4(4) = UCase(Trim(laResults(6, 1)))
                        End If
                    Else
                        oBatchInfo.Seg2010EA_N3(1) = UCase(Trim(laResults(1, 1)))
                        oBatchInfo.Seg2010EA_N3(2) = UCase(Trim(laResults(2, 1)))
                        oBatchInfo.Seg2010EA_N4(1) = UCase(Trim(laResults(3, 1)))
                        oBatchInfo.Seg2010EA_N4(2) = UCase(Trim(laResults(4, 1)))
                        oBatchInfo.Seg2010EA_N4(3) = UCase(Trim(laResults(5, 1)))
                        oBatchInfo.Seg2010EA_N4(4) = UCase(Trim(laResults(6, 1)))
                    End If
                Else
                    'Default Payer, Default Practice Location
                    With loTransType
                        .Init()
                        .Trans = "Select"
                        .Table = "provider_practice_payers"
                        .Columns =
                            "address_line_1 , address_line_2, city, state, zip, country_id, provider_nbr"
                        .Where = " where provider_id = '" & Replace(lsReferToID, "'", "''") & "' and  practice_id = '" &
                                 Replace(mcMisc.PracticeID, "'", "''") & "' and default_payer_ind = 'Y'"

                        If Len(Trim(lsProviderLocationID)) > 0 Then
                            .Where = .Where & " and location_id = '" & Replace(lsProviderLocationID, "'", "''") & "'"
                        End If
                    End With
                    llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount, Nothing))
                    ' The fallback steps accept any positive row count and read the first row.
                    If llRowCount > 0 Then    '-- Trap Error
                        If msVersion = ng4010 Then
                            If sType = "N" Then
                                oBatchInfo.Seg2010E_N3(1) = UCase(Trim(laResults(1, 1)))
                                oBatchInfo.Seg2010E_N3(2) = UCase(Trim(laResults(2, 1)))
                                oBatchInfo.Seg2010E_N4(1) = UCase(Trim(laResults(3, 1)))
                                oBatchInfo.Seg2010E_N4(2) = UCase(Trim(laResults(4, 1)))
                                oBatchInfo.Seg2010E_N4(3) = UCase(Trim(laResults(5, 1)))
                                oBatchInfo.Seg2010E_N4(4) = UCase(Trim(laResults(6, 1)))
                            Else
                                oBatchInfo.Seg2010F_N3(1) = UCase(Trim(laResults(1, 1)))
                                oBatchInfo.Seg2010F_N3(2) = UCase(Trim(laResults(2, 1)))
                                oBatchInfo.Seg2010F_N4(1) = UCase(Trim(laResults(3, 1)))
                                oBatchInfo.Seg2010F_N4(2) = UCase(Trim(laResults(4, 1)))
                                oBatchInfo.Seg2010F_N4(3) = UCase(Trim(laResults(5, 1)))
                                oBatchInfo.Seg2010F_N4(4) = UCase(Trim(laResults(6, 1)))
                            End If
                        Else
                            oBatchInfo.Seg2010EA_N3(1) = UCase(Trim(laResults(1, 1)))
                            oBatchInfo.Seg2010EA_N3(2) = UCase(Trim(laResults(2, 1)))
                            oBatchInfo.Seg2010EA_N4(1) = UCase(Trim(laResults(3, 1)))
                            oBatchInfo.Seg2010EA_N4(2) = UCase(Trim(laResults(4, 1)))
                            oBatchInfo.Seg2010EA_N4(3) = UCase(Trim(laResults(5, 1)))
                            oBatchInfo.Seg2010EA_N4(4) = UCase(Trim(laResults(6, 1)))
                        End If
                    Else
                        'Default Payer, Default Practice Location
                        With loTransType
                            .Init()
                            .Trans = "Select"
                            .Table = "provider_practice_payers"
                            .Columns =
                                "address_line_1 , address_line_2, city, state, zip, country_id, provider_nbr"
                            .Where = " where provider_id = '" & Replace(lsReferToID, "'", "''") & "' and  practice_id = '" &
                                     Replace(mcMisc.PracticeID, "'", "''") & "' and default_payer_ind = 'Y' and default_location_ind = 'Y'"
                        End With
                        llStatus = mcMisc.Process(mcODBC.DBLoadArray(loTransType, laResults, llNbrRows, llRowCount,
                                                                     Nothing))
                        If llRowCount > 0 Then    '-- Trap Error
                            If msVersion = ng4010 Then
                                If sType = "N" Then
                                    oBatchInfo.Seg2010E_N3(1) = UCase(Trim(laResults(1, 1)))
                                    oBatchInfo.Seg2010E_N3(2) = UCase(Trim(laResults(2, 1)))
                                    oBatchInfo.Seg2010E_N4(1) = UCase(Trim(laResults(3, 1)))
                                    oBatchInfo.Seg2010E_N4(2) = UCase(Trim(laResults(4, 1)))
                                    oBatchInfo.Seg2010E_N4(3) = UCase(Trim(laResults(5, 1)))
                                    oBatchInfo.Seg2010E_N4(4) = UCase(Trim(laResults(6, 1)))
                                Else
                                    oBatchInfo.Seg2000F_N3(1) = UCase(Trim(laResults(1, 1)))
                                    oBatchInfo.Seg2000F_N3(2) = UCase(Trim(laResults(2, 1)))
                                    oBatchInfo.Seg2000F_N4(1) = UCase(Trim(laResults(3, 1)))
                                    oBatchInfo.Seg2000F_N4(2) = UCase(Trim(laResults(4, 1)))
                                    oBatchInfo.Seg2000F_N4(3) = UCase(Trim(laResults(5, 1)))
                                    oBatchInfo.Seg2000F_N4(4) = UCase(Trim(laResults(6, 1)))
                                End If
                            Else
                                oBatchInfo.Seg2010EA_N3(1) = UCase(Trim(laResults(1, 1)))
                                oBatchInfo.Seg2010EA_N3(2) = UCase(Trim(laResults(2, 1)))
                                oBatchInfo.Seg2010EA_N4(1) = UCase(Trim(laResults(3, 1)))
                                oBatchInfo.Seg2010EA_N4(2) = UCase(Trim(laResults(4, 1)))
                                oBatchInfo.Seg2010EA_N4(3) = UCase(Trim(laResults(5, 1)))
                                oBatchInfo.Seg2010EA_N4(4) = UCase(Trim(laResults(6, 1)))
                            End If
                        End If
                    End If
                End If

                ' A visit count is sent only when the box has non-blank text. The untrimmed text
                ' is sent with the qualifiers "VS" and "DA".
                If Len(Trim(txtNumberVisits.Text)) > 0 Then
                    oBatchInfo.Seg2000F_HSD(1) = "VS"
                    oBatchInfo.Seg2000F_HSD(2) = txtNumberVisits.Text
                    oBatchInfo.Seg2000F_HSD(3) = "DA"
                End If
            End If
        End If

        ' Reached only when no step jumped to the exit. The early error exits leave the result
        ' False because it is never set to True before them.
        GetAllData = True
GetAllDataExit:
        ' Every path, success or failure, passes this label. That way the transaction object and
        ' results array are released before mcMisc.ReRaiseError is called.
        loTransType = Nothing
        laResults = Nothing
        mcMisc.ReRaiseError()
        Exit Function
ErrorHandler:
        ' Runtime errors set the result to False and are logged along with the reference, person,
        ' payer and mode fields. The error message includes the last section label from loSb, and
        ' control then goes to the common exit so cleanup still runs.
        GetAllData = False
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with getting data for Eligibility or Referral submit", "GetAllData", "frmNewReferralEntry", mcMisc, mcODBC)
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetAllData" & loSb.ToString())
        GoTo GetAllDataExit

    End Function
End Class
