Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Alerts
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MITAREXTransaction

#Region " MMClass Methods "

    '**************************************************************************
    '*
    '* Synopsis:    Extendsn the Processing of the object
    '*
    '**************************************************************************
    Public Function Process(Optional bExecuteSQL As Boolean = True, Optional sBatchItemNbr As String = "") As Boolean

        On Error GoTo ProcessCatch


        Dim sColumnList As String
        Dim sValueList As String
        Dim sUpdateList As String
        Dim iAddCount As Short

        Dim lPreviousBound1 As Integer

        Dim iIndex As Short

        Dim lRetStatus As MITAREXBusinessEnums.ReturnCodeConstants

        Dim oDetail As MITAREXTransDetail
        Dim oCompareProperty As MITAREXProperty
        Dim oReasonCode As MITAREXReasonCode

        Dim arSystemSQLTS() As MITAREXTransTSType

        Dim bProcessDetail As Boolean
        Dim bSigEventLogged As Boolean

        sUpdateList = ""
        sColumnList = ""
        sValueList = ""

        Erase arSystemSQLTS

        If (Not Dirty("")) And (Not Details.Dirty) And (Not ClaimTransaction.Dirty("")) Then
            Process = True
            GoTo ProcessSuccessful
        End If

        bProcessDetail = False
        If (Me.Details.Dirty = True) And (Not Me.Dirty("")) Then
            bProcessDetail = True
        End If

        If (mbNewTransaction = True) Then

            SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert

            If (Len(sBatchItemNbr) = 0) Then
                BatchItemNbr = MMGetNextBatchItemNbr(BatchDate, BatchNbr)
            Else
                BatchItemNbr = sBatchItemNbr
            End If

            mcolCompareProperties("BatchItemNbr").DBValue = BatchItemNbr

        Else

            SQL.Where = "where practice_id = '" & PracticeID & "' and trans_id = '" & Id & "'"
            SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate

        End If

        iAddCount = 1

        For Each oCompareProperty In mcolCompareProperties

            Select Case oCompareProperty.Name
                Case "ID", "BatchItemNbr", "BatchNbr", "BatchDate"

                    If (SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert) Then

                        sColumnList = sColumnList & Properties(iAddCount).SQLColumn & ", "

                        Select Case Properties(iAddCount).SQLColFormat

                            Case TransTypeFormat.mmTransFormatText
                                sValueList = sValueList & "'" & gcODBC.DBCheckSingleQuotes(oCompareProperty.DBValue) & "', "

                            Case TransTypeFormat.mmTransFormatDate, TransTypeFormat.mmTransFormatLong
                                sValueList = sValueList & oCompareProperty.DBValue & ", "

                        End Select

                    End If

                Case "Description"
                Case "CreateDate", "Creator"
                Case "ModDate"
                Case "Signature"
                Case "TimeStamp"
                Case "PayerID"

                    If (SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert) Then
                        sColumnList = sColumnList & Properties(iAddCount).SQLColumn & ", "

                        If ((Len(oCompareProperty.DBValue) = 0) Or (StrComp(oCompareProperty.DBValue, "NULL", CompareMethod.Binary) = 0)) Then
                            sValueList = sValueList & "NULL, "

                        ElseIf oCompareProperty.DBValue = "SELF" Then
                            sValueList = sValueList & " NULL , "

                        Else
                            sValueList = sValueList & "'" & gcODBC.DBCheckSingleQuotes(oCompareProperty.DBValue) & "', "
                        End If
                    ElseIf (SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate) Then
                        If (Dirty(oCompareProperty.Name)) Then

                            If (Len(oCompareProperty.DBValue) = 0) Then
                                sUpdateList = sUpdateList & Properties(iAddCount).SQLColumn & " = NULL, "
                            ElseIf oCompareProperty.DBValue = "SELF" Then
                                sUpdateList = sUpdateList & Properties(iAddCount).SQLColumn & " = NULL , "
                            Else
                                sUpdateList = sUpdateList & Properties(iAddCount).SQLColumn & " = '" & gcODBC.DBCheckSingleQuotes(oCompareProperty.DBValue) & "', "
                            End If

                        End If
                    End If
                Case Else
                    If (SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert) Then

                        sColumnList = sColumnList & Properties(iAddCount).SQLColumn & ", "

                        If (Len(oCompareProperty.DBValue) = 0) Or (StrComp(oCompareProperty.DBValue, "NULL", CompareMethod.Binary) = 0) Then
                            sValueList = sValueList & "NULL, "
                        Else
                            Select Case Properties(iAddCount).SQLColFormat

                                Case TransTypeFormat.mmTransFormatText, TransTypeFormat.mmTransFormatPercentage
                                    sValueList = sValueList & "'" & gcODBC.DBCheckSingleQuotes(oCompareProperty.DBValue) & "', "

                                Case TransTypeFormat.mmTransFormatDate, TransTypeFormat.mmTransFormatLong
                                    sValueList = sValueList & oCompareProperty.DBValue & ", "

                                Case TransTypeFormat.mmTransFormatBoolean

                                    sValueList = sValueList & "'" & IIf(oCompareProperty.DBValue = "True", "Y", "N") & "', "

                                Case TransTypeFormat.mmTransFormatDateString

                                    sValueList = sValueList & gcODBC.GetDBConvert("'" & VB6.Format(oCompareProperty.DBValue, "yyyymmdd") & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3") & ", "

                            End Select
                        End If
                    ElseIf (SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate) Then

                        If (Dirty(oCompareProperty.Name)) Then

                            If (Len(oCompareProperty.DBValue) = 0) Then
                                sUpdateList = sUpdateList & Properties(iAddCount).SQLColumn & " = NULL, "
                            Else
                                Select Case Properties(iAddCount).SQLColFormat

                                    Case TransTypeFormat.mmTransFormatText, TransTypeFormat.mmTransFormatPercentage
                                        sUpdateList = sUpdateList & Properties(iAddCount).SQLColumn & " = '" & gcODBC.DBCheckSingleQuotes(oCompareProperty.DBValue) & "', "

                                    Case TransTypeFormat.mmTransFormatDate, TransTypeFormat.mmTransFormatLong
                                        sUpdateList = sUpdateList & Properties(iAddCount).SQLColumn & " = " & oCompareProperty.DBValue & ", "

                                    Case TransTypeFormat.mmTransFormatBoolean

                                        sUpdateList = sUpdateList & Properties(iAddCount).SQLColumn & " = '" & IIf(oCompareProperty.DBValue = "True", "Y", "N") & "', "

                                    Case TransTypeFormat.mmTransFormatDateString
                                        'DateString needs to be reformated to match Oracle timestamp
                                        sUpdateList = sUpdateList & Properties(iAddCount).SQLColumn & " = " & gcODBC.GetDBConvert("'" & VB6.Format(oCompareProperty.DBValue, "yyyymmdd") & "'", "timestamp", "YYYY-MM-DD HH24:MI:SS FF3") & ", "

                                End Select
                            End If

                        End If

                    End If

            End Select

            iAddCount = iAddCount + 1

        Next

        oCompareProperty = Nothing

        If (IntegrityCheck()) Then

            If (Dirty("") = True Or bProcessDetail = True) Then

                On Error Resume Next

                lPreviousBound1 = UBound(mobjTransTS)

                On Error GoTo ProcessCatch

                ReDim Preserve mobjTransTS(lPreviousBound1 + 1)
                mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType

                mobjTransTS(UBound(mobjTransTS)).Signature = -2

                If (SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert) Then

                    If ((Len(sColumnList) = 0) Or (Len(sValueList) = 0)) Then

                        If (gcMisc.SilentMode) Then
                            Err.Raise(30124, TypeName(Me) & ".Process")
                        Else
                            gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
                        End If

                        GoTo ProcessErr

                    End If

                    sColumnList = Left$(sColumnList, Len(sColumnList) - 2)
                    sValueList = Left$(sValueList, Len(sValueList) - 2)

                    mobjTransTS(UBound(mobjTransTS)).SQL = "insert into " & "transactions "
                    mobjTransTS(UBound(mobjTransTS)).SQL = mobjTransTS(UBound(mobjTransTS)).SQL & "(" & sColumnList & ") VALUES (" & sValueList & ")"

                ElseIf (SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate) Then

                    mobjTransTS(UBound(mobjTransTS)).SQL = "update " & "transactions "
                    sUpdateList = sUpdateList & "modified_by=" & gcMisc.User & ",modify_timestamp=getdate() "
                    mobjTransTS(UBound(mobjTransTS)).SQL = mobjTransTS(UBound(mobjTransTS)).SQL & "SET " & sUpdateList
                    If (Len(Me.SQL.Where) = 0) Then

                        If (gcMisc.SilentMode) Then
                            Err.Raise(30030, TypeName(Me) & ".Process")
                        Else
                            gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
                        End If

                        GoTo ProcessErr

                    End If

                    mobjTransTS(UBound(mobjTransTS)).SQL = mobjTransTS(UBound(mobjTransTS)).SQL & " " & Me.SQL.Where

                End If

            End If

            If (UpdatePatientInsurance = True) Then

                lPreviousBound1 = UBound(mobjTransTS)

                On Error GoTo ProcessCatch

                ReDim Preserve mobjTransTS(lPreviousBound1 + 1)
                mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType

                mobjTransTS(UBound(mobjTransTS)).Signature = -2

                mobjTransTS(UBound(mobjTransTS)).SQL = UpdatePatInsSqlQuery
            End If

            If (Details.Dirty = True) Then


                On Error Resume Next

                lPreviousBound1 = UBound(mobjTransTS)

                On Error GoTo ProcessCatch

                ReDim Preserve mobjTransTS(lPreviousBound1 + 1)
                mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType

                mobjTransTS(UBound(mobjTransTS)).SQL = "delete from trans_detail where trans_id = '" & Id & "' and practice_id = '" & PracticeID & "'"

                ReDim Preserve mobjTransTS(UBound(mobjTransTS) + 1)
                mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType

                mobjTransTS(UBound(mobjTransTS)).SQL = "delete from reason_code_links where trans_id = '" & Id & "' and practice_id = '" & PracticeID & "' and reason_code_type = '" & BizTranslateReasonCodeTypeDBValue(ReasonCodeTypeConstants.mmReasonCodeTypeDetail) & "'"

                For Each oDetail In Details

                    If Len(oDetail.DBAmount) > 0 Then

                        ReDim Preserve mobjTransTS(UBound(mobjTransTS) + 1)
                        mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType

                        lRetStatus = oDetail.Process

                        If lRetStatus <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                            GoTo ProcessErr
                        End If

                        mobjTransTS(UBound(mobjTransTS)).SQL = oDetail.SQL
                        mobjTransTS(UBound(mobjTransTS)).Signature = -2

                        'process the reason codes for the detail here
                        For Each oReasonCode In oDetail.ReasonCodes
                            ReDim Preserve mobjTransTS(UBound(mobjTransTS) + 1)
                            mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType

                            'assign the transId and process the reason codes
                            oReasonCode.TransID = Me.Id

                            lRetStatus = oReasonCode.Process

                            If lRetStatus <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                                GoTo ProcessErr
                            End If

                            If oReasonCode.SQL <> vbNullString Then
                                mobjTransTS(UBound(mobjTransTS)).SQL = oReasonCode.SQL
                                mobjTransTS(UBound(mobjTransTS)).Signature = -2
                            End If
                        Next
                    End If
                    'for detail level considering only update
                    If oDetail.NewDetail = False And geSource = GalraNo.Epm.Components.Misc.SourceApplication.mmSrcAppClaimMaintenance And Not bSigEventLogged Then
                        LogSigEvents(Me, True)
                        bSigEventLogged = True
                    End If
                Next

                oDetail = Nothing

            End If

            If me.ReasonCodes.Dirty Then
                On Error Resume Next

                lPreviousBound1 = UBound(mobjTransTS)

                On Error GoTo ProcessCatch

                ReDim Preserve mobjTransTS(lPreviousBound1 + 1)
                mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType

                mobjTransTS(UBound(mobjTransTS)).SQL = "delete from reason_code_links where trans_id = '" & Id & "' and practice_id = '" & PracticeID & "' and reason_code_type = '" & BizTranslateReasonCodeTypeDBValue(ReasonCodeTypeConstants.mmReasonCodeTypeTrans) & "'"

                For Each oReasonCode in me.ReasonCodes
                    ReDim Preserve mobjTransTS(UBound(mobjTransTS) + 1)
                    mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType

                    'assign the transId and process the reason codes
                    oReasonCode.TransID = Me.Id

                    lRetStatus = oReasonCode.Process

                    If lRetStatus <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                        GoTo ProcessErr
                    End If

                    mobjTransTS(UBound(mobjTransTS)).SQL = oReasonCode.SQL
                    mobjTransTS(UBound(mobjTransTS)).Signature = -2

                Next

                oReasonCode = Nothing
            End If


            If (ClaimTransaction.Dirty("")) Then

                If Not (ClaimTransaction.Process(bExecuteSQL, False)) Then
                    lRetStatus = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                    GoTo ProcessErr
                End If

                If Not bExecuteSQL Then
                    ClaimTransaction.SQLTS(mobjTransTS)
                End If

            End If

            'For UnAplied PaymentTransferred

            If meSystemTransType = SystemTransactionTypeConstants.mmSystemTransUnappTransfer Or meSystemTransType = SystemTransactionTypeConstants.mmSystemTransUnappUsage Then


                If CreateSystemTransaction(Me, meSystemTransType, Me, arSystemSQLTS, "CURUNAPPPAY") = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then

                    For iIndex = 1 To UBound(arSystemSQLTS)

                        ReDim Preserve mobjTransTS(UBound(mobjTransTS) + 1)
                        mobjTransTS(UBound(mobjTransTS)) = New MITAREXTransTSType

                        mobjTransTS(UBound(mobjTransTS)).SQL = arSystemSQLTS(iIndex).SQL
                        mobjTransTS(UBound(mobjTransTS)).Signature = -2
                    Next

                Else

                    If (gcMisc.SilentMode) Then
                        Err.Raise(30126, TypeName(Me) & ".Process")
                    Else
                        gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
                    End If

                    GoTo ProcessErr

                End If

            End If

            If (bExecuteSQL = True) Then

                lRetStatus = ExecuteSQL()

                If lRetStatus = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                    Process = True
                Else
                    Process = False
                End If

            Else

                Process = True

            End If


        End If

ProcessSuccessful:

ProcessErr:

        Erase arSystemSQLTS

        oCompareProperty = Nothing
        oDetail = Nothing

        gcMisc.ReRaiseError()

        Exit Function

ProcessCatch:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")

        GoTo ProcessErr

    End Function

#End Region

End Class
