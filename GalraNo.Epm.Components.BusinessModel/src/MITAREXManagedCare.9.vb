' Validates a charge and then checks, updates or inserts it through bucket calculation and SQL
' steps, and holds lookup helpers that run the same parameterized SELECT pattern. Each query fills
' a MITAREXTransType (Trans, Table, Columns, Where) and passes it to gcODBC.DBLoadArray, which
' returns a 2-D string array indexed (column, row) from 1 plus a row count. The helpers read and
' write the shared Charge object and report problems through AddError and the global
' gsErrorMessage. The constructor stores the shared services before initialization runs, and
' ProcessCharge hands its auto-adjust flags back through ByRef arguments.
#Region "Imports..."

Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Misc.MITAREXMisc
Imports GalraNo.Epm.Components.Odbc.NGEPMCDB
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Playbook.MITAREXPlayBook
Imports GalraNo.Epm.Components.Playbook.qbConstants
Imports GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region 'Imports...

Partial Public Class MITAREXManagedCare
#Region "Private Data..."

#Region "Declared Variables..."

  Private mbEncChgMode As Boolean = False
  ' Flag to identify If in "Encounter Charge" mode  
  Private masSQLData(0, 0) As String
  ' String Array for SQL call results 
  Private mbEncChgModeCopay As Boolean = False
  ' Flag to identify If in "Encounter Charge" mode from Copay Main Form

#End Region '...Declared Variables


  ' Indicates where charge originated

  ' Flag to track if charge was auto-adjusted

  ' Flag to track if charge was auto-updated for Sliding Fee

  ' Flag to track if charge was auto-updated for Patient Responsibility

  ' Flag to track if the default diagnosis logic was executed

  ' Flag used to ensure that the Initialize method can only be executed once

  ' Reference to the encounter containing the charge being processed

  ' Reference to the charge being processed

  ' Reference to object that will be used to call the stored procedure to create empty transactions

  ' First non-voided charge on the encounter
  Private strFirstNVChg As String = String.Empty

#End Region '...Private Data

#Region "ProcessCharge..."

  ''' <summary>
  ''' Returns -1 when nothing has replaced the starting value, 0 on any validation or calculation
  ''' failure, or the result of the last SQL or bucket step. Every path, including early failures,
  ''' leaves through the PublicError label, so the mouse pointer is restored, alerts are shown and
  ''' the ByRef flags are always written back.
  ''' </summary>
  Public Function ProcessCharge(enumValue As MITAREXBusinessEnums.ManagedCareProcessTypeConstants, sSourceType As String, _
          Optional ByRef bAutoAdj As Boolean = False, Optional ByRef bAutoSlidingFee As Boolean = False, Optional ByRef bAutoPatResp As Boolean = False) As Short

      gcODBC.ShowDBMousePointer = False
      ' The three auto flags are reset on each call so the ByRef outputs report only what happened
      ' during this call.
      mbAutoAdjusted = False
      mbAutoSlidingFee = False
      mbAutoPatResp = False
      Dim iReturn As Short
      ' Starts at -1 so that a validation check setting it to 0 can be told apart from a charge
      ' that has not been rejected.
      iReturn = -1
      Dim sEncounterID As String

      ' A missing source type stops processing at once, before the charge itself is examined.
      If sSourceType = vbNullString Then
          gcMisc.ShowMessageBox("ProcessCharge: sTrans and sSourceType are required!", MsgBoxStyle.Exclamation, "")
          gsErrorMessage = gsErrorMessage & vbNewLine & "ProcessCharge: sTrans and sSourceType are required!"
          iReturn = 0
          GoTo PublicError
      End If
      ' Only Update, Check and Insert are accepted; any other enum value is rejected with a
      ' message and a 0 return.
      If enumValue <> ManagedCareProcessTypeConstants.mmManCareProcessTypeUpdate And enumValue <> ManagedCareProcessTypeConstants.mmManCareProcessTypeCheck And enumValue <> ManagedCareProcessTypeConstants.mmManCareProcessTypeInsert Then
          gcMisc.ShowMessageBox("Invalid ProcessCharge type: " & enumValue, MsgBoxStyle.Exclamation, "")
          gsErrorMessage = gsErrorMessage & vbNewLine & "Invalid ProcessCharge type: " & enumValue
          iReturn = 0
          GoTo PublicError
      End If
      ' The source type is kept on the instance so later steps in this call can see where the
      ' charge came from.
      msSourceType = sSourceType
      With Charge

          ' Validate.
          If enumValue = ManagedCareProcessTypeConstants.mmManCareProcessTypeUpdate AndAlso Len(Charge.ID) = 0 Then
              ' An Update must target an existing charge, so an empty ID jumps straight to the
              ' exit.
              AddError(0, "ProcessCharge: ChargeID is required for an Update.", 0)
              gsErrorMessage = gsErrorMessage & vbNewLine & "ProcessCharge: ChargeID is required for an Update."
              iReturn = 0
              GoTo PublicError
          End If
          ' From here the checks only set iReturn to 0 and log, so every missing field is reported
          ' in one pass before the single jump.
          If Len(Charge.PracticeID) = 0 Then
              AddError(0, "ProcessCharge: PracticeID is required.", 0)
              gsErrorMessage = gsErrorMessage & vbNewLine & "ProcessCharge: PracticeID is required."
              iReturn = 0
          End If

          If .Parent Is Nothing Then
              iReturn = 0
              AddError(0, "ProcessCharge: Encounter/Invoice ID is required.", 0)
              gsErrorMessage = gsErrorMessage & vbNewLine & "ProcessCharge: Encounter/Invoice ID is required."
          End If
          If Len(.SIM) = 0 Then
              iReturn = 0
              AddError(0, "ProcessCharge: ServiceItemID is required.", 0)
              gsErrorMessage = gsErrorMessage & vbNewLine & "ProcessCharge: ServiceItemID is required."
          End If
          If .BeginServiceDate = mmEmptyDate Then
              iReturn = 0
              AddError(0, "ProcessCharge: BeginServiceDate is required.", 0)
              gsErrorMessage = gsErrorMessage & vbNewLine & "ProcessCharge: BeginServiceDate is required."
          End If
          ' A zero quantity is allowed only when BHBillingInd is "Y"; for example quantity 0 with
          ' indicator "N" fails, while quantity 0 with "Y" passes.
          If .Quantity = 0 AndAlso .BHBillingInd <> "Y" Then
              iReturn = 0
              AddError(0, "ProcessCharge: A Non-Zero Quantity is required.", 0)
              gsErrorMessage = gsErrorMessage & vbNewLine & "ProcessCharge: A Non-Zero Quantity is required."
          End If
          ' Jumps once, after all field checks have added their errors.
          If iReturn = 0 Then
              GoTo PublicError
          End If
          ' The first non-voided charge is only looked up when the parent is an encounter; for
          ' invoices strFirstNVChg keeps its earlier value.
          If TypeOf (Charge.Parent) Is MITAREXEncounter Then
              strFirstNVChg = GetFirstNonVoidedCharge(Charge.Parent.EncounterID)
          End If
          Select Case enumValue
              Case ManagedCareProcessTypeConstants.mmManCareProcessTypeUpdate
                  ' If this is an encounter, and its prorating make sure it stays at ProV2
                  If TypeOf (.Parent) Is MITAREXEncounter Then
                      ' For a prorating encounter the buckets are recalculated only when
                      ' SQLUpdateCharge reports success; a non-prorating encounter skips both
                      ' steps.
                      If .Parent.Prorate Then
                          If SQLUpdateCharge() Then
                              iReturn = CalculateBuckets(Nothing)
                              If iReturn = 0 Then
                                  GoTo PublicError
                              End If
                          End If
                      End If
                  ElseIf TypeOf (.Parent) Is MITAREXInvoice Then
                      ' Always do it for facility invoice
                      iReturn = SQLUpdateCharge()
                  End If

                  ' Bucket validation runs whenever the charge has an ID, replacing whatever the
                  ' encounter or invoice branch returned.
                  If Len(Charge.ID) > 0 Then
                      iReturn = SQL("Validate Buckets")
                  End If
                  ' A 0 from bucket validation (or from an invoice's SQLUpdateCharge when no ID is
                  ' present) stops the update before the charge row is written.
                  If iReturn = 0 Then
                      GoTo PublicError
                  End If

                  ' The final update result becomes the return value.
                  iReturn = SQL("Update Charge")
              Case ManagedCareProcessTypeConstants.mmManCareProcessTypeCheck
                  ' Check mode only calculates buckets and writes nothing to the charge table.
                  iReturn = CalculateBuckets(Nothing)
                  If iReturn = 0 Then
                      GoTo PublicError
                  End If
              Case ManagedCareProcessTypeConstants.mmManCareProcessTypeInsert
                  ' Check if the charge is a reversal.
                  If Trim(Charge.ParentTaxLinkID) = String.Empty Then
                      'Set value of exempt billing indicator and adjustment tran code
                      If geSource = SourceApplication.EN Then SetOptikExemptBillingForAutoAdjustment()
                      ' Only charges with a blank ParentTaxLinkID get bucket calculation here;
                      ' charges carrying a link skip straight to the zero-price check and insert.
                      iReturn = CalculateBuckets(Nothing)
                      If iReturn = 0 Then
                          GoTo PublicError
                      End If
                  End If
                  'Changes for zero dollar $ charge for non billable PLT-45199
                  If Charge.UnitPrice = 0.0# Then
                      ' For a zero unit price the amount destination depends on the service item's
                      ' zero-dollar indicator for the primary payer: COB1 when it is set,
                      ' otherwise the default destination.
                      If GetSIMZeroDollarChargeInd(Charge.SIM, Charge.PrimaryPayer, Charge.SIMLibraryID) Then
                          .AmountDestination = ChargeAmountDestinationConstants.mmChargeAmountDestinationCOB1
                      Else
                          .AmountDestination = ChargeAmountDestinationConstants.mmChargeAmountDestinationDefault
                      End If

                  End If
                  ' The insert result becomes the return value.
                  iReturn = SQL("Insert Charge")
          End Select
      End With

' Shared exit for both success and failure; the steps below run on every return.
PublicError:
      gcODBC.ShowDBMousePointer = True
      ShowAlerts()
      ' When default diagnosis logic ran, a playbook change message is posted keyed by the
      ' encounter ID for encounters or the parent's ID otherwise.
      If mbDefaultedDiags Then
          If TypeOf Charge.Parent Is MITAREXEncounter Then
              sEncounterID = Charge.Parent.EncounterID
          Else
              sEncounterID = Charge.Parent.ID
          End If

          gcPlayBook.MMPostMessage(QBCalls.QbCallPostChange, Nothing, "V", sEncounterID, "do additional diag default")
      End If
      ' Copies the instance flags into the caller's ByRef arguments.
      bAutoAdj = mbAutoAdjusted
      bAutoSlidingFee = mbAutoSlidingFee
      bAutoPatResp = mbAutoPatResp
      Return iReturn
  End Function

#End Region '...ProcessCharge

#Region "Sequence Normal Charge..."

  ''' <summary>
  ''' Looks up the service item's exempt-billing indicator and exempt patient adjustment transaction
  ''' code for the charge's library, item and service date, and stores them on the charge.
  ''' </summary>
  Private Sub SetOptikExemptBillingForAutoAdjustment()
      ' Purpose : Set value of exempt billing indicator and adjustment tran code

      Dim aryList(,) As String
      Dim iStatusCode As Short
      Dim iCount As Integer
      Dim iProcess As Short
      On Error GoTo PublicError
      Dim lTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
      aryList = Nothing

      ' The method re-checks the source, so for any source other than EN it does nothing.
      If geSource = SourceApplication.EN Then

          With lTrans
              .Trans = "SELECT"
              .Table = " service_item_mstr SIM,library_mstr LM"
              .Columns = " enc_billing_exempt_ind,exempt_pat_adj_tran_code_id "
              ' Embedded quotes are doubled for the SQL literal, and dates are formatted as
              ' YYYYMMDD so string comparison against eff_date and exp_date orders correctly; only
              ' rows not deleted and effective on the begin service date match.
              .Where = " WHERE SIM.service_item_lib_id = LM.library_id and LM.library_type = 'SI' and  " & _
                      "SIM.service_item_lib_id = '" & Replace(Charge.SIMLibraryID, "'", "''") & "'" & _
                      " AND SIM.service_item_id = '" & Replace(Charge.SIM, "'", "''") & "'" & _
                      " and SIM.delete_ind = 'N' " & _
                      " and (SIM.eff_date <= '" & VB6.Format(Charge.BeginServiceDate, "YYYYMMDD") & "'" & _
                       " and SIM.exp_date >= '" & VB6.Format(Charge.BeginServiceDate, "YYYYMMDD") & "')"
          End With
          ' aryList is filled as (column, row), so aryList(1,1) is enc_billing_exempt_ind and
          ' aryList(2,1) is exempt_pat_adj_tran_code_id of the first row.
          iProcess = gcMisc.Process(gcODBC.DBLoadArray(lTrans, aryList, iStatusCode, iCount, Nothing))
          ' With no matching row the charge fields are left unchanged; with several rows only the
          ' first is used.
          If iCount > 0 Then
              Charge.EncBillingExemptInd = aryList(1, 1)
              Charge.ExemptPatAdjTranCodeID = aryList(2, 1)
          End If

      End If

PublicExit:
      lTrans = Nothing
      Erase aryList
      Exit Sub

PublicError:
      gcMisc.MMErrorMsg(Err, TypeName(Me), "SetOptikExemptBillingForAutoAdjustment")
      gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".SetOptikExemptBillingForAutoAdjustment"
      GoTo PublicExit

  End Sub

#End Region 'Sequence Normal Charge

#Region "SIM, Smart Button..."

#Region "EncounterReferExists..."

  ''' <summary>
  ''' Returns True when the charge carries its own referring ID, or when the parent encounter's
  ''' patient_encounter row has a referring provider name or ID.
  ''' </summary>
  Private Function EncounterReferExists() As Boolean
      Dim iStatusCode As Short
      Dim asList(,) As String
      Dim iProcess As Short
      On Error GoTo PublicError
      Dim lTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
      asList = Nothing
      ' A missing or non-encounter parent is logged and the function returns False without
      ' querying.
      If Charge.Parent Is Nothing Then
          gcMisc.MMErrorMsg(Err, TypeName(Me), "EncounterReferExists")
          gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".EncounterReferExists"
          EncounterReferExists = False
      ElseIf Not TypeOf (Charge.Parent) Is MITAREXEncounter Then
          gcMisc.MMErrorMsg(Err, TypeName(Me), "EncounterReferExists")
          gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".EncounterReferExists"
          EncounterReferExists = False
      Else
          ' Get the emc_5010_referring_provider_id and emc_5010_referring_provider_qual from EMC for the Encounter.
          If Trim(Charge.ReferringID) <> Nothing Then
              ' Comparing to Nothing treats Nothing as an empty string, so any non-blank referring
              ' ID on the charge answers True without a query.
              EncounterReferExists = True
          Else
              Dim iCount As Integer
              ' Without an encounter ID no query is made and iCount stays 0, leading to False.
              If Charge.Parent.EncounterID = Nothing Then
                  iCount = 0
              Else
                  ' Get the values from the patient_encounter for the Encounter.
                  lTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
                  With lTrans
                      .Trans = "SELECT"
                      .Table = "patient_encounter"
                      .Columns = "refer_provider_name,refer_provider_id"
                      .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'" & _
                              " AND enc_id = '" & Replace(Charge.Parent.EncounterID, "'", "''") & "'"

                  End With
                  ' Filters on the current practice and encounter; asList(1,1) is
                  ' refer_provider_name and asList(2,1) is refer_provider_id.
                  iProcess = gcMisc.Process(gcODBC.DBLoadArray(lTrans, asList, iStatusCode, iCount, Nothing))
              End If

              ' Zero rows give False; more than one row only shows an integrity message; for one
              ' row the result is True if either column is non-blank after trailing spaces are
              ' trimmed.
              If iCount = 0 Then
                  EncounterReferExists = False
              ElseIf iCount > 1 Then
                  gcMisc.ShowMessageBox("Database Integrity Issue: Multiple encounter_ids found: enc_id = " & Charge.Parent.EncounterID, MsgBoxStyle.Critical, "")
              ElseIf Len(RTrim(asList(1, 1))) = 0 And Len(RTrim(asList(2, 1))) = 0 Then
                  EncounterReferExists = False
              Else
                  EncounterReferExists = True
              End If
          End If
      End If
PublicExit:
      lTrans = Nothing
      Erase asList
      Exit Function

PublicError:
      gcMisc.MMErrorMsg(Err, TypeName(Me), "EncounterReferExists")
      gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".EncounterReferExists"
      GoTo PublicExit

  End Function

#End Region 'EncounterReferExists

#End Region 'SIM, Smart Button

#Region "Class..."

  ''' <summary>
  ''' Marks the instance for object initialization and runs Initialize.
  ''' </summary>
  Private Sub Class_Initialize_Renamed()
      ' Purpose : Initialize the Class.

      mbInitializeObjects = True

      Initialize()

  End Sub

#Region "Create and Destroy Objects..."

  ''' <summary>
  ''' The four shared services are assigned before Class_Initialize_Renamed runs, so they are in
  ''' place when Initialize executes.
  ''' </summary>
  Public Sub New(oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, oSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents)

      gcMisc = oMisc
      gcODBC = oODBC
      gcPlayBook = oPlaybook
      gcSigEvents = oSigEvents

      Class_Initialize_Renamed()

  End Sub 'New


  ''' <summary>
  ''' Releases the encounter, charge and stored-procedure helper references held by this instance.
  ''' </summary>
  Private Sub Class_Terminate_Renamed()

      ' Purpose : Destroy the object.

      ' Destroy the top level instantiated object.
      If Not mobjCharge Is Nothing Then
          ' Destroy is called only when the source is not EMR; the reference is cleared in either
          ' case.
          If geSource <> SourceApplication.EMR Then mobjCharge.Destroy()
          mobjCharge = Nothing
      End If

      If Not mobjEncounter Is Nothing Then
          If geSource <> SourceApplication.EMR Then mobjEncounter.Destroy()
          mobjEncounter = Nothing
      End If

      mobjEMRPatProcSQL = Nothing

  End Sub

#End Region 'Create and Destroy Objects

#End Region 'Class

#Region "Older Code..."

#Region "Log Significant Events..."

  ''' <summary>
  ''' Records a bill status change as a significant event tied to the encounter and, when found, its
  ''' patient.
  ''' </summary>
  Private Sub MMLogSigEvents(sEncounterID As String,
          sOldBillStatus As String, sNewBillStatus As String)
      'NOT CALLED, replaced with PlayBook QBCodes!

      Dim asPatID(,) As String
      Dim objEvent As GalraNo.Epm.Components.SignificantEvents.MITAREXEvent
      Dim objEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXEvents
      Dim objLayer As GalraNo.Epm.Components.SignificantEvents.MITAREXLayer
      Dim lTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
      Dim iStatusCode As Short
      Dim iCount As Short
      Dim lTypeList As Integer
      On Error GoTo PublicError
      asPatID = Nothing
      ' StrComp returns 0 for equal strings, so nothing is logged when the status has not changed.
      If StrComp(sOldBillStatus, sNewBillStatus) <> 0 Then
          ' Get the Patient ID associated with the Encounter ID.
          lTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
          With lTrans
              .Init()
              .Trans = "Select"
              .Table = "patient_encounter"
              .Columns = "person_id"
              .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'" & _
                      " AND enc_id = '" & Replace(sEncounterID, "'", "''") & "'"
          End With
          ' Get the Patient ID.
          iCount = gcMisc.Process(gcODBC.DBLoadArray(lTrans, asPatID, iStatusCode, lTypeList, Nothing))
          ' lTypeList receives the row count from DBLoadArray, while iCount holds the Process
          ' result.
          If lTypeList > 0 Then
              ' Ensure that the gcSigEvents class has been instantiated.
              If gcSigEvents Is Nothing Then
                  ' Creates the significant events service on demand when none was supplied to the
                  ' constructor.
                  gcSigEvents = New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents(gcMisc, gcODBC)
              End If

              ' A temporary layer holds the event's source IDs and event collection while it is
              ' built and saved.
              objLayer = gcSigEvents.MMLayers.Add(Nothing)
              objEvents = objLayer.MMEvents
              With objEvents.MMSourceIDs
                  ' The patient ID is attached only when exactly one patient row was found; the
                  ' encounter ID is always attached.
                  If lTypeList = 1 Then
                      .Item(GalraNo.Epm.Components.SignificantEvents.SourceIDConstants.PatientID).ID = asPatID(1, 1)
                  End If
                  .Item(GalraNo.Epm.Components.SignificantEvents.SourceIDConstants.EncounterInvoiceID).ID = sEncounterID
              End With
              objEvent = objEvents.Add(Nothing)
              With objEvent
                  .PracticeID = gcMisc.PracticeID
                  .ID = GalraNo.Epm.Components.SignificantEvents.EventIDConstants.seBillStatus
                  .OldData = sOldBillStatus
                  .NewData = sNewBillStatus
              End With
              ' Saves the events and then clears the collection so the layer can be discarded.
              With objEvents
                  .Save()
                  .Clear()
              End With
              ' Removes the temporary layer by its index so later callers do not see it.
              gcSigEvents.MMLayers.Remove(objLayer.Index)
          End If

      End If
PublicExit:
      lTrans = Nothing
      objEvent = Nothing
      objEvents = Nothing
      objLayer = Nothing
      Exit Sub

PublicError:
      gcMisc.MMErrorMsg(Err, TypeName(Me), "MMLogSigEvents")
      gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".MMLogSigEvents"
      GoTo PublicExit

  End Sub

#End Region 'Log Significant Events

  ''' <summary>
  ''' Returns True only when exactly one service item row matches the charge and its pat_resp_ind is
  ''' "Y" after trimming; otherwise the function keeps its default False.
  ''' </summary>
  Private Function PatientResponsible() As Boolean
      ' Purpose : Check to see if the SIM is patient responsible.

      Dim saResults(,) As String
      Dim lTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
      Dim iStatusCode As Short
      Dim iProcess As Short
      Dim iResults As Integer

      ' With no charge the function returns False without querying.
      If Charge Is Nothing Then
          GoTo PublicExit
      Else
          With Charge
              ' Get the patient responsibility indicator.
              lTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
              With lTrans
                  .Init()
                  .Trans = "Select"
                  .Table = "service_item_mstr SIM,library_mstr LM"
                  .Columns = "pat_resp_ind"
                  ' Uses the same library, item and YYYYMMDD date-range filter as the exempt
                  ' billing lookup.
                  .Where = "Where SIM.service_item_lib_id = LM.library_id and LM.library_type = 'SI' and " & _
                          "SIM.service_item_lib_id = '" & Replace(Charge.SIMLibraryID, "'", "''") & "'" & _
                          " and SIM.service_item_id = '" & Replace(Charge.SIM, "'", "''") & "'" & _
                          " and (SIM.eff_date <= '" & VB6.Format(Charge.BeginServiceDate, "YYYYMMDD") & "'" & _
                          " and SIM.exp_date >= '" & VB6.Format(Charge.BeginServiceDate, "YYYYMMDD") & "')"
              End With
              iProcess = gcMisc.Process(gcODBC.DBLoadArray(lTrans, saResults, iStatusCode, iResults, Nothing))
              ' Zero rows and multiple rows are both reported through AddError and gsErrorMessage
              ' and leave the result False.
              If iResults = 0 Then
                  AddError(0, "Database issue: Service item details not found for SIM " & .SIM & " and Service Date " & .BeginServiceDate & "!!!  Please contact Technical Support.", 0)
                  gsErrorMessage = gsErrorMessage & vbNewLine & "Database issue: Service item details not found for SIM " & .SIM & " and Service Date " & .BeginServiceDate & "!!!  Please contact Technical Support."
              ElseIf iResults = 1 Then
                  If Trim(saResults(1, 1)) = "Y" Then
                      PatientResponsible = True
                  End If
              ElseIf iResults > 1 Then
                  AddError(0, "Database issue: " & iResults & " Service item entries exist for SIM " & .SIM & " and Service Date " & .BeginServiceDate & "!!!  Please contact Technical Support.", 0)
                  gsErrorMessage = gsErrorMessage & vbNewLine & "Database issue: " & iResults & " Service item entries exist for SIM " & .SIM & " and Service Date " & .BeginServiceDate & "!!!  Please contact Technical Support."
              End If
          End With

          ' Clean up
          Erase saResults
          lTrans = Nothing
      End If

PublicExit:

  End Function

#End Region 'Older Code

#Region "UpdateRevenueFields..."

  ''' <summary>
  ''' Fills the charge's revenue code description, occurrence code and value code from the revenue
  ''' code master.
  ''' </summary>
  Private Sub UpdateRevenueFields(sRevCode As String)
      ' Purpose : Look up the revenue code and occurance code fields.

      Dim lTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
      Dim asResults(,) As String
      Dim iStatusCode As Short
      Dim iResults As Integer
      Dim iReturn As Short

      lTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
      With lTrans
          .Init()
          .Trans = "Select"
          .Table = "revenue_code_mstr"
          .Columns = "description, occur_code, value_code"
          ' The revenue code is trimmed and quote-doubled before it goes into the WHERE clause.
          .Where = "where revenue_code_id = '" & Replace(Trim(sRevCode), "'", "''") & "'"
      End With
      iReturn = gcODBC.DBLoadArray(lTrans, asResults, iStatusCode, iResults, Nothing)

      ' The charge is updated only when exactly one row matches; zero or several rows leave its
      ' revenue fields unchanged.
      Select Case iResults
          Case 0
              Exit Select
          Case Is > 1
              Exit Select
          Case 1
              With Charge
                  .RevenueCodeDescription = Trim(asResults(1, 1))
                  .OccurrenceCode = Trim(asResults(2, 1))
                  .ValueCode = Trim(asResults(3, 1))
              End With
      End Select

      lTrans = Nothing
      Erase asResults

  End Sub

#End Region 'UpdateRevenueFields


#Region "Sort Errors..."

  ''' <summary>
  ''' Sorts the entries between lMin and lMax in ascending numeric order of field 5 with an in-place
  ''' quicksort. The first dimension holds five fields (message, source, source ID, severity, sort
  ''' value) and the second indexes entries, so every move copies all five fields.
  ''' </summary>
  Private Sub SortErrors(ByRef asList(,) As String,
          lMin As Integer, lMax As Integer)
      ' Purpose : sorts the Class errors.

      Dim iPointer As Integer
      Dim iSearch As Integer
      Dim lSplit As Integer
      Dim lValue As Integer
      Dim sMessage As String
      Dim sSource As String
      Dim sSourceID As String
      Dim sServerity As String

      ' One entry or an empty range is already sorted and ends the recursion.
      If lMax <= lMin Then
          Exit Sub
      End If

      'Use the random Quicksort algorithm.  This algorithm works fastest with random data
      'and also avoids the default data pitfal. (Given data that is already sorted or is the
      'reverse ordered).
      lSplit = CInt(Rnd() * (lMax - lMin + 1) + lMin)
      ' CInt rounds, so the pick can land one past lMax; for example lMin 1, lMax 4 and Rnd 0.9
      ' give 4.6, which rounds to 5 and is clamped back to 4.
      If lSplit > lMax Then lSplit = lMax

      'Capture the values from the sort values.
      sMessage = asList(1, lSplit)
      sSource = asList(2, lSplit)
      sSourceID = asList(3, lSplit)
      sServerity = asList(4, lSplit)
      lValue = CInt(asList(5, lSplit))

      ' The pivot entry is saved in locals and the lMin entry is copied into its slot, leaving
      ' lMin as an open hole to fill during partitioning.
      asList(1, lSplit) = asList(1, lMin)
      asList(2, lSplit) = asList(2, lMin)
      asList(3, lSplit) = asList(3, lMin)
      asList(4, lSplit) = asList(4, lMin)
      asList(5, lSplit) = asList(5, lMin)

      'Partition based on the given sort date
      iSearch = lMin
      ' The left index marks the current hole and the right index scans down for values smaller
      ' than the pivot.
      iPointer = lMax

      Do
          'Slide in from the right
          Do While CDbl(asList(5, iPointer)) >= lValue
              iPointer = iPointer - 1
              If iPointer <= iSearch Then Exit Do
          Loop

          'Move the values down to the left
          If iPointer <= iSearch Then
              ' When the right scan reaches the hole, the pivot is placed there and partitioning
              ' is complete.
              asList(1, iSearch) = sMessage
              asList(2, iSearch) = sSource
              asList(3, iSearch) = sSourceID
              asList(4, iSearch) = sServerity
              asList(5, iSearch) = CStr(lValue)
              Exit Do
          End If

          'Move the values up to the right
          asList(1, iSearch) = asList(1, iPointer)
          asList(2, iSearch) = asList(2, iPointer)
          asList(3, iSearch) = asList(3, iPointer)
          asList(4, iSearch) = asList(4, iPointer)
          asList(5, iSearch) = asList(5, iPointer)

          'Slide in from the left
          iSearch = iSearch + 1
          ' The left scan moves up past values below the pivot, looking for one that belongs on
          ' the right.
          Do While CDbl(asList(5, iSearch)) < lValue
              iSearch = iSearch + 1
              If iSearch >= iPointer Then Exit Do
          Loop

          'Check to sea if the pointers have crossed
          If iSearch >= iPointer Then
              ' When the scans meet, the pivot goes into the hole at iPointer, and iSearch is set
              ' to that position so the recursive calls split around it.
              iSearch = iPointer

              asList(1, iPointer) = sMessage
              asList(2, iPointer) = sSource
              asList(3, iPointer) = sSourceID
              asList(4, iPointer) = sServerity
              asList(5, iPointer) = CStr(lValue)

              Exit Do
          End If

          'The pointers have not crossed. Switch the values down to the right.
          asList(1, iPointer) = asList(1, iSearch)
          asList(2, iPointer) = asList(2, iSearch)
          asList(3, iPointer) = asList(3, iSearch)
          asList(4, iPointer) = asList(4, iSearch)
          asList(5, iPointer) = asList(5, iSearch)

      Loop 'loop to keep things moving from left to right.

      'Call the routine (recursively) with the values to the left of the split value
      Call SortErrors(asList, lMin, iSearch - 1)

      'Call the routine (recursively) with the values to the right of the split value
      Call SortErrors(asList, iSearch + 1, lMax)

  End Sub

#End Region 'Sort Errors

End Class 'MITAREXManagedCare
