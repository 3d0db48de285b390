' Handles the encounter payer window: choosing a payer for an encounter and the prompts and
' lookups around that choice. Go checks the person ID, encounter ID and mode, then shows the form
' modally. Around the modal show it registers and unregisters the form with gcPlaybook. The
' helpers read the first row of mclstPayers, with column 0 as payer ID, column 1 as insured person
' and column 2 as person payer ID. They query person_payer, practice_payers and payer_mstr through
' gcODBC and open authorization, insurance, alert or notes windows. They share msPersonID,
' msEncounterID, myMode, the form-level mtTrans, miNumCols/mlNumRows and the mbLoadingPayerMaint
' guard.
Imports GalraNo.Shared.CMN
Imports GalraNo.Shared.Insurance
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI.MITAREXFpBtn
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Partial Friend Class frmEncounterPayer
    Inherits System.Windows.Forms.Form

#Region "Declare Global Variables for this form only"

#End Region

    ''' <summary>
    ''' Registration comes before the modal show and unregistration after it, because ShowDialog
    ''' blocks until the form closes. When the parameters are rejected, the form is never shown, but
    ''' the object is still unregistered.
    ''' </summary>
    Public Sub Go()


        ' Register this object with the Playbook
        gcPlaybook.MMRegObject(Me)

        ' The main application window is raised only when a handle has been set; a zero handle
        ' skips this step.
        If glMainApphWnd <> 0 Then
            BringWindowToTop(glMainApphWnd)
        End If

        ' Comparing a String with Nothing through = is also true for an empty string, so an empty
        ' ID counts as missing. The mode must be new, open or lab; any other value is rejected.
        If msPersonID = Nothing Or msEncounterID = Nothing Or (myMode <> mmModeNew And myMode <> mmModeOpen And myMode <> mmModeLab) Then
            gcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
            ' In this branch the form is not shown at all, so Go returns right after the message.
            cmdOk.Enabled = False
        Else
            ' When another form is open, the first open form becomes the dialog owner. The
            ' exception is a call whose source is CollectionsMgr, which opens an unowned dialog.
            ' Both conditions are always evaluated because And does not short-circuit.
            If System.Windows.Forms.Application.OpenForms.Count > 0 And geSource <> SourceApplication.CollectionsMgr Then
                Me.ShowDialog(System.Windows.Forms.Application.OpenForms.Item(0))
            Else
                Me.ShowDialog()
            End If
        End If

        ' Unregister this object with the Playbook before closing.
        gcPlaybook.MMUnRegObject(Me)

    End Sub

    ''' <summary>
    ''' Opens authorization maintenance for row iIndex of the relations list. Payer, insured person
    ''' and person payer IDs come from that row's item data, which is split on line feeds at
    ''' positions 3, 4 and 7.
    ''' </summary>
    Private Sub OpenAuthMaint(ByVal iIndex As Short)

        Dim OEAuthMaint As New MITAREXAuthorizations(gcMisc, gcODBC, gcPlaybook, gcEventsSettings)
        With OEAuthMaint
            .ReferralFlag = False
            ' Each call re-reads and re-parses the same item data string; only the field position
            ' changes between the three IDs.
            .InsuredPersonID = gcMisc.StringParse(mclstRelations.ItemDataString(iIndex, Nothing), Chr(10), 4, 0)
            .PersonID = msPersonID
            .EncounterID = msEncounterID
            .PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(iIndex, Nothing), Chr(10), 3, 0)
            .PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(iIndex, Nothing), Chr(10), 7, 0)

            'Open Form
            .MMMaintainAuthCodes(False)
        End With
        ' Only the local reference is dropped once the maintenance call has returned.
        OEAuthMaint = Nothing
    End Sub

    ''' <summary>
    ''' Same as OpenAuthMaint, except ReferralFlag is True, so the same maintenance object is opened
    ''' for referrals instead of authorizations.
    ''' </summary>
    Private Sub OpenRefMaint(ByVal iIndex As Short)

        Dim OEAuthMaint As New MITAREXAuthorizations(gcMisc, gcODBC, gcPlaybook, gcEventsSettings)
        With OEAuthMaint
            .ReferralFlag = True
            .InsuredPersonID = gcMisc.StringParse(mclstRelations.ItemDataString(iIndex, Nothing), Chr(10), 4, 0)
            .PersonID = msPersonID
            .EncounterID = msEncounterID
            .PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(iIndex, Nothing), Chr(10), 3, 0)
            .PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(iIndex, Nothing), Chr(10), 7, 0)

            'Open Form
            .MMMaintainAuthCodes(False)
        End With
        OEAuthMaint = Nothing
    End Sub

    ''' <summary>
    ''' Looks up precert_ind for the person payer in the first row of mclstPayers. Only a single
    ''' matching row holding "Y" (after trimming) leads to the Yes/No prompt. On Yes, authorization
    ''' maintenance opens with that row's IDs.
    ''' </summary>
    Private Sub MMAuthPrompt()
        'If the authorization indicator has been set for the payer ALERT the user to add an auth

        Dim iNumRows As Integer
        Dim iNumCols As Short
        Dim vData(,) As String
        Dim iRetval As Short
        Dim OEAuthMaint As New MITAREXAuthorizations(gcMisc, gcODBC, gcPlaybook, gcEventsSettings)
        On Error GoTo PROC_ERR
        ' Row 0 of mclstPayers is the only payer row examined here.
        Const FIRST_ROW As Short = 0

        'If there is no payer, get out.
        If mclstPayers.ListCount = 0 Then GoTo PROC_EXIT

        '--Setup the DB transaction type
        Dim mtTrans As New MITAREXTransType
        With mtTrans
            .Init()
            .Trans = "select"
            .Columns = "precert_ind"
            .Table = "person_payer"
            ' Single quotes are doubled so the ID stays inside the SQL literal; for example O'Hara
            ' becomes O''Hara.
            .Where = "where person_payer_id = '" & Replace(mclstPayers.TextMatrix(FIRST_ROW, 2, Nothing), "'", "''") & "'"
        End With

        ' The result array is indexed (column, row) from 1, so vData(1, 1) is precert_ind of the
        ' first row returned.
        iRetval = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, vData, iNumCols, iNumRows, Nothing))
        ' No prompt appears for zero rows or for duplicate rows.
        If iNumRows = 1 Then
            If Trim(vData(1, 1)) = "Y" Then
                Select Case gcMisc.ShowMessageBox("Payer requires authorization. Do you wish to add a new authorization now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "")
                    Case MsgBoxResult.Yes
                        'Initialize the global passed and open the authorization form
                        InitPass(OEAuthMaint)
                        With OEAuthMaint
                            .ReferralFlag = False
                            .InsuredPersonID = mclstPayers.TextMatrix(FIRST_ROW, 1, Nothing)
                            .PersonID = msPersonID
                            .EncounterID = msEncounterID
                            .PayerID = mclstPayers.TextMatrix(FIRST_ROW, 0, Nothing)
                            .PersonPayerID = mclstPayers.TextMatrix(FIRST_ROW, 2, Nothing)

                            'Open Form
                            .MMMaintainAuthCodes(False)
                        End With
                End Select
            End If
        End If
' Both the normal path and the error path end here, which releases the local objects.
PROC_EXIT:
        'Clean up
        OEAuthMaint = Nothing
        mtTrans = Nothing
        vData = Nothing
        Exit Sub
PROC_ERR:
        ' Errors are reported with the form's type name and the method name, then the method
        ' continues at PROC_EXIT.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMAuthPrompt")
        GoTo PROC_EXIT
    End Sub

    ''' <summary>
    ''' Mirrors MMAuthPrompt but reads referral_ind and opens the maintenance object with
    ''' ReferralFlag True. It also reads columns 0 to 2 of the first payer row.
    ''' </summary>
    Private Sub MMReferralPrompt()
        'If the referral indicator has been set for the payer ALERT the user to add a referral

        Dim iNumRows As Integer
        Dim iNumCols As Short
        Dim vData(,) As String
        Dim iRetval As Short
        Dim OEAuthMaint As New MITAREXAuthorizations(gcMisc, gcODBC, gcPlaybook, gcEventsSettings)
        On Error GoTo PROC_ERR

        'If there is no payer, get out.
        If mclstPayers.ListCount = 0 Then GoTo PROC_EXIT
        '--Setup the DB transaction type
        Dim mtTrans As New MITAREXTransType
        With mtTrans
            .Init()
            .Trans = "select"
            .Columns = "referral_ind"
            .Table = "person_payer"
            .Where = "where person_payer_id = '" & Replace(mclstPayers.TextMatrix(0, 2, Nothing), "'", "''") & "'"
        End With

        iRetval = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, vData, iNumCols, iNumRows, Nothing))
        If iNumRows = 1 Then
            If Trim(vData(1, 1)) = "Y" Then
                Select Case gcMisc.ShowMessageBox("Payer requires a referral. Do you wish to add a new referral now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "")
                    Case MsgBoxResult.Yes
                        'Initialize the global passed and open the referral form
                        InitPass(OEAuthMaint)
                        With OEAuthMaint
                            .ReferralFlag = True
                            .InsuredPersonID = mclstPayers.TextMatrix(0, 1, Nothing)
                            .PersonID = msPersonID
                            .EncounterID = msEncounterID
                            .PayerID = mclstPayers.TextMatrix(0, 0, Nothing)
                            .PersonPayerID = mclstPayers.TextMatrix(0, 2, Nothing)
                            'Open Form
                            .MMMaintainAuthCodes(False)
                        End With
                End Select
            End If
        End If
PROC_EXIT:
        'Clean up
        OEAuthMaint = Nothing
        mtTrans = Nothing
        vData = Nothing
        Exit Sub
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "MMReferralPrompt")
        GoTo PROC_EXIT
    End Sub

    ''' <summary>
    ''' Returns False only when the insurance window was opened and did not come back with status
    ''' 3011, or when a call is already in progress. In every other case it returns True, including
    ''' when the list is empty or no copay is required.
    ''' </summary>
    Private Function CheckEncounterCopayRequired() As Boolean
        ' if the encounter copay is required but no encounter copay has been captured, prompt
        ' the user through the insurance maintenance window to capture an encounter copay.

        ' if the call comes in from an appt no encounter will be open yet
        ' so we don't have a Copay Required record in practice_payers.
        ' Don't need want to go in here.
        Dim iNumRows As Integer
        On Error GoTo PROC_ERR
        ' Re-entrancy guard: a nested call returns False at once instead of opening a second
        ' insurance window.
        If mbLoadingPayerMaint Then
            Return False
        Else
            mbLoadingPayerMaint = True
        End If

        Dim sResp As String
        Dim vData(,) As String
        Dim iNumCols As Short
        Dim iRetVal As Short
        Dim sPayerID As String
        Dim sEncPayerCopayRequired As String
        Dim sPersonID As String
        Dim sPersonPayerID As String
        Dim bEncounterCopayRequired As Boolean

        ' The default result is True, so the early exits and the not-required case all report
        ' success.
        CheckEncounterCopayRequired = True
        bEncounterCopayRequired = False

        If mclstPayers.ListCount = 0 Then
            GoTo PROC_EXIT
        Else
            sPayerID = mclstPayers.TextMatrix(0, 0, Nothing)
            sPersonID = mclstPayers.TextMatrix(0, 1, Nothing)
            sPersonPayerID = mclstPayers.TextMatrix(0, 2, Nothing)
        End If

        ' Check if the encounter copay is required
        If sPayerID <> Nothing Then
            ' This uses the form-level mtTrans, not a local transaction, so it overwrites whatever
            ' that object held before.
            With mtTrans
                .Init()
                .Trans = "Select"
                .Table = "practice_payers"
                .Columns = "encounter_payer_copay_req_ind"
                .Where = "Where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and payer_id = '" & Replace(sPayerID, "'", "''") & "' "
            End With

            iRetVal = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, vData, iNumCols, iNumRows, Nothing))

            ' Unlike the prompt methods, any row count above zero is accepted, and the first row's
            ' value decides.
            If iNumRows > 0 Then
                If vData(1, 1) = "Y" Then
                    ' co-pay is required, insurance maintenance will get values and create the record
                    bEncounterCopayRequired = True
                    CheckEncounterCopayRequired = True
                End If
            End If
        End If
        ' The copay window is needed only when the payer requires a copay and nothing is cached
        ' yet for this person payer ID. An empty cached value counts as not captured.
        If bEncounterCopayRequired And Len(MMGetCachedEncounterCopay(mclstPayers.TextMatrix(0, 2, Nothing))) = 0 Then
            ' When the call comes from an appointment, while in case mode or called from a case,
            ' no copay is captured, and the result stays True.
            If (mbCalledFromCase Or mbCaseMode) And mbCalledFromAppt Then
                GoTo PROC_EXIT
            End If
            ' encounter co-pay is required but a record does not exist, enter it now
            gcMisc.ShowMessageBox("Encounter co-pay is required for this insurance", MsgBoxStyle.Information, "")

            ' gcInsurance is shared, so Clear runs first to keep values from an earlier use out of
            ' this modify call.
            With gcInsurance
                .Clear()
                .PersonID = sPersonID
                .PayerID = sPayerID
                .PersonPayerID = sPersonPayerID
                .Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
                .COB = CStr(1)
                .PatientPersonID = PersonID
                .EncounterInd = True
                .EncounterID = EncounterID
                .EncounterCopayAmt = Nothing

                .Go()

                ' Only status 3011 stores the copay amount and exempt flag that the window
                ' returned; any other status makes the result False.
                If .Status = 3011 Then
                    MMUpdateEncounterCopay _
                    (mclstPayers.TextMatrix(0, 2, Nothing), .EncounterCopayAmt, .EncounterCopayExempt)
                    CheckEncounterCopayRequired = True
                Else
                    CheckEncounterCopayRequired = False
                End If
            End With
        End If

' Every exit through this label clears the guard, so the next call can open the insurance window
' again.
PROC_EXIT:
        mbLoadingPayerMaint = False
        Exit Function

PROC_ERR:
    End Function

    ''' <summary>
    ''' Builds the benefit assignment code. It starts from the practice preference value and can
    ''' only be overridden to "N". Example: with the preference at "Y", def_noaccass_ind "N",
    ''' def_nonpar_noaccass_ind "Y" and contract "C1", the contract count query runs. A count of 0
    ''' turns the result into "N"; a count of 1 leaves it at "Y".
    ''' </summary>
    Private Function GetBenefitAssignmentCode(ByRef sPayerID As String) As String
        'This function is used to get the benefit assignment code for the Payer ID

        Dim vData(,) As String  'Holds the return values form the database call
        Dim sPlanNoAcceptAssignment As String = String.Empty 'Holds the non-par no accept assignment default of the practice payer
        Dim sPracticeNonPARNoAcceptAssignment As String 'Holds the contract_id of the practice payer
        Dim iRetVal As Short     'Holds the return of gcMisc.Process

        sPracticeNonPARNoAcceptAssignment = String.Empty

        On Error GoTo PROC_ERR

        ' With "N" as the default, the contract query runs only when a practice_payers row
        ' explicitly sets the non-par flag to "Y".
        sPlanNoAcceptAssignment = "N"

        GetBenefitAssignmentCode = Trim(gcODBC.GetPracticePref(PreferenceKeyID.ARProcessPref_AlwaysDefaultToProviderPlanId, False))

        '--Setup the DB transaction type
        With mtTrans
            .Init()
            .Trans = "SELECT"
            .Table = "practice_payers"
            .Columns = "def_noaccass_ind, def_nonpar_noaccass_ind, contract_id"
            .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and payer_id = '" & Replace(sPayerID, "'", "''") & "'"
        End With

        'Do the database Select
        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, vData, miNumCols, mlNumRows, Nothing))

        ' When def_noaccass_ind is "Y", the result is forced to "N" and the contract check is
        ' skipped.
        If mlNumRows = 1 Then
            If Trim(vData(1, 1)) = "Y" Then
                sPlanNoAcceptAssignment = "N"
                GetBenefitAssignmentCode = "N"
            Else
                sPlanNoAcceptAssignment = Trim(vData(2, 1))
                sPracticeNonPARNoAcceptAssignment = Trim(vData(3, 1))
            End If
        End If

        ' An empty contract_id also equals Nothing here, so a blank contract skips the count
        ' query.
        If sPlanNoAcceptAssignment = "Y" And Not sPracticeNonPARNoAcceptAssignment = Nothing Then
            With mtTrans
                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter pe, contract_links cl, contract_mstr cm"
                .Columns = "COUNT(*)"
                ' Counts contracts linked to this payer and to the encounter's rendering provider.
                ' The encounter timestamp is formatted as an 8-character YYYYMMDD string so it can
                ' be compared with the contract's effective and expiry dates; both bounds are
                ' included.
                .Where = "WHERE cl.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                        "' and cl.payer_id = '" & Replace(sPayerID, "'", "''") & _
                        "' AND cl.contract_id = '" & Replace(sPracticeNonPARNoAcceptAssignment, "'", "''") & _
                        "' AND pe.practice_id = cl.practice_id " & _
                        "AND pe.enc_id = '" & Replace(msEncounterID, "'", "''") & _
                        "' AND pe.rendering_provider_id = cl.provider_id " & _
                        "AND cl.contract_id = cm.contract_id " & _
                        "AND " & gcODBC.GetDBConvert("pe.enc_timestamp", "char(8)", "YYYYMMDD") & " BETWEEN cm.eff_date AND cm.exp_date "
            End With

            'Do the database Select
            iRetVal = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, vData, miNumCols, mlNumRows, Nothing))

            ' Only an explicit count of "0" changes the result; a missing row leaves the
            ' preference value in place.
            If mlNumRows = 1 Then
                If Trim(vData(1, 1)) = "0" Then
                    GetBenefitAssignmentCode = "N"
                End If
            End If
        End If

PROC_EXIT:
        vData = Nothing
        Exit Function

PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetBenefitAssignmentCode")
        GoTo PROC_EXIT
    End Function

    ''' <summary>
    ''' Collects alert text and case-required notices for every payer in mclstPayers. When any payer
    ''' matches, it shows them in an alert list under one "Payer Alerts" header item.
    ''' </summary>
    Private Sub ShowPayerMasterAlert(ByRef sPayerID As String)

        Dim ibaTrans As New MITAREXTransType
        Dim vData(,) As String
        Dim iNumCols As Short    'Holds the # of Cols returned in the DBLoad call
        Dim iNumRows As Integer   'Holds the # of Rows returned in the DBLoad call
        Dim iRetVal As Short     'Holds the return of gcMisc.Process
        Dim colAlertMsgs As Collection
        Dim sOrderBy As String
        Dim i As Short
        Dim iList As Integer
        Dim oFont As System.Drawing.Font
        Dim oAlert As MITAREXAlerts
        Dim sPayerIDList As String

        On Error GoTo PROC_ERR

        sPayerIDList = String.Empty
        sOrderBy = String.Empty

        ' With no selected row the method exits, even though the query below covers all rows, not
        ' just the selected one.
        If mclstPayers.ListIndex = -1 Then Exit Sub

        For i = 0 To mclstPayers.ListCount - 1
            ' Every payer ID is quoted and escaped, then followed by a comma, to build an SQL IN
            ' list.
            sPayerIDList = sPayerIDList & "'" & Replace(mclstPayers.TextMatrix(i, 0, Nothing), "'", "''") & "',"
        Next i

        ' Drops the trailing comma; for example 'A','B', becomes 'A','B'.
        sPayerIDList = Strings.Left(sPayerIDList, Len(sPayerIDList) - 1)
        oAlert = New MITAREXAlerts(gcMisc, gcODBC)

        colAlertMsgs = New Collection

        With ibaTrans
            .Init()
            .Trans = "select"
            .Table = "encounter_payer ep, payer_mstr pm "
            .Table = "payer_mstr"
            .Columns = "payer_name, alert_msg, require_case_mgmt_ind "
            .Where = "where payer_id in (" & sPayerIDList & ") and (len(alert_msg)>0 or require_case_mgmt_ind = 'Y') "
            .OrderBy = "order by payer_name"
        End With

        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(ibaTrans, vData, iNumCols, iNumRows, Nothing))

        If iNumRows <> 0 Then
            For i = 1 To iNumRows
                ' One payer can add two messages: its alert text and the case-management notice.
                If Len(vData(2, i)) > 0 Then
                    colAlertMsgs.Add(vData(1, i) & " - " & vData(2, i))
                End If
                If vData(3, i) = "Y" Then
                    colAlertMsgs.Add(vData(1, i) & "- requires that a case be attached to the encounter. ")
                End If
            Next i
            InitPass(oAlert) ' load global to hold parms to be passed by reference
            With oAlert
                'Add the gen info header
                iList = 0
                ' Item 0 is the header. Its key comes from Str, which puts a leading space before
                ' non-negative numbers.
                .Add(Str(iList))
                .Item(iList).BulletType = BulletTypeEnum.TextHeader
                oFont = .Item(iList).HeaderFont()
                With oFont
                    oFont = VB6.FontChangeName(oFont, "MS Sans Sarif")
                    oFont = VB6.FontChangeBold(oFont, False)
                    oFont = VB6.FontChangeItalic(oFont, False)
                    oFont = VB6.FontChangeSize(oFont, 14)
                End With
                .Item(iList).HeaderFont() = oFont
                .Item(iList).HeaderForeColor = SystemColors.ActiveCaption
                .Item(iList).BulletText = "Payer Alerts"
                .Item(iList).TitleText = Nothing
                oFont = .Item(iList).DetailFont()
                With oFont
                    oFont = VB6.FontChangeName(oFont, "MS Sans Sarif")
                    oFont = VB6.FontChangeBold(oFont, False)
                    oFont = VB6.FontChangeItalic(oFont, False)
                    oFont = VB6.FontChangeSize(oFont, 1)
                End With
                .Item(iList).DetailFont() = oFont
                .Item(iList).DetailForeColor = SystemColors.ActiveCaption
                .Item(iList).DetailText = Nothing

                ' The Collection is 1-based, so message iList + 1 fills alert item iList + 1,
                ' right after the header at item 0.
                For iList = 0 To colAlertMsgs.Count - 1
                    .Add(Str(iList + 1))
                    .Item(iList + 1).BulletType = BulletTypeEnum.ImageBullet
                    .Item(iList + 1).TitleForeColor = Color.Red
                    .Item(iList + 1).TitleText = colAlertMsgs(iList + 1)
                    .Item(iList + 1).BulletImageName = "listalert"
                    .Item(iList + 1).DetailText = Nothing
                Next iList

                .Caption = gcMisc.MessageBoxTitle & " Payer Alerts"
                .GradientCaption = "Payer Alerts"
                .GradientCaptionForeColor = SystemColors.ActiveCaption
                .ColHeader = True    'Always show a title.
                .BulletShow = True
                ' The default cursor is restored before the alert list is shown.
                System.Windows.Forms.Cursor.Current = Cursors.Default
                .Go()
            End With
        End If

PROC_EXIT:
        oFont = Nothing
        oAlert = Nothing
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, "modChart", "ShowPayerMasterAlert")
        GoTo PROC_EXIT
    End Sub

    ''' <summary>
    ''' Clicks in area type 6 with button 1 sort the significant events list. Clicks alternate
    ''' between ascending and descending, starting with ascending. A click on column 1 sorts by
    ''' column 0 but puts the arrow picture on column 1.
    ''' </summary>
    Private Sub lstSigEvents_ItemClick(ByVal Index As Integer, _
                                       ByVal ColNum As Short, _
                                       ByVal AreaType As Short, _
                                       ByVal Button As Short, _
                                       ByVal Shift As Short) _
                                       Handles lstSigEvents.ItemClick
        ' Static keeps the direction between clicks. Its initial False makes the first click sort
        ' ascending.
        Static bSortAscending As Boolean

        If mclstSigEvents.ListCount = 0 Then Exit Sub
        If AreaType <> 6 Then Exit Sub
        If Button <> 1 Then Exit Sub

        With mclstSigEvents
            If bSortAscending Then
                If ColNum <> 1 Then
                    .SortDependents(-1, ColNum, ListBoxSort.sortDescending, False, "")
                Else
                    .SortDependents(-1, 0, ListBoxSort.sortDescending, False, "")
                End If
                .ColumnPicture(ColNum) = pSortDesc
                bSortAscending = False
            Else
                'Remove the current sort picture
                .ColumnPicture(miNotesSortCol) = Nothing
                If ColNum <> 1 Then
                    .SortDependents(-1, ColNum, ListBoxSort.sortAscending, False, "")
                Else
                    .SortDependents(-1, 0, ListBoxSort.sortAscending, False, "")
                End If
                .ColumnPicture(ColNum) = pSortAsc
                miNotesSortCol = ColNum
                bSortAscending = True
            End If
        End With


    End Sub


    ''' <summary>
    ''' A double-click in area type 5 opens the notes form for that event. The event key is built
    ''' from the row's tab-separated fields 4, 5, 6, 3 and 2, each followed by "|".
    ''' </summary>
    Private Sub lstSigEvents_ItemDblClick(ByVal Index As Integer, _
                                          ByVal ColNum As Short, _
                                          ByVal AreaType As Short, _
                                          ByVal Button As Short, _
                                          ByVal Shift As Short) _
                                          Handles lstSigEvents.ItemDblClick
        If AreaType <> 5 Then Exit Sub

        Dim mfrmSystemForm As MITAREXSystemForms

        ' The shared security object is created on first use, because the system forms constructor
        ' needs it.
        If gcSecurity Is Nothing Then gcSecurity = New MITAREXSecurity

        mfrmSystemForm = New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, SourceApplication.Publisher)
        InitPass(mfrmSystemForm)

        With mfrmSystemForm
            .Mode() = .mmModeOpen
            .DisplayForm() = .ModeNotes
            .NoteMode = SystemFormsNoteMode.FlexForm
            .SigEvent() = gcMisc.StringParse(mclstSigEvents.List(Index), Chr(9), 4, 1) & _
                            "|" & gcMisc.StringParse(mclstSigEvents.List(Index), Chr(9), 5, 1) & _
                            "|" & gcMisc.StringParse(mclstSigEvents.List(Index), Chr(9), 6, 1) & _
                            "|" & gcMisc.StringParse(mclstSigEvents.List(Index), Chr(9), 3, 1) & _
                            "|" & gcMisc.StringParse(mclstSigEvents.List(Index), Chr(9), 2, 1) & "|"
            .lstHistory() = Nothing
            .Go()
        End With
        mfrmSystemForm = Nothing

    End Sub


    ''' <summary>
    ''' Dropping a row from lstPayers onto the relations list works the same as clicking Remove.
    ''' Drags from any other control, and all drops in lab mode, are ignored.
    ''' </summary>
    Private Sub lstRelations_DragDropEvent(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single) Handles lstRelations.DragDropEvent
        Dim iHwnd As System.IntPtr    'the handle of the control being dragged from...
        iHwnd = Source.Handle
        ' Controls are matched by comparing window handles.
        If iHwnd.ToInt32 <> lstPayers.Handle.ToInt32 Then Exit Sub        'dragged from outside this lstPayers control

        If myMode = mmModeLab Then
            Exit Sub
        End If

        cmdRemove_ClickEvent(cmdRemove, New System.EventArgs)


    End Sub

    ''' <summary>
    ''' Returns False only when the disallow-edit preference is on, the case-management preference
    ''' is not enabled, and the encounter's single row has a non-empty casemgt_case_id. Zero or
    ''' several rows return True.
    ''' </summary>
    Private Function CasePrefsAllowEdit() As Boolean

        Dim vData(,) As String
        Dim iNumCols As Short    'Holds the # of Cols returned in the DBLoad call
        Dim iNumRows As Integer   'Holds the # of Rows returned in the DBLoad call
        Dim iRetVal As Short     'Holds the return of gcMisc.Process


        ' if caseMgmt rules are on and edits of claim are disallowed and 
        ' a claim already exists then the case pref allow edit is true
        ' otherwise false
        ' this is called when an encounter with a case attached is opened...the check for EncounterHasClaim is done before this function is called

        'Disallow edit is false....then always allow edit
        If gcODBC.GetPracticePref(PreferenceKeyID.ARProcessPref_CaseRulesDisallowPayerSequenceEditInd, False) = False Then Return True

        ' With case management enabled, editing is always allowed and no query runs.
        If gcODBC.GetPracticePref(PreferenceKeyID.mmCaseMgmtEnabled, False) = True Then Return True

        Dim mtTrans As New MITAREXTransType
        With mtTrans
            .Init()
            .Trans = "select"
            .Columns = " casemgt_case_id "
            .Table = "patient_encounter "
            .Where = "where enc_id = '" & Replace(msEncounterID, "'", "''") & "'"

        End With

        iRetVal = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, vData, iNumCols, iNumRows, Nothing))
        If iNumRows = 1 Then
            ' A blank case ID also equals Nothing, so it counts as no case attached.
            If vData(1, 1) <> Nothing Then
                CasePrefsAllowEdit = False
            Else
                CasePrefsAllowEdit = True
            End If
        Else
            CasePrefsAllowEdit = True
        End If

    End Function


End Class
