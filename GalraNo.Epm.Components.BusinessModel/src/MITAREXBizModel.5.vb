' Deletes and voids billing charges, and reads supporting rows, through the shared ODBC helper on
' modPass, always escaping values into literal WHERE clauses. DeleteHoldingTankCharge removes one
' pending_charge row, and GetProcedureDetails reads two columns of one patient_procedure row into
' ByRef outputs. DeleteOptikCharge drives the main work. It uses GetChargesFromOptikID or
' msChargeID to pick charges and LoadChargeObject to load them, then deletes or voids each one. It
' reports through the shared gsErrorMessage, gsOptikMessage and geOptikReturnStatus. The class
' fields msOptikOrderID, msChargeID, mcCharge, mcCharges and mbPrompt must hold their values
' before the call.
Option Strict Off
Option Explicit On
Partial Public Class MITAREXBizModel
	
    ''' <summary>
    ''' Returns True unless the status from Process is anything other than -1, which turns the
    ''' result into False.
    ''' </summary>
    Private Function DeleteHoldingTankCharge(ByVal sUniqID As String) As Boolean
        Dim lRetVal As Short
        Dim cTransSQL As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim vParamQual() As Object
        cTransSQL = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        DeleteHoldingTankCharge = True
        With cTransSQL
            .Init()
            .Trans = vbNullString & UCase("DELETE")
            .Table = vbNullString & "pending_charge"
            ' Single quotes in the id are doubled so the value stays inside the quoted SQL
            ' literal; the other queries here escape their values the same way.
            .Where = vbNullString & "WHERE " & "uniq_id" & " = '" & Replace(sUniqID, "'", "''") & "'"
        End With
        ' The DELETE runs as a single transaction through DBTransSingle, and Process turns its
        ' result into the status tested below.
        lRetVal = modPass.gcMisc.Process(modPass.gcODBC.DBTransSingle(vParamQual, cTransSQL, Nothing))
        If lRetVal <> -1 Then
            DeleteHoldingTankCharge = False
        End If
        cTransSQL = Nothing
        vParamQual = Nothing
    End Function

    ''' <summary>
    ''' The first selected column, service_date, lands in sPOS and service_item_id lands in
    ''' sServiceItemID; when no row matches, both ByRef arguments keep whatever the caller passed
    ''' in.
    ''' </summary>
    Private Sub GetProcedureDetails(ByVal sUniqID As String, ByRef sPOS As String, ByRef sServiceItemID As String)
        Dim sInfo(,) As String
        Dim cTransSQL As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim lRows As Long
        Dim lRetVal As Integer
        Dim lStatus As Integer
        cTransSQL = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        ReDim sInfo(0, 0)
        With cTransSQL
            .Init()
            .Trans = vbNullString & UCase("SELECT")
            .Columns = vbNullString & "service_date, service_item_id"
            .Table = vbNullString & "patient_procedure"
            .Where = vbNullString & "WHERE " & "uniq_id" & " = '" & Replace(sUniqID, "'", "''") & "'"
        End With
        ' DBLoadArray fills sInfo as (column, row), 1-based, and reports the row count in lRows.
        lStatus = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(cTransSQL, sInfo, lRetVal, lRows, Nothing))
        'UPGRADE_WARNING: Couldn't resolve default property of object sInfo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If lRows > 0 Then
            sPOS = sInfo(1, 1)
            'UPGRADE_WARNING: Couldn't resolve default property of object sInfo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            sServiceItemID = sInfo(2, 1)
        End If
        cTransSQL = Nothing
        sInfo = Nothing
    End Sub

    ''' <summary>
    ''' Builds the charge ids matching the current practice, the given encounter and msOptikOrderID.
    ''' It returns Nothing when msOptikOrderID is empty and an empty string when no row matches, and
    ''' both compare equal to vbNullString in VB.
    ''' </summary>
    Private Function GetChargesFromOptikID(ByVal sEncID As String) As String
        Dim sInfo(,) As String
        Dim cTransSQL As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim lRows As Long
        Dim lRetVal As Integer
        Dim lStatus As Integer
        Dim lCount As Integer
        Dim sCharges As String
        cTransSQL = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        ReDim sInfo(0, 0)
        sCharges = vbNullString
        GetChargesFromOptikID = Nothing
        ' Without an order id no query is made at all.
        If msOptikOrderID <> vbNullString Then
            With cTransSQL
                .Init()
                .Trans = vbNullString & UCase("SELECT")
                .Columns = vbNullString & "charge_id"
                .Table = vbNullString & "charges"
                .Where = vbNullString & "WHERE " & "practice_id" & " = " & "'" & Replace(modPass.gcMisc.PracticeID, "'", "''") & "'" & " and " & "source_id" & " = " & "'" & Replace(sEncID, "'", "''") & "'" & " and " & "optik_order_id" & " = '" & Replace(msOptikOrderID, "'", "''") & "'"
            End With
            lStatus = modPass.gcMisc.Process(modPass.gcODBC.DBLoadArray(cTransSQL, sInfo, lRetVal, lRows, Nothing))
            If lRows > 0 Then
                ' A single row comes back bare with no quotes, for example A, while several rows
                ' are each quoted and comma-joined, so A and B give 'A','B'.
                If lRows = 1 Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object sInfo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    sCharges = sInfo(1, 1)
                Else
                    For lCount = 1 To lRows
                        'UPGRADE_WARNING: Couldn't resolve default property of object sInfo(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        sCharges = sCharges & "'" & sInfo(1, lCount) & "',"
                    Next
                    ' Drops the trailing comma left by the loop, turning 'A','B', into 'A','B'.
                    sCharges = Mid(sCharges, 1, Len(sCharges) - 1)
                End If
            End If
            GetChargesFromOptikID = sCharges
        End If
        cTransSQL = Nothing
        sInfo = Nothing
    End Function

    ''' <summary>
    ''' Deletes or voids every charge tied to the encounter, found by msOptikOrderID when msChargeID
    ''' is empty, or else the single charge msChargeID. The True/False result, geOptikReturnStatus
    ''' and gsOptikMessage together describe the outcome.
    ''' </summary>
    Private Function DeleteOptikCharge(ByVal sEncID As String) As Boolean
        Dim bWasSuccess As Boolean
        Dim bVoidFailedBecauseOfExtantTrans As Boolean
        Dim bOtherFailure As Boolean
        Dim sYourParentsAren_tCool As String
        Dim lCount As Integer
        Dim sOrderChargeIDs As String
        sYourParentsAren_tCool = vbNullString
        bWasSuccess = False
        bVoidFailedBecauseOfExtantTrans = False
        bOtherFailure = False
        On Error GoTo ErrHand
        ' And binds tighter than Or, so this fails when both ids are empty or when sEncID is
        ' empty, whatever the ids hold.
        If msChargeID = vbNullString And msOptikOrderID = vbNullString Or sEncID = vbNullString Then
            gsErrorMessage = gsErrorMessage & vbNewLine & "The enc id must be passed along with either the charge id or optik id.  The delete/void failed."
            gsOptikMessage = gsErrorMessage
            geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeFailure
            DeleteOptikCharge = False
            GoTo ExitHere
        End If
        ' success message will be used only if the delete/void works.
        gsOptikMessage = vbNullString
        ' Resets the status to the enum's zero value; later "= Nothing" tests use this to ask
        ' whether a step has set a status yet.
        geOptikReturnStatus = Nothing
        ' When mcCharge is already set, none of the work below runs, and the function returns its
        ' default False with an empty message and an unset status. The loops below leave mcCharge
        ' pointing at the last charge examined.
        If mcCharge Is Nothing Then
            If msChargeID = vbNullString Then
                sOrderChargeIDs = GetChargesFromOptikID(sEncID)
                ' Finding no charges counts as success: the result is True and the status is
                ' success, with the accumulated error text as the message.
                If sOrderChargeIDs = vbNullString Then
                    gsErrorMessage = gsErrorMessage & vbNewLine & "No charges were returned to delete based on the passed in values.  Optik_order_id = " & msOptikOrderID & ", Enc_id = " & sEncID & ".  The delete/void failed."
                    DeleteOptikCharge = True
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsOptikMessage = gsErrorMessage
                    geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeSuccess
                    GoTo ExitHere
                End If
                If LoadChargeObject(sEncID, sOrderChargeIDs) = False Then
                    gsErrorMessage = gsErrorMessage & vbNewLine & "The charges failed to load.  The delete/void failed."
                    DeleteOptikCharge = False
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsOptikMessage = gsErrorMessage
                    geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeFailure
                    GoTo ExitHere
                End If
                ' First pass only checks the charges and changes none of them, so one charge that
                ' can't be handled stops the request before any charge is touched.
                bWasSuccess = True
                ' Let's confirm that this isn't some type of generated order or something.
                For lCount = 0 To mcCharges.Count - 1
                    mcCharge = mcCharges.Item(lCount)
                    ' A history-status charge ends the whole call at once with True and success,
                    ' and no charge is deleted or voided.
                    If mcCharge.Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusHistory Then
                        DeleteOptikCharge = True
                        geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeSuccess
                        GoTo ExitHere
                    End If
                    ' A charge can be hard-deleted only when its edit state is full and it has
                    ' zero non-auto-adjust transactions; every other charge must be voided
                    ' instead.
                    If mcCharge.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull And BizNonAutoAdjTransCount(modPass.gcMisc.PracticeID, mcCharge.Id) = 0 Then
                        bWasSuccess = True
                    Else
                        ' Only a no-delete charge that isn't already voided clears bWasSuccess. A
                        ' charge that fails the delete test but isn't marked no-delete leaves the
                        ' flag as the previous charge left it.
                        If mcCharge.DeleteState = MITAREXBusinessEnums.ChargeDeleteStateConstants.mmChargeNoDelete Then
                            ' If the charge cannot be deleted, it might be already deleted, so let's check before setting this stuff false.
                            If mcCharge.ChargeVoided() Then
                                geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeSuccess
                                DeleteOptikCharge = True
                                bWasSuccess = True
                            Else
                                bWasSuccess = False
                            End If
                        End If
                    End If
                    ' I modified this code so that if 1 charge fails we fail the entire request. 
                    ' Then we forgive if the charge had transcations.
                    If Not bWasSuccess Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeDeleteFailedUnpostedTrans Then
                            gsOptikMessage = "Please post transactions before attempting to cancel or delete the order."
                        Else
                            gsOptikMessage = "Delete charge failure with no transactions."
                        End If
                        DeleteOptikCharge = False
                        GoTo ExitHere
                    End If
                Next
                ' Let's actually run the stuff.
                bWasSuccess = False
                ' Second pass does the changes. bWasSuccess is reused as "at least one charge
                ' succeeded", tallied together with the two failure flags.
                For lCount = 0 To mcCharges.Count - 1
                    mcCharge = mcCharges.Item(lCount)
                    If mcCharge.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull And BizNonAutoAdjTransCount(modPass.gcMisc.PracticeID, mcCharge.Id) = 0 Then
                        If mcCharge.Delete(mbPrompt) Then
                            geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeSuccess
                            DeleteOptikCharge = True
                        Else
                            geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeFailure
                            'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            gsOptikMessage = mcCharge.SIM & " - The charge delete failed."
                            DeleteOptikCharge = False
                        End If
                    Else
                        ' Charges already voided count as successes without a second void.
                        If mcCharge.ChargeVoided() Then
                            geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeSuccess
                            DeleteOptikCharge = True
                        Else
                            If mcCharge.Void(mbPrompt, True, Nothing, False) Then
                                ' Success is written only if no status was set while voiding, so a
                                ' status already present is kept for the tally below.
                                If geOptikReturnStatus = Nothing Then
                                    geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeSuccess
                                End If
                                DeleteOptikCharge = True
                            Else
                                geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeFailure
                                'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                gsOptikMessage = mcCharge.SIM & " - The charge void failed."
                                DeleteOptikCharge = False
                            End If
                        End If
                    End If
                    ' Turns this charge's status into one of the three flags; a status matching
                    ' none of them adds nothing.
                    If geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeSuccess Then
                        bWasSuccess = True
                    ElseIf geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeVoidWithExistingTransactions Then
                        bVoidFailedBecauseOfExtantTrans = True
                    ElseIf geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeDeleteFailedUnpostedTrans Or geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeFailure Then
                        bOtherFailure = True
                    End If
                    ' Clears the status so the next charge's result is judged on its own.
                    geOptikReturnStatus = Nothing
                Next
                ' For example, one charge voided and one whose status became
                ' VoidWithExistingTransactions gives success with exceptions. In that case the
                ' Boolean result stays whatever the last charge set.
                If bWasSuccess And Not bVoidFailedBecauseOfExtantTrans And Not bOtherFailure Then
                    ' In the event nothing really happened, this stuff will not run.
                    geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeSuccess
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsOptikMessage = "All charges were deleted/voided successfully."
                ElseIf bVoidFailedBecauseOfExtantTrans And Not bOtherFailure Then
                    geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmreturnOptikCodeSuccessWithExceptions
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsOptikMessage = "All charges were deleted/voided successfully.  At least one charge had posted transaction(s) that will have to be manually reversed."
                ElseIf bOtherFailure Then
                    DeleteOptikCharge = False
                    geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeFailure
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsOptikMessage = "An unexpected error occurred deleting/voiding charges on this order.  Not all charges could be deleted/voided."
                End If
            Else        ' No Optik ID passed in, use Charge ID
                ' Charge-id path: the one loaded charge is read straight from mcCharge, with no
                ' prior check pass.
                If LoadChargeObject(sEncID, msChargeID) = False Then
                    gsErrorMessage = gsErrorMessage & vbNewLine & "The charge id failed to load.  The delete/void failed."
                    DeleteOptikCharge = False
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsOptikMessage = gsErrorMessage
                    geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeFailure
                    GoTo ExitHere
                End If

                ' Charge edit state must be full and (no existing transactions)
                If mcCharge.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull And BizNonAutoAdjTransCount(modPass.gcMisc.PracticeID, mcCharge.Id) = 0 Then
                    If mcCharge.Delete(mbPrompt) Then
                        ' Status and message are written only if nothing set a status during the
                        ' delete. Messages are appended after a newline, so earlier text in
                        ' gsOptikMessage is kept.
                        If geOptikReturnStatus = Nothing Then
                            geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeSuccess
                            'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            gsOptikMessage = gsOptikMessage & vbNewLine & "The charge was deleted successfully."
                        End If
                        DeleteOptikCharge = True
                    Else
                        If geOptikReturnStatus = Nothing Then
                            geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeFailure
                            'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            gsOptikMessage = gsOptikMessage & vbNewLine & "The charge delete failed."
                        End If
                        DeleteOptikCharge = False
                    End If
                Else
                    ' The void is attempted even if the charge is already voided, unlike the order
                    ' path.
                    If mcCharge.Void(mbPrompt, True, Nothing, False) Then
                        If geOptikReturnStatus = Nothing Then
                            geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeSuccess
                            'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            gsOptikMessage = gsOptikMessage & vbNewLine & "The charge was voided successfully."
                        End If
                        DeleteOptikCharge = True
                    Else
                        If geOptikReturnStatus = Nothing Then
                            geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeFailure
                            'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            gsOptikMessage = gsOptikMessage & vbNewLine & "The charge void failed."
                        End If
                        DeleteOptikCharge = False
                    End If
                End If
            End If
        End If
' Normal exits and the error path both come through here, so ReRaiseError runs on every exit.
ExitHere:
        modPass.gcMisc.ReRaiseError()
        Exit Function
ErrHand:
        ' Any runtime error makes the call fail. The error is reported, added to gsErrorMessage
        ' with the class and method name, and copied into gsOptikMessage with a failure status.
        DeleteOptikCharge = False
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteOptikCharge")
        'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gsOptikMessage = vbNullString
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".DeleteOptikCharge"
        'UPGRADE_WARNING: Couldn't resolve default property of object gsOptikMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gsOptikMessage = gsErrorMessage
        geOptikReturnStatus = MITAREXBusinessEnums.OptikReturnCodeConstants.mmReturnOptikCodeFailure
        GoTo ExitHere

    End Function

End Class
