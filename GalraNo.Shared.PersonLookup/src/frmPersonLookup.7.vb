' Builds the SQL pieces for the person lookup's "view by" modes, keyed on the value in column 1 of
' the selected cboViewBy item. GetViewByCondition turns the mode and the provider, location,
' specialty, date and room controls into extra " and ..." predicates over the aliases per, pt, pm
' and ap. ProcessViewByColumns rewrites the select column list in mcTrans and relabels or hides
' listing columns 17 and 18 for the same mode. The condition and the column list must agree on
' which aliases are joined, because both refer to pm and ap. The practice preference
' LicenseAppointmentDateAsString picks the appointment column names in both methods: appt_date,
' workflow_room and rendering_provider_id, or appointment_date, room and provider_id.
Imports GalraNo.Shared.Insurance
Imports GalraNo.Shared.InclusionExclusionList
Imports GalraNo.Shared.Consent
Imports GalraNo.Shared.ImGear
Imports GalraNo.Shared.ExternalMPI
Imports GalraNo.Shared.ProviderLookup
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Insurance.Eligibility_Referral

Partial Friend Class frmPersonLookup
    Inherits NGEPMBaseForm
    Implements IMessageFilter

#Region "form control declarations"
#End Region
    ''' <summary>
    ''' Returns a fragment that starts with " and " so it can be appended after existing WHERE
    ''' predicates. It returns an empty string when the mode matches no case, or when the control a
    ''' case needs has no selection.
    ''' </summary>
    Private Function GetViewByCondition() As String

        ' Starts empty, so any mode not listed below, or a case whose guard fails, adds no filter.
        Dim sCondition As String = vbNullString
        ' Each case compares the combo's column 1 text against the enum value converted to a
        ' string.
        Select Case gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex)
            Case CStr(ViewByDefaultValues.ngViewByReferringProvider)
                If Len(msProvider) > 0 Then
                    ' Referring provider reads the id from msProvider rather than from a combo.
                    ' The second clause ties pm to that provider so the column list can show
                    ' pm.description.
                    sCondition = " and pt.referring_prov_id = '" & msProvider & "' "
                    sCondition = sCondition & " and pt.referring_prov_id = pm.provider_id "
                End If
            Case CStr(ViewByDefaultValues.ngViewByLocation)
                If cboLocation.ListIndex > -1 Then
                    ' Keeps a person if any of their encounters in the current enterprise and
                    ' practice used the chosen location. The vbTab inside the literal is only
                    ' whitespace in the SQL.
                    sCondition = sCondition & " and '" & gcMisc.MMGetCurrentComboValue(cboLocation, 1, cboLocation.ListIndex) & "' IN (SELECT DISTINCT location_id FROM patient_encounter pe WHERE pe.person_id = per.person_id and" & vbTab & " enterprise_id = '" & gcMisc.EnterpriseID & "' and practice_id = '" & gcMisc.PracticeID & "')"
                End If
            Case CStr(ViewByDefaultValues.ngViewByEnteredByProvider)
                If cboRendering.ListIndex > -1 Then
                    ' The "entered by" mode filters on the patient's preferred_provider_id, using
                    ' the same cboRendering combo as the other provider modes.
                    sCondition = " and pt.preferred_provider_id = '" & gcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex) & "' "
                    sCondition = sCondition & " and pt.preferred_provider_id = pm.provider_id "
                End If
            Case CStr(ViewByDefaultValues.ngViewByPrimaryCareProvider)
                If cboRendering.ListIndex > -1 Then
                    ' Primary care is stored on the person row (per), not the patient row (pt),
                    ' unlike the other provider modes.
                    sCondition = " and per.primarycare_prov_id = '" & gcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex) & "' "
                    sCondition = sCondition & " and per.primarycare_prov_id = pm.provider_id "
                End If
            Case CStr(ViewByDefaultValues.ngViewByRenderingProvider)
                If cboRendering.ListIndex > -1 Then
                    sCondition = " and pt.rendering_prov_id = '" & gcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex) & "' "
                    sCondition = sCondition & " and pt.rendering_prov_id = pm.provider_id "
                End If
            Case CStr(ViewByDefaultValues.ngViewByRenderingSpecialty)
                ' pm is always joined to the rendering provider here, even with nothing selected,
                ' so the specialty test below has a provider row to read.
                sCondition = " and pt.rendering_prov_id = pm.provider_id "
                If cboRendering.ListIndex > -1 Then
                    sCondition = sCondition & " and pt.rendering_prov_id = '" & gcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex) & "' "
                End If
                If cboSpecialty.ListIndex > -1 Then
                    ' A specialty matches if it is in either specialty slot; for a chosen code X,
                    ' a provider with specialty_code_2 = X is kept even when specialty_code_1
                    ' differs.
                    sCondition = sCondition & " and (pm.specialty_code_1 = '" & gcMisc.MMGetCurrentComboValue(cboSpecialty, 1, cboSpecialty.ListIndex) & "' or pm.specialty_code_2 = '" & gcMisc.MMGetCurrentComboValue(cboSpecialty, 1, cboSpecialty.ListIndex) & "') "
                End If
            Case CStr(ViewByDefaultValues.ngViewByAppointment)
                ' Joins appointments to the person and limits them to the current practice before
                ' any date or room filter is added.
                sCondition = " and per.person_id = ap.person_id and ap.practice_id = '" & gcMisc.PracticeID & "' "
                ' The expected-appointments view is handled inside this case and is chosen by
                ' geViewBy, not by the combo value. It differs only by also requiring the appointment
                ' date to be today or later.
                If geViewBy = ViewByDefaultValues.ngViewByAppointmentsExpected Then
                    ' The date filter applies only when the masked box holds raw input. With it
                    ' empty, appointments on every date match.
                    If Len(txtApptDate.RawData) > 0 Then
                        ' With the preference on, appt_date is compared directly to the formatted
                        ' date. Otherwise appointment_date is converted to an 8-character YYYYMMDD
                        ' string first, so both sides are compared as text.
                        If gcODBC.GetPracticePref(PreferenceKeyID.LicenseAppointmentDateAsString, False) Then
                            sCondition = sCondition & " and appt_date = '" & gcODBC.DBFormat(txtApptDate.Text, TransTypeFormat.dbDate, False) & "' and appt_date >= '" & gcODBC.DBGetDateTime("NOW") & "'"
                        Else
                            sCondition = sCondition & " and " & gcODBC.GetDBConvert("appointment_date", "char(8)", "YYYYMMDD") & " = '" & gcODBC.DBFormat(txtApptDate.Text, TransTypeFormat.dbDate, False) & "' and appointment_date >= '" & gcODBC.DBGetDateTime("NOW") & "'"
                        End If
                    End If
                Else
                    If Len(txtApptDate.RawData) > 0 Then
                        If gcODBC.GetPracticePref(PreferenceKeyID.LicenseAppointmentDateAsString, False) Then
                            sCondition = sCondition & " and appt_date = '" & gcODBC.DBFormat(txtApptDate.Text, TransTypeFormat.dbDate, False) & "' "
                        Else
                            sCondition = sCondition & " and " & gcODBC.GetDBConvert("appointment_date", "char(8)", "YYYYMMDD") & " = '" & gcODBC.DBFormat(txtApptDate.Text, TransTypeFormat.dbDate, False) & "' "
                        End If
                    End If
                End If
                ' The room text is trimmed and its quotes escaped before quoting; the column name
                ' follows the same preference as the date.
                If Len(Trim(txtRoom.Text)) > 0 Then
                    If gcODBC.GetPracticePref(PreferenceKeyID.LicenseAppointmentDateAsString, False) Then
                        sCondition = sCondition & " and workflow_room = '" & gcODBC.DBCheckSingleQuotes(Trim(txtRoom.Text)) & "' "
                    Else
                        sCondition = sCondition & " and room = '" & gcODBC.DBCheckSingleQuotes(Trim(txtRoom.Text)) & "' "
                    End If
                End If
            ' Provider appointment has four outcomes: provider plus room, provider only, room
            ' only, or no filter when neither is set.
            Case CStr(ViewByDefaultValues.ngViewByProviderAppointment)
                ' This guard tests the untrimmed room length, but the inner test below trims. A
                ' room of only spaces with a provider selected therefore yields just the provider
                ' filter.
                If Len(txtRoom.Text) > 0 And cboRendering.ListIndex > -1 Then
                    If gcODBC.GetPracticePref(PreferenceKeyID.LicenseAppointmentDateAsString, False) Then
                        ' The preference also selects the provider column on the appointment
                        ' (rendering_provider_id or provider_id), and pm is joined through that
                        ' same column.
                        sCondition = " and per.person_id = ap.person_id and ap.practice_id = '" & gcMisc.PracticeID & "' and ap.rendering_provider_id = '" & gcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex) & "' "
                        sCondition = sCondition & " and ap.rendering_provider_id = pm.provider_id "
                    Else
                        sCondition = " and per.person_id = ap.person_id and ap.practice_id = '" & gcMisc.PracticeID & "' and ap.provider_id = '" & gcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex) & "' "
                        sCondition = sCondition & " and ap.provider_id = pm.provider_id "
                    End If
                    If Len(Trim(txtRoom.Text)) > 0 Then
                        If gcODBC.GetPracticePref(PreferenceKeyID.LicenseAppointmentDateAsString, False) Then
                            sCondition = sCondition & " and workflow_room = '" & gcODBC.DBCheckSingleQuotes(Trim(txtRoom.Text)) & "' "
                        Else
                            sCondition = sCondition & " and room = '" & gcODBC.DBCheckSingleQuotes(Trim(txtRoom.Text)) & "' "
                        End If
                    End If
                ElseIf cboRendering.ListIndex > -1 Then
                    If gcODBC.GetPracticePref(PreferenceKeyID.LicenseAppointmentDateAsString, False) Then
                        sCondition = " and per.person_id = ap.person_id and ap.practice_id = '" & gcMisc.PracticeID & "' and ap.rendering_provider_id = '" & gcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex) & "' "
                        sCondition = sCondition & " and ap.rendering_provider_id = pm.provider_id "
                    Else
                        sCondition = " and per.person_id = ap.person_id and ap.practice_id = '" & gcMisc.PracticeID & "' and ap.provider_id = '" & gcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex) & "' "
                        sCondition = sCondition & " and ap.provider_id = pm.provider_id "
                    End If
                ElseIf Len(txtRoom.Text) > 0 Then
                    ' With only a room given, the appointment's practice is tied to pt.practice_id
                    ' instead of gcMisc.PracticeID, and pm is joined to whichever provider column
                    ' the preference selects.
                    sCondition = " and per.person_id = ap.person_id and ap.practice_id = pt.practice_id "
                    If gcODBC.GetPracticePref(PreferenceKeyID.LicenseAppointmentDateAsString, False) Then
                        sCondition = sCondition & " and ap.rendering_provider_id = pm.provider_id "
                        sCondition = sCondition & " and workflow_room = '" & gcODBC.DBCheckSingleQuotes(Trim(txtRoom.Text)) & "' "
                    Else
                        sCondition = sCondition & " and ap.provider_id = pm.provider_id "
                        sCondition = sCondition & " and room = '" & gcODBC.DBCheckSingleQuotes(Trim(txtRoom.Text)) & "' "
                    End If
                Else
                    ' Neither provider nor room is set, so no appointment join or filter is added.
                    sCondition = vbNullString
                End If
        End Select
        Return sCondition
    End Function
    ''' <summary>
    ''' Works through side effects: it rewrites mcTrans.Trans and mcTrans.Columns and adjusts
    ''' headings and widths on mclstListing. The returned sCondition is initialised empty and not
    ''' changed afterwards.
    ''' </summary>
    Private Function ProcessViewByColumns(ByRef bViewByMode As Boolean) As String
        Dim sCondition As String = vbNullString
        Dim sTopLimit As String
        ' When the statement already contains TOP (checked in upper case), no limit is added,
        ' which avoids a second TOP. Otherwise the row-limit clause comes from the long ODBC
        ' row-limit preference.
        sTopLimit = IIf(InStr(1, UCase(mcTrans.Trans), "TOP") > 0, Nothing, gcODBC.GetDBTopLimit(PreferenceKeyID.LicenseODBCRowLimitLong))
        If bViewByMode Then
            ' Inserts DISTINCT after the first six characters, on the assumption that the trimmed
            ' statement starts with SELECT. For example, "SELECT per.x FROM t" becomes "SELECT
            ' DISTINCT  per.x FROM t". This keeps joins such as the appointment join from
            ' repeating a person.
            If InStr(1, mcTrans.Trans, "DISTINCT") = 0 Then mcTrans.Trans = Mid(Trim(mcTrans.Trans), 1, 6) & " DISTINCT " & Mid(Trim(mcTrans.Trans), 7)
            Select Case gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex)
                Case ViewByDefaultValues.ngViewByReferringProvider
                    ' In this mode column 17 shows the provider heading and column 18 is hidden
                    ' with a width of zero.
                    mclstListing.ColumnText(17) = "Referring"
                    mclstListing.ColumnWidth(17) = 50
                    mclstListing.ColumnWidth(18) = 0
                    If gcODBC.DBMS = DBMSList.Sql Then
                        ' Only SQL Server gets the top-limit text as a prefix to the column list;
                        ' for other DBMS values the list starts empty here.
                        mcTrans.Columns = sTopLimit
                    Else
                        mcTrans.Columns = vbNullString
                    End If
                    If mbNextMDEnabled Then
                        ' Every variant of this list yields 28 expressions in the same order.
                        ' Position 7 is the Y/N enrollment flag, position 24 the provider
                        ' description, position 25 the mode-specific value and position 28 the
                        ' status text. Changing the order shifts data under the wrong listing
                        ' columns.
                        mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, CASE WHEN nxe.enrollment_status = '3' THEN 'Y' ELSE 'N' END, per.nickname, per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, pm.description, '', per.person_nbr, per.other_id_number, CASE WHEN nxe.enrollment_status IS NULL THEN 'Not Enrolled' WHEN nxe.enrollment_status = '0' THEN 'Not Enrolled' WHEN nxe.enrollment_status = '1' THEN 'Pending' WHEN nxe.enrollment_status = '2' THEN 'In Progress' WHEN nxe.enrollment_status = '3' THEN 'Complete' WHEN nxe.enrollment_status = '4' THEN 'Expired' ELSE '' END  "
                    Else
                        ' Without NextMD the flag is the constant 'N' and the status is null, so
                        ' the column count stays the same as the enrolled variant.
                        mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, 'N',per.nickname, per.mothers_maiden_name,  per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, pm.description, '', per.person_nbr, per.other_id_number, null "
                    End If
                ' Rendering and location views share one layout, showing pm.description under a
                ' "Rendering" heading with column 18 hidden.
                Case ViewByDefaultValues.ngViewByRenderingProvider, ViewByDefaultValues.ngViewByLocation
                    mclstListing.ColumnText(17) = "Rendering"
                    mclstListing.ColumnWidth(17) = 50
                    mclstListing.ColumnWidth(18) = 0
                    If gcODBC.DBMS = DBMSList.Sql Then
                        mcTrans.Columns = sTopLimit
                    Else
                        mcTrans.Columns = vbNullString
                    End If
                    If mbNextMDEnabled Then
                        mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, CASE WHEN nxe.enrollment_status = '3' THEN 'Y' ELSE 'N' END,per.nickname, per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, pm.description, '', per.person_nbr, per.other_id_number, CASE WHEN nxe.enrollment_status IS NULL THEN 'Not Enrolled' WHEN nxe.enrollment_status = '0' THEN 'Not Enrolled' WHEN nxe.enrollment_status = '1' THEN 'Pending' WHEN nxe.enrollment_status = '2' THEN 'In Progress' WHEN nxe.enrollment_status = '3' THEN 'Complete' WHEN nxe.enrollment_status = '4' THEN 'Expired' ELSE '' END "
                    Else
                        mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, 'N',per.nickname, per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, pm.description, '', per.person_nbr, per.other_id_number, null "
                    End If
                Case ViewByDefaultValues.ngViewByRenderingSpecialty
                    mclstListing.ColumnText(17) = "Rendering"
                    mclstListing.ColumnWidth(17) = 50
                    ' Column 18 shows pm.specialty_code_1 only, although the condition also
                    ' matches on specialty_code_2.
                    mclstListing.ColumnText(18) = "Specialty"
                    mclstListing.ColumnWidth(18) = 50
                    If gcODBC.DBMS = DBMSList.Sql Then
                        mcTrans.Columns = sTopLimit
                    Else
                        mcTrans.Columns = vbNullString
                    End If
                    If mbNextMDEnabled Then
                        mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, CASE WHEN nxe.enrollment_status = '3' THEN 'Y' ELSE 'N' END,per.nickname, per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, pm.description, pm.specialty_code_1, per.person_nbr, per.other_id_number, CASE WHEN nxe.enrollment_status IS NULL THEN 'Not Enrolled' WHEN nxe.enrollment_status = '0' THEN 'Not Enrolled' WHEN nxe.enrollment_status = '1' THEN 'Pending' WHEN nxe.enrollment_status = '2' THEN 'In Progress' WHEN nxe.enrollment_status = '3' THEN 'Complete' WHEN nxe.enrollment_status = '4' THEN 'Expired' ELSE '' END "
                    Else
                        mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, 'N',per.nickname, per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, pm.description, pm.specialty_code_1, per.person_nbr, per.other_id_number, null "
                    End If
                ' Both appointment modes hide column 17 and show the room in column 18. Position
                ' 24 becomes an empty string because these conditions do not join pm.
                Case ViewByDefaultValues.ngViewByAppointment, ViewByDefaultValues.ngViewByAppointmentsExpected
                    mclstListing.ColumnText(17) = vbNullString
                    mclstListing.ColumnWidth(17) = 0
                    mclstListing.ColumnText(18) = "Room"
                    mclstListing.ColumnWidth(18) = 50
                    If gcODBC.DBMS = DBMSList.Sql Then
                        mcTrans.Columns = sTopLimit
                    Else
                        mcTrans.Columns = vbNullString
                    End If
                    If mbNextMDEnabled Then
                        ' The room column name follows the preference, matching the room filter in
                        ' GetViewByCondition.
                        If gcODBC.GetPracticePref(PreferenceKeyID.LicenseAppointmentDateAsString, False) Then
                            mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, CASE WHEN nxe.enrollment_status = '3' THEN 'Y' ELSE 'N' END,per.nickname, per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, '', ap.workflow_room, per.person_nbr, per.other_id_number, CASE WHEN nxe.enrollment_status IS NULL THEN 'Not Enrolled' WHEN nxe.enrollment_status = '0' THEN 'Not Enrolled' WHEN nxe.enrollment_status = '1' THEN 'Pending' WHEN nxe.enrollment_status = '2' THEN 'In Progress' WHEN nxe.enrollment_status = '3' THEN 'Complete' WHEN nxe.enrollment_status = '4' THEN 'Expired' ELSE '' END "
                        Else
                            mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, CASE WHEN nxe.enrollment_status = '3' THEN 'Y' ELSE 'N' END,per.nickname, per.mothers_maiden_name,per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, '', ap.room, per.person_nbr, per.other_id_number, CASE WHEN nxe.enrollment_status IS NULL THEN 'Not Enrolled' WHEN nxe.enrollment_status = '0' THEN 'Not Enrolled' WHEN nxe.enrollment_status = '1' THEN 'Pending' WHEN nxe.enrollment_status = '2' THEN 'In Progress' WHEN nxe.enrollment_status = '3' THEN 'Complete' WHEN nxe.enrollment_status = '4' THEN 'Expired' ELSE '' END "
                        End If
                    Else
                        If gcODBC.GetPracticePref(PreferenceKeyID.LicenseAppointmentDateAsString, False) Then
                            mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, 'N',per.nickname, per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, '', ap.workflow_room, per.person_nbr, per.other_id_number, null "
                        Else
                            mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, 'N',per.nickname, per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, '', ap.room, per.person_nbr, per.other_id_number, null "
                        End If
                    End If
                ' Here column 17 shows the provider and column 18 the appointment date. The list
                ' is assembled in three pieces: the trailing comma after pm.description and after
                ' the date column join the pieces together.
                Case ViewByDefaultValues.ngViewByProviderAppointment
                    mclstListing.ColumnText(17) = "Rendering"
                    mclstListing.ColumnWidth(17) = 50
                    mclstListing.ColumnText(18) = "Date"
                    mclstListing.ColumnWidth(18) = 50
                    If gcODBC.DBMS = DBMSList.Sql Then
                        mcTrans.Columns = sTopLimit
                    Else
                        mcTrans.Columns = vbNullString
                    End If
                    If mbNextMDEnabled Then
                        mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, CASE WHEN nxe.enrollment_status = '3' THEN 'Y' ELSE 'N' END,per.nickname, per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, pm.description, "
                    Else
                        mcTrans.Columns = mcTrans.Columns & " per.person_id, per.practice_id, per.enterprise_id, per.first_name, per.middle_name, per.last_name, 'N',per.nickname, per.mothers_maiden_name, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.country_id, sex, date_of_birth, date_of_birth, per.ssn, per.home_phone, '','', pt.person_id, pm.description, "
                    End If
                    ' The date column name must match the one used in the provider-appointment
                    ' condition, or the query references a column that is not in use.
                    If gcODBC.GetPracticePref(PreferenceKeyID.LicenseAppointmentDateAsString, False) Then
                        mcTrans.Columns = mcTrans.Columns & "ap.appt_date, "
                    Else
                        mcTrans.Columns = mcTrans.Columns & "ap.appointment_date, "
                    End If
                    If mbNextMDEnabled Then
                        ' Closes the list with the same last three positions as the other modes,
                        ' so the total stays at 28.
                        mcTrans.Columns = mcTrans.Columns & " per.person_nbr, per.other_id_number, CASE WHEN nxe.enrollment_status IS NULL THEN 'Not Enrolled' WHEN nxe.enrollment_status = '0' THEN 'Not Enrolled' WHEN nxe.enrollment_status = '1' THEN 'Pending' WHEN nxe.enrollment_status = '2' THEN 'In Progress' WHEN nxe.enrollment_status = '3' THEN 'Complete' WHEN nxe.enrollment_status = '4' THEN 'Expired' ELSE '' END "
                    Else
                        mcTrans.Columns = mcTrans.Columns & " per.person_nbr, per.other_id_number, null "
                    End If
            End Select
        Else
            ' Outside view-by mode only column 17 is hidden; column 18 keeps whatever heading and
            ' width it last had.
            mclstListing.ColumnWidth(17) = 0
        End If



        ' Runs whether or not view-by mode is on, hiding column 5 whenever NextMD is disabled.
        If Not mbNextMDEnabled Then
            mclstListing.ColumnWidth(5) = 0
        End If

        Return sCondition


    End Function

End Class
