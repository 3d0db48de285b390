' Fills the chart-required grid on the practice preferences form: column 1 holds a locked caption
' for each of 46 rows, and column 2 shows a check picture for each field marked as required.
' Captions are fixed text, except rows 26 to 39, which take the UserUdt1 to UserUdt14 enterprise
' preferences when those are set. The practice's indicators come from one select on practice_misc,
' run through the shared mcTrans object into the array b, whose column order must line up with
' grid rows 2 to 46. Enterprise preferences then shade some rows grey and force a check on rows
' that an enterprise setting governs.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Base
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmPracticePrefs
    Inherits NGEPMBaseForm

#Region " Windows Form Designer generated code "

#End Region
    ''' <summary>
    ''' Builds the grid in three passes over sprChartRequire. The first writes the captions, the
    ''' second formats every column-2 cell and shades rows, and the third places check pictures. Row
    ''' 1 is a header, and row r for r from 2 to 46 stands for the (r-1)th column in the select
    ''' list, so adding a field means adding a caption row, a column name at the matching position
    ''' and the bound 46 in every loop.
    ''' </summary>
    Private Sub MMLoadChartRequire()
        'Purpose: Loads Chart Required sticky sprChartRequire.

        Dim b(,) As String
        ' r walks grid rows, mr walks the fields of the loaded array, and mc receives the value
        ' gcMisc.Process returns for the load call. In VB.NET all three are Short.
        Dim r, mc, mr As Short
        With sprChartRequire
            ' Locks each caption cell in column 1 so the user can edit only the indicator column.
            For r = 1 To 46
                .Col = 1
                .Row = r
                .Lock = True
            Next
            ' Row 1, column 1 is the header cell, so its font alone is turned bold before the
            ' captions are written.
            .Col = 1 : .Row = 1
            .Font = FontChangeBold(.Font, True)
            ' Captions are set by explicit (column, row) coordinates, so the order of these calls
            ' does not matter. Only the row numbers must agree with the field order in the select
            ' list below.
            .SetText(1, 1, "Required Fields")
            .SetText(1, 2, "Birth Date")
            .SetText(1, 3, "Day Phone")
            .SetText(1, 4, "Home Phone")
            .SetText(1, 9, "Primary Care Physician")
            .SetText(1, 10, "Primary Dental Physician")
            .SetText(1, 11, "SSN")
            .SetText(1, 12, "Contact Preference")
            .SetText(1, 5, "Alternate Phone")
            .SetText(1, 6, "Secondary Hm Phone")
            .SetText(1, 8, "Cell Phone")
            .SetText(1, 7, "E-Mail")
            .SetText(1, 13, "Race")
            .SetText(1, 14, "Language")
            .SetText(1, 15, "Religion")
            .SetText(1, 16, "Church")
            .SetText(1, 17, "Homeless Status")
            .SetText(1, 18, "Migrant Worker Status")
            .SetText(1, 19, "Language Barrier")
            .SetText(1, 20, "Primary Med Coverage")
            .SetText(1, 21, "Public Housing Prim Care")
            .SetText(1, 22, "School Based Health Center")
            .SetText(1, 23, "Ethnicity")
            .SetText(1, 24, "Tribal Affiliation")
            .SetText(1, 25, "Blood Quantum")
            ' Rows 26 to 39 show the client-defined field names taken from the enterprise
            ' preferences. When a preference reads as Nothing, the row falls back to a numbered
            ' default caption. The same Nothing test is reused later to shade that row.
            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt1, False) <> Nothing) Then
                .SetText(1, 26, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt1, False)))
            Else
                .SetText(1, 26, "Client Defined 1")
            End If
            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt2, False) <> Nothing) Then
                .SetText(1, 27, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt2, False)))
            Else
                .SetText(1, 27, "Client Defined 2")
            End If
            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt3, False) <> Nothing) Then
                .SetText(1, 28, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt3, False)))
            Else
                .SetText(1, 28, "Client Defined 3")
            End If
            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt4, False) <> Nothing) Then
                .SetText(1, 29, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt4, False)))
            Else
                .SetText(1, 29, "Client Defined 4")
            End If
            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt5, False) <> Nothing) Then
                .SetText(1, 30, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt5, False)))
            Else
                .SetText(1, 30, "Client Defined 5")
            End If
            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt6, False) <> Nothing) Then
                .SetText(1, 31, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt6, False)))
            Else
                .SetText(1, 31, "Client Defined 6")
            End If
            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt7, False) <> Nothing) Then
                .SetText(1, 32, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt7, False)))
            Else
                .SetText(1, 32, "Client Defined 7")
            End If
            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt8, False) <> Nothing) Then
                .SetText(1, 33, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt8, False)))
            Else
                .SetText(1, 33, "Client Defined 8")
            End If
            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt9, False) <> Nothing) Then
                .SetText(1, 34, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt9, False)))
            Else
                .SetText(1, 34, "Client Defined 9")
            End If
            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt10, False) <> Nothing) Then
                .SetText(1, 35, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt10, False)))
            Else
                .SetText(1, 35, "Client Defined 10")
            End If

            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt11, False) <> Nothing) Then
                .SetText(1, 36, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt11, False)))
            Else
                .SetText(1, 36, "Client Defined 11")
            End If

            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt12, False) <> Nothing) Then
                .SetText(1, 37, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt12, False)))
            Else
                .SetText(1, 37, "Client Defined 12")
            End If

            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt13, False) <> Nothing) Then
                .SetText(1, 38, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt13, False)))
            Else
                .SetText(1, 38, "Client Defined 13")
            End If

            If (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt14, False) <> Nothing) Then
                .SetText(1, 39, CStr(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt14, False)))
            Else
                .SetText(1, 39, "Client Defined 14")
            End If

            ' Rows 40 to 46 always carry fixed captions. Whether they are shaded or forced checked
            ' depends on the matching Show preferences further down.
            .SetText(1, 40, "Community Code")
            .SetText(1, 41, "Head of Household")
            .SetText(1, 42, "IHS Eligibility Status")
            .SetText(1, 43, "Classification/Beneficiary")
            .SetText(1, 44, "Descendancy")
            .SetText(1, 45, "Family Information")
            .SetText(1, 46, "Veteran Status")
        End With
        ' Init clears the shared transaction object before this select is described, so settings
        ' from an earlier use of mcTrans do not carry into this query.
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_misc"
            ' The 45 names must keep this order. The check pass reads the field at position r-1
            ' for grid row r. For example, row 7 (E-Mail) reads the sixth name,
            ' chrt_req_email_ind, and row 13 (Race) reads the twelfth, chrt_req_race_ind.
            .Columns = "chart_require_birth_date_ind, " & _
                                "chart_require_day_phone_ind, " & _
                                "chart_require_home_phone_ind, " & _
                                "chrt_req_alt_phone_ind, " & _
                                "chrt_req_sec_hm_phone_ind, " & _
                                "chrt_req_email_ind, " & _
                                "chrt_req_cell_phone_ind, " & _
                                "chart_require_pcp_ind, " & _
                                "chart_require_pdp_ind, " & _
                                "chart_require_ssn_ind, " & _
                                "req_contact_pref_ind, " & _
                                "chrt_req_race_ind, " & _
                               "chart_require_language_ind, " & _
                               "chart_require_religion_ind, " & _
                               "chart_require_church_ind, " & _
                               "chrt_req_homeless_uds_ind, " & _
                               "chrt_req_mig_wrkr_uds_ind, " & _
                               "chrt_req_lang_bar_uds_ind, " & _
                               "chrt_req_prim_cov_uds_ind, " & _
                               " chrt_req_pb_hs_prcr_uds_ind, " & _
                               "chrt_req_scl_hl_ctr_uds_ind, " & _
                               "  chrt_req_ethnicity_ind, " & _
                               "chrt_req_tribal_affil_uds_ind, " & _
                               "chrt_req_blood_quantum_uds_ind, " & _
                               "chart_require_ud1_ind, " & _
                               "chart_require_ud2_ind, " & _
                               "chart_require_ud3_ind, " & _
                               "chart_require_ud4_ind, " & _
                               "chart_require_ud5_ind, " & _
                               "chart_require_ud6_ind, " & _
                               "chart_require_ud7_ind, " & _
                               "chart_require_ud8_ind, " & _
                               "chart_require_ud9_ind, " & _
                               "chart_require_ud10_ind, " & _
                               "chart_require_ud11_ind, " & _
                               "chart_require_ud12_ind, " & _
                               "chart_require_ud13_ind, " & _
                               "chart_require_ud14_ind, " & _
                               "chrt_req_comm_code_ind, " & _
                               "chrt_req_head_household_ind, " & _
                               "chrt_req_ihs_el_sts_uds_ind, " & _
                               "chrt_req_trib_class_uds_ind, " & _
                               "chrt_req_decendancy_uds_ind, " & _
                               "chrt_req_fam_info_uds_ind, " & _
                               "chrt_req_vet_status_uds_ind "


            ' Doubling each single quote keeps a practice ID that contains an apostrophe inside
            ' the quoted literal. For example, AB'C becomes 'AB''C' in the where clause.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        End With

        ' DBLoadArray fills b and the column and row counts miNumCols and mlNumRows. Its status
        ' goes through gcMisc.Process. The check pass below reads b(field, 1), so the first index
        ' selects the field and the second selects the first record returned.
        mc = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, b, miNumCols, mlNumRows, Nothing))
        With sprChartRequire
            ' This pass visits all 46 rows, including the header. Each column-2 cell becomes an
            ' empty, centred picture cell before any shading is applied.
            For r = 1 To 46
                .Col = 2 : .Row = r : .CellType = 9 'picture cell 
                .TypePictCenter = True : .TypePictMaintainScale = False : .TypePictStretch = False
                ' Clearing the picture first means a reload starts from a blank column. Only the
                ' check pass below puts an image back.
                .TypePictPicture = Nothing
                ' The header row is always shaded. It never receives a picture, because the check
                ' pass starts at row 2.
                If (r = 1) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                ' Rows 13 to 16 and 23 are shaded when an enterprise preference for the
                ' corresponding control is on. The same preferences force a check on these rows in
                ' the next pass.
                If (r = 13 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UsePIRaceControl, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 14 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.cmbLanguage, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 15 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.cmbReligion, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 16 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.cmbChurch, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 23 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UsePIEthnicityControl, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                ' The UDS rows 17 to 22, 24 and 25 depend on UseUdsData. When it is on, each row
                ' is shaded only if its own UDS preference is set. When it is off, the Else branch
                ' shades all eight rows unconditionally.
                If gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsData, False) Then
                    If r = 17 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDShmls, False) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 18 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsMwS, False) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 19 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsLbs, False) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 20 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsPcs, False) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 21 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsPhPcs, False) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 22 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsShcs, False) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 24 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsTaS, False) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 25 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsBqs, False) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                Else
                    ' These eight rows are shaded whatever their individual UDS preferences say,
                    ' because UseUdsData is off.
                    If r = 17 Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 18 Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 19 Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 20 Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 21 Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 22 Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 24 Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                    If r = 25 Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                End If
                ' A client-defined row is shaded when its Show or Required preference is on, or
                ' when its caption preference reads as Nothing. In the last case the row still
                ' shows the default "Client Defined N" caption set above.
                If (r = 26 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt1, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt1, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt1, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 27 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt2, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt2, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt2, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 28 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt3, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt3, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt3, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 29 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt4, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt4, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt4, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 30 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt5, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt5, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt5, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 31 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt6, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt6, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt6, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 32 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt7, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt7, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt7, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 33 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt8, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt8, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt8, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 34 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt9, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt9, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt9, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 35 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt10, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt10, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt10, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 36 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt11, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt11, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt11, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 37 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt12, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt12, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt12, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 38 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt13, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt13, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt13, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 39 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt14, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt14, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UserUdt14, False) = Nothing)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                '******************Enterprise Prefs*********************
                If (r = 40 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowCommunityCode, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                ' Rows 40 to 46, including the ShowCommunityCode line just above, are shaded when
                ' the matching Show preference is on. That is the same condition that forces their
                ' check in the next pass.
                If (r = 41 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowHeadOfHousehold, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 42 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowEligibilityStatus, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 43 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowClassificationBeneficiary, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 44 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowDescendancy, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 45 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowFamilyInformation, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
                If (r = 46 And gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowVeteranStatus, False)) Then .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            Next
            ' mr starts one behind r because b has no entry for the header row. Grid row 2 reads
            ' field 1, and row 46 reads field 45.
            mr = 1
            ' Row 1 is skipped so the header cell keeps the empty picture set in the shading pass.
            For r = 2 To 46
                ' A row gets a check when its stored indicator trims and uppercases to "Y", or
                ' when the enterprise preference governing that row is on. VB evaluates "=" before
                ' And and And before Or, so each "(Show Or Required) And r = n" term applies only
                ' to its own row. And and Or do not short-circuit, so every preference lookup in
                ' this condition runs on each of the 45 passes. Unlike the shading pass, the UDS
                ' rows here follow their own preferences without UseUdsData, and an unset
                ' client-defined caption does not force a check.
                If (UCase(Trim(b(mr, 1))) = "Y") Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UsePIRaceControl, False) And r = 13) _
                   Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.cmbLanguage, False) And r = 14) _
                  Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.cmbReligion, False) And r = 15) _
                 Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.cmbChurch, False) And r = 16) Or
                (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDShmls, False) And r = 17) Or
               (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsMwS, False) And r = 18) Or
              (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsLbs, False) And r = 19) Or
              (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsPcs, False) And r = 20) Or
              (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsPhPcs, False) And r = 21) Or
              (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsShcs, False) And r = 22) Or
                  (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UsePIEthnicityControl, False) And r = 23) Or
                 (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsTaS, False) And r = 24) Or
                (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UdsBqs, False) And r = 25) Or
                  (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt1, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt1, False)) And r = 26 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt2, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt2, False)) And r = 27 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt3, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt3, False)) And r = 28 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt4, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt4, False)) And r = 29 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt5, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt5, False)) And r = 30 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt6, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt6, False)) And r = 31 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt7, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt7, False)) And r = 32 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt8, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt8, False)) And r = 33 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt9, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt9, False)) And r = 34 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt10, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt10, False)) And r = 35 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt11, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt11, False)) And r = 36 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt12, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt12, False)) And r = 37 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt13, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt13, False)) And r = 38 Or
        (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowUserUdt14, False) Or gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.RequiredUserUdt14, False)) And r = 39 Or
            gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowCommunityCode, False) And r = 40 Or
            gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowHeadOfHousehold, False) And r = 41 Or
            gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowEligibilityStatus, False) And r = 42 Or
            gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowClassificationBeneficiary, False) And r = 43 Or
             gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowDescendancy, False) And r = 44 Or
            gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowFamilyInformation, False) And r = 45 Or
            gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ShowVeteranStatus, False) And r = 46 Then
                    ' The cell must be set as a picture cell again here because Col and Row were
                    ' moved. Setting the image is what makes the cell display as checked.
                    .Col = 2 : .Row = r : .CellType = 9 'picture cell 
                    .TypePictCenter = True : .TypePictMaintainScale = False : .TypePictStretch = False
                    .TypePictPicture = imgCheck.Image
                End If
                ' mr advances on every pass, checked or not, so it stays exactly r-1 and each row
                ' keeps reading its own field.
                mr = mr + 1
            Next
            ' The loops leave the current position at column 2 of row 46. Setting Row and Col to
            ' -1 moves it off that cell before the method returns, so later property writes on the
            ' grid do not land on the last indicator cell.
            .Row = -1 : .Col = -1
        End With
    End Sub

End Class
