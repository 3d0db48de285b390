' Runs the chart detail form's patient-table traffic, chosen by the Activity string. "LOAD" fills
' the code lists, the marketing plan combo and the user note list. "SELECT" reads the patient row
' into the controls and looks up descriptions for the co-managing provider, the referring provider
' and the marketing source. "UPDATE" builds an ng_update_patient procedure call from the controls
' and form-level fields; it either runs the call or, when mbSQLOnly is set, stores it in mobjSQL.
' SELECT matches text against the note items that LOAD adds, and UPDATE reads state that SELECT
' leaves behind (myPlanType, msPlanSourceID, msCoPhysID, msReferringID, mbPrintStmtInd). Any error
' jumps to a handler that reports it and then runs the shared cleanup.
Option Strict Off
Option Explicit On

Imports GalraNo.[Shared].InclusionExclusionList
Imports GalraNo.[Shared].Consent
Imports GalraNo.[Shared].ProviderLookup
Imports System.IO
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.[Shared].ImGear
Imports GalraNo.[Shared]
Imports GalraNo.[Shared].Insurance
Imports GalraNo.Epm.Base.Extensions
Imports GalraNo.[Shared].ExternalMpi

Partial Friend Class frmChartDtl
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	'------------------------------------------------------------------------------------------
    Private Sub SQL(ByRef Activity As String)


        ' One transaction object serves every query in this routine. Init is called each time
        ' before a query's Table, Columns, Where and code list settings are assigned.
        Dim mobjSQLNew As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim i2 As Short
		Dim i As Integer
        Dim iMax As Short
		Dim result As Short

		' Filled by DBLoadArray and read as (column, row). The loop below starts rows at 1 and
		' reads column 1.
		Dim arrCodes(,) As String

        Dim lResult As Short
        Dim sMessage As String

        'UPGRADE_WARNING: Arrays in structure ParmValues may need to be initialized before they can be used. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="814DF224-76BD-4BB4-BFB7-AC0FE7FF3A30"'
        Dim value(21) As Object
        Dim MyMMTask As GalraNo.Epm.Components.Tasks.Action.MITAREXTaskAction
        MyMMTask = New GalraNo.Epm.Components.Tasks.Action.MITAREXTaskAction(gcMisc, gcODBC)

        Dim objSDT As ServerDateTime
        objSDT = New ServerDateTime
        ' Stays 0 unless time zones are enabled. It is only consumed by UPDATE, as
        ' pi_modify_timestamp_tz.
        Dim iTZRefId As Integer = 0

        ' From here on, any runtime error goes to SQL_Error.
        On Error GoTo SQL_Error

        If TimeZoneDbHelper.TimeZonesEnabled Then
            iTZRefId = objSDT.ReferenceId
        End If

        ' The server date-time object is needed only for its ReferenceId, so it is dropped right
        ' after.
        objSDT = Nothing

        arrCodes = Nothing

        Select Case Activity
            Case "LOAD"
                'LOAD THE MAIN TABLE FOCUS
                With mobjSQLNew
                    .Init()
                    .Table = "patient"
                    ' Eleven columns map to slots 1 to 11. Slots 12 and 13 (cboNotice,
                    ' cboMarketLocation) have a code list name but no column in this list.
                    .Columns = "user_defined1, user_defined2, user_defined3, user_defined4, " & "rendering_prov_id, mrkt_comments, privacy_notice_notes, " & "user_defined5, user_defined6, user_defined7, user_defined8"
                    .CodeListFile(5) = "mfATT1"
                    .CodeListFile(12) = "ML_privacy_notice"
                    .CodeListFile(13) = "PMLOC0"
                End With

                value(1) = txtUD(1)
                value(2) = txtUD(2)
                value(3) = txtUD(3)
                value(4) = txtUD(4)

                value(5) = cboRendering
                value(6) = txtMarketData
                value(7) = txtNoticeNotes

                value(8) = txtUD(5)
                value(9) = txtUD(6)
                value(10) = txtUD(7)
                value(11) = txtUD(8)

                value(12) = cboNotice
                value(13) = cboMarketLocation

                ' Load data into the object
                result = gcMisc.Process(gcODBC.DBSetMaxLengths(value, mobjSQLNew))

                ' The marketing plan list query. With mbSQLOnly it returns the practice's plans
                ' whose delete_ind is not 'Y'. Otherwise a UNION also returns the plan currently
                ' stored on this patient's row, with no delete_ind filter on that part, so a
                ' patient's existing plan stays in the list even if it was deleted. Single quotes
                ' in the ids are doubled before they are placed in the SQL literals. "order by 1"
                ' sorts on description.
                With mobjSQLNew
                    .Init()
                    .Trans = "SELECT"
                    .Columns = "distinct mm.description, mm.plan_id, mm.plan_type, mm.delete_ind"

                    If mbSQLOnly Then
                        .Table = "marketing_mstr mm, mstr_lists ml "
                        .Where = "WHERE (mm.mrkt_plan = ml.mstr_list_item_id AND " & "ml.mstr_list_type = " & "'mrkt_plan'" & " AND " & "mm.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'" & " AND ISNULL(mm.delete_ind,'N') <> " & "'Y'" & ") order by 1"
                    Else
                        .Table = "marketing_mstr mm, mstr_lists ml, patient pat"
                        .Where = "WHERE (pat.mrkt_plan_id = mm.plan_id" & " AND pat.practice_id = mm.practice_id" & " AND mm.mrkt_plan = ml.mstr_list_item_id AND " & "ml.mstr_list_type = " & "'mrkt_plan'" & " AND " & "mm.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                        "'" & " AND pat.person_id = '" & Replace(msPersonID, "'", "''") & _
                        "') UNION SELECT mm.description, mm.plan_id, mm.plan_type, mm.delete_ind " & _
                        "FROM marketing_mstr mm, mstr_lists ml " & _
                        "WHERE (mm.mrkt_plan = ml.mstr_list_item_id AND " & "ml.mstr_list_type = " & "'mrkt_plan'" & " AND " & "mm.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'" & " AND ISNULL(mm.delete_ind,'N') <> " & "'Y'" & ") order by 1"
                    End If
                End With

                ' The call's i argument is used below as the loop's upper bound, so it carries the
                ' row count from each load.
                result = gcMisc.Process(gcODBC.DBLoadMulti(cboMarketPlan, mobjSQLNew, iMax, i))

                'CLEAR OUT LIST
                cboUserNoteDesc.Clear()

                'LOAD USER NOTE DESC CODE FILE
                With mobjSQLNew
                    .Init()
                    .Trans = "SELECT"
                    .Table = "user_image_desc_mstr"
                    .Columns = "description"
                    ' gcMisc.User is concatenated without quotes, so it is compared as a plain
                    ' value against user_id. Only descriptions flagged epm_ind = 'Y' are loaded.
                    .Where = "WHERE user_id = " & gcMisc.User & " AND epm_ind = " & "'Y'" & " "
                    .OrderBy = "order by description"
                End With

                result = gcMisc.Process(gcODBC.DBLoadArray(mobjSQLNew, arrCodes, iMax, i))

                ' Adds one combo item per returned row. With no rows, i is 0 and the loop body
                ' never runs.
                For i2 = 1 To i
                    With cboUserNoteDesc
                        .AddItem(arrCodes(1, i2))
                    End With
                Next

            Case "SELECT"
                With mobjSQLNew
                    .Init()
                    .Trans = "Select"
                    .Table = "patient"
                    ' Eighteen columns map to slots 1 to 18. The VarColumns values land in Vars(1)
                    ' to Vars(6) in order: co-managing provider, marketing source id, marketing
                    ' source type, marketing comments, person_id, referring provider.
                    .Columns = "user_defined1, user_defined2, user_defined3, user_defined4, " & "print_stmt_ind, rendering_prov_id, " & "mrkt_plan_id, co_managed_ind, privacy_notice_notes," & "privacy_notice_issued,privacy_notice_received," & "privacy_notice_code_id, outsource_exempt_ind, " & "mrkt_details, user_defined5, user_defined6, user_defined7, user_defined8 "
                    .VarColumns = "co_managed_prov_id, mrkt_source_id, mrkt_source_type, " & _
                    "mrkt_comments, person_id,  " & _
                    "referring_prov_id"
                    .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & Replace(msPersonID, "'", "''") & "'"
                    ' Slots 10 and 11 are privacy_notice_issued and privacy_notice_received, shown
                    ' as date-times in txtNoticeSent and txtNoticeReceived. Slot 6 is the
                    ' rendering provider, resolved through the provider code list.
                    .FormatCol(10) = TransTypeFormat.MMFormatDateTime
                    .FormatCol(11) = TransTypeFormat.MMFormatDateTime
                    .CodeListFile(6) = "mf_provider_mstr,description,provider_id"
                    .CodeListFile(12) = "ML_privacy_notice"
                End With


                value(1) = txtUD(1)
                value(2) = txtUD(2)
                value(3) = txtUD(3)
                value(4) = txtUD(4)
                value(5) = chkPrintStmt

                'CODEFILE
                value(6) = cboRendering

                'CODEFILE
                value(7) = cboMarketPlan

                value(8) = chkCoManage

                value(9) = txtNoticeNotes
                value(10) = txtNoticeSent
                value(11) = txtNoticeReceived
                'CODEFILE
                value(12) = cboNotice

                value(13) = chkExemptOutsource

                value(14) = txtMarketDetails
                value(15) = txtUD(5)
                value(16) = txtUD(6)
                value(17) = txtUD(7)
                value(18) = txtUD(8)

                result = gcMisc.Process(gcODBC.DBTransSingle(value, mobjSQLNew))

                ' An empty Vars(5) (person_id) means no patient row matched. When that happens
                ' with mbSQLOnly set, the appointment marketing info is tried instead. If that
                ' lookup returns False, myPlanType becomes 255, which UPDATE uses to send an empty
                ' plan id, an empty source id and a source type of "NULL". Print statement then
                ' defaults to checked.
                If mobjSQLNew.Vars(5) = vbNullString And mbSQLOnly Then

                    If MMGetApptMrktInfo() = False Then
                        myPlanType = 255
                    End If
                    chkPrintStmt.CheckState = System.Windows.Forms.CheckState.Checked
                Else

                    ' A string "> vbNullString" test is true for any non-empty value. Only then is
                    ' the co-managing provider's description looked up and shown.
                    If mobjSQLNew.Vars(1) > vbNullString Then
                        msCoPhysID = mobjSQLNew.Vars(1)
                        txtCoManage.Text = gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msCoPhysID, 0)
                    End If

                    ' The referring id is trimmed both when stored and when looked up, so padded
                    ' values from the database resolve the same as unpadded ones.
                    If Trim(mobjSQLNew.Vars(6)) <> vbNullString Then
                        msReferringID = Trim(mobjSQLNew.Vars(6))
                        txtReferring.Text = Trim(gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", Trim(mobjSQLNew.Vars(6)), 0))
                    End If

                    ' The plan's click handler runs before the myPlanType switch below. By this
                    ' point cboMarketPlan already holds the patient's plan, loaded through
                    ' value(7).
                    Call cboMarketPlan_ClickEvent(cboMarketPlan, New System.EventArgs())
                    ' The stored source type picks how Vars(2) or Vars(4) is shown. 0 is a
                    ' provider id, 1 a person id, 2 free text held in mrkt_comments, and 3 a
                    ' location id. Any other type leaves the marketing controls unchanged.
                    If mobjSQLNew.Vars(3) > vbNullString Then

                        Select Case myPlanType
                            Case 0
                                msPlanSourceID = mobjSQLNew.Vars(2)
                                txtMarketData.Text = gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", msPlanSourceID, 0)
                            Case 1
                                msPlanSourceID = mobjSQLNew.Vars(2)
                                ' The transaction object is re-initialised for the person lookup.
                                ' Vars(2) has already been copied into msPlanSourceID, so the
                                ' patient query's results are no longer needed.
                                With mobjSQLNew
                                    .Init()
                                    .Trans = "select"
                                    .Table = "person"
                                    .Columns = "first_name,middle_name,last_name"
                                    .Where = "where person_id = '" & Replace(msPlanSourceID, "'", "''") & "'"
                                    .FormatCol(1) = TransTypeFormat.TypeNAME
                                End With

                                ' Only slot 1 is rebound here, to txtMarketData, and FormatCol(1)
                                ' requests the name format for it.
                                value(1) = txtMarketData
                                result = gcMisc.Process(gcODBC.DBTransSingle(value, mobjSQLNew))
                            Case 2
                                'THIS WAS SET ABOVE AS A CODE THIS WAY TO CLARIFY WHAT CODE IT IS
                                msPlanSourceID = vbNullString
                                ' Free-text sources have no id, so msPlanSourceID is cleared and
                                ' the comment text itself is displayed.
                                txtMarketData.Text = mobjSQLNew.Vars(4)
                            Case 3
                                msPlanSourceID = mobjSQLNew.Vars(2)
                                cboMarketLocation.Text = gcODBC.DBGetCodeFileDesc("mf_location_mstr,location_name,location_id", msPlanSourceID, 0)

                        End Select

                    End If


                End If

                'UPDATE THE USER CODEFILE
                If Me.txtMarketDetails.Text <> vbNullString Then
                    ' Every note description that appears anywhere in the details text is
                    ' selected. For example, details "Called back; left msg" select both a "Called
                    ' back" item and a "left msg" item. InStr returns the 1-based match position,
                    ' and 0 means not found.
                    For i2 = 0 To Me.cboUserNoteDesc.ListCount - 1
                        If InStr(1, Me.txtMarketDetails.Text, Me.cboUserNoteDesc.ListItems(i2).Text) > 0 Then
                            Me.cboUserNoteDesc.ListItems(i2).Selected = True
                        End If
                    Next i2
                End If

                ' Records the print statement state as loaded. UPDATE compares it with the current
                ' checkbox to detect a change from checked to unchecked.
                mbPrintStmtInd = chkPrintStmt.CheckState
            Case "UPDATE"

                ' Only index 1 is filled. The whole array is passed to DBExecManyTS.
                Dim mobjSQLTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                ReDim mobjSQLTS(1)
                mobjSQLTS(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType

                With mobjSQLTS(1).Procedure
                    .ProcedureName = "ng_update_patient"
                    ' Only patient-level fields take their values from this form. Person and
                    ' address parameters are passed as "~" or with no value, and
                    ' pi_update_patient_only_ind is "Y".
                    .AddParmVar("pi_practice_id", gcMisc.PracticeID)
                    .AddParmVar("pi_person_id", msPersonID)
                    .AddParmVar("pi_last_name")
                    .AddParmVar("pi_first_name")
                    .AddParmVar("pi_middle_name")
                    .AddParmVar("pi_prior_last_name")
                    .AddParmVar("pi_address_line_1")
                    .AddParmVar("pi_address_line_2")
                    .AddParmVar("pi_city")
                    .AddParmVar("pi_state")
                    .AddParmVar("pi_zip")
                    .AddParmVar("pi_modify_timestamp_tz", iTZRefId, TransTypeFormat.mmFormatInt)
                    .AddParmVar("pi_country_id", "~")
                    .AddParmVar("pi_county_id", "~")
                    .AddParmVar("pi_country", "~")
                    .AddParmVar("pi_county", "~")
                    .AddParmVar("pi_home_phone", "~")
                    .AddParmVar("pi_sec_address_line_1", "~")
                    .AddParmVar("pi_sec_address_line_2", "~")
                    .AddParmVar("pi_sec_city", "~")
                    .AddParmVar("pi_sec_state", "~")
                    .AddParmVar("pi_sec_zip", "~")
                    .AddParmVar("pi_sec_country_id", "~")
                    .AddParmVar("pi_sec_county_id", "~")
                    .AddParmVar("pi_sec_country", "~")
                    .AddParmVar("pi_sec_county", "~")
                    .AddParmVar("pi_sec_home_phone", "~")
                    .AddParmVar("pi_day_phone", "~")
                    .AddParmVar("pi_day_phone_ext", "~")
                    .AddParmVar("pi_alt_phone", "~")
                    .AddParmVar("pi_alt_phone_desc", "~")
                    .AddParmVar("pi_alt_phone_ext", "~")
                    .AddParmVar("pi_date_of_birth", "~")
                    .AddParmVar("pi_sex", "~")
                    .AddParmVar("pi_ssn", "~")
                    .AddParmVar("pi_marital_status", "~")
                    .AddParmVar("pi_expired_ind", "~")
                    .AddParmVar("pi_expired_date", "~")
                    .AddParmVar("pi_smoker_ind", "~")
                    .AddParmVar("pi_veteran_ind", "~")
                    .AddParmVar("pi_race_id", "~")
                    .AddParmVar("pi_language_id", "~")
                    .AddParmVar("pi_religion_id", "~")
                    .AddParmVar("pi_church_id", "~")
                    .AddParmVar("pi_race", "~")
                    .AddParmVar("pi_language", "~")
                    .AddParmVar("pi_religion", "~")
                    .AddParmVar("pi_church", "~")
                    .AddParmVar("pi_student_status", "~")
                    .AddParmVar("pi_primarycare_prov_id", "~")
                    .AddParmVar("pi_primarycare_prov_name", "~")

                    .AddParmVar("pi_primary_dental_prov_id", "~")
                    .AddParmVar("pi_primary_dental_prov_name", "~")
                    .AddParmVar("pi_image_id", "~")
                    .AddParmVar("pi_external_id", "~")
                    .AddParmVar("pi_other_id_number", "~")
                    .AddParmVar("pi_email_address", "~")
                    .AddParmVar("pi_int_home_phone", "~")
                    .AddParmVar("pi_int_work_phone", "~")
                    .AddParmVar("pi_int_zip", "~")
                    .AddParmVar("pi_nickname", "~")
                    .AddParmVar("pi_home_phone_comment", "~")
                    .AddParmVar("pi_day_phone_comment", "~")
                    .AddParmVar("pi_alt_phone_comment", "~")
                    .AddParmVar("pi_sec_home_phone_comment", "~")
                    .AddParmVar("pi_email_address_comment", "~")

                    .AddParmVar("pi_contact_pref_id", "~")
                    .AddParmVar("pi_contact_pref_desc", "~")
                    .AddParmVar("pi_contact_seq", "~")
                    .AddParmVar("pi_contact_alert_ind", "~")

                    .AddParmVar("pi_first_office_enc_date", "~")
                    .AddParmVar("pi_last_office_enc_date", "~")
                    .AddParmVar("pi_next_office_enc_date", "~")
                    .AddParmVar("pi_pharmacy_code_1_id", "~")
                    .AddParmVar("pi_pharmacy_code_2_id", "~")
                    .AddParmVar("pi_default_location_id", "~")
                    .AddParmVar("pi_privacy_level", -99)
                    .AddParmVar("pi_suppress_billing_ind", "~")
                    .AddParmVar("pi_preferred_provider_id", "~")
                    .AddParmVar("pi_financial_class", "~")
                    .AddParmVar("pio_med_rec_nbr", "~")
                    .AddParmVar("pi_guar_id", "~")
                    .AddParmVar("pi_guar_type", "~")
                    .AddParmVar("pi_contact_person_id", "~")
                    .AddParmVar("pi_user_id", gcMisc.User, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_update_patient_only_ind", "Y", TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_last_letter_date", "~")
                    .AddParmObject("pi_user_defined1", txtUD(1))
                    .AddParmObject("pi_user_defined2", txtUD(2))
                    .AddParmObject("pi_user_defined3", txtUD(3))
                    .AddParmObject("pi_user_defined4", txtUD(4))

                    .AddParmObject("pi_print_stmt_ind", chkPrintStmt)


                    .AddParmObject("pi_rendering_prov_id", cboRendering, TransTypeFormat.mmFormatText)

                    .AddParmObject("pi_co_managed_ind", chkCoManage)

                    .AddParmObject("pi_privacy_notice_notes", txtNoticeNotes)

                    .AddParmObject("pi_privacy_notice_issued", txtNoticeSent, TransTypeFormat.MMFormatDateTime)
                    .AddParmObject("pi_privacy_notice_received", txtNoticeReceived, TransTypeFormat.MMFormatDateTime)

                    .AddParmObject("pi_privacy_notice_code_id", cboNotice, TransTypeFormat.mmFormatText)
                    .AddParmVar("pi_co_managed_prov_id", msCoPhysID, TransTypeFormat.mmFormatText)
                    ' When myPlanType is 255 (no marketing info found during SELECT), the plan id
                    ' is sent empty instead of msPlanID.
                    .AddParmVar("pi_mrkt_plan_id", IIf(myPlanType = 255, vbNullString, msPlanID), TransTypeFormat.mmFormatText)

                    .AddParmObject("pi_mrkt_details", txtMarketDetails)

                    ' Type 2 sources keep their free text in mrkt_comments and carry no source id.
                    ' Every other type sends the source id and passes comments as "~".
                    If myPlanType = 2 Then
                        .AddParmVar("pi_mrkt_comments", txtMarketData.Text)
                        .AddParmVar("pi_mrkt_source_id", "~")
                    Else
                        .AddParmVar("pi_mrkt_comments", "~")
                        .AddParmVar("pi_mrkt_source_id", IIf(myPlanType = 255, vbNullString, msPlanSourceID), TransTypeFormat.mmFormatText)
                    End If


                    ' For type 255 the integer-formatted parameter gets the literal string "NULL";
                    ' otherwise it gets the numeric plan type.
                    .AddParmVar("pi_mrkt_source_type", IIf(myPlanType = 255, "NULL", myPlanType), TransTypeFormat.mmFormatInt)

                    ' The id is sent only while the referring text box shows a name. Clearing the
                    ' box sends an empty id even if msReferringID still holds an earlier value.
                    If txtReferring.Text <> vbNullString Then
                        .AddParmVar("pi_referring_prov_id", msReferringID, TransTypeFormat.mmFormatText)
                    Else
                        .AddParmVar("pi_referring_prov_id", vbNullString, TransTypeFormat.mmFormatText)
                    End If

                    ' The statement date is stamped only on a transition. For example, loaded as
                    ' checked (mbPrintStmtInd True) and now unchecked sends today's date as
                    ' YYYYMMDD. Unchecked to checked, or no change, sends "~".
                    If mbPrintStmtInd = True And chkPrintStmt.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                        .AddParmVar("pi_last_print_statement_date", gcODBC.DBGetDateTime("YYYYMMDD"))
                    Else
                        .AddParmVar("pi_last_print_statement_date", "~")
                    End If

                    .AddParmObject("pi_outsource_exempt_ind", chkExemptOutsource)

                    .AddParmObject("pi_user_defined5", txtUD(5))
                    .AddParmObject("pi_user_defined6", txtUD(6))
                    .AddParmObject("pi_user_defined7", txtUD(7))
                    .AddParmObject("pi_user_defined8", txtUD(8))

                    .AddParmVar("pi_enterprise_chart_ind")

                    .AddParmObject("pi_community_code_id", "~")

                End With


                ' With mbSQLOnly the built procedure call is placed in the form-level mobjSQL
                ' array instead of being executed here. In that path no result code or message is
                ' read.
                If mbSQLOnly = True Then

                    ReDim mobjSQL(1)
                    'UPGRADE_WARNING: Couldn't resolve default property of object mobjSQL(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mobjSQL(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                    'UPGRADE_WARNING: Couldn't resolve default property of object mobjSQLTS(1) and mobjSQL(1). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    mobjSQL(1) = mobjSQLTS(1)

                Else


                    ' Executes the procedure, then reads its po_result_code and po_result_message
                    ' output parameters.
                    result = gcMisc.Process(gcODBC.DBExecManyTS(mobjSQLTS))
                    lResult = mobjSQLTS(1).Procedure.Parm("po_result_code").ParmValue
                    sMessage = mobjSQLTS(1).Procedure.Parm("po_result_message").ParmValue

                End If

                ' Runs in both branches after the patient call is built. It records the privacy
                ' reason using the value behind the currently selected privacy notice item.
                InitPass(MyMMTask)

                MyMMTask.PrivacyReasonModification(msPersonID, gcMisc.MMGetCurrentComboValue(cboNotice, 0, cboNotice.ListIndex))

        End Select

' Reached both on normal completion and from the error handler. It clears the control references
' held in value and releases the transaction and task objects.
SQL_Exit:

        Array.Clear(value, 0, value.Length)
        'UPGRADE_NOTE: Object arrCodes may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        arrCodes = Nothing
        'UPGRADE_NOTE: Object mobjSQLNew may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mobjSQLNew = Nothing

        'UPGRADE_NOTE: Object MyMMTask may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        MyMMTask = Nothing
        Exit Sub

SQL_Error:

        ' Reports the error with the form's type name and this routine's name. It then goes to
        ' SQL_Exit, so cleanup still happens after a failure.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
        GoTo SQL_Exit

    End Sub

End Class
