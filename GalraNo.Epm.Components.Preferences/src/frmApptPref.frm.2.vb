' Saves the user's tooltip choices from the custom tooltip list as one row of as_tooltip_prefs,
' replacing any row stored for the same practice, user and key. MMUpdateCustomToolTips reads the
' list control and builds a delete statement and an insert statement, then hands both to
' gcOdbc.DBExecManyTS in one array and passes that call's result to gcMisc.Process. The insert's
' column list comes from the option number in each list row, and its values come from each row's
' check box. The checked option numbers are also saved in list order as preference_order. The form
' state it reads is mclstCustomToolTips, spnCustomToolTipDelay, msKeyID and mbDefaultUserPrefMode.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmApptPref
	Inherits NGEPMBaseForm

       ''' <summary>
       ''' Reads the list as it stands when called. Any runtime error jumps to ProcError, which
       ''' reports it and then falls through to the cleanup at ProcExit, so errors are not raised to
       ''' the caller from here.
       ''' </summary>
       Private Sub MMUpdateCustomToolTips()
           'Updates the custom tooltip preferences table with user prefs
           On Error GoTo ProcError

           ' iValues holds the list's row count, and both loops below run from 0 to iValues - 1.
           Dim iValues As Short, iListLoop As Short, iExecuteStatus As Short
           Dim sSql As String
           ' Statement array handed to DBExecManyTS: slot 1 holds the delete and slot 2 holds the
           ' insert.
           Dim aryTrans() As MITAREXTransTSType
           Dim sListItem As String
           ' Collects the option numbers of checked rows, each prefixed with a comma, for the
           ' preference_order column. It starts empty, so nothing is added when no row is checked.
           Dim sFields As String = ""

           With mclstCustomToolTips
               ' ListCount drives both loops below, so the column list and the value list see the
               ' same rows in the same order.
               iValues = .ListCount
               ' With no rows there is nothing to save. Leaving here also skips the delete, so any
               ' stored row for this user and key stays as it was.
               If iValues < 1 Then GoTo ProcExit

               ' ReDim to 2 gives indexes 0 to 2, and only 1 and 2 are filled, which puts the
               ' delete ahead of the insert in the array.
               ReDim aryTrans(2)
               aryTrans(1) = New MITAREXTransTSType
               ' Both statements key on practice_id, user_id and user_pref_id. user_id is -97 when
               ' mbDefaultUserPrefMode is set and gcMisc.User otherwise, and the practice and key
               ' strings have single quotes doubled so each stays inside its SQL literal.
               aryTrans(2) = New MITAREXTransTSType

               'Delete records
               aryTrans(1).Sql = "delete from as_tooltip_prefs" & " where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'" & " and user_id = " & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & " and user_pref_id = '" & Replace(msKeyID, "'", "''") & "'"

               ' The column list is assembled in the first loop and the VALUES list in the second,
               ' so the Nth column named here pairs with the Nth Y/N value; a change to either
               ' loop has to keep them in step. Each column fragment ends in a comma and a space,
               ' and the fixed preference_order and display_tooltip_delay columns close the list
               ' off after the loop.
               sSql = "Insert into as_tooltip_prefs" & " (practice_id, user_id, user_pref_id, "

               For iListLoop = 0 To iValues - 1
                   ' Column 0 of each row holds the option number as text, such as "3". With
                   ' Option Strict Off, Select Case compares that string numerically with the
                   ' ePrefTTOption values. The same text is what later goes into preference_order.
                   sListItem = .TextMatrix(iListLoop, 0)
                   Select Case sListItem
                       Case ePrefTTOption.eAppointmentDate   '1 = Appointment day
                           sSql = sSql & "appt_date_ind, "
                       Case ePrefTTOption.eAppointmentTime   '2 = Appoinment time
                           sSql = sSql & "appt_time_ind, "
                       Case ePrefTTOption.eEventDescription   '3 = event code
                           sSql = sSql & "appt_event_desc_ind, "
                       Case ePrefTTOption.eEventDuration   '4 = event duration
                           sSql = sSql & "appt_event_duration_ind, "
                       Case ePrefTTOption.eApptResources
                           sSql = sSql & "appt_resources_ind, "
                       Case ePrefTTOption.eApptDetails   '6 = appointment details
                           sSql = sSql & "appt_details_ind, "
                       Case ePrefTTOption.eApptUserDefined1   '7 = user defined 1
                           sSql = sSql & "appt_user_defined_1_ind, "
                       Case ePrefTTOption.eApptUserDefined2   '8 = user defined 2
                           sSql = sSql & "appt_user_defined_2_ind, "
                       Case ePrefTTOption.eApptConfirmed   '9 = confirmed
                           sSql = sSql & "appt_confirmed_ind, "
                       Case ePrefTTOption.eApptKept   '10 = kept
                           sSql = sSql & "appt_kept_ind, "
                       Case ePrefTTOption.eApptResched   '11 = rescheduled
                           sSql = sSql & "appt_rescheduled_hist_ind, "
                       Case ePrefTTOption.eApptRenderPhys   '12 = rendering physician
                           sSql = sSql & "appt_rendering_phys_ind, "
                       Case ePrefTTOption.eApptReferPhys   '13 = referring physician
                           sSql = sSql & "appt_referring_phys_ind, "
                       Case ePrefTTOption.eApptCreatedBy
                           sSql = sSql & "appt_created_by_ind, "
                       Case ePrefTTOption.eApptModifiedBy
                           sSql = sSql & "appt_modified_by_ind, "
                       Case ePrefTTOption.eSelfPayBalance   '16 = self pay balance
                           sSql = sSql & "acct_self_pay_balance_ind, "
                       Case ePrefTTOption.eAuthRequired   '17 = authorization required
                           sSql = sSql & "authorization_required_ind, "
                       Case ePrefTTOption.eBadDebtAccount   '18 = bad debt account
                           sSql = sSql & "bad_debt_alert_ind, "
                       Case ePrefTTOption.eEligAuthAlert   '19 = eligibility/auth alert
                           sSql = sSql & "elig_process_status_ind, "
                       Case ePrefTTOption.ePatDOB   '20 = patient date of birth
                           sSql = sSql & "pat_birth_date_ind, "
                       Case ePrefTTOption.ePatAddress   '21 = patient address
                           sSql = sSql & "pat_address_ind, "
                       Case ePrefTTOption.ePatCity   '22 = patient city
                           sSql = sSql & "pat_city_ind, "
                       Case ePrefTTOption.ePatState   '23 = patient state
                           sSql = sSql & "pat_state_ind, "
                       Case ePrefTTOption.ePatZip   '24 = patient zip
                           sSql = sSql & "pat_zip_ind, "
                       Case ePrefTTOption.ePatHomePhone   '25 = home phone
                           sSql = sSql & "pat_home_phone_ind, "
                       Case ePrefTTOption.ePatDayPhone   '26 = patient day phone
                           sSql = sSql & "pat_day_phone_ind, "
                       Case ePrefTTOption.ePatAltPhone   '27 = patient alt phone
                           sSql = sSql & "pat_alternate_phone_ind, "
                       Case ePrefTTOption.ePatChartUD1   '28 = patient chart UD 1
                           sSql = sSql & "pat_chart_ud_1_ind, "
                       Case ePrefTTOption.ePatChartUD2   '29 = patient chart UD 2
                           sSql = sSql & "pat_chart_ud_2_ind, "
                       Case ePrefTTOption.ePatChartUD3   '30 = patient chart UD 3
                           sSql = sSql & "pat_chart_ud_3_ind, "
                       Case ePrefTTOption.ePatChartUD4   '31 = patient chart UD 4
                           sSql = sSql & "pat_chart_ud_4_ind, "
                       Case ePrefTTOption.ePatChartUD5   '32 = patient chart UD 5
                           sSql = sSql & "pat_chart_ud_5_ind, "
                       Case ePrefTTOption.ePatChartUD6
                           sSql = sSql & "pat_chart_ud_6_ind, "
                       Case ePrefTTOption.ePatChartUD7
                           sSql = sSql & "pat_chart_ud_7_ind, "
                       Case ePrefTTOption.ePatChartUD8
                           sSql = sSql & "pat_chart_ud_8_ind, "
                       Case ePrefTTOption.ePatRace
                           sSql = sSql & "race_ind, "
                       Case ePrefTTOption.ePatDemoClientDef2
                           sSql = sSql & "pat_demo_client_def_2_ind, "
                       Case ePrefTTOption.ePatDemoClientDef3
                           sSql = sSql & "pat_demo_client_def_3_ind, "
                       Case ePrefTTOption.ePatDemoClientDef4
                           sSql = sSql & "pat_demo_client_def_4_ind, "
                       Case ePrefTTOption.ePatEmailAddress
                           sSql = sSql & "pat_email_address_ind, "
                       Case ePrefTTOption.ePatEmployer
                           sSql = sSql & "pat_employer_ind, "
                       Case ePrefTTOption.ePatStatus
                           sSql = sSql & "pat_status_ind, "
                       Case ePrefTTOption.eMaritalStatus
                           sSql = sSql & "marital_status_ind, "
                       Case ePrefTTOption.ePatPrimaryCareProv   '44 = Primary care provider
                           sSql = sSql & "pat_primary_care_prov_ind, "
                       Case ePrefTTOption.ePatPrimaryInsurance
                           sSql = sSql & "pat_primary_insurance_ind, "
                       Case ePrefTTOption.ePatSecondaryInsurance   '46 = Secondary Insurance
                           sSql = sSql & "pat_secondary_insurance_ind, "
                       Case ePrefTTOption.ePatTertiaryInsurance   '47 = Tertiary Insurance
                           sSql = sSql & "pat_tertiary_insurance_ind, "
                       Case ePrefTTOption.ePatCase
                           If gcOdbc.GetPracticePref(1930) Then
                               'Patient Cases Preference is turned ON
                               sSql = sSql & "case_description_ind, "
                           End If
                       Case ePrefTTOption.ePatClientDefined1
                           sSql = sSql & "pat_client_defined_1_ind, "
                       Case ePrefTTOption.ePatClientDefined2
                           sSql = sSql & "pat_client_defined_2_ind, "
                       Case ePrefTTOption.ePatClientDefined3
                           sSql = sSql & "pat_client_defined_3_ind, "
                       Case ePrefTTOption.ePatClientDefined4
                           sSql = sSql & "pat_client_defined_4_ind, "
                       Case ePrefTTOption.ePatClientDefined5
                           sSql = sSql & "pat_client_defined_5_ind, "
                       Case ePrefTTOption.ePatClientDefined6
                           sSql = sSql & "pat_client_defined_6_ind, "
                       Case ePrefTTOption.ePatClientDefined7
                           sSql = sSql & "pat_client_defined_7_ind, "
                       Case ePrefTTOption.ePatClientDefined8
                           sSql = sSql & "pat_client_defined_8_ind, "
                       Case ePrefTTOption.ePatClientDefined9
                           sSql = sSql & "pat_client_defined_9_ind, "
                       Case ePrefTTOption.ePatClientDefined10
                           sSql = sSql & "pat_client_defined_10_ind, "
                       Case ePrefTTOption.ePatHomelessStatus
                           sSql = sSql & "uds_homeless_status_ind, "
                       Case ePrefTTOption.ePatMigrantWorkerState
                           sSql = sSql & "uds_mig_worker_status_ind, "
                       Case ePrefTTOption.ePatLanguageBarrier
                           sSql = sSql & "uds_language_barrier_ind, "
                       Case ePrefTTOption.ePatPrimaryMedCoverage
                           sSql = sSql & "uds_prim_med_coverage_ind, "
                       Case ePrefTTOption.ePatFamilySize
                           sSql = sSql & "uds_family_size_ind, "
                       Case ePrefTTOption.ePatIncome
                           sSql = sSql & "uds_income_ind, "
                       Case ePrefTTOption.eUDSFamilySizeAndIncomeVerificationDate
                           sSql = sSql & "uds_fam_size_inc_vfy_dt_ind, "
                       Case ePrefTTOption.eUDSFamilySizeAndIncomeEffectiveDate
                           sSql = sSql & "uds_fam_size_inc_eff_dt_ind, "
                       Case ePrefTTOption.eUDSFamilySizeAndIncomeExpirationDate
                           sSql = sSql & "uds_fam_size_inc_exp_dt_ind, "
                       Case ePrefTTOption.ePatPrimaryCareProviderProvidesAtPublicHousing
                           sSql = sSql & "uds_pub_house_prim_care_ind, "
                       Case ePrefTTOption.ePatReceivesSchoolBasedHealthCenterServices
                           sSql = sSql & "uds_schl_bsd_hlth_cent_ind, "
                       Case ePrefTTOption.eTemplateCategory
                           sSql = sSql & "template_category_ind, "
                       Case ePrefTTOption.eTemplateLocation
                           sSql = sSql & "template_location_ind, "
                       Case ePrefTTOption.ePersonNbr
                           sSql = sSql & "person_nbr_ind, "
                       Case ePrefTTOption.eMedRecNbr
                           sSql = sSql & "med_rec_nbr_ind, "
                       Case ePrefTTOption.eApptUserDefined3
                           sSql = sSql & "appt_user_defined_3_ind, "
                       Case ePrefTTOption.eApptUserDefined4
                           sSql = sSql & "appt_user_defined_4_ind, "
                       Case ePrefTTOption.eApptUserDefined5
                           sSql = sSql & "appt_user_defined_5_ind, "
                       Case ePrefTTOption.eApptUserDefined6
                           sSql = sSql & "appt_user_defined_6_ind, "
                       Case ePrefTTOption.eApptUserDefined7
                           sSql = sSql & "appt_user_defined_7_ind, "
                       Case ePrefTTOption.eApptUserDefined8
                           sSql = sSql & "appt_user_defined_8_ind, "
                       Case ePrefTTOption.eApptUserDefined9
                       Case ePrefTTOption.eEthnicity
                           sSql = sSql & "ethnicity_ind, "
                       Case ePrefTTOption.eUDSConsentToTreat
                           sSql = sSql & "uds_consent_to_treat_ind, "
                       Case ePrefTTOption.eUDSTribalAffiliation
                           sSql = sSql & "uds_tribal_affiliation_ind, "
                       Case ePrefTTOption.eUDSBloodQuantum
                           sSql = sSql & "uds_blood_quantum_ind, "
                       Case ePrefTTOption.eUDSVeteranStatus
                           sSql = sSql & "uds_veteran_status_ind, "
                       Case ePrefTTOption.eUDSIHSElSts
                           sSql = sSql & "ihs_el_sts_uds_ind, "
                       Case ePrefTTOption.eUDSTribeClass
                           sSql = sSql & "trib_class_uds_ind, "
                       Case ePrefTTOption.eUDSDecendancy
                           sSql = sSql & "decendancy_uds_ind, "
                       Case ePrefTTOption.eWorkflowStatus
                           sSql = sSql & "workflow_status_ind, "
                       Case ePrefTTOption.eClientDefined11
                           sSql = sSql & "pat_client_defined_11_ind, "
                       Case ePrefTTOption.eClientDefined12
                           sSql = sSql & "pat_client_defined_12_ind, "
                       Case ePrefTTOption.eClientDefined13
                           sSql = sSql & "pat_client_defined_13_ind, "
                       Case ePrefTTOption.eClientDefined14
                           sSql = sSql & "pat_client_defined_14_ind, "
                       Case ePrefTTOption.eEligRefCopay
                           sSql = sSql & "elig_ref_copay_ind, "
                       Case ePrefTTOption.eEnrollmentStatus
                           ' Last case of the mapping. An option number is only given a column
                           ' when it has its own case in this Select.
                           sSql = sSql & "pat_portal_enrlmnt_sts_ind, "
                   End Select
               Next

               'Insert new records
               sSql = sSql & " preference_order, display_tooltip_delay) values (" & "'" & Replace(gcMisc.PracticeID, "'", "''") & "', " & IIf(mbDefaultUserPrefMode, -97, gcMisc.User) & ", '" & Replace(msKeyID, "'", "''") & "', "

               'Now string together the fields to insert
               For iListLoop = 0 To iValues - 1
                   ' Each row adds one value, 'Y' when checked and 'N' otherwise, in list order.
                   ' Example: if the inline option comments hold, rows "1", "3" and "20" with only
                   ' the first and last checked give columns appt_date_ind, appt_event_desc_ind
                   ' and pat_birth_date_ind, with values 'Y', 'N', 'Y'.
                   If .Checked(iListLoop) = True Then
                       sSql = sSql & " 'Y', "
                       ' Only checked rows are recorded here, in the order they appear, so
                       ' preference_order keeps the user's display order; the example above builds
                       ' ",1,20".
                       sFields = sFields & "," & .TextMatrix(iListLoop, 0)
                   Else
                       sSql = sSql & " 'N', "
                   End If
               Next iListLoop

               ' Drops the leading comma that the first checked row added by keeping all but the
               ' first character, so ",1,20" becomes "1,20". When nothing was checked, the string
               ' is left as it is.
               If sFields <> vbNullString Then
                   sFields = Strings.Right(sFields, Len(sFields) - 1)
               End If

               ' Closes the VALUES list with the quoted preference_order string and the delay
               ' taken straight from the spin control's text. The delay is written unquoted, so it
               ' goes into the statement as a number.
               sSql = sSql & "'" & sFields & "', " & spnCustomToolTipDelay.Text & ")"

               ' The insert goes in slot 2 with a Signature of -2 cast to SignatureFormat; the
               ' delete in slot 1 is not given a Signature here.
               aryTrans(2).Sql = sSql
               aryTrans(2).Signature = CType(-2, SignatureFormat)

               ' Both statements go to DBExecManyTS in a single call, its result is passed through
               ' gcMisc.Process, and iExecuteStatus holds what Process returns.
               iExecuteStatus = gcMisc.Process(gcOdbc.DBExecManyTS(aryTrans))

           End With

' Shared exit reached on success, on the empty-list exit and after an error has been reported.
ProcExit:
           ' Erase runs on every path, including the empty-list exit where the array was never
           ' dimensioned.
           Erase aryTrans
           Exit Sub

ProcError:
           ' Reports the error with the form's type name and this method's name, then returns
           ' through ProcExit rather than resuming. An error raised before the DBExecManyTS call
           ' therefore means neither statement is sent.
           gcMisc.MMErrorMsg(Err, TypeName(Me), "MMUpdateCustomToolTips")
           GoTo ProcExit
       End Sub

End Class
