' Part of the referral entry form that runs a view-referral inquiry, reloads a prior transaction
' for resubmission, sets which controls are usable, and writes a local elig_ref_transactions row.
' SubmitViewReferralInquiry either calls the RTT server object or, in demo mode, writes local
' records itself, then saves the XML image and shows it in frmResultDisplay. It shares
' module-level state with the rest of the form: msImageId, msReferenceID, msPriorTransID,
' meNewReferralMode, and the mcMisc and mcODBC helpers. Each method writes a "Section" label into
' a StringBuilder before every step, so the error text names the last step reached. Each method
' also ends at LeaveSub, which releases its objects and calls mcMisc.ReRaiseError.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.RT.Client
Imports System.Text

Partial Friend Class frmNewReferralEntry
    Inherits NGEPMBaseForm
    'Variables to pass to RTT- DO NOT CHANGE NAMES


    'Used in resubmit mode
    'Used in new referral/resubmit

    'Used in NewReferralOK to determine insert vs update - DO NOT CHANGE NAME,
    'used in WriteBatchInfo class and Rel with MM_ROW ID on Prior Transaction to display for Resubmits
    'This variable is used as the subm_no - Imagable
    ' Added for EMR-2673


    'Created for EMR-2673
    Private Sub SubmitViewReferralInquiry(ByRef oBatchInfo As MITAREXBatchInfo)

        Dim moEligRefRTT As NGEPMCRTTServer
        ' Holds the label of the step in progress; ErrorHandler appends it to the error message.
        Dim mx As New StringBuilder(String.Empty)

        ' Any runtime error jumps to ErrorHandler, which shows, logs and reports it and then
        ' continues at LeaveSub.
        On Error GoTo ErrorHandler

        ' A fresh Transaction is created before the RTT server object is built. mcRTCTransaction
        ' is handed to AddViewReferralTransaction and SubmitViewReferralInquiry, and LeaveSub
        ' clears it on every path.
        MMStoreEligRefDefaults()
        mcRTCTransaction = New Transaction
        '************************************************************
        'DO NOT CHANGE NAMES - Used for RTT Connection
        moEligRefRTT = New NGEPMCRTTServer(mcMisc, mcODBC, mcSigEvents)

        Dim sXMLImage As String = String.Empty
        Dim sImageId As String = String.Empty
        ' Starts as Nothing so LeaveSub can tell whether the result dialog was created and still
        ' needs disposing.
        Dim fResult As frmResultDisplay = Nothing
        
        ' Progress is set to 35 on submit, 85 when a response arrives and 100 just before the
        ' results are shown.
        pbProgress.Value = 35
        lblStatus.Text = "Submitting New Referral Request..."

        With moEligRefRTT
            mx.Clear().Append("  Section :-  Intializing frmResultDisplayForm ")
            fResult = New frmResultDisplay(mcMisc, mcODBC, mcPlaybook, mcSigEvents)

            ' True only when msVersion equals ng5010. The same flag goes to the server as
            ' Is5010Transaction and to the result form as Is5010Trans.
            mbIs5010Transaction = IIf(msVersion = ng5010, True, False)
            .ClearVariables()
            ' TransactionId is set here and set again below from mcODBC.CreateGUID, so the server
            ' ends up with the new GUID. The demo branch's CreateEligRefTransRecord still uses
            ' msTransactionID.
            .TransactionId = msTransactionID
            .ImageID = msImageId
            .ReferenceID = msReferenceID
            .EPMUser = mcMisc.User
            .PracticeID = mcMisc.PracticeID 'used in post-cob query
            .LocalDirectory = msLocalDirectory
            .PatientPersonID = msPersonID
            .NetworkPayerID = msNetworkPayerID
            .DemoMode = mbDemoMode
            .Note = txtNotes.Text
            .TransactionId = mcODBC.CreateGUID
            .Relationship = oBatchInfo.Relationship
            .ReferenceID = msReferenceID
            .DatabaseID = msDatabaseID
            .PayerID = msPayerID
            .Version = msVersion
            .Is5010Transaction = mbIs5010Transaction


            ' Demo mode makes no RTT call. It writes the transaction row, the demo row, a response
            ' row and the XML image, in that order, and saves the image under the current
            ' msImageId. fResult.oXMLDoc is not set on this path.
            If mbDemoMode Then

                'Create record in elig_ref_transaction with an unused Trans_ID
                mx.Clear().Append("  Section :-  Creating EligRefTrans Record ")
                CreateEligRefTransRecord(oBatchInfo)

                'Create record in refdemo - Filled with Demo data
                mx.Clear().Append("  Section :-  Creating RefDemo Record ")
                CreateRefDemoRecord(oBatchInfo, sXMLImage)

                'Create record in EligRefResponses to prevent FindEligRefResponse class from failing
                mx.Clear().Append("  Section :-  Inserting EligRef Response ")
                InsertEligRefResponse()

                mx.Clear().Append("  Section :-  Saving XML Image ")
                SaveXMLImage(msImageId, sXMLImage)
            Else
                mx.Clear().Append("  Section :-  Adding ViewReferral Transaction")
                ' If either server call returns False, control jumps straight to LeaveSub. No
                ' message box appears and no result dialog is shown.
                If Not .AddViewReferralTransaction(mcRTCTransaction, oBatchInfo) Then GoTo LeaveSub
                'Submit Batch Inquiry
                mx.Clear().Append("  Section :-  Submiting ViewReferral Inquiry")
                ' After the call, a non-empty sXMLImage means the server retrieved the image; an
                ' empty one means moXMLDoc is used instead.
                If Not .SubmitViewReferralInquiry(mcRTCTransaction, moXMLDoc, sXMLImage) Then GoTo LeaveSub

                lblStatus.Text = "Eligibility Response returned..."
                pbProgress.Value = 85

                ' ImageID is read back after the submit because the server supplies it along with
                ' the retrieved image.
                sImageId = .ImageID
                If sXMLImage <> String.Empty Then
                    'NOTE: XML Image has been retrieved by RTT, ImageId returned by RTT, DO NOT CHANGE

                    mx.Clear().Append("  Section :-  Saving XML Image")
                    ' The image is saved under msImageId, now set to the ImageID the RTT server
                    ' returned, the same ID handed to the result form as EligRefImageID below.
                    msImageId = sImageId
                    SaveXMLImage(msImageId, sXMLImage)

                    'Update RefReqResponses with ImageId
                    mx.Clear().Append("  Section :-  Updating EligRefResponses ImageID")
                    .UpdateEligRefResponsesImageID(sImageId)

                Else
                    'NOTE ON THIS CONDITION: XML Image was not retrieved by RTT, Image passed from the MM
                    'DLL.  This is used when using Resubmit functionality in 15.3
                    fResult.oXMLDoc = moXMLDoc

                End If
            End If

            lblStatus.Text = "Showing View Referral Results..."
            pbProgress.Value = 100
            mx.Clear().Append("  Section :-  Setting frmResultDisplayForm properties")
            ' In the server branch with an empty image, msImageId keeps whatever value it had
            ' before this method ran.
            fResult.EligRefImageID = msImageId
            fResult.SubmitNumber = msReferenceID
            fResult.TypeInquiry = msNewReferralMode
            fResult.LocalDirectory = msLocalDirectory
            fResult.TempDirectory = msTempDirectory
            fResult.Is5010Trans = mbIs5010Transaction
            mx.Clear().Append("  Section :-  Showing frmResultDisplayForm properties")
            ' ShowDialog blocks until the user closes the form. The form is then disposed and set
            ' to Nothing so LeaveSub does not dispose it a second time.
            fResult.ShowDialog()
            fResult.Dispose()
            fResult = Nothing

        End With
' LeaveSub is reached after success, after a False from the server, and after ErrorHandler.
LeaveSub:
        If Not fResult Is Nothing Then fResult.Dispose()
        moEligRefRTT = Nothing
        mcRTCTransaction = Nothing
        ' ReRaiseError is called on every exit path, including a successful one.
        mcMisc.ReRaiseError()

        Exit Sub
ErrorHandler:
        ' The log entry and the error message are written under the label
        ' SubmitEligibilityInquiry, not under this method's name.
        MsgBox(Err.Description)
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with submitting eligibility inquiry", "SubmitEligibilityInquiry", "frmNewReferralEntry", mcMisc, mcODBC)
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SubmitEligibilityInquiry" & mx.ToString())
        GoTo LeaveSub
    End Sub

    ''' <summary>
    ''' Reloads the stored referral fields of the prior transaction msPriorTransID, within the
    ''' current practice, into the msRS fields and the form's controls. It needs msPriorTransID set
    ''' and the combo lists filled before it runs.
    ''' </summary>
    Private Sub LoadResubmitData()

        'Codes loaded as description in visible lists, but stored as Codes in data table
        Dim x As Short
        Dim i As Short
        Dim iTotalRows As Integer
        ' Read as vArray(column, row), with columns numbered from 1 in the order of .Columns.
        ' Inserting a column into the list shifts every index after it.
        Dim vArray As String(,)
        Dim oTrans As MITAREXTransType
        Dim iFinal As Short
        Dim iRtn As Short
        Dim sQualifierCd As String
        Dim sRefrPhyCd As String
        Dim sRefrCodeQualifier As String
        Dim sEntityType As String
        Dim sPOSOverride As String
        Dim mx As New StringBuilder(String.Empty)
        On Error GoTo ErrorHandler
        
        oTrans = New MITAREXTransType
        vArray = Nothing
        sQualifierCd = String.Empty
        sRefrPhyCd = String.Empty
        sRefrCodeQualifier = String.Empty
        sEntityType = String.Empty
        sPOSOverride = String.Empty
        mx.Clear().Append("  Section :-  preparing select transaction on elig_ref_transactions ")
        With oTrans
            .Init()
            .Trans = "Select"
            .Table = "elig_ref_transactions "
            ' Exactly 51 columns. For example, note is the 4th column, so it lands in vArray(4,
            ' 1), and place_of_service_override is the 51st.
            .Columns = " provider_id,  benefit_coverage_code, location_of_service_code, "
            .Columns &= " note,  pro_id_code,  phys_receiving_referral_id,  phys_recv_referral_id_nbr, "
            .Columns &= " override_prov_name,  number_of_enc, "
            .Columns &= " diagnosis_code_id_1,  diagnosis_code_id_2,  diagnosis_code_id_3, "
            .Columns &= " diagnosis1_desc,  diagnosis2_desc,  diagnosis3_desc, "
            .Columns &= " procedure_code1,  procedure_code2,  procedure_code3,  procedure_code4,  procedure_code5, "
            .Columns &= " procedure_code6,  procedure_code7,  procedure_code8,  procedure_code9,  procedure_code10, "
            .Columns &= " procedure1_desc,  procedure2_desc,  procedure3_desc,  procedure4_desc,  procedure5_desc, "
            .Columns &= " procedure6_desc,  procedure7_desc,  procedure8_desc,  procedure9_desc,  procedure10_desc, "
            .Columns &= " payer_type, diagnosis_date1, diagnosis_date2, diagnosis_date3, "
            .Columns &= " accident_date, facility_code, quantity, "
            .Columns &= " cert_type_code, related_causes_code, release_of_info_code, quantity_qualifer_code, pro_id_code_qualifier, pro_ref_id_code, pro_ref_id_code_qualifier, pro_e_type_qualifier, place_of_service_override "
            ' Single quotes in the values are doubled so they stay inside the SQL literal; for
            ' example, ab'c becomes ab''c.
            .Where = " where trans_id = '" & Replace(msPriorTransID, "'", "''") & "' and  practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
            mx.Clear().Append("  Section :-  Processing select transaction on elig_ref_transactions ")
            ' DBLoadArray fills vArray and iTotalRows, and its return code passes through
            ' mcMisc.Process.
            iRtn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vArray, x, iTotalRows, Nothing))
        End With
        ' Fields are filled only when exactly one row comes back. With zero rows or several, the
        ' fields keep their earlier values and the control setup below still runs with those
        ' values.
        If iTotalRows = 1 Then
            msRSProviderId = vArray(1, 1)
            msRSBeneCvgCd = vArray(2, 1)
            msRSLocationSrvcCd = vArray(3, 1)
            txtNotes.Text = vArray(4, 1)
            msRSProviderNbr = vArray(5, 1)
            msRSPhysRcvngReferralId = vArray(6, 1)
            msRSPhysRcvngReferralIdNbr = vArray(7, 1)
            msRSOverrideProvNm = vArray(8, 1)
            txtNumberVisits.Text = vArray(9, 1)
            ' The diagnosis arrays are used from index 1 to 3 and the procedure arrays from 1 to
            ' 10. Index 0 is not used.
            msRSDiagnosisCd(1) = vArray(10, 1)
            msRSDiagnosisCd(2) = vArray(11, 1)
            msRSDiagnosisCd(3) = vArray(12, 1)
            msRSDiagnosisDesc(1) = vArray(13, 1)
            msRSDiagnosisDesc(2) = vArray(14, 1)
            msRSDiagnosisDesc(3) = vArray(15, 1)
            msRSProcedureCd(1) = vArray(16, 1)
            msRSProcedureCd(2) = vArray(17, 1)
            msRSProcedureCd(3) = vArray(18, 1)
            msRSProcedureCd(4) = vArray(19, 1)
            msRSProcedureCd(5) = vArray(20, 1)
            msRSProcedureCd(6) = vArray(21, 1)
            msRSProcedureCd(7) = vArray(22, 1)
            msRSProcedureCd(8) = vArray(23, 1)
            msRSProcedureCd(9) = vArray(24, 1)
            msRSProcedureCd(10) = vArray(25, 1)
            msRSProcedureDesc(1) = vArray(26, 1)
            msRSProcedureDesc(2) = vArray(27, 1)
            msRSProcedureDesc(3) = vArray(28, 1)
            msRSProcedureDesc(4) = vArray(29, 1)
            msRSProcedureDesc(5) = vArray(30, 1)
            msRSProcedureDesc(6) = vArray(31, 1)
            msRSProcedureDesc(7) = vArray(32, 1)
            msRSProcedureDesc(8) = vArray(33, 1)
            msRSProcedureDesc(9) = vArray(34, 1)
            msRSProcedureDesc(10) = vArray(35, 1)
            msPayerType = vArray(36, 1)
            msRSDiagnosisDate(1) = vArray(37, 1)
            msRSDiagnosisDate(2) = vArray(38, 1)
            msRSDiagnosisDate(3) = vArray(39, 1)
            'New Referral
            msRAccidentDate = vArray(40, 1)
            msRFacilityCode = vArray(41, 1)
            msRQuantity = vArray(42, 1)
            msRCertTypeCode = vArray(43, 1)
            msRRelatedCausesCode = vArray(44, 1)
            msRReleaseOfInfoCode = vArray(45, 1)
            msRQuantityQualifierCode = vArray(46, 1)
            sQualifierCd = vArray(47, 1)
            sRefrPhyCd = vArray(48, 1)
            sRefrCodeQualifier = vArray(49, 1)
            sEntityType = vArray(50, 1)
            sPOSOverride = vArray(51, 1)
        End If
        ' The rendering provider is selected first. Then the attending location list is loaded and
        ' matched to the stored pro_id_code held in msRSProviderNbr.
        mcMisc.ComboFindString(cboRendering, msRSProviderId, 1)
        mx.Clear().Append("  Section :-  Loading Provider Location")
        MMProviderLocationLoad("Attending")
        mcMisc.ComboFindString(cboRendLocation, msRSProviderNbr, 1)
        ' Comparing a String to Nothing with = is also true for an empty string. A blank
        ' phys_receiving_referral_id therefore takes the free-text path, which shows the override
        ' provider name.
        If msRSPhysRcvngReferralId = Nothing Then
            txtReferringTo.Text = msRSOverrideProvNm
            txtIDCode.Text = msRSProviderNbr
            txtRefIDCode.Text = sRefrPhyCd
            mcMisc.ComboFindString(cboCodeQualifier, sQualifierCd, 1)
            mcMisc.ComboFindString(cboRefCodeQualifier, sRefrCodeQualifier, 1)
            mcMisc.ComboFindString(cboEntityType, sEntityType, 1)
            mcMisc.ComboFindString(cboPOSOverride, sPOSOverride, 1)
        Else
            mx.Clear().Append("  Section :-  Getting Referred To Provider")
            ' Uses the insurance currently selected in cboInsurances, the same value passed to
            ' MMGetProviderLocation below.
            MMGetReferToProvider(mcMisc.MMGetCurrentComboValue(cboInsurances, 1, cboInsurances.ListIndex))
            mx.Clear().Append("  Section :-  Preparing select transaction on elig_ref_transactions and provider_mstr ")
            With oTrans
                .Init()
                .Trans = "select"
                ' Joins the prior transaction to provider_mstr to fetch the description of the
                ' referred-to provider.
                .Table = "provider_mstr pm, elig_ref_transactions et "
                .Columns = "pm.description "
                .Where = "where pm.provider_id = et.phys_receiving_referral_id"
                .Where &= " and et.phys_receiving_referral_id = '" & Replace(msRSPhysRcvngReferralId, "'", "''") & "'"
                .Where &= " and et.trans_id = '" & Replace(msPriorTransID, "'", "''") & "'"
                mx.Clear().Append("  Section :-  Processing select transaction on elig_ref_transactions and provider_mstr ")
                iRtn = mcMisc.Process(mcODBC.DBLoadArray(oTrans, vArray, x, iTotalRows, Nothing))
            End With
            ' If the join does not return exactly one row, the referred-to name, ID codes and
            ' qualifier combos are all left unset.
            If iTotalRows = 1 Then
                msRSPhysRcvngRefNm = vArray(1, 1)
                txtReferringTo.Text = msRSPhysRcvngRefNm
                mx.Clear().Append("  Section :-  Getting Provider Location")
                MMGetProviderLocation("Referring", msRSPhysRcvngReferralId, mcMisc.MMGetCurrentComboValue(cboInsurances, 1, cboInsurances.ListIndex))
                txtIDCode.Text = msRSProviderNbr
                txtRefIDCode.Text = sRefrPhyCd
                mcMisc.ComboFindString(cboCodeQualifier, sQualifierCd, 1)
                mcMisc.ComboFindString(cboRefCodeQualifier, sRefrCodeQualifier, 1)
                mcMisc.ComboFindString(cboEntityType, sEntityType, 1)
                mcMisc.ComboFindString(cboPOSOverride, sPOSOverride, 1)
            End If
        End If

        'loads Diagnosis and procedure code lists
        If meNewReferralMode = EligRefSearchType.ngEligRefNewReferral Then
            With lstReqDiags
                .Clear()
                For i = 1 To 3
                    .CellText(i - 1, 0) = msRSDiagnosisCd(i)
                    .CellText(i - 1, 1) = msRSDiagnosisDesc(i)
                    ' A date cell stays blank when the stored date is empty or equals the text
                    ' 1900-01-01 00:00:00.000. Entry i goes to list row i-1.
                    If msRSDiagnosisDate(i) <> Nothing And msRSDiagnosisDate(i) <> "1900-01-01 00:00:00.000" Then
                        .CellText(i - 1, 2) = mcODBC.DBFormat(msRSDiagnosisDate(i), TransTypeFormat.DBDateShort, True)
                    End If
                Next i
            End With

            'loads the remained cpt codes and description to the cpt listbox
            With lstCPT4
                .Clear()
                ' All ten rows are written, including empty codes, so any earlier list contents
                ' are replaced.
                For i = 1 To 10
                    .CellText(i - 1, 0) = msRSProcedureCd(i)
                    .CellText(i - 1, 1) = msRSProcedureDesc(i)
                Next i
            End With

        End If
' Reached after a normal finish and after ErrorHandler.
LeaveSub:
        oTrans = Nothing
        vArray = Nothing
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with loading resubmit data", "LoadResubmitData", "frmNewReferralEntry", mcMisc, mcODBC)
        ' The failure is always logged, but the error message appears only when Err still holds an
        ' error number.
        If Err.Number <> 0 Then
            mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadResubmitData" & mx.ToString())
        End If
        GoTo LeaveSub

    End Sub

    ''' <summary>
    ''' sEnable is a Boolean despite its prefix. The current mode decides which controls it
    ''' switches. Eligibility mode also sets the flow buttons and the search options, whatever the
    ''' value of sEnable.
    ''' </summary>
    Private Sub EnableFormControls(ByRef sEnable As Boolean)
        Dim mx As New StringBuilder(String.Empty)
        Try
            Select Case meNewReferralMode
                Case EligRefSearchType.ngEligRefNewReferral
                    mx.Clear().Append("  Section :-  Setting Control properties in new referral mode")
                    With Me
                        .lblReqPhy.Enabled = sEnable
                        .cboRendering.Enabled = sEnable
                        .lblReqLoc.Enabled = sEnable
                        .cboRendLocation.Enabled = sEnable
                        .lblReferredTo.Enabled = sEnable
                        .txtReferringTo.Enabled = sEnable
                        .cmdReferringTo.Enabled = sEnable
                        .lblIDCode.Enabled = sEnable
                        .txtIDCode.Enabled = sEnable
                        .lblCPT4.Enabled = sEnable
                        .lblICD9.Enabled = sEnable
                        ._cmdDrill_0.Enabled = sEnable
                        ._cmdDrill_1.Enabled = sEnable
                        .lstCPT4.Enabled = sEnable
                        .lstReqDiags.Enabled = sEnable
                        .lblNumberOfEnc.Enabled = sEnable
                        .txtNumberVisits.Enabled = sEnable
                        .lblNotes.Enabled = sEnable
                        .txtNotes.Enabled = sEnable
                        .cmdOK.Enabled = sEnable
                    End With
                Case EligRefSearchType.ngEligRefEligibility
                    mx.Clear().Append("  Section :-  Setting Control properties in eligibility mode")
                    With Me
                        .lblReqPhy.Enabled = sEnable
                        .cboRendering.Enabled = sEnable
                        .lblReqLoc.Enabled = sEnable
                        .cboRendLocation.Enabled = sEnable
                        .lblNotes.Enabled = sEnable
                        .txtNotes.Enabled = sEnable
                        .cmdOK.Enabled = sEnable
                        If mbAutoFlow Then
                            .cmdFlow.Visible = True
                            .cmdArrow.Visible = True
                        Else
                            .cmdFlow.Visible = False
                            .cmdArrow.Visible = False
                        End If

                        ' All four search options are first enabled, with option 1 checked. Only
                        ' the first true flag is then applied, in the order MID, DOB, last name.
                        ' For example, if both mbDisableMIDOptions and mbDisableDOBOptions are
                        ' true, only option 2 stays enabled and checked.
                        .optAlternateSearchOptions(0).Enabled = True
                        .optAlternateSearchOptions(1).Enabled = True
                        .optAlternateSearchOptions(2).Enabled = True
                        .optAlternateSearchOptions(3).Enabled = True
                        .optAlternateSearchOptions(1).Checked = True

                        If mbDisableMIDOptions Then
                            .optAlternateSearchOptions(0).Enabled = False
                            .optAlternateSearchOptions(1).Enabled = False
                            .optAlternateSearchOptions(2).Enabled = True
                            .optAlternateSearchOptions(3).Enabled = False
                            .optAlternateSearchOptions(2).Checked = True
                        ElseIf mbDisableDOBOptions Then
                            .optAlternateSearchOptions(0).Enabled = True
                            .optAlternateSearchOptions(1).Enabled = False
                            .optAlternateSearchOptions(2).Enabled = False
                            .optAlternateSearchOptions(3).Enabled = True
                            .optAlternateSearchOptions(0).Checked = True
                        ElseIf mbDisableLastNameOptions Then
                            .optAlternateSearchOptions(0).Enabled = True
                            .optAlternateSearchOptions(1).Enabled = False
                            .optAlternateSearchOptions(2).Enabled = False
                            .optAlternateSearchOptions(3).Enabled = False
                            .optAlternateSearchOptions(0).Checked = True
                        End If
                    End With
                ' Unlike new referral mode, view referral mode leaves cboRendLocation, the visit
                ' count and the code list labels as they are.
                Case EligRefSearchType.ngEligRefViewReferral
                    mx.Clear().Append("  Section :-  Setting Control properties in view referral mode")
                    With Me
                        .lblReqPhy.Enabled = sEnable
                        .lblIDCode.Enabled = sEnable
                        .cboRendering.Enabled = sEnable
                        .lblReferredTo.Enabled = sEnable
                        .txtReferringTo.Enabled = sEnable
                        .cmdReferringTo.Enabled = sEnable
                        ._cmdDrill_0.Enabled = sEnable
                        ._cmdDrill_1.Enabled = sEnable
                        .lstCPT4.Enabled = sEnable
                        .lstReqDiags.Enabled = sEnable
                        .lblNotes.Enabled = sEnable
                        .txtNotes.Enabled = sEnable
                        .cmdOK.Enabled = sEnable
                    End With
            End Select

        Catch ex As Exception
            ' VB fills Err inside a Catch block, so Err here describes the caught exception.
            mcMisc.MMErrorMsg(Err, TypeName(Me), "EnableFormControls" & mx.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one elig_ref_transactions row, used in demo mode, with msTransactionID as trans_id.
    ''' The values come from the batch info and from form fields.
    ''' </summary>
    Private Sub CreateEligRefTransRecord(ByRef oBatchInfo As MITAREXBatchInfo)

        Dim oTrans As MITAREXTransType
        Dim iRtn As Short
        Dim vArray() As Object
        Dim sHolder As String
        Dim mx As New StringBuilder(String.Empty)
        On Error GoTo ErrorHandler

        oTrans = New MITAREXTransType
        vArray = Nothing
        mx.Clear().Append("  Section :-  Preparing insert transaction on elig_ref_transactions")
        With oTrans
            .Init()
            .Trans = "insert"
            .Table = "elig_ref_transactions"
            ' There are 24 columns, and Vars(1) to Vars(24) fill them in order. For example,
            ' Vars(16) is appt_id and Vars(23) is resp_status.
            sHolder = "trans_id, person_id, practice_id, submit_number, insured_person_id, payer_id, provider_id, "
            sHolder &= "rec_id_code, insured_member_id, inquiry_type, status, "
            sHolder &= "subscriber_lname, subscriber_fname, subscriber_mname, person_nbr, "
            sHolder &= "appt_id, enc_id, batch_id,patient_relationship, rec_lname, rec_fname, rec_mname, resp_status,person_payer_id "
            sHolder &= ""
            .VarColumns = sHolder

            .Vars(1) = msTransactionID
            .Vars(2) = oBatchInfo.PersonID
            .Vars(3) = mcMisc.PracticeID
            .Vars(4) = msReferenceID
            ' Only the ID-style columns get an explicit DBString format; the rest use the default
            ' formatting.
            .Vars(5) = oBatchInfo.PersonID : .VarFormat(5) = TransTypeFormat.DBString
            .Vars(6) = oBatchInfo.PayerID : .VarFormat(6) = TransTypeFormat.DBString
            .Vars(7) = oBatchInfo.ResourceID : .VarFormat(7) = TransTypeFormat.DBString
            ' Element 9 of an X12 NM1 segment is the identification code. The 2100C value is used
            ' for both insured_member_id and person_nbr.
            .Vars(8) = oBatchInfo.Seg2100B_NM1(9)
            .Vars(9) = oBatchInfo.Seg2100C_NM1(9)
            .Vars(10) = msNewReferralMode
            .Vars(11) = "S"
            ' NM1 elements 3, 4 and 5 hold the last, first and middle names. The 2100C names go to
            ' the subscriber columns and the 2100B names go to the rec columns.
            .Vars(12) = oBatchInfo.Seg2100C_NM1(3)
            .Vars(13) = oBatchInfo.Seg2100C_NM1(4)
            .Vars(14) = oBatchInfo.Seg2100C_NM1(5)
            .Vars(15) = oBatchInfo.Seg2100C_NM1(9)
            .Vars(16) = msAppointmentID : .VarFormat(16) = TransTypeFormat.DBString
            .Vars(17) = msEncounterID : .VarFormat(17) = TransTypeFormat.DBString
            ' batch_id is left empty.
            .Vars(18) = Nothing : .VarFormat(18) = TransTypeFormat.DBString
            .Vars(19) = "99"
            .Vars(20) = oBatchInfo.Seg2100B_NM1(3)
            .Vars(21) = oBatchInfo.Seg2100B_NM1(4)
            .Vars(22) = oBatchInfo.Seg2100B_NM1(5)
            ' resp_status is "A" only when msNewReferralMode is "E"; in every other mode it is
            ' left empty.
            If msNewReferralMode = "E" Then
                .Vars(23) = "A"
            Else
                .Vars(23) = Nothing
            End If
            .Vars(24) = oBatchInfo.PersonPayerID : .VarFormat(24) = TransTypeFormat.DBString
            .Signature = SignatureFormat.DBInsertSigReq
            mx.Clear().Append("  Section :-  Processing insert transaction on elig_ref_transactions")
            ' The return code of the single insert passes through mcMisc.Process, and errors go to
            ' ErrorHandler.
            iRtn = mcMisc.Process(mcODBC.DBTransSingle(vArray, oTrans, Nothing))
        End With
' Reached after a normal finish and after ErrorHandler.
LeaveSub:
        oTrans = Nothing
        vArray = Nothing
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateEligRefTransRecord" & mx.ToString())
        GoTo LeaveSub
    End Sub

End Class
