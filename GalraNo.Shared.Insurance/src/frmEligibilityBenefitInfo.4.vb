' Loads and saves one eligibility and benefit record for a patient's payer coverage on this form.
' A single SQL routine branches on the requested call type. The load path reads insured and
' patient details into labels, fills combo lists and a two-column spread grid, and in open mode
' reads the saved record back into the grid rows. The insert and update paths read those same grid
' rows back out into stored-procedure parameters. Procedure codes held in mclstTempTable0 are
' written to person_payer_benefit_cpt4 in separate batches before the procedure call, and the
' form-level holders mcTrans and moTrans are reused across the queries.
#Region "Imports"

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Detail
Imports System.Data.DataTable
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc


#End Region

Partial Friend Class frmEligibilityBenefitInfo
    Inherits NGEPMBaseForm

#Region "Database Sub Routine"

    ''' <summary>
    ''' Runs one database round of the kind chosen by eMode. Each query follows the same pattern:
    ''' Init on mcTrans, set the table, columns and where clause, bind target controls into numbered
    ''' moTrans slots, run DBTransSingle or DBLoadArray, then clear moTrans so bindings from one
    ''' query are not carried into the next. Every literal placed in SQL text has its single quotes
    ''' doubled. Grid column 2 holds the values, and the load and save cases use the same row
    ''' numbers, so moving a field to another row means changing the load mapping and both save
    ''' cases together.
    ''' </summary>
    Private Sub SQL(ByRef eMode As SQLCallTypes)

        Dim asCodeList As String()
        Dim alValues As String(,)
        Dim aResults As String(,)
        Dim sCodeTypes As String = String.Empty
        Dim liCount, liMode As Int32
        Dim liStart As Int16
        Dim liCol As Int16
        Dim lbDone As Boolean
        Dim eInsErrorCode As ZENREROInsurance.InsuranceErrorCodes
        alValues = Nothing
        asCodeList = Nothing
        Dim lsName, lsHIC, lsRel, lsSex, lsSSNo, lsDOB, lsPCP, lsGName, lsGNo, lsPayer As String
        lsName = String.Empty
        lsHIC = String.Empty
        lsRel = String.Empty
        lsSex = String.Empty
        lsSSNo = String.Empty
        lsDOB = String.Empty
        lsPCP = String.Empty
        lsGName = String.Empty
        lsGNo = String.Empty
        lsPayer = String.Empty
        Dim lsCodeList As String = String.Empty
        ' A fresh transaction descriptor is created on each call and set to Nothing at the end of
        ' the routine.
        mcTrans = New MITAREXTransType
        Dim lsSql As String = String.Empty
        Select Case eMode
            Case SQLCallTypes.ngSQLLoadInfo
                'get patient information
                Array.Clear(moTrans, 0, moTrans.Length)
                With mcTrans
                    .Init()
                    .Trans = "select"
                    ' The filters sit inside the join condition rather than in a Where clause.
                    ' person_id here is the insured (msPersonID), narrowed to the payer and the
                    ' person_payer row the form was opened for.
                    .Table = "person per inner join person_payer pp on per.person_id = pp.person_id and  per.person_id = '" & VB.Replace(msPersonID, "'", "''") & "'and  pp.payer_id = '" & VB.Replace(msPayerID, "'", "''") & "' and pp.person_payer_id ='" & VB.Replace(msPersonPayerID, "'", "''") & "'"
                    .Columns = "first_name,middle_name,last_name,ssn,sex,date_of_birth,primarycare_prov_name,policy_nbr,group_name, group_nbr,payer_name,contact_phone"
                    .VarColumns = "ssn"
                    ' FormatCol indexes follow the moTrans slots, not the select list. Slot 4, the
                    ' DOB label, gets Shortdate even though the fourth selected column is ssn.
                    ' Only the ORM source formats slot 1 with Insurance_Name; other sources treat
                    ' it as plain text.
                    If geSource = SourceApplication.ORM Then
                        .FormatCol(1) = TransTypeFormat.Insurance_Name
                        .FormatCol(2) = TransTypeFormat.mmFormatText
                    Else
                        .FormatCol(1) = TransTypeFormat.mmFormatText
                        .FormatCol(2) = TransTypeFormat.mmFormatText
                    End If
                    .FormatCol(4) = TransTypeFormat.Shortdate
                    .FormatCol(10) = TransTypeFormat.mmFormatText
                    ' Slots 1 to 10 bind the insured labels, which the patient section may copy
                    ' from later.
                    moTrans(1) = lblInsuredVal
                    moTrans(2) = lblInsuredSSNVal
                    moTrans(3) = lblInsuredSexVal
                    moTrans(4) = lblInsuredDOBVal
                    moTrans(5) = lblPCPVal
                    moTrans(6) = lblInsuredHICVal
                    moTrans(7) = lblInsuredGrpNameVal
                    moTrans(8) = lblInsuredGroupNoVal
                    moTrans(9) = lblPayerVal
                    moTrans(10) = lblContactPhoneVal
                End With
                liStart = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                Array.Clear(moTrans, 0, moTrans.Length)

                'get udqn1 and 2 from enterprise_prefs
                With mcTrans
                    .Init()
                    .Trans = "select"
                    ' Reads the enterprise's captions for the two user-defined insurance questions
                    ' into their caption labels.
                    .Table = "enterprise_prefs"
                    .Columns = "ud_Ins1," & _
                                " ud_Ins2"
                    .Where = " where enterprise_id = '" & VB.Replace(mcMisc.EnterpriseID, "'", "''") & "' "
                    moTrans(1) = lblUdqn1
                    moTrans(2) = lblUdqn2
                End With
                liStart = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                Array.Clear(moTrans, 0, moTrans.Length)
                ' When the enterprise has no caption set, a fixed default caption is used so the
                ' question labels are never blank.
                If lblUdqn1.Text = VB.Constants.vbNullString Then
                    lblUdqn1.Text = "User Defined 1"
                End If
                If lblUdqn2.Text = VB.Constants.vbNullString Then
                    lblUdqn2.Text = "User Defined 2"
                End If
                'If the patient is the insured use data in the insured box
                If msPatientPersonID = msPersonID Then
                    lblNameVal.Text = lblInsuredVal.Text
                    lblSSNoVal.Text = lblInsuredSSNVal.Text
                    lblSexVal.Text = lblInsuredSexVal.Text
                    lblDOBVal.Text = lblInsuredDOBVal.Text
                    lblRelVal.Text = "Self"
                Else
                    'If patient is not the insured obtain information from person table
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        ' Finds the relationship row from the insured (person_id) to the patient
                        ' (related_person_id) and takes its description from code_tables entries
                        ' of type 'relation'. It also reads the patient's own person row through
                        ' related_person_id.
                        .Table = "code_tables ct inner join  person_relationship  pr   " & _
                        " on ct.code = pr.relation_code and pr.person_id = '" & VB.Replace(msPersonID, "'", "''") & "' and pr.related_person_id  =  '" & VB.Replace(msPatientPersonID, "'", "''") & "' and ct.code_type = 'relation'" & _
                        " inner join person per on per.person_id = pr.related_person_id "
                        .Columns = "per.first_name,per.middle_name,per.last_name,per.ssn,per.sex,per.date_of_birth,ct.description "
                        .VarColumns = "ssn"
                        ' Uses the same slot-based formatting as the insured query; here slot 4 is
                        ' the patient DOB.
                        If geSource = SourceApplication.ORM Then
                            .FormatCol(1) = TransTypeFormat.Insurance_Name
                            .FormatCol(2) = TransTypeFormat.mmFormatText
                        Else
                            .FormatCol(1) = TransTypeFormat.mmFormatText
                            .FormatCol(2) = TransTypeFormat.mmFormatText
                        End If
                        .FormatCol(4) = TransTypeFormat.Shortdate
                        moTrans(1) = lblNameVal
                        moTrans(2) = lblSSNoVal
                        moTrans(3) = lblSexVal
                        moTrans(4) = lblDOBVal
                        ' Slot 5 receives ct.description as the relationship text.
                        moTrans(5) = lblRelVal

                    End With
                    liStart = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                    Array.Clear(moTrans, 0, moTrans.Length)
                End If
                'Set form caption
                Me.Text = Me.Text & lblNameVal.Text

                'load benefit group
                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "group_mstr"
                    ' Each billing group entry displays description, tax id and NPI joined by ' ;
                    ' '. isnull turns missing parts into empty strings, so every entry keeps three
                    ' parts. The save cases split this text on ';' to recover the tax id and NPI.
                    .Columns = "isnull(description,'') + ' ; ' +isnull(tax_id_nbr,'') + ' ; ' + isnull(national_provider_id,'')  as multiCol, isnull(group_id,'')"
                    .OrderBy = "ORDER BY description"
                    .Where = " where practice_id = '" & VB.Replace(mcMisc.PracticeID, "'", "''") & "' "
                End With
                ' The loop below treats liMode as the row count and reads each entry's display
                ' text from alValues(1, row).
                liStart = mcODBC.DBLoadArray(mcTrans, alValues, liCount, liMode, Nothing)

                If liMode > 0 Then
                    For liCol = 1 To liMode
                        If lsCodeList = VB.Constants.vbNullString Then
                            lsCodeList = alValues(1, liCol)
                        Else
                            lsCodeList = lsCodeList & vbTab & alValues(1, liCol)
                        End If
                    Next liCol
                    With sprInfo
                        .Col = 2
                        .Row = 2
                        .CellType = GalraNo.Epm.Components.UI.MITAREXSpread.CellTypeConstants.CellTypeComboBox
                        .TypeComboBoxList = "<none>" & vbTab & lsCodeList
                    End With
                Else
                    With sprInfo
                        .Col = 2
                        .Row = 2
                        .CellType = GalraNo.Epm.Components.UI.MITAREXSpread.CellTypeConstants.CellTypeComboBox
                        .TypeComboBoxList = "<none>"
                    End With
                End If

                ' Reuses the query still set in mcTrans to fill cboBillingGroup. The save cases
                ' read the selected billing group from this combo, not from the grid cell.
                liStart = mcMisc.Process(mcODBC.DBTransMulti(cboBillingGroup, mcTrans, liCount, liMode))

                ' load benefit type
                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "mstr_lists"
                    .Columns = "isnull(mstr_list_item_desc,'') , isnull(mstr_list_item_id,'')"
                    ' Only entries of the type_of_benefit master list whose delete indicator is
                    ' 'N' are read, ordered by description.
                    .Where = "Where mstr_list_type = 'type_of_benefit' and delete_ind = 'N'"
                    .OrderBy = "ORDER BY mstr_list_item_desc"
                End With
                liStart = mcODBC.DBLoadArray(mcTrans, alValues, liCount, liMode, Nothing)
                ' Reset here so the benefit type list does not begin with the billing group
                ' entries.
                lsCodeList = ""
                ' Builds the list the same way as the billing group list, but places it in grid
                ' row 11.
                If liMode > 0 Then
                    For liCol = 1 To liMode
                        If lsCodeList = VB.Constants.vbNullString Then
                            lsCodeList = alValues(1, liCol)
                        Else
                            lsCodeList = lsCodeList & vbTab & alValues(1, liCol)
                        End If
                    Next liCol
                    With sprInfo
                        .Col = 2
                        .Row = 11
                        .CellType = GalraNo.Epm.Components.UI.MITAREXSpread.CellTypeConstants.CellTypeComboBox
                        .TypeComboBoxList = "<none>" & vbTab & lsCodeList
                    End With
                Else
                    With sprInfo
                        .Col = 2
                        .Row = 11
                        .CellType = GalraNo.Epm.Components.UI.MITAREXSpread.CellTypeConstants.CellTypeComboBox
                        .TypeComboBoxList = "<none>"
                    End With
                End If
                ' Fills cboBenefitType from the same query, mirroring the billing group combo.
                liStart = mcMisc.Process(mcODBC.DBTransMulti(cboBenefitType, mcTrans, liCount, liMode))
                With sprInfo
                    ' Every grid row from 3 onward becomes a Yes/No combo, except the free-text
                    ' rows 5, 7 and 8, the benefit type row 11 and the procedure code row 16. Rows
                    ' 1 and 2 are outside the loop. For example, when MaxRows is 17, rows 3, 4, 6,
                    ' 9, 10, 12 to 15 and 17 become Yes/No.
                    For liCol = 3 To .MaxRows
                        If liCol <> 16 And liCol <> 5 And liCol <> 7 And liCol <> 8 And liCol <> 11 Then
                            .Col = 2
                            .Row = liCol
                            .CellType = GalraNo.Epm.Components.UI.MITAREXSpread.CellTypeConstants.CellTypeComboBox
                            .TypeComboBoxList = "Yes" & vbTab & "No"
                        End If
                    Next liCol
                End With
                'who when
                If meMode = InsListMode.ngModeNew Then
                    Me.cmdWhoWhen.Enabled = False
                    Me.cmdWhoWhen.Visible = False
                Else
                    Me.cmdWhoWhen.Enabled = True
                    Me.cmdWhoWhen.Visible = True
                End If
                Select Case meMode
                    Case InsListMode.ngModeNew
                        ' New mode takes a GUID here, but the insert case replaces msBenefitInfoID
                        ' with another GUID before saving.
                        msBenefitInfoID = mcODBC.CreateGUID()
                        ' In new mode, the encounter fields start from the encounter id the form
                        ' already holds.
                        LoadEncFields(msEncounterID, Nothing)
                    Case InsListMode.ngModeOpen
                        'get benifit info data
                        If msBenefitInfoID <> VB.Constants.vbNullString Then
                            With mcTrans
                                .Init()
                                .Trans = "SELECT"
                                .Table = "person_payer_benefit_info"
                                .Columns = "Billing_group"
                                .Where = "WHERE benefit_info_id = '" & VB.Replace(msBenefitInfoID, "'", "''") & "'"
                            End With

                            ' Binding the combo lets DBTransSingle set it from Billing_group; its
                            ' displayed text is then copied into grid row 2.
                            moTrans(1) = cboBillingGroup

                            liStart = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                            Array.Clear(moTrans, 0, moTrans.Length)

                            Me.sprInfo.SetText((2), 2, cboBillingGroup.Text)


                            With mcTrans
                                .Init()
                                .Trans = "SELECT"
                                .Table = "person_payer_benefit_info"
                                .Columns = "type_of_benefit_id"
                                .Where = "WHERE benefit_info_id = '" & VB.Replace(msBenefitInfoID, "'", "''") & "'"
                            End With

                            ' The stored type_of_benefit_id is applied to the combo the same way,
                            ' and its text goes to grid row 11.
                            moTrans(1) = cboBenefitType

                            liStart = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                            Array.Clear(moTrans, 0, moTrans.Length)

                            Me.sprInfo.SetText((2), 11, cboBenefitType.Text)

                            With mcTrans
                                .Init()
                                .Trans = "SELECT"
                                .Table = "person_payer_benefit_info"
                                ' Eighteen columns in a fixed order that the SetText mapping below
                                ' depends on; isnull keeps every value a string. The encounter id
                                ' is cast to varchar(36) so that it comes back as text.
                                .Columns = "isnull(Spoke_with,'') , " & _
                                " isnull(PCP_name,'') , " & _
                                " isnull(Medical_group,'') , " & _
                                " isnull(Assigned_hospital,''), " & _
                                " isnull(Eligible_for_dos,'') ," & _
                                " isnull(Patient_restricted_pcp,'')," & _
                                " isnull(Pre_existing_cond,'') ," & _
                                " isnull(Pre_existing_cover,'')," & _
                                " isnull(Benefit_covered,'') ," & _
                                " isnull(Svcs_covered_diag,'') ," & _
                                " isnull(Proc_approval_req,'')," & _
                                " isnull(Pre_auth_req,'')," & _
                                " isnull(Ins_qn1,'') ," & _
                                " isnull(Notes,'') ," & _
                                " isnull(Repair_Replace_covered,'') ," & _
                                " isnull(Ref_Auth_reqd,'')," & _
                                " isnull(Ins_qn2,'') ," & _
                                " isnull(cast(enc_id as varchar(36)),'')"
                                ' Columns 13 and 14, the first user-defined answer and the notes,
                                ' use long-text formatting.
                                .FormatCol(13) = TransTypeFormat.mmFormatLongText
                                .FormatCol(14) = TransTypeFormat.mmFormatLongText
                                .Where = "WHERE benefit_info_id = '" & VB.Replace(msBenefitInfoID, "'", "''") & "'"
                            End With

                            ' aResults is indexed as (column, row), and only row 1 is used below.
                            liStart = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aResults, liCount, liMode, Nothing))

                            If liMode > 0 Then
                                ' In row 1, any value from column 5 through the last column that
                                ' is exactly 'Y' or 'N' becomes 'Yes' or 'No', matching the grid
                                ' combo entries. Other values, including blanks, are left
                                ' unchanged. Columns 1 to 4 are free text and are skipped.
                                For liCol = 5 To UBound(aResults)
                                    If aResults(liCol, 1) = "Y" Then
                                        aResults(liCol, 1) = "Yes"
                                    ElseIf aResults(liCol, 1) = "N" Then
                                        aResults(liCol, 1) = "No"
                                    End If
                                Next
                            End If

                            ' Maps result columns to grid rows in a non-sequential order: for
                            ' example, column 16 (Ref_Auth_reqd) goes to row 4 and column 15
                            ' (Repair_Replace_covered) to row 14. The save cases read these same
                            ' rows back into the matching parameters.
                            With sprInfo
                                .SetText((2), 1, aResults(1, 1))
                                .SetText((2), 5, aResults(2, 1))
                                .SetText((2), 7, aResults(3, 1))
                                .SetText((2), 8, aResults(4, 1))
                                .SetText((2), 3, aResults(5, 1))
                                .SetText((2), 4, aResults(16, 1))
                                .SetText((2), 6, aResults(6, 1))
                                .SetText((2), 9, aResults(7, 1))
                                .SetText((2), 10, aResults(8, 1))
                                .SetText((2), 12, aResults(9, 1))
                                .SetText((2), 13, aResults(10, 1))
                                .SetText((2), 14, aResults(15, 1))
                                .SetText((2), 15, aResults(11, 1))
                                .SetText((2), 17, aResults(12, 1))
                            End With
                            ' The two user-defined answers and the notes live outside the grid, in
                            ' their own text boxes.
                            txtUdqn1.Text = aResults(13, 1)
                            txtUdqn2.Text = aResults(17, 1)

                            txtNotes.Text = aResults(14, 1)

                            ' Column 18 is the saved encounter id; the second argument differs
                            ' from the new-mode call.
                            LoadEncFields(aResults(18, 1), 2)

                            With mcTrans
                                .Init()
                                .Trans = "SELECT"
                                ' Reads the procedure codes for this benefit record, matched on
                                ' both service item id and library id; distinct drops duplicate
                                ' ids.
                                .Table = " service_item_mstr sim inner join person_payer_benefit_cpt4 ppbc on sim.service_item_id = ppbc.Service_item_id and sim.service_item_lib_id = ppbc.Service_item_library_id "
                                .Columns = "distinct sim.service_item_id"
                                .Where = "WHERE ppbc.benefit_info_id = '" & VB.Replace(msBenefitInfoID, "'", "''") & "'"
                            End With


                            liStart = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, alValues, liCount, liMode, Nothing))

                            lsCodeList = ""
                            ' Example: ids 'A' and 'B' build 'A;B;', and removing the last
                            ' character shows 'A;B' in grid row 16. With no rows, the cell is
                            ' cleared.
                            If liMode > 0 Then
                                For liCol = 1 To liMode
                                    lsCodeList = lsCodeList & alValues(1, liCol) & ";"
                                Next liCol

                                Me.sprInfo.SetText((2), 16, lsCodeList.Remove(Len(lsCodeList) - 1))
                            Else
                                Me.sprInfo.SetText((2), 16, VB.Constants.vbNullString)
                            End If

                        End If
                    ' Other modes load only the common data above.
                    Case Else
                End Select

            Case SQLCallTypes.ngSQLInsertBenefitInfo
                ' A new id for the record, shared by the procedure code rows and the procedure
                ' call below.
                msBenefitInfoID = mcODBC.CreateGUID()
                macTransTS = Nothing
                ' Sized so that slots 1 to ListCount can be filled; slot 0 is not used.
                ReDim macTransTS(mclstTempTable0.ListCount + 1)
                liCount = 1
                ' Walks the list from its last row to its first, so slot 1 holds the last row.
                ' Example: with 3 rows, slots 1, 2 and 3 take rows 2, 1 and 0, and liCount ends at
                ' 4. Column 2 of each row supplies the library id and column 0 the service item
                ' id. With an empty list, no slot is filled.
                For liMode = mclstTempTable0.ListCount - 1 To 0 Step -1
                    macTransTS(liCount) = New MITAREXTransTSType
                    lsCodeList = "insert into person_payer_benefit_cpt4 (Benefit_info_id, Service_item_library_id,Service_item_id, created_by, create_timestamp, modified_by, modify_timestamp) " & _
                        "Select '" & VB.Replace(msBenefitInfoID, "'", "''") & "', '" & VB.Replace(mclstTempTable0.CellText(liMode, 2), "'", "''") & _
                        "','" & VB.Replace(mclstTempTable0.CellText(liMode, 0), "'", "''") & _
                        "','" & VB.Replace(mcMisc.User, "'", "''") & "',  getdate() , '" & VB.Replace(mcMisc.User, "'", "''") & "',  getdate()  "
                    macTransTS(liCount).Sql = lsCodeList
                    macTransTS(liCount).Signature = 0
                    liCount = liCount + 1 'Next slot
                Next
                ' Resizes to liCount while keeping the filled slots.
                ReDim Preserve macTransTS(liCount)
                ' The procedure code rows are written in their own batch, before the benefit
                ' record procedure runs.
                liStart = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS, False, False))

                ' The array is rebuilt with a single slot for the stored procedure call.
                ReDim macTransTS(1)
                macTransTS(1) = New MITAREXTransTSType
                macTransTS(1).Init()

                With macTransTS(1).Procedure
                    .ProcedureName = "ng_add_per_pay_ben_info"
                    .AddParmVar("pi_created_by", mcMisc.User, TransTypeFormat.mmFormatText)
                    ' pi_person_id is the patient, whereas the load queries filtered person_payer
                    ' by the insured's msPersonID.
                    .AddParmVar("pi_person_id", msPatientPersonID, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_payer_id", msPayerID, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_person_payer_id", msPersonPayerID, TransTypeFormat.mmFormatText)

                    ' lsName is reused as the buffer for each grid cell read; GetText fills it
                    ' before each following AddParmVar.
                    Me.sprInfo.GetText((2), 1, lsName)
                    .AddParmVar("pi_benefit_info_id", msBenefitInfoID, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_spoke_with", lsName, TransTypeFormat.mmFormatText)

                    ' Splitting the displayed billing group text on ';' gives description, tax id
                    ' and NPI in parts 0, 1 and 2, and the spaces around the separators stay in
                    ' the parts. Example: 'Main ; 11 ; 22' gives tax id ' 11 ' and NPI ' 22'.
                    asCodeList = cboBillingGroup.Text.Split(";")
                    ' An empty combo sends an empty unquoted value. Otherwise, the value from
                    ' column 1 of the selected entry is sent rather than the displayed text.
                    If cboBillingGroup.Text = VB.Constants.vbNullString Then
                        .AddParmVar("pi_billing_group", "", TransTypeFormat.mmFormatNoQuotes)
                    Else
                        .AddParmVar("pi_billing_group", mcMisc.MMGetCurrentComboValue(cboBillingGroup, 1, cboBillingGroup.ListIndex), TransTypeFormat.mmFormatText)
                    End If
                    ' When the text has fewer parts, for example with no separators, the missing
                    ' tax id or NPI is sent as an empty unquoted value.
                    If VB.UBound(asCodeList) >= 2 Then
                        .AddParmVar("pi_national_provider_id", asCodeList(2).ToString, TransTypeFormat.mmFormatText)
                    Else
                        .AddParmVar("pi_national_provider_id", "", TransTypeFormat.mmFormatNoQuotes)
                    End If
                    If VB.UBound(asCodeList) >= 1 Then
                        .AddParmVar("pi_tax_id_nbr", asCodeList(1).ToString, TransTypeFormat.mmFormatText)
                    Else
                        .AddParmVar("pi_tax_id_nbr", "", TransTypeFormat.mmFormatNoQuotes)
                    End If
                    Me.sprInfo.GetText((2), 3, lsName)
                    .AddParmVar("pi_eligible_for_dos", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 4, lsName)
                    .AddParmVar("pi_ref_auth_reqd", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 5, lsName)
                    .AddParmVar("pi_pcp_name", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 6, lsName)
                    .AddParmVar("pi_patient_restricted_pcp", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 7, lsName)
                    .AddParmVar("pi_medical_group", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 8, lsName)
                    .AddParmVar("pi_assigned_hospital", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 9, lsName)
                    .AddParmVar("pi_pre_existing_cond", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 10, lsName)
                    .AddParmVar("pi_pre_existing_cover", lsName, TransTypeFormat.mmFormatText)
                    ' The benefit type follows the same rule as the billing group: empty and
                    ' unquoted when nothing is shown, otherwise column 1 of the selected entry.
                    If cboBenefitType.Text = VB.Constants.vbNullString Then
                        .AddParmVar("pi_type_of_benefit_id", "", TransTypeFormat.mmFormatNoQuotes)
                    Else
                        .AddParmVar("pi_type_of_benefit_id", mcMisc.MMGetCurrentComboValue(cboBenefitType, 1, cboBenefitType.ListIndex), TransTypeFormat.mmFormatText)
                    End If
                    Me.sprInfo.GetText((2), 12, lsName)
                    .AddParmVar("pi_benefit_covered", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 13, lsName)
                    .AddParmVar("pi_svcs_covered_diag", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 14, lsName)
                    .AddParmVar("pi_repair_Replace_covered", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 15, lsName)
                    .AddParmVar("pi_proc_approval_req", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 17, lsName)
                    .AddParmVar("pi_pre_auth_req", lsName, TransTypeFormat.mmFormatText)
                    ' The text boxes themselves are handed to AddParmVar for the two answers and
                    ' the notes.
                    .AddParmVar("pi_Ins_qn1", txtUdqn1, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_Ins_qn2", txtUdqn2, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_notes", txtNotes, TransTypeFormat.mmFormatText)

                    ' An encounter id is sent only when an encounter number is shown.
                    If txtEncounterNbr.Text <> String.Empty Then
                        .AddParmVar("pi_enc_id", msEncounterID, TransTypeFormat.mmFormatText)
                    End If
                    ' The insert case always flags the record as new.
                    .AddParmVar("pi_new_benefit", "Y", TransTypeFormat.mmFormatText)
                End With
                ' The procedure result is passed through modInsurance.ProcessInsuranceError, and
                ' the returned code is kept in eInsErrorCode.
                eInsErrorCode = modInsurance.ProcessInsuranceError(mcMisc, mcODBC.DBExecManyTS(macTransTS, False, False))

            Case SQLCallTypes.ngSQLUpdateBenefitInfo

                '********************************************************
                'Modifying the SQL to handle the detail procedure code table
                'Delete it and reload based on the changes made
                'All changes arereflected in the beninfo table
                'Tables involved person_payer_benefit_info,person_payer_benefit_cpt4

                If msBenefitInfoID <> VB.Constants.vbNullString Then
                    ' Procedure codes are rewritten only when flagged as changed: existing rows
                    ' are deleted and the current list is inserted again under the same id.
                    If mbDirtyProcCode Then
                        With mcTrans
                            .Init()
                            .Trans = "SELECT"
                            .Table = "person_payer_benefit_cpt4"
                            .Columns = "benefit_info_id"
                            .Where = "WHERE benefit_info_id = '" & VB.Replace(msBenefitInfoID, "'", "''") & "'"
                        End With
                        ' Checks whether any procedure code rows exist. The first row's
                        ' benefit_info_id, which equals msBenefitInfoID, becomes the delete key.
                        liStart = mcODBC.DBLoadArray(mcTrans, alValues, liCount, liMode, Nothing)
                        If liMode > 0 Then
                            lsCodeList = alValues(1, 1)
                        Else
                            lsCodeList = ""
                        End If

                        ' No delete is issued when no rows came back.
                        If lsCodeList <> VB.Constants.vbNullString Then
                            'Delete Related Procedures per Benefit Info if there is any left
                            'Loading all Item items related to record being deleted.
                            macTransTS = Nothing
                            ReDim macTransTS(1)
                            macTransTS(1) = New MITAREXTransTSType
                            lsCodeList = "delete from person_payer_benefit_cpt4 where benefit_info_id =  '" & VB.Replace(lsCodeList, "'", "''") & "'"
                            macTransTS(1).Sql = lsCodeList
                            macTransTS(1).Signature = 0
                            liStart = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS, False, False))
                        End If
                        ' An empty list leaves the record with no procedure codes after the
                        ' delete.
                        If mclstTempTable0.ListCount > 0 Then
                            macTransTS = Nothing
                            ReDim macTransTS(mclstTempTable0.ListCount + 1)
                            liCount = 1
                            ' Uses the same reverse-order fill and column use as the insert case.
                            For liMode = mclstTempTable0.ListCount - 1 To 0 Step -1
                                macTransTS(liCount) = New MITAREXTransTSType
                                lsCodeList = "insert into person_payer_benefit_cpt4 (Benefit_info_id, Service_item_library_id,Service_item_id, created_by, create_timestamp, modified_by, modify_timestamp) " & _
                                    "Select '" & VB.Replace(msBenefitInfoID, "'", "''") & "', '" & VB.Replace(mclstTempTable0.CellText(liMode, 2), "'", "''") & _
                                    "','" & VB.Replace(mclstTempTable0.CellText(liMode, 0), "'", "''") & _
                                    "','" & VB.Replace(mcMisc.User, "'", "''") & "',  getdate() , '" & VB.Replace(mcMisc.User, "'", "''") & "',  getdate()  "
                                macTransTS(liCount).Sql = lsCodeList
                                macTransTS(liCount).Signature = 0
                                liCount = liCount + 1 'Next slot
                            Next
                            ReDim Preserve macTransTS(liCount)
                            liStart = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS, False, False))
                        End If
                        ' Cleared so that the next save without list changes skips the rewrite.
                        mbDirtyProcCode = False
                    End If
                End If
                ' The procedure call is built and run on every update, whether or not procedure
                ' codes were rewritten.
                ReDim macTransTS(1)
                macTransTS(1) = New MITAREXTransTSType
                macTransTS(1).Init()

                With macTransTS(1).Procedure
                    .ProcedureName = "ng_update_per_pay_ben_info"
                    .AddParmVar("pi_modified_by", mcMisc.User, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_person_id", msPatientPersonID, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_payer_id", msPayerID, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_person_payer_id", msPersonPayerID, TransTypeFormat.mmFormatText)

                    Me.sprInfo.GetText((2), 1, lsName)
                    .AddParmVar("pi_benefit_info_id", msBenefitInfoID, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_spoke_with", lsName, TransTypeFormat.mmFormatText)

                    asCodeList = cboBillingGroup.Text.Split(";")
                    If cboBillingGroup.Text = VB.Constants.vbNullString Then
                        .AddParmVar("pi_billing_group", "", TransTypeFormat.mmFormatNoQuotes)
                    Else
                        .AddParmVar("pi_billing_group", mcMisc.MMGetCurrentComboValue(cboBillingGroup, 1, cboBillingGroup.ListIndex), TransTypeFormat.mmFormatText)
                    End If
                    If VB.UBound(asCodeList) >= 2 Then
                        .AddParmVar("pi_national_provider_id", asCodeList(2).ToString, TransTypeFormat.mmFormatText)
                    Else
                        .AddParmVar("pi_national_provider_id", "", TransTypeFormat.mmFormatNoQuotes)
                    End If
                    If VB.UBound(asCodeList) >= 1 Then
                        .AddParmVar("pi_tax_id_nbr", asCodeList(1).ToString, TransTypeFormat.mmFormatText)
                    Else
                        .AddParmVar("pi_tax_id_nbr", "", TransTypeFormat.mmFormatNoQuotes)
                    End If
                    Me.sprInfo.GetText((2), 3, lsName)
                    .AddParmVar("pi_eligible_for_dos", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 4, lsName)
                    .AddParmVar("pi_ref_auth_reqd", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 5, lsName)
                    .AddParmVar("pi_pcp_name", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 6, lsName)
                    .AddParmVar("pi_patient_restricted_pcp", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 7, lsName)
                    .AddParmVar("pi_medical_group", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 8, lsName)
                    .AddParmVar("pi_assigned_hospital", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 9, lsName)
                    .AddParmVar("pi_pre_existing_cond", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 10, lsName)
                    .AddParmVar("pi_pre_existing_cover", lsName, TransTypeFormat.mmFormatText)
                    If cboBenefitType.Text = VB.Constants.vbNullString Then
                        .AddParmVar("pi_type_of_benefit_id", "", TransTypeFormat.mmFormatNoQuotes)
                    Else
                        .AddParmVar("pi_type_of_benefit_id", mcMisc.MMGetCurrentComboValue(cboBenefitType, 1, cboBenefitType.ListIndex), TransTypeFormat.mmFormatText)
                    End If
                    Me.sprInfo.GetText((2), 12, lsName)
                    .AddParmVar("pi_benefit_covered", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 13, lsName)
                    .AddParmVar("pi_svcs_covered_diag", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 14, lsName)
                    .AddParmVar("pi_repair_Replace_covered", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 15, lsName)
                    .AddParmVar("pi_proc_approval_req", lsName, TransTypeFormat.mmFormatText)
                    Me.sprInfo.GetText((2), 17, lsName)
                    .AddParmVar("pi_pre_auth_req", lsName, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_Ins_qn1", txtUdqn1, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_Ins_qn2", txtUdqn2, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_notes", txtNotes, TransTypeFormat.mmFormatText)

                    ' Unlike the insert case, pi_new_benefit 'Y' is sent only together with an
                    ' encounter id; without an encounter number, neither parameter is passed.
                    If txtEncounterNbr.Text <> String.Empty Then
                        .AddParmVar("pi_enc_id", msEncounterID, TransTypeFormat.mmFormatText)
                        .AddParmVar("pi_new_benefit", "Y", TransTypeFormat.mmFormatText)
                    End If
                End With
                eInsErrorCode = modInsurance.ProcessInsuranceError(mcMisc, mcODBC.DBExecManyTS(macTransTS, False, False))
        End Select
        ' Both transaction holders are set to Nothing once any mode finishes.
        mcTrans = Nothing
        moTrans = Nothing
    End Sub


#End Region ' SQL() -- Database Sub Routine
End Class
