Option Strict Off
Option Explicit On

Partial Public Class MITAREXTransaction

    '********************************************************************************
    'Description:  Describes transaction behavior.  Most users of this interface
    '              will be accessing the GrossAmount, AllowedAmount, BalanceForward,
    '              and POS payments via the MITAREXAcctDetail interface.  See the comments
    '              there for more information.
    'Used In/By:   MITAREXAccount
    '              MITAREXEncounter
    '              MITAREXInvoice
    '********************************************************************************


    'they need to gross up on records


    '******************************************************************************************
    'Purpose: This event is thrown when N50_Transaction_Amount changes on a transaction.  This
    'event is required in order to update the financials grid.
    'Inputs:  -vOldAmount: Value of the old amount
    '         -vNewAmount: Value of the new amount
    'Outputs: -none
    '******************************************************************************************
    Public Delegate Sub AmountChangedEventHandler(ByVal vOldAmount As Object, ByVal vNewAmount As Object)

    '******************************************************************************************
    'Purpose: This event is thrown when N71_Payer_ID changes on a transaction.  This event
    'is required in order to update the financials grid.
    'Inputs:  -sOldPayerID: Value of the old payer ID
    '         -sNewPayerID: Value of the new payer ID
    'Outputs: -none
    '******************************************************************************************
    Public Delegate Sub PayerChangedEventHandler(ByVal sOldPayerID As String, ByVal sNewPayerID As String)

    '******************************************************************************************
    'Purpose: This event is thrown when the transaction code changes (implying a different
    'transaction type).  This event is required in order to update the financials grid.
    'Inputs:  -sOldTransCode: Value of the old transaction code
    '         -sNewTransCode: Value of the new transaction code
    'Outputs: -none
    '******************************************************************************************
    Public Delegate Sub TransCodeChangedEventHandler(ByVal sOldTransCode As String, ByVal sNewTransCode As String)

    '******************************************************************************************
    'Purpose: This event is thrown when an error of some sort occurs.
    'Inputs:  -none
    'Outputs: -none
    '******************************************************************************************
    Public Delegate Sub ValidationErrorEventHandler(ByVal ErrorCode As TransactionValidationErrorConstants)

    'Below events are used to hook up the TD_GRANDE collection for the gross amount calculations
    '*******************************************************************************
    'Purpose: This event is raised when the sub SetGrossAmount is called.  This event needs
    'to be handled for the gross amount calculations to work correctly
    'Inputs:  -iTotalDetails:  Total # of detail records
    '*******************************************************************************
    Public Delegate Sub TDGrandeAccountFoundEventHandler(ByVal iTotalDetails As Integer)

    '*******************************************************************************
    'Purpose: This event is raised when the sub SetGrossAmount has completed iterating
    'through the TD_GRANDE accounts.
    'Inputs:  none
    '*******************************************************************************
    Public Delegate Sub TDGrandeAccountLoopFinishedEventHandler()


    ''' <summary>
    ''' iRow reports progress through the TD_GRANDE loop, counted against iTotalDetails.
    ''' </summary>
    Public Delegate Sub TDGrandeAccountLoopIncrementedEventHandler(ByVal iRow As Integer, ByVal iTotalDetails As Integer)
    ''' <summary>
    ''' Raised once before the loop, with the detail count and a message that can be shown during
    ''' progress.
    ''' </summary>
    Public Delegate Sub TDGrandeAccountLoopStartedEventHandler(ByVal iTotalDetails As Integer, ByVal sMessage As String)

    '*******************************************************************************
    'Purpose: This event is raised on the NGEPMPost class whenever one of the
    'details on a transaction (fired from MITAREXTrans)
    'Inputs:  objDetail:  The changed detail
    '*******************************************************************************
    Public Delegate Sub TransactionDetailChangedEventHandler(ByVal objDetail As MITAREXTransDetail)

    Public Function GetSourceNbr(ByVal sTransID As String) As String
        'get the encounter or account number associated with this transaction

        '*******************************************************************************
        'Inputs:  sTransID      Transaction ID
        'Outputs:  sets the encounter, account or invoice number of this transaction
        '*******************************************************************************

        Dim i As Integer
        Dim iCols As Integer
        Dim vParams(,) As String
        Dim ldRows As Long
        Dim vRetVal As String
        Dim objTT As New GalraNo.Epm.Components.Odbc.MITAREXTransType

        On Error GoTo hError

        vRetVal = vbNullString
        vParams = Nothing

        ' A source type that matches none of these cases runs no query and leaves all three fields
        ' unchanged.
        Select Case menumTransactionSourceType
            Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                With objTT
                    Call .Init()
                    .Trans = "select"
                    .VarColumns = "pe.enc_nbr"
                    .Table = "transactions t, patient_encounter pe"
                    ' Single quotes in the ID are doubled so that the ID stays inside one SQL
                    ' string literal.
                    .Where = "where t.trans_id = '" & Replace(sTransID, "'", "''") & "' and t.source_id = pe.enc_id"
                End With

                i = gcMisc.Process(gcODBC.DBLoadArray(objTT, vParams, iCols, ldRows, Nothing))
                ' Takes the first column of the first row that was loaded. If the lookup leaves
                ' vParams without that element, the index raises and the handler reports it, and
                ' msEncNbr keeps its earlier value.
                msEncNbr = vParams(1, 1)
            Case TransactionSourceTypeConstants.mmTransSourceTypeAccount
                With objTT
                    Call .Init()
                    .Trans = "select"
                    .VarColumns = "a.acct_nbr"
                    .Table = "transactions t, accounts a"
                    .Where = "where t.trans_id = '" & Replace(sTransID, "'", "''") & "' and t.source_id = a.acct_id"
                End With

                i = gcMisc.Process(gcODBC.DBLoadArray(objTT, vParams, iCols, ldRows, Nothing))
                msAcctNbr = vParams(1, 1)
            ' Budget transactions take their source from accounts in the same way as account
            ' transactions, so the result also goes into msAcctNbr.
            Case TransactionSourceTypeConstants.mmTransSourceTypeBudget
                With objTT
                    Call .Init()
                    .Trans = "select"
                    .VarColumns = "a.acct_nbr"
                    .Table = "transactions t, accounts a"
                    .Where = "where t.trans_id = '" & Replace(sTransID, "'", "''") & "' and t.source_id = a.acct_id"
                End With

                i = gcMisc.Process(gcODBC.DBLoadArray(objTT, vParams, iCols, ldRows, Nothing))
                msAcctNbr = vParams(1, 1)
            Case TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                With objTT
                    Call .Init()
                    .Trans = "select"
                    ' For invoices the stored value is the invoice ID itself, because the join
                    ' matches source_id directly to invoice_id.
                    .VarColumns = "i.invoice_id"
                    .Table = "transactions t, invoices i"
                    .Where = "where t.trans_id = '" & Replace(sTransID, "'", "''") & "' and t.source_id = i.invoice_id"
                End With

                i = gcMisc.Process(gcODBC.DBLoadArray(objTT, vParams, iCols, ldRows, Nothing))
                msInvNbr = vParams(1, 1)

        End Select
hExit:
        objTT = Nothing
        vParams = Nothing

        GetSourceNbr = vRetVal
        Exit Function

hError:
        Call gcMisc.MMErrorMsg(Err(), "NGEPMTransaction", "GetSourceNbr")

        GoTo hExit

    End Function


    Public Property DiscPercent() As Object
        Get
            DiscPercent = mvDiscPercent
        End Get
        Set(ByVal Value As Object)
            On Error GoTo hError

            '*****************************************************************************
            'Description: only used on pay as service charges for the amount that they need
            '             to gross up on records
            'Parameters:    Value:  Value of the percent to apply to the gross
            '*****************************************************************************

            If Not IsNothing(Value) Then
                If IsNumeric(Value) Then
                    ' CShort rounds to the nearest whole number, with halves going to the even
                    ' one, before the range check, so "100.4" is stored as 100, "-0.4" as 0 and
                    ' "12.5" as 12. A value too large for a Short raises an overflow, which goes
                    ' to the handler.
                    If (CShort(Value) >= 0) And (CShort(Value) <= 100) Then
                        mvDiscPercent = CShort(Value)
                    Else
                        GoTo hError
                    End If
                Else
                    ' A non-empty value that is not numeric is rejected. An empty value clears the
                    ' percent in the same way as Nothing does.
                    If Len(Value) > 0 Then
                        GoTo hError
                    Else
                        ' Clearing stores vbNullString rather than zero, so readers can tell "no
                        ' discount set" from a 0 percent discount.
                        mvDiscPercent = vbNullString
                    End If
                End If
            Else
                mvDiscPercent = vbNullString
            End If

hExit:
            Call gcMisc.ReRaiseError()

            Exit Property

hError:
            Call gcMisc.MMErrorMsg(Err(), TypeName(Me), "DiscPercent")
            ' The text is appended, so messages from repeated failures build up in gsErrorMessage
            ' until something else clears it.
            gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & _
                 ":  " & TypeName(Me) & ".DiscPercent"

            GoTo hExit
        End Set
    End Property
End Class
