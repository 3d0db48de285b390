' Voids a charge by building an offsetting copy with negated amount and quantity, adjusting the
' original charge's balances, and generating void system transactions, with all resulting SQL
' collected into one numbered batch. The flow runs from guard checks on the delete state, through
' an optional confirmation and creation of the child charge, to a call to Process on each charge
' to produce its SQL and CreateSystemTransaction for the transaction rows. The batch is then run
' through DBExecManyTS, or handed back to the caller unexecuted. On a failed run the child is
' removed and UndoChanges restores the original from the checkpoint taken before editing. Messages
' accumulate in gsErrorMessage and are either raised in silent mode or shown in a message box.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Partial Public Class MITAREXCharge
	
	''' <summary>
	''' Returns True only on success. acChargeParentLinkId pairs old ids in row 0 with new ids in
	''' row 1. Passing RetaobjTransTS makes the child a detached charge with a fresh GUID.
	''' bExecuteSQL False returns the batch in RetaobjTransTS instead of running it.
	''' bEncounterVoidMode skips most updates to the original charge.
	''' </summary>
	Public Function Void(ByRef acChargeParentLinkId(,) As String, Optional ByVal bPrompt As Boolean = True, Optional ByVal bExecuteSQL As Boolean = True, Optional ByRef RetaobjTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing, Optional bEncounterVoidMode As Boolean = False, Optional bEncLocation As Boolean = False) As Boolean
        ' Any raised error, including the Err.Raise calls below, lands in ErrorHandler, which sets
        ' Void False and falls through to Exit_Renamed.
        On Error GoTo ErrorHandler

        Dim lRowIndex As Integer
        Dim lLinkIndex As Short
        Dim objTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim sEncID As String

        Dim cChildEncounterCharge As MITAREXCharge
        Dim acDataArray(,) As String
        Dim asqlTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Dim lRCode As Short
        Dim lRowCount As Integer
        Dim lTemp As Short
        Dim lTransCount As Short
        Dim objNewTrans As MITAREXTransaction
        Dim objSystemTransactionTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType

        Dim bInvoicedAndUnposted As Boolean = False
        Dim sInvoiceStatus As String
        Dim sMessage As String
        Dim lRetCode As MITAREXBusinessEnums.ReturnCodeConstants
        Dim bLockedEncounter As Boolean
        Dim objManagedCare As MITAREXManagedCare

        Dim sLinkId As String

        ' A fully editable charge is refused outright; no SQL is built and Void stays False.
        If DeleteState = MITAREXBusinessEnums.ChargeDeleteStateConstants.mmChargeDeleteState Then
            'this charge is being deleted in the Tasks->Template or Charge in Edit mode.  It cannot be voided.  
            sMessage = "This charge item is fully editable and must be deleted instead of voided."
            gsErrorMessage = gsErrorMessage & vbNewLine & sMessage
            If gcMisc.SilentMode Then
                Err.Raise(mmErrorRaise.ZeroBalanceCharge, TypeName(Me) & ".Void")
            Else
                ' When not prompting and the charge carries a parent tax link, it exits without
                ' showing the message.
                If bPrompt = False And ParentTaxLinkID <> String.Empty Then
                    GoTo Exit_Renamed
                Else
                    Call gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Exclamation, "")
                End If
            End If
            GoTo Exit_Renamed
        End If

        ' Encounter void mode reads every transaction detail row for this charge; acDataArray is
        ' (column, row) and 1-based, so column 1 is post_ind. Rows "Y","N" stop at the second row
        ' and mark the charge invoiced and unposted.
        If bEncounterVoidMode = True Then
            With objTrans
                .Init()
                .Trans = "SELECT"
                .Table = "transactions t INNER JOIN trans_detail td on t.trans_id = td.trans_id and t.practice_id = td.practice_id "
                .Columns = "t.post_ind, t.batch_nbr,type"
                .Where = "WHERE t.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND td.charge_id = '" & Replace(Id, "'", "''") & "'"
            End With
            ' The status kept in lTemp here is not read before lTemp is reassigned by the batch
            ' run.
            lTemp = gcMisc.Process(gcODBC.DBLoadArray(objTrans, acDataArray, lTransCount, lRowCount, Nothing))

            For lRowIndex = 1 To lRowCount
                If acDataArray(1, lRowIndex) <> "Y" Then
                    bInvoicedAndUnposted = True
                    Exit For
                End If
            Next
        End If
        'if this charge is both invoiced and unposted, try to change to part of the encounter.
        If bInvoicedAndUnposted = False Then
            ' A non-deletable charge is blocked unless the encounter-mode query above found an
            ' unposted transaction.
            If DeleteState = MITAREXBusinessEnums.ChargeDeleteStateConstants.mmChargeNoDelete Then
                sMessage = "This charge item can not be voided.  " & "Possible causes are it has already been voided, unposted " & "transactions exist against the charge, void charge transactions codes " & "are not set in prac prefs or this user does not have security rights to void charges."
                gsErrorMessage = gsErrorMessage & vbNewLine & sMessage
                '13338
                If geSource <> SourceApplication.TaskTransactions Then
                    If gcMisc.SilentMode Then
                        Err.Raise(mmErrorRaise.NonDeletableCharge, TypeName(Me) & ".Void")
                    Else
                        Call gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Exclamation, "")
                    End If
                End If

                GoTo Exit_Renamed
            End If
        End If

        ' Cancel or No exits with Void still False; with bPrompt False or in silent mode no
        ' confirmation is asked.
        If bPrompt And Not gcMisc.SilentMode Then
            Select Case gcMisc.ShowMessageBox("Confirm void of this charge?  " & "Once voided, the charge can not be reversed.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "")
                Case MsgBoxResult.Cancel, MsgBoxResult.No
                    GoTo Exit_Renamed
            End Select
        End If

        ' Practice preference 1971 also triggers RemoveChargeDiagnoses after a successful run.
        If gcODBC.GetPracticePref(1971, False) Then
            Call DeleteEncounterDiagnosis()
        End If

        ' Slots 1 to 10 are used and index 0 is left empty. Slot 1 holds the void insert and slot
        ' 2 the update of the original. Slots 3 to 7 take the system transaction statements, slot
        ' 8 the patient procedure update, and slots 9 and 10 the payer and COB cleanup.
        ReDim asqlTransTS(10)
        For lRCode = 1 To UBound(asqlTransTS)
            asqlTransTS(lRCode) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Next

        'create a new charge for the void
        cChildEncounterCharge = New MITAREXCharge
        ' When the caller collects statements, the child gets only a GUID and is not added to
        ' Parent.Charges; otherwise Add creates and registers it, replacing the New instance
        ' above.
        If Not RetaobjTransTS Is Nothing Then
            cChildEncounterCharge.Id = gcODBC.CreateGUID()
        Else
            cChildEncounterCharge = Parent.Charges.Add()
        End If

        ' The child's Id is saved before Copy and restored after it, so the copy does not carry
        ' over this charge's Id.
        sLinkId = cChildEncounterCharge.Id

        'copy this charge to the new one
        Call Parent.Charges.Copy(Me, cChildEncounterCharge)
        cChildEncounterCharge.Id = sLinkId
        If Not acChargeParentLinkId Is Nothing Then
            If String.IsNullOrEmpty(cChildEncounterCharge.ParentTaxLinkID) Then
                ' A charge with no tax parent records its new Id in row 1 of the last column.
                acChargeParentLinkId(1, acChargeParentLinkId.GetUpperBound(1)) = cChildEncounterCharge.Id
            Else
                ' look for the value in the data and map a re-assign in the new data.
                ' 44689 changed loop assignment 1 to make it zero based front ODBC 1 based array read
                For lLinkIndex = 0 To acChargeParentLinkId.GetUpperBound(1)
                    If acChargeParentLinkId(0, lLinkIndex).ToUpper().Trim() = cChildEncounterCharge.ParentTaxLinkID.ToUpper().Trim() Then
                        cChildEncounterCharge.ParentTaxLinkID = acChargeParentLinkId(1, lLinkIndex)
                    End If
                Next
            End If
        End If

        ' This checkpoint precedes the edits to the original below, which the failure paths undo
        ' with UndoChanges.
        Call SetCheckPoint(Nothing)

        With cChildEncounterCharge
            .NewCharge = True
            ' In encounter mode the whole negated amount is assigned to the patient; otherwise
            ' every responsibility amount on the void is zero.
            If bEncounterVoidMode = True Then
                .COB1Amount = 0
                .COB2Amount = 0
                .COB3Amount = 0
                .PatientAmount = -Amount
            Else
                .COB1Amount = 0
                .COB2Amount = 0
                .COB3Amount = 0
                .PatientAmount = 0
            End If

            .Amount = -Amount

            ' PriceOverride is False only when Amount is zero and UnitPrice also evaluates to
            ' zero. An original Amount of 50 gives -50 here, so an override is flagged.
            If Val(.UnitPrice) = Val(.Amount) And .Amount = 0 Then
                .PriceOverride = False
            Else
                .PriceOverride = True
            End If

            ' Quantity is negated as well, for example 2 becomes -2.
            .Quantity = -Quantity
            If bEncounterVoidMode = True Then
                .ZeroBalanceDate = mmEmptyDate
            Else
                .ZeroBalanceDate = gcODBC.DBGetDateTime("MM/DD/YYYY")
            End If
            .ProcClaimCOB1 = False
            .ProcClaimCOB2 = False
            .ProcClaimCOB3 = False
            ' An in-progress charge stays in progress with its closing dates cleared; any other
            ' status becomes billed, with ClosingDate set only if the practice closing date parses
            ' as a date.
            If .Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress Then
                .Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress
                .ClosingDate = mmEmptyDate
                .OverrideClosingDate = mmEmptyDate
            Else
                .Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusBilled
                sInvoiceStatus = gcODBC.DBFormat(GetPracClosingDate(Nothing), TransTypeFormat.mmTransTypeDate, True)
                .OverrideClosingDate = mmEmptyDate
                If IsDate(sInvoiceStatus) Then
                    .ClosingDate = CDate(sInvoiceStatus)
                End If
            End If


            ' Encounter mode clears both closing dates whatever the status branch set.
            If bEncounterVoidMode = True Then
                .ClosingDate = mmEmptyDate
                .OverrideClosingDate = mmEmptyDate
            End If

            ' The void points back to the charge it offsets.
            .LinkID = Id

            'If the total of the void and the other encounter transactions is a credit,
            'update the credit date signature event.
            If bEncounterVoidMode = False Then
                ' With Amount -100 and TransactionDetails.Total 20, the sum of -80 is a credit, so
                ' an unset CreditDate is stamped with today and logged. A zero or positive sum
                ' clears an existing CreditDate and logs its old value.
                Select Case .Amount + .TransactionDetails.Total
                    Case Is < 0
                        If .CreditDate = Date.MinValue Then
                            Call LogCreditDateSigEvent(.Id, CStr(.Amount + .TransactionDetails.Total), "<none>", gcODBC.DBGetDateTime("MM/DD/YYYY"))
                            .CreditDate = CDate(gcODBC.DBFormat(gcODBC.DBGetDateTime("YYYYMMDD"), TransTypeFormat.mmTransTypeDate, True))
                        End If
                    Case Else
                        If .CreditDate <> Date.MinValue Then
                            Call LogCreditDateSigEvent(.Id, CStr(.Amount + .TransactionDetails.Total), CStr(.CreditDate), "<none>")
                            .CreditDate = Date.MinValue
                        End If
                End Select
            End If

            ' Because NewCharge is True, Process is expected to leave an insert in .SQL; a blank
            ' result aborts before anything is executed.
            Call .Process(False, False)

            If Len(.SQL.Sql) Then
                asqlTransTS(1).Sql = .SQL.Sql
                asqlTransTS(1).Signature = .SQL.Signature
            Else
                sMessage = "Unexpected condition:  Expecting a sql insert statement " & "to be returned while attempting to void a charge, " & "but received a blank."
                gsErrorMessage = gsErrorMessage & vbNewLine & sMessage
                If gcMisc.SilentMode Then
                    Err.Raise(mmErrorRaise.VoidedInsertFailure, TypeName(Me) & ".Void")
                Else
                    Call gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Exclamation, "")
                End If
                GoTo Exit_Renamed
            End If
        End With

        ' The original charge is rewritten only outside encounter mode, and its SQL is built as an
        ' update.
        If bEncounterVoidMode = False Then
            SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate
            ' Nonzero COB amounts are folded into PatientAmount. With COB1 60 and Patient 40 on
            ' Amount 100, the total of 100 equals Amount and PatientAmount becomes 0; with Patient
            ' 30 the total of 90 becomes -10.
            If COB1Amount Then PatientAmount = PatientAmount + COB1Amount
            COB1Amount = 0
            If COB2Amount Then PatientAmount = PatientAmount + COB2Amount
            COB2Amount = 0
            If COB3Amount Then PatientAmount = PatientAmount + COB3Amount
            COB3Amount = 0

            If PatientAmount = Amount Then
                PatientAmount = 0
            ElseIf PatientAmount - Amount <> 0 Then
                PatientAmount = PatientAmount - Amount
            End If
            ProcClaimCOB1 = False
            ProcClaimCOB2 = False
            ProcClaimCOB3 = False
            ' Any status other than in progress is forced to billed, matching the void charge.
            If Status <> MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress Then Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusBilled
            LinkID = Id

            'If the total of the void and the other encounter transactions is a credit,
            'update the credit date signature event.
            Select Case Amount + TransactionDetails.Total
                Case Is < 0
                    If CreditDate = Date.MinValue Then
                        Call LogCreditDateSigEvent(Id, CStr(Amount + TransactionDetails.Total), "<none>", gcODBC.DBGetDateTime("MM/DD/YYYY"))
                        CreditDate = CDate(gcODBC.DBFormat(gcODBC.DBGetDateTime("YYYYMMDD"), TransTypeFormat.mmTransTypeDate, True))
                    End If
                Case Else
                    If CreditDate <> Date.MinValue Then
                        Call LogCreditDateSigEvent(Id, CStr(Amount + TransactionDetails.Total), CStr(CreditDate), "<none>")
                        CreditDate = Date.MinValue
                    End If
            End Select

            ' The update is limited to this practice and charge, with single quotes doubled in
            ' both values.
            SQL.Where = "where practice_id = '" & Replace(PracticeID, "'", "''") & "' and charge_id = '" & Replace(Id, "'", "''") & "'"

            Call Process(False, False)

            If Len(SQL.Sql) Then
                asqlTransTS(2).Sql = SQL.Sql
                asqlTransTS(2).Signature = SQL.Signature
            Else
                sMessage = "Unexpected condition:  Expecting a sql update statement " & "to be returned while attempting to void a charge, " & "but received a blank."
                gsErrorMessage = gsErrorMessage & vbNewLine & sMessage
                If gcMisc.SilentMode Then
                    Err.Raise(mmErrorRaise.VoidedUpdateFailure, TypeName(Me) & ".Void")
                Else
                    Call gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Exclamation, "")
                End If
                GoTo Exit_Renamed
            End If
        End If

        objNewTrans = New MITAREXTransaction     'create new charge activity
        With objNewTrans
            ' CreateSystemTransaction fills this array. On success its elements 1 to 5 are copied
            ' into slots 3 to 7, so fewer than five entries would raise into ErrorHandler.
            ReDim objSystemTransactionTS(0)
            
            If bEncounterVoidMode = True Then
                lRetCode = CreateSystemTransaction(objNewTrans, SystemTransactionTypeConstants.mmSystemVoidTransaction, Me, objSystemTransactionTS, cChildEncounterCharge.Id, cChildEncounterCharge.Amount, True)
            Else
                lRetCode = CreateSystemTransaction(objNewTrans, SystemTransactionTypeConstants.mmSystemVoidTransaction, Me, objSystemTransactionTS, cChildEncounterCharge.Id, cChildEncounterCharge.Amount)
            End If
            If lRetCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                asqlTransTS(3) = objSystemTransactionTS(1)
                asqlTransTS(4) = objSystemTransactionTS(2)
                asqlTransTS(5) = objSystemTransactionTS(3)
                asqlTransTS(6) = objSystemTransactionTS(4)
                asqlTransTS(7) = objSystemTransactionTS(5)
            Else
                ' Both non-success codes remove and destroy the child and undo the original's
                ' changes, but only mmReturnCodeFailure reports a message; other codes exit
                ' quietly with Void False.
                If lRetCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure Then
                    Call Parent.Charges.Remove(cChildEncounterCharge.Id)
                    Call cChildEncounterCharge.Destroy()
                    Call UndoChanges()
                    sMessage = "Error encountered generating the transactions to void a charge." & vbNewLine & "No action taken."
                    gsErrorMessage = gsErrorMessage & vbNewLine & sMessage
                    If gcMisc.SilentMode Then
                        Err.Raise(mmErrorRaise.VoidTransError, TypeName(Me) & ".Void")
                    Else
                        Call gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Exclamation, "")
                    End If
                    GoTo Exit_Renamed
                Else
                    Call Parent.Charges.Remove(cChildEncounterCharge.Id)
                    Call cChildEncounterCharge.Destroy()
                    Call UndoChanges()
                    GoTo Exit_Renamed
                End If
            End If
        End With

        ' The encounter key is EncounterID when the parent is an encounter, otherwise the parent's
        ' Id.
        If TypeOf Parent Is MITAREXEncounter Then
            sEncID = CStr(cChildEncounterCharge.Parent.EncounterID)
        Else
            sEncID = CStr(cChildEncounterCharge.Parent.Id)
        End If

        If bEncounterVoidMode = True Then
            bLockedEncounter = False
        Else
            ' A non-blank statement from UpdateVoidedPatientProcedure marks the encounter as
            ' locked, which is logged after a successful run.
            asqlTransTS(8).Sql = UpdateVoidedPatientProcedure(sEncID, Id)
            bLockedEncounter = False
            If Not asqlTransTS(8).Sql = Nothing Then
                bLockedEncounter = True
            End If
        End If

        'Bug #31269 Voiding charge result in cob distributing
        If bEncounterVoidMode = False Then
            ' Outside encounter mode the payer's precert, auth and referral fields and this
            ' charge's COB ref and auth columns are cleared; in encounter mode with bEncLocation
            ' only the charge columns are cleared, in slot 9.
            asqlTransTS(9).Sql = "update encounter_payer set precert_nbr = NULL, auth_code_id = NULL, " & "referral_nbr = NULL, referral_id = NULL where enc_id = '" & Replace(sEncID, "'", "''") & "'"
            asqlTransTS(10).Sql = "update charges set cob1_ref_code = NULL, cob1_ref_code_id = NULL," & " cob1_auth_code = NULL, cob1_auth_code_id = NULL, cob2_ref_code = NULL," & " cob2_ref_code_id = NULL, cob2_auth_code = NULL, cob2_auth_code_id = NULL," & " cob3_ref_code = NULL, cob3_ref_code_id = NULL, cob3_auth_code = NULL," & " cob3_auth_code_id = NULL where charge_id = '" & Replace(Id, "'", "''") & "'"
        ElseIf bEncLocation Then
            asqlTransTS(9).Sql = "update charges set cob1_ref_code = NULL, cob1_ref_code_id = NULL," & " cob1_auth_code = NULL, cob1_auth_code_id = NULL, cob2_ref_code = NULL," & " cob2_ref_code_id = NULL, cob2_auth_code = NULL, cob2_auth_code_id = NULL," & " cob3_ref_code = NULL, cob3_ref_code_id = NULL, cob3_auth_code = NULL," & " cob3_auth_code_id = NULL where charge_id = '" & Replace(Id, "'", "''") & "'"
        End If

        ' A result of -1 from the batch run counts as success. Returning the batch instead copies
        ' slots 1 to 10 and is treated as success without touching the database.
        If bExecuteSQL Then
            lTemp = gcMisc.Process(gcODBC.DBExecManyTS(asqlTransTS, False, False))
        Else
            ReDim RetaobjTransTS(UBound(asqlTransTS))
            For lTransCount = 1 To UBound(asqlTransTS)
                RetaobjTransTS(lTransCount) = asqlTransTS(lTransCount)
            Next
            lTemp = -1
        End If

        Select Case lTemp
            Case -1
                ' Encounter mode returns here, skipping the checkpoints, invoice status update,
                ' follow-up events and the cleanup at Exit_Renamed.
                If bEncounterVoidMode = True Then
                    Void = True
                    Exit Function
                End If
                ' Checkpointing both charges fixes their current state as the new baseline once
                ' the batch has succeeded.
                Call SetCheckPoint(Nothing)
                Call cChildEncounterCharge.SetCheckPoint(Nothing)

                If Not Parent Is Nothing Then
                    If TypeOf Parent Is MITAREXEncounter Then
                        sEncID = CStr(Parent.EncounterID)
                    Else
                        sEncID = CStr(Parent.Id)
                    End If
                    ' Parent.DBSourceKeyType is passed along with the encounter key and this
                    ' charge's Id.
                    Call BizUpdateEncounterInvoiceStatus(sEncID, Parent.DBSourceKeyType, "Charge", Id, Nothing, False)
                End If

                ' The locked encounter event is logged as a delete action, using person, SIM,
                ' service date and encounter number from the void charge's parent.
                If bLockedEncounter Then
                    Call LogLockedEncSigEvent(sEncID, CStr(cChildEncounterCharge.Parent.PersonID), cChildEncounterCharge.SIM, _
                        CStr(cChildEncounterCharge.BeginServiceDate), CStr(cChildEncounterCharge.Parent.EncounterNbr), MITAREXBizModel.ActionModes.ngActionDelete)
                End If
                Call PostMessage()

                If gcODBC.GetPracticePref(1971, False) Then
                    ' LinkID equals Id here, since the original was linked to itself above.
                    Call RemoveChargeDiagnoses(LinkID)
                End If

                Void = True

                ' Only encounter parents get the patient responsibility date check.
                If TypeOf Parent Is MITAREXEncounter Then
                    objManagedCare = New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)
                    objManagedCare.MMCheckPatRespDate(CStr(Parent.EncounterID))
                    objManagedCare = Nothing
                End If
            ' A failed batch removes and destroys the child and restores the original from its
            ' checkpoint.
            Case Else
                Void = False
                Call Parent.Charges.Remove(cChildEncounterCharge.Id)
                Call cChildEncounterCharge.Destroy()
                Call UndoChanges()
        End Select

' Every exit path, including ErrorHandler, releases the working objects and then lets ReRaiseError
' act on any pending error.
Exit_Renamed:
        cChildEncounterCharge = Nothing     'disassociate object variable
        objNewTrans = Nothing
        asqlTransTS = Nothing
        objSystemTransactionTS = Nothing
        Call gcMisc.ReRaiseError()

        Exit Function
' The error is reported through MMErrorMsg and appended to gsErrorMessage with its source before
' the normal cleanup.
ErrorHandler:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Void")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Void"
        Void = False
        GoTo Exit_Renamed
    End Function

    ''' <summary>
    ''' Forwards all seven values unchanged to LogCreditDateSigEvent.
    ''' </summary>
    Public Sub LogCreditDateSigEvents(ByVal sChargeID As String, ByVal sMessage As String, ByVal sOldData As String, ByVal sNewData As String, ByVal sPersonID As String, ByVal sSourceType As String, ByVal sSIM As String)
        Call LogCreditDateSigEvent(sChargeID, sMessage, sOldData, sNewData, sPersonID, sSourceType, sSIM)
    End Sub

End Class
