' Manages a transaction's unsaved state: UndoChanges writes each dirty property's stored value
' back through the matching public property, restores saved references to related objects, and
' reloads reason codes and detail rows. InitializeProperties and InstantiateObjects set field
' defaults and create the property collections and SQL holder. SQLTS appends this object's
' mobjTransTS rows to a caller's array and returns the new upper bound. ClearSQLTS drops those
' rows, after which SQLTS finds no rows and returns through its error path.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Partial Public Class MITAREXTransaction

#Region " Public Property Procedures "

    Public Sub UndoChanges()

        ' ** Parameters: none passed.
        ' ** Returns: -

        On Error GoTo UndoChanges_Err

        Dim objProp As MITAREXProperty
        Dim objEnum As IEnumerator
        Dim sRoutine As String
        Dim obj As MITAREXReasonCodes

        ' Nothing is restored unless the object as a whole reports changes; each property is then
        ' checked on its own.
        If Dirty() Then

            objEnum = Properties.GetEnumerator
            With objEnum
                Do While .MoveNext
                    objProp = .Current
                    ' Only properties reported dirty are written back, so unchanged values keep
                    ' whatever their setters last produced.
                    If Dirty(objProp.Name) Then
                        With objProp
                            ' sRoutine holds the property name here; a name not matched by any
                            ' branch below is skipped without error.
                            sRoutine = .Name
                            If sRoutine = "ID" Then
                                Id = objProp.Value
                            ElseIf sRoutine = "PracticeID" Then
                                PracticeID = objProp.Value
                            ElseIf sRoutine = "SourceID" Then
                                SourceID = objProp.Value
                            ElseIf sRoutine = "SourceType" Then
                                SourceType = objProp.Value
                            ElseIf sRoutine = "BatchNbr" Then
                                BatchNbr = objProp.Value
                            ElseIf sRoutine = "BatchDate" Then
                                BatchDate = objProp.Value
                            ElseIf sRoutine = "BatchItemNbr" Then
                                BatchItemNbr = objProp.Value
                            ElseIf sRoutine = "PersonID" Then
                                PersonID = objProp.Value
                            ElseIf sRoutine = "InsuredHIN" Then
                                InsuredHIN = objProp.Value
                            ElseIf sRoutine = "PayerID" Then
                                PayerID = objProp.Value
                            ElseIf sRoutine = "NetworkPayerID" Then
                                NetworkPayerID = objProp.Value
                            ElseIf sRoutine = "AlternatePayer" Then
                                AlternatePayer = objProp.Value
                            ElseIf sRoutine = "AltReqBothPaymentsID" Then
                                AltReqBothPaymentsID = objProp.Value
                            ElseIf sRoutine = "ERAPostInd" Then
                                ERAPostInd = objProp.Value
                            ElseIf sRoutine = "ResubRefNbr" Then
                                ResubRefNbr = objProp.Value
                            ElseIf sRoutine = "TransactionDate" Then
                                TransactionDate = objProp.Value
                            ElseIf sRoutine = "TransactionType" Then
                                TransactionType = objProp.Value
                            ElseIf sRoutine = "DBAmount" Then
                                DBAmount = objProp.Value
                            ElseIf sRoutine = "TransactionCode" Then
                                TransactionCode = objProp.Value
                            ElseIf sRoutine = "BilledAmount" Then
                                BilledAmount = objProp.Value
                            ElseIf sRoutine = "ApprovedAmount" Then
                                ApprovedAmount = objProp.Value
                            ElseIf sRoutine = "PayerType" Then
                                PayerType = objProp.Value
                            ElseIf sRoutine = "Posted" Then
                                Posted = objProp.Value
                            ElseIf sRoutine = "PostedDate" Then
                                PostedDate = objProp.Value
                            ElseIf sRoutine = "Tracking" Then
                                Tracking = objProp.Value
                            ElseIf sRoutine = "TransactionNotes" Then
                                TransactionNotes = objProp.Value
                            ElseIf sRoutine = "TransferID" Then
                                TransferID = objProp.Value
                            ElseIf sRoutine = "TransferType" Then
                                TransferType = objProp.Value
                            ElseIf sRoutine = "LinkID" Then
                                LinkID = objProp.Value
                            ElseIf sRoutine = "ProcessDate" Then
                                ProcessDate = objProp.Value
                            ElseIf sRoutine = "OverrideProcessDate" Then
                                OverrideProcessDate = objProp.Value
                            ElseIf sRoutine = "CreateDate" Then
                                CreateDate = objProp.Value
                            ElseIf sRoutine = "Creator" Then
                                Creator = objProp.Value
                            ElseIf sRoutine = "ModDate" Then
                                ModDate = objProp.Value
                            ElseIf sRoutine = "Signature" Then
                                Signature = objProp.Value
                            ElseIf sRoutine = "TimeStamp" Then
                                TimeStamp = objProp.Value
                            ElseIf sRoutine = "ReasonCodesDisplayOnly" Then
                                ReasonCodesDisplayOnly = objProp.Value
                            End If
                        End With
                    End If
                Loop
            End With
            objProp = Nothing

            ' Clears the unapplied-adjustment permission so an undone edit does not carry it
            ' forward.
            mbAllowUnappliedAdj = False

            ' The four related-object references are compared by identity and pointed back at the
            ' saved instances only when they differ.
            If mobjLinkedTransaction IsNot mobjSaveLinkedTransaction Then
                mobjLinkedTransaction = mobjSaveLinkedTransaction
            End If

            If mobjAssociatedTransaction IsNot mobjSaveAssocTrans Then
                mobjAssociatedTransaction = mobjSaveAssocTrans
            End If

            If mobjTransferTransaction IsNot mobjSaveTransferTrans Then
                mobjTransferTransaction = mobjSaveTransferTrans
            End If

            If mobjPayer IsNot mobjSavePayer Then
                mobjPayer = mobjSavePayer
            End If

            ' Reason codes are rebuilt only after the scalar properties are restored, because
            ' Load(Me) reads from this transaction's current values.
            If mobjReasonCodes IsNot Nothing Then
                If mobjReasonCodes.Dirty Then
                    obj = mobjReasonCodes
                    With obj
                        '' We need to redo the reason codes.
                        .Clear()
                        .Load(Me)
                    End With
                    obj = Nothing
                End If
            End If

            If mobjDetails IsNot Nothing Then
                ' False is passed through to the detail collection's own undo.
                mobjDetails.UndoChanges(False)
            End If

        End If

' This exit block runs on both the normal and error paths, so gcMisc.ReRaiseError is called either
' way.
UndoChanges_Exit:

        objProp = Nothing

        objEnum = Nothing

        gcMisc.ReRaiseError()

        Exit Sub

UndoChanges_Err:

        ' Reports the error with this object's type name and routine name, then falls through the
        ' exit block.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UndoChanges")
        GoTo UndoChanges_Exit

    End Sub

#End Region

#Region " Private Property Procedures "

	''' <summary>
	''' Sets the starting field values for a new instance; dates all begin as mmEmptyDate and the
	''' payer type as patient.
	''' </summary>
	Private Sub InitializeProperties()


		menumTransPayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
		mbProcessedManagedCare = False
		' miSignType starts at -1 rather than 0, so it stays distinct from any zero value.
		miSignType = -1
		mvDBAmount = Nothing
		mvAmount = Nothing
		mbNewTransaction = False
		meUtilCreditSrc = UtilizedCreditSourceConstants.mmUtilCreditSrcNone
		meSystemTransType = SystemTransactionTypeConstants.mmSystemTransNone
        mbShowInactivePayerMsg = True
        msERAPostInd = "N"
        mcOverrideUnappliedAmt = 0.00
		mdBatchDate = mmEmptyDate
        mdtTransactionDate = mmEmptyDate
        mdtProcessDate = mmEmptyDate
        mdtOverrideProcessDate = mmEmptyDate
        mdtPostedDate = mmEmptyDate
		' SpreadMethod is set through its property rather than its field, so any logic in that
		' setter runs during initialization.
		SpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodNone


	End Sub

	''' <summary>
	''' Creates the two property collections that UndoChanges and the dirty checks read, plus the
	''' mobjSQL holder.
	''' </summary>
	Private Sub InstantiateObjects()


		mcolProperties = New Collection
        mcolCompareProperties = New Collection


        mobjSQL = New MITAREXTransType

	End Sub
#End Region
    ''' <summary>
    ''' Appends rows from mobjTransTS, starting at index 1, to the end of aobjTransTS and returns
    ''' the caller's array's new upper bound.
    ''' </summary>
    Public Function SQLTS(ByRef aobjTransTS() As MITAREXTransTSType) As Short

        ' ** Parameters: A HSPSVTranTSTyp array object from which to copy.
        ' **             This param MUST be EMPTY.
        ' ** Returns: The HI of objTran.SQLTS.

        On Error GoTo SQLTS_Err

        Dim iNewAryHI As Integer
        Dim iOldAryHI As Integer
        Dim iRow As Short

        ' ** Set error trap: but allow resume next, which enables
        '       'Variable not defined' error detection when writing the compiled
        ' **     executable to disk, which is disaled when running applet in
        '       the IDE, which is where most development and debugging happens.
        ' ** By doing this within the IDE, even though the error is detected
        '       there, ignoring it and continuing does not cause a crash in the
        ' **     IDE, so development can continue despite the error; but the
        '       the error DOES get 'compiled' into the executable.
        On Error Resume Next
        ' If aobjTransTS is Nothing, UBound raises and is ignored, leaving iNewAryHI at 0, so the
        ' first copied row lands at index 1. Example: empty input and mobjTransTS with upper bound
        ' 3 gives rows at indices 1, 2 and 3 and a return of 3; input already bounded at 2 gives
        ' rows at 3, 4 and 5 and a return of 5.
        iNewAryHI = UBound(aobjTransTS)
        On Error GoTo SQLTS_Err

        ' If mobjTransTS is Nothing, as after ClearSQLTS, UBound raises here and control passes to
        ' SQLTS_Err.
        For iRow = 1 To UBound(mobjTransTS)

            ' ** Increase the byte size of the array by one.
            ReDim Preserve aobjTransTS(iNewAryHI + 1)
            ' ** Instantiate the new row.
            aobjTransTS(UBound(aobjTransTS)) = New MITAREXTransTSType

            ' ** Use the new row index and assign the old row index.
            aobjTransTS(UBound(aobjTransTS)) = mobjTransTS(iRow)

            ' Tracks the grown bound so the next ReDim extends the array by exactly one more slot.
            iNewAryHI = UBound(aobjTransTS)
        Next iRow

        SQLTS = UBound(aobjTransTS)

SQLTS_Bye:
        Exit Function

' Errors are not reported; the function returns -1 when the caller's array was never created,
' otherwise its current upper bound.
SQLTS_Err:
        ' ** Return the largest available index.
        ' ** <0 if array is empty.
        If aobjTransTS Is Nothing Then
            SQLTS = -1
        Else
            SQLTS = UBound(aobjTransTS)
        End If
        GoTo SQLTS_Bye

    End Function

    ''' <summary>
    ''' After this, SQLTS copies no rows until mobjTransTS is filled again.
    ''' </summary>
    Public Sub ClearSQLTS()

        ' ** Parameters: none

        On Error GoTo ClearTS_Err

        mobjTransTS = Nothing

ClearTS_Bye:
        Exit Sub

' Any error while clearing is ignored.
ClearTS_Err:
        GoTo ClearTS_Bye

    End Sub

End Class
