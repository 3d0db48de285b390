' Fills a spread on the practice-preferences form that shows which patient and appointment fields
' are required, with one field per row. Column 1 holds locked labels: rows 1 and 4 are bold
' headings, and rows 26 to 39 take their labels from enterprise preferences. Column 2 holds a
' check picture. The practice_as row for the current practice is read into an array, and its 43
' indicator values map in order onto spread rows 2 to 45, skipping heading row 4. A row is checked
' when its indicator is "Y" or its paired enterprise preference is set, and rows are shaded by
' fixed rules or by preferences. The steps must run in order: labels, query, clear-and-shade pass,
' check pass.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Utilities
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6



Partial Friend Class frmPracticePrefs
    Inherits Base.NGEPMBaseForm


  ''' <summary>
  ''' Display only: it issues a select and never writes indicators back. sdata starts as Nothing and
  ''' is filled by DBLoadArray.
  ''' </summary>
  Private Sub MMLoadASRequire()
    Dim sdata(,) As String = Nothing
    With sprASRequire
      Dim i As Int16
      ' Locks column 1 of rows 1 to 45 so the labels cannot be edited; column 2 is never locked
      ' here.
      For i = 1 To 45
        .Col = 1
        .Row = i
        .Lock = True
      Next i
      .Col = 1
      .Row = 1
      ' Col and Row are set to 1 first so the bold font lands on the heading cell before its text
      ' is written; row 4 gets the same treatment below. Rows 1 and 4 have no indicator column in
      ' the query.
      .Font = VB6.FontChangeBold(.Font, True) : .SetText(1, 1, "Required on appt")
      .SetText(1, 2, "Referring Phys")
      .SetText(1, 3, "Rendering Phys")
      .Col = 1
      .Row = 4
      .Font = VB6.FontChangeBold(.Font, True) : .SetText(1, 4, "Required on link appt")
      ' Rows 5 onward fall under the row-4 heading, and rows 2 and 3 fall under the row-1 heading.
      .SetText(1, 5, "Birth Date")
      .SetText(1, 6, "Day Phone")
      .SetText(1, 7, "Home Phone")
      .SetText(1, 8, "Primary Care Physician")
      .SetText(1, 9, "Primary Dental Physician")
      .SetText(1, 10, "SSN")
      .SetText(1, 11, "Contact Preference")
      .SetText(1, 12, "Sex")
      ' Sets the width of the spread control itself, not of a column; its place among the label
      ' writes does not change any text.
      CType(sprASRequire, Control).Width = 170
      .SetText(1, 13, "Race")
      .SetText(1, 14, "Language")
      .SetText(1, 15, "Religion")
      .SetText(1, 16, "Church")
      ' Row 23 is written out of sequence, but the row numbers are what count: Ethnicity sits at
      ' row 23, between School Based Health Center (22) and Tribal Affiliation (24), to match the
      ' query's column order.
      .SetText(1, 23, "Ethnicity")
      .SetText(1, 17, "Homeless Status")
      .SetText(1, 18, "Migrant Worker Status")
      .SetText(1, 19, "Language Barrier")
      .SetText(1, 20, "Primary Medical Coverage")
      .SetText(1, 21, "Public Housing Prim Care")
      .SetText(1, 22, "School Based Health Center")
      .SetText(1, 24, "Tribal Affiliation")
      .SetText(1, 25, "Blood Quantum")
      ' For rows 26 to 39, a client-defined preference value other than Nothing becomes the label;
      ' otherwise a numbered default such as "Client Defined 1" is used. Each line reads the
      ' preference twice, once to test it and once to convert it with CType, and the same test
      ' decides shading below.
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined1, False) <> Nothing Then .SetText(1, 26, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined1, False), String)) Else .SetText(1, 26, "Client Defined 1")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined2, False) <> Nothing Then .SetText(1, 27, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined2, False), String)) Else .SetText(1, 27, "Client Defined 2")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined3, False) <> Nothing Then .SetText(1, 28, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined3, False), String)) Else .SetText(1, 28, "Client Defined 3")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined4, False) <> Nothing Then .SetText(1, 29, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined4, False), String)) Else .SetText(1, 29, "Client Defined 4")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined5, False) <> Nothing Then .SetText(1, 30, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined5, False), String)) Else .SetText(1, 30, "Client Defined 5")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined6, False) <> Nothing Then .SetText(1, 31, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined6, False), String)) Else .SetText(1, 31, "Client Defined 6")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined7, False) <> Nothing Then .SetText(1, 32, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined7, False), String)) Else .SetText(1, 32, "Client Defined 7")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined8, False) <> Nothing Then .SetText(1, 33, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined8, False), String)) Else .SetText(1, 33, "Client Defined 8")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined9, False) <> Nothing Then .SetText(1, 34, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined9, False), String)) Else .SetText(1, 34, "Client Defined 9")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined10, False) <> Nothing Then .SetText(1, 35, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined10, False), String)) Else .SetText(1, 35, "Client Defined 10")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined11, False) <> Nothing Then .SetText(1, 36, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined11, False), String)) Else .SetText(1, 36, "Client Defined 11")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined12, False) <> Nothing Then .SetText(1, 37, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined12, False), String)) Else .SetText(1, 37, "Client Defined 12")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined13, False) <> Nothing Then .SetText(1, 38, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined13, False), String)) Else .SetText(1, 38, "Client Defined 13")
      If modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined14, False) <> Nothing Then .SetText(1, 39, CType(modPass.gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined14, False), String)) Else .SetText(1, 39, "Client Defined 14")
      ' Rows 40 to 45 close the list; row 45 is the last row that both loops below walk.
      .SetText(1, 40, "Community Code")
      .SetText(1, 41, "IHS Eligibility Status")
      .SetText(1, 42, "Classification/Beneficiary")
      .SetText(1, 43, "Descendancy")
      .SetText(1, 44, "Family Information")
      .SetText(1, 45, "Veteran Status")
    End With

    ' Builds the select through the form's shared mcTrans field, setting Trans, Table, Columns and
    ' Where after Init.
    With mcTrans
      .Init()
      .Trans = "select"
      .Table = "practice_as"
      ' The 43 columns are listed in the same order as spread rows 2, 3 and 5 to 45, so the k-th
      ' column feeds the k-th data row. For example, as_req_race_ind is 11th and lands on row 13
      ' (Race), and as_req_ethnicity_ind is 21st and lands on row 23. Adding or moving a column
      ' needs the matching label row moved too.
      .Columns = "as_require_refer_ind, as_require_rendering_ind, " &
                  "as_require_birth_date_ind, as_require_day_phone_ind, " &
                  "as_require_home_phone_ind, as_req_primary_care_phys_ind, " &
                  "as_require_pdp_ind, as_require_ssn_ind, as_req_con_pref_link_appt_ind, as_req_gender_ind, " &
                  "as_req_race_ind, as_require_language_ind, as_require_religion_ind, as_require_church_ind, " &
                  "as_req_homeless_uds_ind, as_req_mig_wrkr_uds_ind, " &
                  "as_req_lang_bar_uds_ind, as_req_prim_cov_uds_ind, as_req_pb_hsg_pr_cr_uds_ind, " &
                  "as_req_scl_hlth_ctr_uds_ind, as_req_ethnicity_ind, " &
                  "as_req_tribal_affil_uds_ind, as_req_blood_quantum_uds_ind, as_require_ud1_ind, as_require_ud2_ind, as_require_ud3_ind, as_require_ud4_ind, " &
                  "as_require_ud5_ind, as_require_ud6_ind, as_require_ud7_ind, as_require_ud8_ind, " &
                  "as_require_ud9_ind, as_require_ud10_ind, as_require_ud11_ind,as_require_ud12_ind, as_require_ud13_ind,as_require_ud14_ind, " &
                  "as_req_comm_code_ind, as_req_ihs_el_sts_uds_ind, " &
                  "as_req_trib_class_uds_ind, as_req_decendancy_uds_ind, as_req_fam_info_uds_ind, " &
                  "as_req_veteran_status_uds_ind "
      ' Limits the select to the current practice. Each apostrophe in gcMisc.PracticeID is doubled
      ' so the ID stays inside the quoted literal.
      .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"

    End With
    ' DBLoadArray fills sdata and receives the form fields miNumCols and mlNumRows, and its return
    ' passes through gcMisc.Process. The check pass reads record 1 of sdata, so it depends on the
    ' practice's row having been returned.
    Dim iResult As Int16 = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, sdata, miNumCols, mlNumRows, Nothing))

    With sprASRequire
      Dim i As Int16
      ' First pass over column 2. Every row becomes a centered, unscaled picture cell with no
      ' picture, and rows are shaded with the disabled background. This pass sets only colour; it
      ' does not set Lock.
      For i = 1 To 45
        .Col = 2
        .Row = i
        .CellType = UI.MITAREXSpread.CellTypeConstants.CellTypePicture
        .TypePictCenter = True
        .TypePictMaintainScale = False
        .TypePictStretch = False
        ' The check pass below only sets pictures and never removes them, so any row it leaves
        ' alone shows this empty cell.
        .TypePictPicture = Nothing
        ' Heading rows 1 and 4 are always shaded because no indicator belongs to them.
        If i = 1 Or i = 4 Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        ' Each of rows 13 to 16 and 23 is shaded when the preference named on its line is true,
        ' and that same preference also forces the row's check below. For example,
        ' ASResEthnicityTab both shades and checks row 13 (Race).
        If i = 13 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ASResEthnicityTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 14 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ASResLanguageTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 15 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ASEmployerTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 16 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ASResRaceTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 23 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ASGenderTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        ' With UDSFeatures on, each UDS row (17 to 22, 24 and 25) is shaded only when its own tab
        ' preference is true. With UDSFeatures off, the Else branch shades all eight rows
        ' regardless of those preferences.
        If CBool(gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSFeatures, False)) = True Then
          If i = 17 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSHomelessStatusTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 18 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSMigrantTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 19 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSLangBarrierTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 20 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSPrimarycoverageTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 21 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSPublicHousingTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 22 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSSchoolBasedHealthCenterTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 24 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSTribalAffiliationTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 25 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSBloodQuantumTab, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        Else
          If i = 17 Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 18 Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 19 Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 20 Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 21 Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 22 Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 24 Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
          If i = 25 Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        End If
        ' A client-defined row is shaded when its status preference is true or its label
        ' preference is Nothing, which is the same test that chose the default label above. For
        ' example, with CPUMCClientDefined3 unset, row 28 reads "Client Defined 3" and is shaded
        ' even if status 3 is false.
        If i = 26 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus1, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined1, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 27 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus2, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined2, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 28 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus3, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined3, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 29 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus4, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined4, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 30 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus5, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined5, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 31 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus6, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined6, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 32 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus7, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined7, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 33 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus8, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined8, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 34 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus9, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined9, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 35 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus10, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined10, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 36 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus11, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined11, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 37 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus12, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined12, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 38 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus13, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined13, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 39 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus14, False) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefined14, False) = Nothing)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        ' Rows 40 to 45 are shaded when their enable preference is true; the same six preferences
        ' also force these rows' checks below.
        If i = 40 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnablePBCommunityCode, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 41 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnablePBIHSEligibility, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 42 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnableClassificationBeneficiary, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 43 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnableUDSDescendancy, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 44 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnableUDSFamilyInformation, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        If i = 45 And (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnableUDSVeteranStatus, False)) Then .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
      Next i

      ' Second pass. iCol walks spread rows 2 to 45, while iRow walks the query's columns. Values
      ' are read as sdata(iRow, 1): the first index advances through the selected columns and the
      ' second stays at the single practice record.
      Dim iRow As Int16
      Dim iCol As Int16
      iRow = 1
      For iCol = 2 To 45
        ' A row is checked when its indicator, trimmed and upper-cased, equals "Y", or when the
        ' preference paired with its row number is true, so a preference can show a check over a
        ' stored "N". UDSFeatures plays no part here. Because VB's And and Or do not
        ' short-circuit, every preference in this condition is read on each pass.
        If (UCase(Trim(sdata(iRow, 1))) = "Y") Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ASResEthnicityTab, False) And iCol = 13) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ASResLanguageTab, False) And iCol = 14) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ASEmployerTab, False) And iCol = 15) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ASResRaceTab, False) And iCol = 16) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSHomelessStatusTab, False) And iCol = 17) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSMigrantTab, False) And iCol = 18) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSLangBarrierTab, False) And iCol = 19) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSPrimarycoverageTab, False) And iCol = 20) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSPublicHousingTab, False) And iCol = 21) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSSchoolBasedHealthCenterTab, False) And iCol = 22) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.ASGenderTab, False) And iCol = 23) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSTribalAffiliationTab, False) And iCol = 24) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.UDSBloodQuantumTab, False) And iCol = 25) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus1, False) And iCol = 26) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus2, False) And iCol = 27) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus3, False) And iCol = 28) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus4, False) And iCol = 29) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus5, False) And iCol = 30) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus6, False) And iCol = 31) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus7, False) And iCol = 32) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus8, False) And iCol = 33) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus9, False) And iCol = 34) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus10, False) And iCol = 35) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus11, False) And iCol = 36) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus12, False) And iCol = 37) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus13, False) And iCol = 38) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.CPUMCClientDefinedStatus14, False) And iCol = 39) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnablePBCommunityCode, False) And iCol = 40) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnablePBIHSEligibility, False) And iCol = 41) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnableClassificationBeneficiary, False) And iCol = 42) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnableUDSDescendancy, False) And iCol = 43) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnableUDSFamilyInformation, False) And iCol = 44) Or (gcOdbc.GetEnterprisePref(EnterprisePreferenceKeyID.EnableUDSVeteranStatus, False) And iCol = 45) Then
          .Col = 2
          .Row = iCol
          ' Row 4 can still reach this branch, because at iCol = 4 iRow points at the birth-date
          ' column and that value may be "Y". This guard keeps the heading cell blank.
          If .Row <> 4 Then
            .CellType = UI.MITAREXSpread.CellTypeConstants.CellTypePicture
            .TypePictCenter = True
            .TypePictMaintainScale = False
            .TypePictStretch = False
            .TypePictPicture = imgCheck.Image
          End If
        End If
        ' iRow is not advanced on heading row 4, so the birth-date column (3rd) is used again for
        ' row 5. Trace: rows 2 and 3 read columns 1 and 2, row 4 is skipped, and rows 5 to 45 read
        ' columns 3 to 43.
        If iCol <> 4 Then iRow += 1
      Next iCol
      ' Leaves the spread's current Row and Col at -1 rather than at the last cell touched, so any
      ' later cell access must set them again.
      .Row = -1
      .Col = -1
    End With

  End Sub


End Class
