' Attaches insurance payers to a patient encounter, with the calling screen configuring the form
' through its properties before it is shown. cmdAdd_ClickEvent takes the payer chosen in the
' relations list through permission, approval, duplicate, plan-setup, copay, expiration and
' override-policy checks, then appends a tab-delimited row to the encounter payer list and marks
' the form dirty. After an add attempt it can raise a payer master alert and a pricing region
' check. ShowPricingRegLocAlert builds a query-driven alert. CheckOverridePolicyNbr decides
' whether a payer belonging to another person may be attached.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.[Shared].Insurance
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.SignificantEvents

Partial Friend Class frmEncounterPayer
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Designer-style control fields declared WithEvents so event handlers elsewhere in the partial
	''' class can bind to them with Handles clauses.
	''' </summary>
	Public WithEvents lstSigEvents As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents pnlWarning As GalraNo.Epm.Components.UI.MITAREXPanel
	Public WithEvents lblInsVerified As System.Windows.Forms.Label
	Public WithEvents pnlToolTip As GalraNo.Epm.Components.UI.MITAREXPanel
	Public WithEvents _lblTip_3 As System.Windows.Forms.Label
	Public WithEvents _lblTip_2 As System.Windows.Forms.Label
	Public WithEvents _lblTip_1 As System.Windows.Forms.Label
	Public WithEvents _lblTip_0 As System.Windows.Forms.Label
	''' <summary>
	''' Compatibility LabelArray alongside the four individual tip labels declared above it.
	''' </summary>
	Public WithEvents lblTip As Microsoft.VisualBasic.Compatibility.VB6.LabelArray

	''' <summary>
	''' Dirty reads and writes mbDirty, which cmdAdd_ClickEvent sets to True whenever it appends a
	''' payer row.
	''' </summary>
	Public Property Dirty() As Boolean
		Get
			Dirty = mbDirty
		End Get
		Set(ByVal Value As Boolean)
			mbDirty = Value
		End Set
	End Property
	
	Public WriteOnly Property ViewOnly() As Boolean
		Set(ByVal Value As Boolean)
			mbViewOnly = Value
		End Set
	End Property
	
	Public WriteOnly Property AutoFlow() As Boolean
		Set(ByVal Value As Boolean)
			mbAutoFlow = Value
		End Set
	End Property

    Public WriteOnly Property ButtonType() As String
        Set(ByVal Value As String)
            msButtonType = Value
        End Set
    End Property
	
    Public Property EncounterID() As String
        Get
            EncounterID = msEncounterID
        End Get
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property

    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Mode holds a Byte that callers compare against the mmModeNew, mmModeOpen and mmModeLab
    ''' constants (1, 2 and 3).
    ''' </summary>
    Public Property Mode() As Byte
        Get
            Mode = myMode
        End Get
        Set(ByVal Value As Byte)
            myMode = Value
        End Set
    End Property

    Public Property CalledFromAppt() As Boolean
        Get
            CalledFromAppt = mbCalledFromAppt
        End Get
        Set(ByVal Value As Boolean)
            mbCalledFromAppt = Value
        End Set
    End Property
	
    Public Property InsWithTrans() As String
        Get
            InsWithTrans = msInsWithTrans
        End Get
        Set(ByVal Value As String)
            msInsWithTrans = Value
        End Set
    End Property

    ''' <summary>
    ''' mmAdd and mmModify are fixed constants, 0 and 1, exposed as read-only properties.
    ''' </summary>
    Public ReadOnly Property mmAdd() As Short
        Get
            mmAdd = 0
        End Get
    End Property

    Public ReadOnly Property mmModify() As Short
        Get
            mmModify = 1
        End Get
    End Property

    Public Property Status() As String
        Get
            Status = msStatus
        End Get
        Set(ByVal Value As String)
            msStatus = Value
        End Set
    End Property

    Public ReadOnly Property mmModeNew() As Byte
        Get
            mmModeNew = 1
        End Get
    End Property

    Public ReadOnly Property mmModeOpen() As Byte
        Get
            mmModeOpen = 2
        End Get
    End Property

    Public ReadOnly Property mmModeLab() As Byte
        Get
            mmModeLab = 3
        End Get
    End Property

    Public Property CalledFromCheckIn() As Boolean
        Get
            CalledFromCheckIn = mbCalledFromCheckIn
        End Get
        Set(ByVal Value As Boolean)
            mbCalledFromCheckIn = Value
        End Set
    End Property

    Public Property CalledFromCheckOut() As Boolean
        Get
            CalledFromCheckOut = mbCalledFromCheckOut
        End Get
        Set(ByVal Value As Boolean)
            mbCalledFromCheckOut = Value
        End Set
    End Property

    Public Property CaseMode() As Boolean
        Get
            CaseMode = mbCaseMode
        End Get
        Set(ByVal Value As Boolean)
            mbCaseMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting CalledFromCase to True makes cmdAdd_ClickEvent skip CheckForCharges and the
    ''' in-progress-encounter test. It also drops the enc_id filter from the encounter lookup in
    ''' ShowPricingRegLocAlert.
    ''' </summary>
    Public WriteOnly Property CalledFromCase() As Boolean
        Set(ByVal Value As Boolean)
            mbCalledFromCase = Value
        End Set
    End Property

    ''' <summary>
    ''' Shortens the patient name label to fit its own control, but only when the running source
    ''' application is Case. The optional argument is not read.
    ''' </summary>
    Private Sub MMClipTextLabel(Optional ByRef iCaseNum As Object = Nothing)
        ' Any error jumps to the handler, which closes an open message box instead of reporting
        ' the error.
        On Error GoTo MMClipTextLabelError

        ' added 11/23/2005 to clip the text labels so we do not overlap
        If geSource = Epm.Components.Misc.SourceApplication.Case Then
            lblPatName.Text = gcMisc.ClipText(lblPatName.Text, lblPatName)
        End If

        GoTo ExitMMClipTextLabel

MMClipTextLabelError:
        gcMisc.CloseMsgBox()

ExitMMClipTextLabel:
	End Sub
	
    Public Property CalledFromEncounterChanges() As Boolean
        Get
            CalledFromEncounterChanges = mbCalledFromEncounterChanges
        End Get
        Set(ByVal Value As Boolean)
            mbCalledFromEncounterChanges = Value
        End Set
    End Property

    Public Property PrimPersonPayerId() As String
        Get
            PrimPersonPayerId = msPrimPersonPayerId
        End Get
        Set(ByVal Value As String)
            msPrimPersonPayerId = Value
        End Set
    End Property

    Public Property PrimPayerId() As String
        Get
            PrimPayerId = msPrimPayerId
        End Get
        Set(ByVal Value As String)
            msPrimPayerId = Value
        End Set
    End Property
	
    Public Property SecPersonPayerId() As String
        Get
            SecPersonPayerId = msSecPersonPayerId
        End Get
        Set(ByVal Value As String)
            msSecPersonPayerId = Value
        End Set
    End Property

    Public Property SecPayerId() As String
        Get
            SecPayerId = msSecPayerId
        End Get
        Set(ByVal Value As String)
            msSecPayerId = Value
        End Set
    End Property

    Public Property TerPersonPayerId() As String
        Get
            TerPersonPayerId = msTerPersonPayerId
        End Get
        Set(ByVal Value As String)
            msTerPersonPayerId = Value
        End Set
    End Property

    Public Property TerPayerId() As String
        Get
            TerPayerId = msTerPayerId
        End Get
        Set(ByVal Value As String)
            msTerPayerId = Value
        End Set
    End Property

    ''' <summary>
    ''' ClosedCharge exposes mbGotCharge, the flag cmdAdd_ClickEvent tests to decide whether the
    ''' primary insurance may still change.
    ''' </summary>
    Public Property ClosedCharge() As Boolean
        Get
            ClosedCharge = mbGotCharge
        End Get
        Set(ByVal Value As Boolean)
            mbGotCharge = Value
        End Set
    End Property
	
    Public Property PrimaryPayerModified() As Boolean
        Get
            PrimaryPayerModified = mbPrimaryPayerModified
        End Get
        Set(ByVal Value As Boolean)
            mbPrimaryPayerModified = Value
        End Set
    End Property
	
    Public Property PrimInsPersonPayerId() As String
        Get
            PrimInsPersonPayerId = msPrimInsPersonPayerId
        End Get
        Set(ByVal Value As String)
            msPrimInsPersonPayerId = Value
        End Set
    End Property

    Public Property SecInsPersonPayerId() As String
        Get
            SecInsPersonPayerId = msSecInsPersonPayerId
        End Get
        Set(ByVal Value As String)
            msSecInsPersonPayerId = Value
        End Set
    End Property

    Public Property TerInsPersonPayerId() As String
        Get
            TerInsPersonPayerId = msTerInsPersonPayerId
        End Get
        Set(ByVal Value As String)
            msTerInsPersonPayerId = Value
        End Set
    End Property
	
    Public Property EncPriCopayAmt() As String
        Get
            EncPriCopayAmt = msEncPriCopayAmt
        End Get
        Set(ByVal Value As String)
            msEncPriCopayAmt = Value
        End Set
    End Property

    Public Property EncSecCopayAmt() As String
        Get
            EncSecCopayAmt = msEncSecCopayAmt
        End Get
        Set(ByVal Value As String)
            msEncSecCopayAmt = Value
        End Set
    End Property

    Public Property EncTerCopayAmt() As String
        Get
            EncTerCopayAmt = msEncTerCopayAmt
        End Get
        Set(ByVal Value As String)
            msEncTerCopayAmt = Value
        End Set
    End Property

    ''' <summary>
    ''' RemoveInsurance stores a Boolean in msRemoveInsurance despite the string-style prefix.
    ''' </summary>
    Public Property RemoveInsurance() As Boolean
        Get
            RemoveInsurance = msRemoveInsurance
        End Get
        Set(ByVal Value As Boolean)
            msRemoveInsurance = Value
        End Set
    End Property
	
    Private Sub cmdAdd_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.ClickEvent

        ' ** This sub adds a payer to the encounter.

        On Error GoTo cmdAdd_Click_Error

        ' Either blocking flag silently cancels the add, before any permission or charge checks
        ' run.
        If mbPreList Then Exit Sub
        If mbPreventAddRemove Then Exit Sub

        ' CheckForCharges runs before the permission block below, which reads mbGotCharge.
        If mbCalledFromCase = False Then CheckForCharges()
        With gcSecurity
            ' With the InTxEnc permission, the primary-change checks apply only when all three
            ' hold: the form was not opened from Encounter Changes, a charge exists, and no row is
            ' selected in the payer list. The messages treat that situation as changing the
            ' primary insurance.
            If .CheckOperation(PermPosOperation.InTxEnc) Then
                If Not CalledFromEncounterChanges AndAlso mbGotCharge AndAlso mclstPayers.ListIndex = -1 Then

                    ' The approval test comes first, so a pending approval produces its own
                    ' message before the Encounter Changes message is considered.
                    If ApprovalPending("A"c) Then
                        gcMisc.ShowMessageBox("This encounter is pending an approval.  The primary insurance cannot be changed.", MsgBoxStyle.Exclamation, "")
                        Exit Sub
                    End If
                    If IsEncounterInProgress() = False And mbCalledFromCase = False Then
                        gcMisc.ShowMessageBox("The primary insurance cannot be changed, must use the Encounter Changes feature", MsgBoxStyle.Exclamation, "")
                        Exit Sub
                    End If
                End If
            Else
                ' Without the permission, only a pending approval blocks the add, and only when no
                ' payer row is selected.
                If (mclstPayers.ListIndex = -1) Then
                    If (ApprovalPending("A"c)) Then
                        gcMisc.ShowMessageBox("This encounter is pending an approval.  The primary insurance cannot be changed.", MsgBoxStyle.Exclamation, "")
                        Exit Sub
                    End If
                End If
            End If
        End With

        ' With no relation selected the click does nothing, and neither alert is shown.
        If mclstRelations.ListIndex <> -1 Then

            'added for AWV

            If mclstRelations.ItemLevel(mclstRelations.ListIndex, Nothing) <> 1 Then
                gcMisc.ShowMessageBox("Please select an insurance.", MsgBoxStyle.Exclamation, "")

            Else

                Dim sPayer As String
                Dim sPayerID As String
                Dim sPersonID As String
                Dim sEncounterCopayYn As String
                Dim sExpDate As String
                Dim sEncounterCopayAmt As String
                Dim sStandardPlanYn As String
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' The relation row's item data is a vbLf-delimited record. Field 3 is the payer
                ' ID, 4 the person ID, 5 the expiration, 6 and 8 the employer ID and name, 7 the
                ' person-payer ID, 9 the standard-plan flag and 10 the encounter-copay flag.
                sPersonID = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 4, 0)
                sPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 3, 0)
                sPayer = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 7, 0)
                ' The cached copay captured here, keyed by the original person-payer ID, is the
                ' value written into the payer row at the end.
                sEncounterCopayAmt = MMGetCachedEncounterCopay(sPayer)

                ' When DupCheck returns False nothing is added, but the cursor reset and both
                ' alert checks after this block still run.
                If DupCheck(sPersonID, sPayerID, sPayer) Then
                    sStandardPlanYn = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 9, 0)
                    sEncounterCopayYn = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 10, 0)
                    ' A non-standard plan has no person-payer record yet. The insurance
                    ' maintenance dialog is opened in new mode to create one, and sPayer is
                    ' replaced by the ID it returns.
                    If sStandardPlanYn = "N" Then

                        With gcInsurance
                            .Clear()
                            .PersonID = sPersonID
                            .PayerID = sPayerID
                            .PersonPayerID = vbNullString
                            .Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceNew
                            .EmpID = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 6, 0)
                            .EmpName = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 8, 0)
                            .EncounterCopayAmt = vbNullString
                            .Go()
                            ' Any status other than 3011 is treated as a cancelled dialog and ends
                            ' the add.
                            If .Status <> 3011 Then
                                System.Windows.Forms.Cursor.Current = Cursors.Default
                                Exit Sub
                            Else
                                sPayer = .PersonPayerID
                                If sPayer = vbNullString Then
                                    Exit Sub
                                End If
                            End If
                        End With
                    End If

                    ' When the plan carries an encounter copay, the dialog is opened in modify
                    ' mode for this encounter, preloaded with the cached copay and exemption. On
                    ' status 3011 the edited values are written back through
                    ' MMUpdateEncounterCopay.
                    If sEncounterCopayYn = "Y" Then

                        With gcInsurance
                            .Clear()
                            .PersonID = sPersonID
                            .PayerID = sPayerID
                            .PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 7, 0)
                            .EncounterCopayAmt = MMGetCachedEncounterCopay(.PersonPayerID)
                            .EncounterCopayExempt = MMGetCachedEncounterCopayExempt(.PersonPayerID)
                            .EmpID = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 6, 0)
                            .EmpName = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 8, 0)
                            .EncounterInd = True
                            .EncounterID = msEncounterID
                            .Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
                            .Go()
                            If .Status = 3011 Then
                                MMUpdateEncounterCopay(gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 7, 0), .EncounterCopayAmt, .EncounterCopayExempt)
                            Else
                                System.Windows.Forms.Cursor.Current = Cursors.Default
                                Exit Sub
                            End If
                            sPayer = .PersonPayerID
                            If sPayer = vbNullString Then
                                Exit Sub
                            End If
                        End With
                    End If

                    sExpDate = gcMisc.StringParse(mclstRelations.ItemDataString(mclstRelations.ListIndex, Nothing), vbLf, 5, 0)
                    'payer_id + vbtab + person_id + vbtab + person_payer_id
                    Dim ret As Short
                    Dim sExpDate1 As String

                    ' The database date in YYYYMMDD form is compared as a string. That ordering
                    ' matches date order only if field 5 is an eight-digit year-month-day string
                    ' too.
                    sExpDate1 = gcODBC.DBGetDateTime("YYYYMMDD")

                    ' Without an expired plan the add proceeds as if Yes had been answered.
                    ret = MsgBoxResult.Yes
                    If sExpDate <> vbNullString Then
                        If sExpDate < sExpDate1 Then
                            ' DefaultButton2 makes No the default answer, so pressing Enter
                            ' declines adding an expired plan.
                            ret = gcMisc.ShowMessageBox("The plan selected has expired.  Add plan to encounter anyway?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "")
                        End If
                    End If

                    ' The override policy check applies only when the insurance belongs to a
                    ' different person than the encounter's patient. It runs after the expiration
                    ' prompt and blocks the add regardless of that answer.
                    If msPersonID <> sPersonID Then
                        If Not (CheckOverridePolicyNbr(sPayer, sPayerID)) Then
                            gcMisc.ShowMessageBox("An override policy number must be entered for this payer before attaching to the encounter.", MsgBoxStyle.Information, "")
                            System.Windows.Forms.Cursor.Current = Cursors.Default
                            Exit Sub
                        End If
                    End If
                    If ret = MsgBoxResult.Yes Then
                        With mclstRelations
                            Dim insert_str As String
                            ' Row layout, tab-delimited: payer ID, person ID, person-payer ID,
                            ' three empty fields, the relation's display text, item data fields 1
                            ' and 2, then the cached copay amount.
                            insert_str = sPayerID & vbTab & sPersonID & vbTab & sPayer & vbTab & vbTab & vbTab & vbTab & RTrim(.TextMatrix(.ListIndex, 0, Nothing)) & vbTab & gcMisc.StringParse(.ItemDataString(.ListIndex, Nothing), vbLf, 1, 0) & vbTab & gcMisc.StringParse(.ItemDataString(.ListIndex, Nothing), vbLf, 2, 0) & vbTab & sEncounterCopayAmt
                            mclstPayers.AddItem(insert_str, -333)
                            mbDirty = True
                        End With
                    End If

                    ' The relations list is reloaded only after a non-standard plan was created.
                    ' gcInsurance.Status is read again here, so it reflects whichever maintenance
                    ' dialog ran last.
                    If sStandardPlanYn = "N" Then
                        'need to refresh listbox because may be selected payer added plus patient added
                        If gcInsurance.Status = 3011 Then
                            SQL(SQLCallTypes.ngAllRelations)
                        End If
                    End If
                End If
                System.Windows.Forms.Cursor.Current = Cursors.Default

                ' The payer master alert is tied to the check-in or check-out entry point, and
                ' each is gated by its own practice preference.
                If (mbCalledFromCheckIn And gcODBC.GetPracticePref(PreferenceKeyID.mmAlertsPayerCheckin, False)) Or (mbCalledFromCheckOut And gcODBC.GetPracticePref(PreferenceKeyID.mmAlertsPayerCheckout, False)) Then
                    ShowPayerMasterAlert(sPayerID)
                End If
                ' The pricing region check is gated by an enterprise preference and runs for every
                ' add attempt that reached this point.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PricingRegionLocationAlert, False) Then
                    ShowPricingRegLocAlert(sPayerID)
                End If
            End If
        End If

        GoTo cmdAdd_Click_Exit

cmdAdd_Click_Error:

        ' Runtime errors anywhere in the add are reported through MMErrorMsg with the form's type
        ' name, then the sub exits.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "cmdAdd_Click")

cmdAdd_Click_Exit:

    End Sub
    ''' <summary>
    ''' Flags an alert when the encounter's location is not covered by a pricing region of the
    ''' payer's pricing region library on the encounter date. It combines three lookups: the payer's
    ''' library, the encounter's location and timestamp, and a joined region query.
    ''' </summary>
    Private Sub ShowPricingRegLocAlert(ByVal sPayer As String)
        Dim bValidLocation As Boolean = False
        Dim ap As MITAREXManagedCare
        Dim enc_timestamp As String
        Dim ret As Short
        Dim pricing_region_lib_id As String
        Dim oPricingTrans As New MITAREXTransType
        ' A separate alert collector is built with a new sig-events object, so the alert raised
        ' here is shown on its own.
        ap = New MITAREXManagedCare(gcMisc, gcODBC, gcPlaybook, New MITAREXSigEvents())

        Dim intSelectedPayerRow As String = lstRelations.ListSelection(0).ToString()

        mcTrans.Init()
        mcTrans.Trans = "select"
        mcTrans.Table = "payer_mstr"
        mcTrans.VarColumns = "pricing_region_lib_id"
        ' Single quotes are doubled so each value stays inside its single-quoted SQL literal. The
        ' same escaping is applied to every value in these queries.
        mcTrans.Where = "where payer_id ='" & Replace(sPayer, "'", "''") & "'"
        ret = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        ' Vars(1) is the first requested column, pricing_region_lib_id.
        pricing_region_lib_id = mcTrans.Vars(1).ToString()
        ' From a case there is no encounter filter, so the location and timestamp come from
        ' whichever encounter row for this person and practice the single-row fetch returns.
        If mbCalledFromCase Then
            mcTrans.Init()
            mcTrans.Trans = "select"
            mcTrans.Table = "patient_encounter"
            mcTrans.VarColumns = "location_id,enc_timestamp"
            mcTrans.Where = "where person_id ='" & Replace(msPersonID, "'", "''") & "' and practice_id='" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        Else
            mcTrans.Init()
            mcTrans.Trans = "select"
            mcTrans.Table = "patient_encounter"
            mcTrans.VarColumns = "location_id,enc_timestamp"
            mcTrans.Where = "where person_id ='" & Replace(msPersonID, "'", "''") & "' and practice_id='" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id='" & Replace(EncounterID, "'", "''") & "'"
        End If
        ret = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        ' GetLocationId is called before msLocationId is tested below.
        GetLocationId()
        enc_timestamp = mcTrans.Vars(2).ToString
        ' The timestamp is reduced to YYYYMMDD by taking characters 0-3, 5-6 and 8-9. A value
        ' shaped YYYY-MM-DD hh:mm becomes YYYYMMDD, and a value shorter than ten characters
        ' throws.
        enc_timestamp = enc_timestamp.Substring(0, 4) + enc_timestamp.Substring(5, 2) + enc_timestamp.Substring(8, 2)

        'If pricing_region_lib_id = '' or loc_id = '' then don't do check for payer pricing region
        If pricing_region_lib_id = vbNullString Or msLocationId = vbNullString Then
            bValidLocation = True
        Else
            mcTrans.Init()
            mcTrans.Trans = "select"
            ' A match requires a region from the payer's library that is linked to the encounter
            ' location, effective on the encounter date, and not marked deleted.
            mcTrans.Table = "pricing_region_mstr mstr INNER JOIN library_mstr lm on lm.library_id=mstr.library_id INNER JOIN pricing_region_loc_xref xref ON mstr.pricing_region_id=xref.pricing_region_id"
            mcTrans.Columns = "mstr.pricing_region_id"
            mcTrans.Where = "where lm.library_id = '" & Replace(pricing_region_lib_id, "'", "''") & "' and xref.location_id = '" & Replace(msLocationId, "'", "''") & "' and (eff_date<= '" & Replace(enc_timestamp, "'", "''") & "' and exp_date>='" & Replace(enc_timestamp, "'", "''") & "') and mstr.delete_ind != 'Y'"
            ret = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
            ' Any matching row counts as valid; the region ID itself is not used.
            If mcTrans.Rows > 0 Then
                bValidLocation = True
            End If
        End If

        If Not bValidLocation Then
            ' The alert is recorded with code 0 under the Appointment Scheduling heading and
            ' displayed immediately.
            ap.AddApptError(0, "Location not found in payer pricing region. Verify pricing region configuration.", "Appointment Scheduling", 0)
            ap.ShowAlerts()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the payer does not require an override policy number, or when one is
    ''' on file for this person, person-payer and payer. Empty IDs, a missing payer row, or an error
    ''' all yield False.
    ''' </summary>
    Private Function CheckOverridePolicyNbr(ByVal sPersonPayerID As String, ByVal sPayerID As String) As Boolean
        'Purpose:  This function checks whether the override policy number is required for the payer
        Dim asArray As String(,) = Nothing
        Dim x As Integer
        Dim y As Long
        On Error GoTo CheckOverridePolicyNbr_Error
        Dim ret As Integer
        CheckOverridePolicyNbr = False
        If sPersonPayerID <> vbNullString And sPayerID <> vbNullString Then
            mtTrans.Init()
            mtTrans.Trans = "select"
            mtTrans.Table = "payer_mstr"
            mtTrans.Columns = "pat_pol_nbr_req_ind"
            mtTrans.Where = "where payer_id = '" & Replace(sPayerID, "'", "''") & "'"
            ' DBLoadArray fills asArray with 1-based indexes and sets y to the row count, so
            ' asArray(1, 1) is the first column of the first row.
            ret = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, asArray, x, y, Nothing))
            If y > 0 Then 'indicates whether the override policy number is required based on payer.
                ' Only an exact "N" after trimming means not required; any other value, including
                ' blank, falls through to the lookup of stored numbers.
                If Trim(asArray(1, 1)) = "N" Then
                    CheckOverridePolicyNbr = True
                Else
                    mtTrans.Init()
                    mtTrans.Trans = "select"
                    mtTrans.Table = "person_payers_pat_pol_nbrs"
                    mtTrans.Columns = "count(*)"
                    mtTrans.Where = "where person_id = '" & Replace(msPersonID, "'", "''") & "' and person_payer_id = '" & Replace(sPersonPayerID, "'", "''") & "' and payer_id = '" & Replace(sPayerID, "'", "''") & "'"
                    ret = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, asArray, x, y, Nothing))
                    If y > 0 Then 'indicates whether the override policy number is available for the Payer.
                        ' The count must be exactly "1"; a count of 0 or 2 leaves the result
                        ' False.
                        If Trim(asArray(1, 1)) = "1" Then
                            CheckOverridePolicyNbr = True
                        End If
                    End If
                End If

            End If
        End If
CheckOverridePolicyNbr_Exit:
        ' Both the normal path and the error path, which resumes here after reporting, release the
        ' array before returning.
        Erase asArray
        Exit Function
CheckOverridePolicyNbr_Error:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CheckOverridePolicyNbr")
        Resume CheckOverridePolicyNbr_Exit
    End Function

End Class
