' Loads and saves one insurance authorization through a single routine that branches on an action
' code, using one reusable MITAREXTransType descriptor for every query. The init action sizes the
' bound controls from the authorizations table and fills the insured, payer and patient labels.
' The select action runs in a fixed order: payer setup, the authorization row and its detail
' spread, ICD9 ranges, pending appointments, CPT4 rows with units left, then linked encounters.
' That order matters because the payer setup, the CPT4 row count and the last CPT4 row decide
' which encounter query runs and whether the form locks into Units or Encounter mode. Insert and
' update rebuild the authorization row and all its CPT4 and ICD9 child rows as one statement
' batch, tried up to three times, and on success record the new key in msAuthKey for later
' selects.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Partial Friend Class frmAuthMaint
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' yAction picks the branch; a value matching none of the cases does nothing. Any runtime
    ''' error, including a failed CShort on a units value, jumps to ErrHandler, so the rest of that
    ''' branch is skipped.
    ''' </summary>
    Private Sub SQL(ByRef yAction As Byte)

        Dim iRows As Integer
        Dim lErrors As Short
        ' Holds the controls bound to each query's fixed Columns, starting at slot SCreenValue in
        ' column order. Each query sets only the slots it needs, overwriting values from the
        ' previous query.
        Dim yVars(8) As Object
        Dim lIdx As Short
        Dim miRetvalue As Short
        ' Reset on every call, so in the select branch the choice of encounter query depends only
        ' on this call's payer lookup. For init, insert and update it stays empty.
        mPayerSetup = ""
        On Error GoTo ErrHandler
        ' DBLoadArray fills this as (column, row), both starting at 1, as the loops below read it
        ' with asResult(col, lIdx).
        Dim asResult As String(,) = Nothing
        Dim asTransSQL As New MITAREXTransType()
        ' Init() is called between most queries to clear the table, columns, where clause and
        ' formats left by the previous query.
        Select Case yAction

            ' Runs once to prepare the form before any record is loaded.
            Case mmSQLInit
                '-- Load the combos for this object.

                With asTransSQL
                    .Init()
                    .Table = "authorizations"
                    .Columns = "auth_code, encounters, provider_id, description"

                    ' The slots follow the Columns order: auth_code, encounters, provider_id,
                    ' description.
                    yVars(SCreenValue) = txtAuthCode
                    yVars(SCreenValue + 1) = txtNbrEncounters
                    yVars(SCreenValue + 2) = cboProvider
                    .CodeListFile(SCreenValue + 2) = "mfATT0"
                    yVars(SCreenValue + 3) = txtDesc
                End With
                ' Applies the authorizations column sizes to the bound controls so user input
                ' cannot exceed what the table holds.
                miRetvalue = mcMisc.Process(mcODBC.DBSetMaxLengths(yVars, asTransSQL, Nothing))

                ' The encounter count field accepts only 1 through 999.
                With txtNbrEncounters
                    .MaxValue = 999
                    .MinValue = 1
                End With

                With asTransSQL
                    .Trans = "select"
                    .Table = "person per, person_payer pp"
                    .Columns = "first_name, middle_name, last_name, payer_name"
                    ' Doubling each single quote keeps the value inside the quoted SQL literal;
                    ' for example O'Neil becomes O''Neil. Every key placed in a where clause below
                    ' uses the same escaping.
                    .Where = "where per.person_id = '" & Replace(msInsuredPersonID, "'", "''") & "' " & _
                             "and per.person_id = pp.person_id " & _
                             "and person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "'"
                    yVars(SCreenValue) = lblInsured
                    ' The first three selected name parts are combined into one full name for
                    ' lblInsured. payer_name then goes to the next slot, lblPayerName.
                    .FormatCol(SCreenValue) = TransTypeFormat.mmFormatFullNameLFM
                    yVars(SCreenValue + 1) = lblPayerName
                End With
                miRetvalue = mcMisc.Process(mcODBC.DBTransSingle(yVars, asTransSQL, Nothing))

                With asTransSQL
                    ' A second lookup fills the patient name label from msPersonID, which may
                    ' differ from the insured person.
                    .Init()
                    .Trans = "select"
                    .Table = "person"
                    .Columns = "first_name, middle_name, last_name"
                    .Where = "where person_id = '" & Replace(msPersonID, "'", "''") & "'"
                    .FormatCol(SCreenValue) = TransTypeFormat.mmFormatFullNameLFM
                    yVars(SCreenValue) = lblPatient
                End With
                miRetvalue = mcMisc.Process(mcODBC.DBTransSingle(yVars, asTransSQL, Nothing))


            ' Loads an existing authorization identified by msAuthKey and the current practice.
            Case mmSQLSelect
                'Load payer setup
                With asTransSQL
                    .Init()
                    .Trans = "select"
                    .Table = "payer_mstr pm"
                    .Columns = "pm.altclmSendAuthref "
                    .Where = " where pm.payer_id  = '" & Replace(msPayerID, "'", "''") & "'"
                End With
                ' If the payer has no row, mPayerSetup stays empty and miLineItemAuthFlag keeps
                ' whatever value it already had.
                miRetvalue = mcODBC.DBLoadArray(asTransSQL, asResult, lErrors, iRows, Nothing)
                If iRows > 0 Then
                    If Trim(asResult(1, 1)) = vbNullString Then
                        mPayerSetup = String.Empty
                    Else
                        mPayerSetup = Trim(asResult(1, 1))
                    End If
                    ' A non-blank alternate claim setting turns on line-item authorization. This
                    ' later puts the check picture in CPT4 column 7 and chooses a charges-based
                    ' encounter query.
                    If Trim(asResult(1, 1)) <> vbNullString Then
                        ' Set Flag Iff alternate Claim form Selected
                        miLineItemAuthFlag = "Y"c
                    Else
                        miLineItemAuthFlag = "N"c
                    End If
                End If

                With asTransSQL
                    .Init()
                    .Trans = "select"
                    .Table = "authorizations"
                    .Where = "where auth_code_id = '" & Replace(msAuthKey, "'", "''") & _
                             "' and practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
                    ' The seven fixed columns fill the bound controls. The eight VarColumns come
                    ' back unbound in asTransSQL.Vars(1) to Vars(8) in VarColumns order and feed
                    ' the detail spread and notes below.
                    .Columns = "auth_code, start_date, end_date, encounters, provider_id, description, referral_nbr"
                    .VarColumns = "auth_request_date,auth_received_date,predetermination_ind,med_necessity_req_ind,timely_filing_limit,purchase_order_nbr,lmn_request_date,notes"
                    yVars(SCreenValue) = txtAuthCode
                    yVars(SCreenValue + 1) = txtEffDate
                    .FormatCol(SCreenValue + 1) = TransTypeFormat.mmFormatDate
                    yVars(SCreenValue + 2) = txtExpDate
                    .FormatCol(SCreenValue + 2) = TransTypeFormat.mmFormatDate
                    yVars(SCreenValue + 3) = txtNbrEncounters
                    yVars(SCreenValue + 4) = cboProvider
                    yVars(SCreenValue + 5) = txtDesc
                    yVars(SCreenValue + 6) = txtRefNbr
                    ' Position 8 is notes, read as long text.
                    .VarFormat(8) = TransTypeFormat.mmFormatLongText
                End With


                miRetvalue = mcMisc.Process(mcODBC.DBTransSingle(yVars, asTransSQL, Nothing))
                ' Spread column 2 holds the detail values by row. Rows 1 and 2 are the request and
                ' received dates, rows 3 and 4 are check pictures for the two Y/N indicators, row
                ' 5 is the LMN request date, row 6 is the timely filing limit and row 7 is the
                ' purchase order. The save loop reads rows 1 to 8 into Vars 9 to 16 in exactly
                ' this order, so the two must change together.
                With sprAuthorizationSpread

                    .Col = 2
                    .Row = 1
                    If asTransSQL.Vars(1) <> "" Then
                        ' Stored dates are eight digits in yyyymmdd order. The inner Format
                        ' inserts slashes to give yyyy/mm/dd, and the outer Format re-renders that
                        ' as mm/dd/yyyy. Blank values are written through unchanged.
                        .SetText(2, 1, VB6.Format(VB6.Format(asTransSQL.Vars(1), "0000/00/00"), "mm/dd/yyyy"))
                    Else
                        .SetText(2, 1, asTransSQL.Vars(1))
                    End If

                    .Row = 2
                    If asTransSQL.Vars(2) <> "" Then
                        .SetText(2, 2, VB6.Format(VB6.Format(asTransSQL.Vars(2), "0000/00/00"), "mm/dd/yyyy"))
                    Else
                        .SetText(2, 2, asTransSQL.Vars(2))
                    End If

                    .Row = 3
                    ' A Y value shows the check image and anything else clears it. On save, the
                    ' presence of the picture is turned back into Y or N.
                    If asTransSQL.Vars(3) = "Y" Then
                        .TypePictPicture = imgCheck.Image
                    Else
                        .TypePictPicture = Nothing
                    End If

                    .Row = 4
                    If asTransSQL.Vars(4) = "Y" Then
                        .TypePictPicture = imgCheck.Image
                    Else
                        .TypePictPicture = Nothing
                    End If

                    .Row = 5
                    If asTransSQL.Vars(7) <> "" Then
                        .SetText(2, 5, VB6.Format(VB6.Format(asTransSQL.Vars(7), "0000/00/00"), "mm/dd/yyyy"))
                    Else
                        .SetText(2, 5, asTransSQL.Vars(7))
                    End If

                    .Row = 6
                    ' Row 6 shows Vars(5), timely_filing_limit, and row 7 shows Vars(6),
                    ' purchase_order_nbr. Both use column 2 from the .Col set above.
                    .Text = asTransSQL.Vars(5)

                    .Row = 7
                    .Text = asTransSQL.Vars(6)

                End With

                ' This notes value is set to the notes text box
                txtNotes.Text = asTransSQL.Vars(8)

                'Load the lstbxICD9 box.
                With asTransSQL
                    .Init()
                    .Trans = "select"
                    .Table = "auth_icd9"
                    ' Each row is a from/to ICD9 range for this authorization, sorted by the from
                    ' code.
                    .Columns = "from_icd9_code_id, to_icd9_code_id"
                    .Where = "where auth_code_id = '" & Replace(msAuthKey, "'", "''") & _
                             "' and practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
                    .OrderBy = "order by from_icd9_code_id"

                End With

                miRetvalue = mcODBC.DBLoadArray(asTransSQL, asResult, lErrors, iRows, Nothing)

                mclstICD9.Clear()
                For lIdx = 1 To iRows
                    ' List columns are to code, from code, and then the to code again only when it
                    ' differs from the from code. For example, the range A to A shows a blank
                    ' third column. On save, column 1 is read as the from code and column 0 as the
                    ' to code.
                    mclstICD9.AddItem(Trim(asResult(2, lIdx)) & vbTab & _
                                      Trim(asResult(1, lIdx)) & vbTab & _
                                      IIf(Trim(asResult(1, lIdx)) = Trim(asResult(2, lIdx)), vbNullString, Trim(asResult(2, lIdx))), -333)
                Next

                'Load pending appointments for the authorization case.
                With asTransSQL
                    .Init()
                    .Trans = "select"
                    ' Counts upcoming appointments on cases tied to this authorization, or to this
                    ' referral when mbReferralFlag is set.
                    .Table = "appointments a, patient_case pc"
                    .Columns = "pc.case_desc, a.appt_date"

                    ' The second column, appt_date, is formatted as a date.
                    .FormatCol(SCreenValue + 1) = TransTypeFormat.mmFormatDate
                    If mbReferralFlag Then

                        .Where = "where   pc.referral_id = '" & Replace(msAuthKey, "'", "''") & "' "
                    Else

                        .Where = "where   pc.auth_id = '" & Replace(msAuthKey, "'", "''") & "' "
                    End If
                    .Where = .Where & _
                            "and     a.casemgt_case_id = pc.casemgt_case_id " & _
                            "and     a.enc_id is null " & _
                            "and    a.appt_date >= '" & Replace(mcODBC.DBGetDateTime("YYYYMMDD"), "'", "''") & "' " & _
                            "and    a.appt_type <> 'D' " & _
                            "and a.cancel_ind = 'N' and a.delete_ind = 'N' "
                    .OrderBy = "order by a.appt_date ASC"

                End With

                miRetvalue = mcODBC.DBLoadArray(asTransSQL, asResult, lErrors, iRows, Nothing)

                mclstApptsPending.Clear()
                For lIdx = 1 To iRows
                    mclstApptsPending.AddItem(Trim(asResult(1, lIdx)) & vbTab & _
                                              Trim(asResult(2, lIdx)), -333)
                Next

                ' The pending count equals the number of appointment rows loaded.
                txtPending.Text = CStr(iRows)


                'Load the lstbxCPT4 box.
                With asTransSQL
                    .Init()
                    .Trans = "select"
                    .Table = "auth_cpt4"
                    ' Column 3 is the rendering provider and column 4 the authorized units, which
                    ' may be blank.
                    .Columns = "from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units"
                    .Where = "where auth_code_id = '" & Replace(msAuthKey, "'", "''") & _
                             "' and practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
                    .OrderBy = "order by from_cpt4_code_id"

                End With

                miRetvalue = mcODBC.DBLoadArray(asTransSQL, asResult, lErrors, iRows, Nothing)
                Dim liUnitsLeft As Short

                mclstCPT4.Clear()
                ' bEncMode is true only when the authorization has no CPT4 rows. It is read later
                ' when choosing the encounter query.
                If iRows = 0 Then
                    bEncMode = True
                Else
                    bEncMode = False
                End If

                For lIdx = 1 To iRows

                    ' Rows with blank units show 0 units left.
                    liUnitsLeft = 0
                    If Trim(asResult(4, lIdx)) <> vbNullString Then

                        'Calculate the number of units left.
                        If mPayerSetup = vbNullString Then
                            ' Units left is the authorized units minus GetNbrUnitsUsed; for
                            ' example, 10 authorized with 3 used shows 7. Without a payer setup,
                            ' an empty person-payer id is passed instead of msPersonPayerID. A
                            ' non-numeric units value makes CShort raise, which sends control to
                            ' ErrHandler and leaves the later lists unloaded.
                            liUnitsLeft = CShort(Trim(asResult(4, lIdx))) - GetNbrUnitsUsed(mcMisc, mcODBC, _
                                    Trim(asResult(1, lIdx)), Trim(asResult(2, lIdx)), Trim(asResult(3, lIdx)), CShort(Trim(asResult(4, lIdx))), _
                                    txtAuthCode.Text, _
                                    "", msAuthKey, ReferralFlag, False)
                        Else
                            liUnitsLeft = CShort(Trim(asResult(4, lIdx))) - GetNbrUnitsUsed(mcMisc, mcODBC, _
                                    Trim(asResult(1, lIdx)), Trim(asResult(2, lIdx)), Trim(asResult(3, lIdx)), CShort(Trim(asResult(4, lIdx))), _
                                    txtAuthCode.Text, _
                                    msPersonPayerID, msAuthKey, ReferralFlag, False)
                        End If
                    End If

                    'Get the provider name.
                    Dim provider_name As String = Trim(mcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", Trim(asResult(3, lIdx)), 0, Nothing))

                    With mclstCPT4
                        ' List columns are 0 to code, 1 from code, 2 to code, 3 provider name, 4
                        ' units, 5 units left and 6 rendering id. Column 7 takes a picture. The
                        ' save branch reads columns 1, 0, 6 and 4 back by these positions.
                        .AddItem(Trim(asResult(2, lIdx)) & vbTab & _
                                 Trim(asResult(1, lIdx)) & vbTab & _
                                 Trim(asResult(2, lIdx)) & vbTab & _
                                 provider_name & vbTab & _
                                 Trim(asResult(4, lIdx)) & vbTab & _
                                 liUnitsLeft & vbTab & _
                                 Trim(asResult(3, lIdx)), -333)
                    End With

                    'Figure the default mode:  Units or Encounters.
                    If Trim(asResult(4, lIdx)) <> vbNullString Then
                        ' AuthorizationMode is set on every row, so the last row in from-code
                        ' order decides the mode. With no CPT4 rows, it keeps its previous value.
                        AuthorizationMode = enumAuthMode.Units
                    Else
                        AuthorizationMode = enumAuthMode.Encounter
                    End If

                    If miLineItemAuthFlag = "Y" Then
                        ' List rows start at 0 while lIdx starts at 1, hence lIdx - 1.
                        mclstCPT4.CellPicture(lIdx - 1, 7, Nothing) = pCheck
                    Else
                        mclstCPT4.CellPicture(lIdx - 1, 7, Nothing) = Nothing
                    End If

                Next lIdx

                'Load the lstbxEncounters box if payer setup is not null.
                If mPayerSetup <> vbNullString Then
                    ' With a payer setup, the encounter query depends on mode. Units mode, or
                    ' Encounter mode with CPT4 rows, matches charges whose first, second or third
                    ' coverage auth or referral field holds the key. Encounter mode with no CPT4
                    ' rows matches encounter_payer instead.
                    With asTransSQL
                        .Init()
                        If AuthorizationMode = enumAuthMode.Units Then
                            .Trans = "select"
                            .Table = "charges C, patient_encounter pe"
                            ' DISTINCT is needed because several charges on one encounter would
                            ' otherwise list that encounter more than once.
                            .Columns = " distinct pe.enc_id, pe.enc_nbr, pe.billable_timestamp"
                            ' The third column, billable_timestamp, is shown as a date and time.
                            .FormatCol(SCreenValue + 2) = TransTypeFormat.MMFormatDateTime
                            If mbReferralFlag Then
                                .Where = "where (C.cob1_ref_code_id = '" & Replace(msAuthKey, "'", "''") & "' OR C.cob2_ref_code_id = '" & Replace(msAuthKey, "'", "''") & "' OR C.cob3_ref_code_id = '" & Replace(msAuthKey, "'", "''") & "') and C.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and c.source_id = pe.enc_id and billable_ind = 'Y'"
                            Else
                                .Where = "where (C.cob1_auth_code_id = '" & Replace(msAuthKey, "'", "''") & "' OR C.cob2_auth_code_id = '" & Replace(msAuthKey, "'", "''") & "' OR C.cob3_auth_code_id = '" & Replace(msAuthKey, "'", "''") & "') and C.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and c.source_id = pe.enc_id and billable_ind = 'Y'"
                            End If

                        Else
                            If bEncMode Then
                                .Trans = "select"
                                .Table = "encounter_payer ep, patient_encounter pe"
                                .Columns = "pe.enc_id, pe.enc_nbr, pe.billable_timestamp"
                                .FormatCol(SCreenValue + 2) = TransTypeFormat.MMFormatDateTime

                                If mbReferralFlag Then
                                    .Where = "where ep.referral_id = '" & Replace(msAuthKey, "'", "''") & "' and ep.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and ep.enc_id = pe.enc_id and billable_ind = 'Y'"
                                Else
                                    .Where = "where ep.auth_code_id = '" & Replace(msAuthKey, "'", "''") & "' and ep.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and ep.enc_id = pe.enc_id and billable_ind = 'Y'"
                                End If 'If mbReferralFlag Then
                            Else
                                .Trans = "select"
                                .Table = "charges C, patient_encounter pe"
                                .Columns = " distinct pe.enc_id, pe.enc_nbr, pe.billable_timestamp"
                                .FormatCol(SCreenValue + 2) = TransTypeFormat.MMFormatDateTime
                                If mbReferralFlag Then
                                    .Where = "where (C.cob1_ref_code_id = '" & Replace(msAuthKey, "'", "''") & "' OR C.cob2_ref_code_id = '" & Replace(msAuthKey, "'", "''") & "' OR C.cob3_ref_code_id = '" & Replace(msAuthKey, "'", "''") & "') and C.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and c.source_id = pe.enc_id and billable_ind = 'Y'"
                                Else
                                    .Where = "where (C.cob1_auth_code_id = '" & Replace(msAuthKey, "'", "''") & "' OR C.cob2_auth_code_id = '" & Replace(msAuthKey, "'", "''") & "' OR C.cob3_auth_code_id = '" & Replace(msAuthKey, "'", "''") & "') and C.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and c.source_id = pe.enc_id and billable_ind = 'Y'"
                                End If 'If mbReferralFlag Then
                            End If 'If bEncMode Then

                        End If
                        .OrderBy = "order by enc_nbr DESC"


                    End With
                Else
                    ' Without a payer setup, encounters always come from encounter_payer, whatever
                    ' the mode.
                    With asTransSQL
                        .Init()
                        .Trans = "select"
                        .Table = "encounter_payer ep, patient_encounter pe"
                        .Columns = "pe.enc_id, pe.enc_nbr, pe.billable_timestamp"
                        .FormatCol(SCreenValue + 2) = TransTypeFormat.MMFormatDateTime
                        If mbReferralFlag Then
                            .Where = "where ep.referral_id = '" & Replace(msAuthKey, "'", "''") & "' and ep.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and ep.enc_id = pe.enc_id and billable_ind = 'Y'"
                        Else
                            .Where = "where ep.auth_code_id = '" & Replace(msAuthKey, "'", "''") & "' and ep.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and ep.enc_id = pe.enc_id and billable_ind = 'Y'"
                        End If
                        ' Newest encounter numbers come first.
                        .OrderBy = "order by enc_nbr DESC"

                    End With
                End If

                miRetvalue = mcODBC.DBLoadArray(asTransSQL, asResult, lErrors, iRows, Nothing)

                ' Each encounter row shows id, number and billable timestamp, separated by tabs.
                mclstEncounters.Clear()
                For lIdx = 1 To iRows
                    mclstEncounters.AddItem(Trim(asResult(1, lIdx)) & vbTab & _
                                Trim(asResult(2, lIdx)) & vbTab & _
                                Trim(asResult(3, lIdx)), -333)
                Next

                ' mAuthMode is set before RecalcNbrEncountersLeft runs, and the encounter list is
                ' already filled at that point.
                If AuthorizationMode = enumAuthMode.Encounter Then
                    mAuthMode = 1
                Else
                    mAuthMode = 0
                End If

                RecalcNbrEncountersLeft()


                ' The option for the other mode is disabled, so the form stays in the mode derived
                ' from the CPT4 rows. The CheckedChanged handler is called directly so its setup
                ' runs even when Checked was already set to that value.
                If AuthorizationMode = enumAuthMode.Units Then
                    mMode = False
                    miAuthMode = 2
                    optEncounterMode.Checked = False
                    optEncounterMode.Enabled = False
                    optUnitsMode.Checked = True
                    optUnitsMode_CheckedChanged(optUnitsMode, New System.EventArgs())
                    ' Only Units mode resets the used count to 0.
                    txtUsed.Text = "0"
                Else
                    mMode = True
                    miAuthMode = 1
                    optUnitsMode.Checked = False
                    optUnitsMode.Enabled = False
                    optEncounterMode.Checked = True
                    optEncounterMode_CheckedChanged(optEncounterMode, New System.EventArgs())
                End If




                'Add new record into the authorization table.
            Case mmSQLInsert, mmSQLUpdate

                Dim sNewKey As String
                Dim liRec As Short
                Dim lRefInd As Integer


                ' Up to three attempts, each rebuilding the whole batch. An insert takes a fresh
                ' GUID on every attempt, while an update always reuses msAuthKey. Any batch result
                ' other than giDB_COMMIT_FAILED ends the loop through the success steps.
                For liRec = 1 To 3
                    If yAction = mmSQLInsert Then
                        sNewKey = mcODBC.CreateGUID
                    Else
                        sNewKey = msAuthKey
                    End If

                    With asTransSQL
                        .Init()
                        If yAction = mmSQLInsert Then
                            .Trans = "insert"
                        Else
                            .Trans = "update"
                        End If
                        .Table = "authorizations"

                        If yAction = mmSQLUpdate Then
                            ' Updates are limited to this key within the current practice.
                            .Where = "where auth_code_id = '" & Replace(msAuthKey, "'", "''") & _
                                     "' and practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
                        End If

                        ' These fixed columns come from the bound controls in yVars. Every
                        ' VarColumns value is assigned explicitly in Vars.
                        .Columns = "start_date, end_date, encounters, provider_id, description, referral_nbr"
                        .VarColumns = "auth_code_id, " & _
                                      "practice_id, " & _
                                      "insured_person_id, " & _
                                      "payer_id, " & _
                                      "person_id, " & _
                                      "person_payer_id, " & _
                                      "referral_ind, " & _
                                      "auth_code,auth_request_date,auth_received_date,predetermination_ind,med_necessity_req_ind,lmn_request_date,timely_filing_limit,purchase_order_nbr,notes"

                        yVars(SCreenValue) = txtEffDate
                        .FormatCol(SCreenValue) = TransTypeFormat.mmFormatDate
                        yVars(SCreenValue + 1) = txtExpDate
                        .FormatCol(SCreenValue + 1) = TransTypeFormat.mmFormatDate
                        yVars(SCreenValue + 2) = txtNbrEncounters
                        .FormatCol(SCreenValue + 2) = TransTypeFormat.mmFormatInt
                        yVars(SCreenValue + 3) = cboProvider
                        .FormatCol(SCreenValue + 3) = TransTypeFormat.mmFormatText
                        yVars(SCreenValue + 4) = txtDesc
                        yVars(SCreenValue + 5) = txtRefNbr

                        ' Vars positions follow the VarColumns order. Positions 1 to 8 are key,
                        ' practice, insured, payer, person, person-payer, referral flag and auth
                        ' code; 9 to 15 come from the spread; 16 is notes.
                        .Vars(SCreenValue) = sNewKey
                        .Vars(SCreenValue + 1) = mcMisc.PracticeID
                        .Vars(SCreenValue + 2) = msInsuredPersonID
                        .Vars(SCreenValue + 3) = msPayerID
                        .Vars(SCreenValue + 4) = msPersonID
                        .Vars(SCreenValue + 5) = msPersonPayerID
                        If Not mbReferralFlag Then
                            .Vars(SCreenValue + 6) = "N"
                        Else
                            ' referral_ind records whether this record is a referral rather than
                            ' an authorization.
                            .Vars(SCreenValue + 6) = "Y"
                        End If


                        .Vars(SCreenValue + 7) = txtAuthCode.Text

                        ' Spread rows 1 to 8 map to Vars 9 to 16. Positions 9, 10 and 13 are
                        ' dates, 14 is an integer, and 11 and 12 are indicators. For example, row
                        ' 3 maps to position 11 and becomes Y when its cell shows the check
                        ' picture.
                        lRefInd = 9
                        With sprAuthorizationSpread
                            For lIdx = 1 To 8
                                .Row = lIdx
                                .Col = 2
                                asTransSQL.Vars(lRefInd) = .Text
                                If lRefInd = 9 Or lRefInd = 10 Or lRefInd = 13 Then
                                    asTransSQL.VarFormat(lRefInd) = TransTypeFormat.mmFormatDate
                                ElseIf lRefInd = 14 Then
                                    asTransSQL.VarFormat(lRefInd) = TransTypeFormat.mmFormatInt
                                End If

                                ' For the two indicator rows, the cell text is replaced by Y or N
                                ' depending on whether a picture is present.
                                If lRefInd = 11 Or lRefInd = 12 Then
                                    If .TypePictPicture Is Nothing Then
                                        'Option 1
                                        asTransSQL.Vars(lRefInd) = "N"
                                    Else
                                        'Option 2
                                        asTransSQL.Vars(lRefInd) = "Y"
                                    End If
                                End If
                                lRefInd = lRefInd + 1
                            Next lIdx
                        End With

                        ' Notes come from the text box, overwriting whatever spread row 8 put in
                        ' position 16.
                        .Vars(16) = txtNotes.Text
                        .VarFormat(16) = TransTypeFormat.mmFormatLongText

                        ' After the call below, the generated statement text is read from .SQL and
                        ' queued into the batch.
                        .GenSQL = True
                        .Signature = SignatureFormat.mmSigFull

                    End With


                    miRetvalue = mcMisc.Process(mcODBC.DBTransSingle(yVars, asTransSQL, Nothing))

                    ' Batch entries are filled from index 1 upward, and ReDim Preserve adds one
                    ' slot per statement. Their order is the authorization row, the CPT4 delete
                    ' and inserts, then the ICD9 delete and inserts.
                    Dim aSQL(1) As MITAREXTransTSType
                    aSQL(UBound(aSQL)) = New MITAREXTransTSType
                    aSQL(UBound(aSQL)).SQL = asTransSQL.SQL
                    aSQL(UBound(aSQL)).Signature = 0

                    '   Clear all the CPT4 entries.

                    ReDim Preserve aSQL(UBound(aSQL) + 1)
                    aSQL(UBound(aSQL)) = New MITAREXTransTSType
                    With aSQL(UBound(aSQL))
                        ' Deleting before re-inserting makes every save a full replacement of the
                        ' child rows. For an insert, the fresh GUID has no children yet, so the
                        ' delete matches nothing.
                        .SQL = "delete from auth_cpt4 where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and auth_code_id = '" & Replace(sNewKey, "'", "''") & "'"
                    End With


                    With mclstCPT4
                        For lIdx = 0 To .ListCount - 1
                            asTransSQL.Init()
                            asTransSQL.Trans = "insert"
                            asTransSQL.Table = "auth_cpt4"
                            asTransSQL.VarColumns = "auth_code_id, " & _
                                                    "from_cpt4_code_id, " & _
                                                    "to_cpt4_code_id, " & _
                                                    "practice_id, " & _
                                                    "rendering_id, " & _
                                                    "number_of_units"
                            asTransSQL.Vars(1) = sNewKey
                            asTransSQL.Vars(2) = Trim(.TextMatrix(lIdx, 1, Nothing))
                            ' A blank to code falls back to the from code, so a single-code row is
                            ' saved as a range of one.
                            asTransSQL.Vars(3) = IIf(Trim(.TextMatrix(lIdx, 0, Nothing)) = vbNullString, Trim(.TextMatrix(lIdx, 1, Nothing)), Trim(.TextMatrix(lIdx, 0, Nothing)))
                            asTransSQL.Vars(4) = mcMisc.PracticeID
                            ' The rendering id comes from list column 6 and the units from column
                            ' 4, written as an integer.
                            asTransSQL.Vars(5) = Trim(.TextMatrix(lIdx, 6, Nothing))
                            asTransSQL.VarFormat(5) = TransTypeFormat.mmFormatText

                            asTransSQL.Vars(6) = Trim(.TextMatrix(lIdx, 4, Nothing))
                            asTransSQL.VarFormat(6) = TransTypeFormat.mmFormatInt

                            asTransSQL.GenSQL = True
                            asTransSQL.Signature = SignatureFormat.mmSigFull

                            miRetvalue = mcMisc.Process(mcODBC.DBTransSingle(yVars, asTransSQL, Nothing))

                            ReDim Preserve aSQL(UBound(aSQL) + 1)
                            aSQL(UBound(aSQL)) = New MITAREXTransTSType
                            aSQL(UBound(aSQL)).SQL = asTransSQL.SQL
                            aSQL(UBound(aSQL)).Signature = 0

                        Next lIdx
                    End With

                    '   Clear all the ICD9 entries.
                    ReDim Preserve aSQL(UBound(aSQL) + 1)
                    aSQL(UBound(aSQL)) = New MITAREXTransTSType
                    With aSQL(UBound(aSQL))
                        ' ICD9 ranges follow the same delete-then-insert pattern as the CPT4 rows.
                        .SQL = "delete from auth_icd9 where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and auth_code_id = '" & Replace(sNewKey, "'", "''") & "'"
                    End With

                    With mclstICD9
                        For lIdx = 0 To .ListCount - 1

                            asTransSQL.Init()
                            asTransSQL.Trans = "insert"
                            asTransSQL.Table = "auth_icd9"
                            asTransSQL.VarColumns = "auth_code_id, " & _
                                                     "from_icd9_code_id, " & _
                                                     "to_icd9_code_id, " & _
                                                     "practice_id"
                            asTransSQL.Vars(1) = sNewKey
                            asTransSQL.Vars(2) = Trim(.TextMatrix(lIdx, 1, Nothing))
                            ' As with CPT4, a blank to code is saved as the from code.
                            asTransSQL.Vars(3) = IIf(Trim(.TextMatrix(lIdx, 0, Nothing)) = vbNullString, Trim(.TextMatrix(lIdx, 1, Nothing)), Trim(.TextMatrix(lIdx, 0, Nothing)))
                            asTransSQL.Vars(4) = mcMisc.PracticeID
                            asTransSQL.GenSQL = True
                            asTransSQL.Signature = SignatureFormat.mmSigFull
                            miRetvalue = mcMisc.Process(mcODBC.DBTransSingle(yVars, asTransSQL, Nothing))
                            ReDim Preserve aSQL(UBound(aSQL) + 1)
                            aSQL(UBound(aSQL)) = New MITAREXTransTSType
                            aSQL(UBound(aSQL)).SQL = asTransSQL.SQL
                            aSQL(UBound(aSQL)).Signature = 0
                        Next lIdx
                    End With

                    ' Only updates run UpdateEncPayerChgWithAuthCode, and it runs before the batch
                    ' below executes.
                    If yAction = mmSQLUpdate Then
                        'Update Authcode ID on Encounter_Payer and Charges.
                        UpdateEncPayerChgWithAuthCode(sNewKey)
                    End If
                    ' Executes every queued statement from the authorizations row through the last
                    ' ICD9 insert.
                    miRetvalue = mcMisc.Process(mcODBC.DBExecManyTS(aSQL, False, False))

                    If miRetvalue <> giDB_COMMIT_FAILED Then
                        ' Once the batch commits, a notification is posted with the person and
                        ' payer ids. msAuthKey is then set to the saved key, so after an insert
                        ' the next select loads the new record.
                        mcPlaybook.MMPostMessage(QBCalls.mmWRAuthAuthNbrChange, Me, msPersonID, msInsuredPersonID, msPayerID, msPersonPayerID)
                        msAuthCode = Trim(txtAuthCode.Text)
                        msAuthKey = sNewKey
                        Exit For
                    End If

                Next liRec

        End Select

' Reached both after normal completion and after an error has been reported.
ExitHandler:
        asTransSQL = Nothing
        asResult = Nothing
        Exit Sub

ErrHandler:
        ' The error is reported with the form and routine names. Control then leaves through
        ' ExitHandler, so an error during a save attempt ends the retry loop.
        mcMisc.MMErrorMsg(Err, "frmAuthMaint", "SQL")

        GoTo ExitHandler

    End Sub

End Class
