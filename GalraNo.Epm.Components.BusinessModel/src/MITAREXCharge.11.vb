' Saves one charge to the charges table, either as an INSERT of every compared property or as an
' UPDATE of only the changed ones, together with the diagnosis code columns. Process chooses
' insert or update from SQL.Trans and mbNewCharge. It walks mcolCompareProperties in step with
' Properties to build the column and value lists or the SET clause, then adds the time-zone
' reference or the update signature. The statement is executed through gcODBC.DBExecManyTS only
' after an integrity gate. SQLUnPostedTransCheck feeds that gate when ClearDiscount or
' ReverseTrans is set. Failures are appended to the shared gsErrorMessage and then either raised
' in silent mode or shown in a message box.
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MITAREXCharge

#Region "SQL Function"
    ''' <summary>
    ''' Returns True only when control reaches the end. An update with no dirty property exits
    ''' early, returning False with no error. With bExecuteSQL False the statement is still built
    ''' and stored in Me.SQL but is not run, and bSetCheckPoint decides whether SetCheckPoint is
    ''' called afterwards.
    ''' </summary>
    Public Function Process(Optional ByVal bExecuteSQL As Boolean = True, Optional ByVal bSetCheckPoint As Boolean = True) As Boolean

        ' iErr is reused, first as the 1-based position into Me.Properties during the property
        ' loop and then as the diagnosis slot number.
        Dim iErr As Short, iHold As Short
        Dim sValues As String
        Dim sSignature As String, sFields As String
        Dim oProp As MITAREXProperty
        Dim sComment As String, sICD9 As String
        Dim sICDDesc As String
        ' Only element 1 is filled, yet the whole array is passed to DBExecManyTS.
        Dim aSQL() As MITAREXTransTSType
        Dim oDiag As MITAREXDiagnosis
        Dim lDiagSuffix As String
        Dim bUnPostedTransOnEnc As Boolean
        Dim ref_id As Integer

        On Error GoTo proc_error

        sSignature = String.Empty
        sFields = String.Empty
        sValues = String.Empty
        ReDim aSQL(1)
        lDiagSuffix = String.Empty
        sICD9 = String.Empty
        sICDDesc = String.Empty
        sComment = String.Empty
        ' ref_id stays 0 when time zones are disabled, so an insert then writes 0 into both
        ' time-zone columns.
        ref_id = 0
        bUnPostedTransOnEnc = False

        ' With no DSN set, the default time-zone helper is used; otherwise a helper instance is
        ' created from the global DSN and credentials.
        If gsDSN = vbNullString Then
            If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
                Dim timeZnDb As New GalraNo.Data.ServerDateTime
                ref_id = timeZnDb.ReferenceId
                timeZnDb = Nothing
            End If
        Else
            Dim tzdb As GalraNo.Data.TimeZoneDbHelper.Instance = GalraNo.Data.TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim timeZnDb As New GalraNo.Data.ServerDateTime(tzdb)
            If tzdb.TimeZonesEnabled Then
                ref_id = timeZnDb.ReferenceId
                timeZnDb = Nothing
            End If
        End If

        If UCase(Me.SQL.Trans) = "UPDATE" Then
            ' On an update, nothing is saved when no property is dirty.
            If Me.Dirty("") = False Then
                GoTo proc_exit
            End If
            Me.SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate
            mbNewCharge = False

        ElseIf UCase(Me.SQL.Trans) = "INSERT" Or mbNewCharge = True Then
            ' An explicit INSERT always proceeds. A new charge reached only through mbNewCharge
            ' exits when nothing is dirty; for example, Trans "" with mbNewCharge True and no
            ' dirty property returns False.
            If Me.Dirty("") = False And UCase(Me.SQL.Trans) <> "INSERT" Then
                GoTo proc_exit
            End If

            Me.SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert

            ' The fresh sequence number is also copied into the compare collection, because the
            ' loop below reads values from there, not from Me.
            Me.Index = GetNextSeqNumber()
            mcolCompareProperties.Item("Index").DBValue = Me.Index

        Else
            ' Any other Trans text while mbNewCharge is False is rejected with error 30027.
            sComment = "Internal error: Invalid SQLTransType setting (" & TypeName(Me) & ".Process)." & vbNewLine & gcMisc.ErrorContactMsg
            gsErrorMessage = gsErrorMessage & vbNewLine & sComment
            If gcMisc.SilentMode Then
                Err.Raise(30027, TypeName(Me) & ".Process")
            Else
                gcMisc.ShowMessageBox(sComment, vbCritical, "")
            End If
            GoTo proc_exit
        End If

        ' Column names and formats come from Me.Properties(iErr) while values come from the
        ' compare copy, so both collections must keep the same order and count for a column to get
        ' its own value.
        iErr = 1
        For Each oProp In mcolCompareProperties

            With oProp
                Select Case .Name
                    ' Key columns are written only on insert and never appear in an update's SET
                    ' clause. Char and TS values are quoted and escaped, while TransNbr and Int
                    ' values are inserted as raw text.
                    Case "ID", "Index", "SourceID", "SourceType"
                        If Me.SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
                            sFields = sFields & Me.Properties(iErr).SQLColumn & ", "
                            Select Case Me.Properties(iErr).SQLColFormat
                                Case TransTypeFormat.mmTransTypeTS, TransTypeFormat.mmTransTypeChar
                                    sValues = sValues & "'" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                                Case TransTypeFormat.mmTransTypeTransNbr, TransTypeFormat.mmTransTypeInt
                                    sValues = sValues & .DBValue & ", "
                            End Select
                        End If
                    ' AlternateCPT4 is skipped entirely, so it is never written by either
                    ' statement.
                    Case "AlternateCPT4"


                    Case Else
                        If Me.SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
                            sFields = sFields & Me.Properties(iErr).SQLColumn & ", "

                            ' Empty values get defaults: 'N' for the two billing indicators,
                            ' today's date as YYYYMMDD (for example 20240131 style) for
                            ' StmtAgingDate, and NULL for everything else.
                            If Len(.DBValue) = 0 Then
                                If .Name = "AnesthesiaBillingInd" Then
                                    sValues = sValues & "'N', "
                                ElseIf .Name = "BHBillingInd" Then
                                    sValues = sValues & "'N', "
                                ElseIf .Name = "StmtAgingDate" Then
                                    sValues = sValues & "'" & VB6.Format(Now, "YYYYMMDD") & "', "
                                Else
                                    sValues = sValues & "NULL, "
                                End If

                            Else
                                Select Case Me.Properties(iErr).SQLColFormat
                                    Case TransTypeFormat.mmTransTypeVarChar, TransTypeFormat.mmTransTypeTransType, TransTypeFormat.mmTransTypeTS
                                        sValues = sValues & "'" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                                    Case TransTypeFormat.mmTransTypeTransNbr, TransTypeFormat.mmTransTypeInt
                                        sValues = sValues & .DBValue & ", "
                                End Select
                            End If

                        ElseIf Me.SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate Then
                            ' A column enters the SET clause when it is dirty. ResubRefNbr is
                            ' always included, and BasisOfMeasure and DrugUnitCount are always
                            ' included when the source is EDI.
                            If Me.Dirty(.Name) = True Or .Name = "ResubRefNbr" _
                            Or (.Name = "BasisOfMeasure" And geSource = Misc.SourceApplication.EDI) _
                            Or (.Name = "DrugUnitCount" And geSource = Misc.SourceApplication.EDI) Then

                                If Len(.DBValue) = 0 Then
                                    If .Name = "AnesthesiaBillingInd" Then
                                        sSignature = sSignature & Me.Properties(iErr).SQLColumn & " = 'N', "
                                    ElseIf .Name = "BHBillingInd" Then
                                        sSignature = sSignature & Me.Properties(iErr).SQLColumn & " = 'N', "
                                    ElseIf .Name = "StmtAgingDate" Then
                                        sSignature = sSignature & Me.Properties(iErr).SQLColumn & " = '" & VB6.Format(Now, "YYYYMMDD") & "', "
                                    ElseIf .Name = "ResubRefNbr" Then
                                        sSignature = sSignature & Me.Properties(iErr).SQLColumn & " = NULL, "
                                    Else
                                        sSignature = sSignature & Me.Properties(iErr).SQLColumn & " = NULL, "
                                    End If
                                Else
                                    ' Every clause ends with ", " so that the final separator can
                                    ' be trimmed once in a single place later.
                                    Select Case Me.Properties(iErr).SQLColFormat

                                        Case TransTypeFormat.mmTransTypeVarChar, TransTypeFormat.mmTransTypeTransType, TransTypeFormat.mmTransTypeTS
                                            sSignature = sSignature & Me.Properties(iErr).SQLColumn & " = '" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "

                                        Case TransTypeFormat.mmTransTypeTransNbr, TransTypeFormat.mmTransTypeInt
                                            sSignature = sSignature & Me.Properties(iErr).SQLColumn & " = " & .DBValue & ", "

                                    End Select
                                End If
                            End If

                        End If

                End Select
            End With

            iErr = iErr + 1

        Next oProp

        oProp = Nothing

        ' On any insert, or on an update where any diagnosis changed, every slot up to MaxCount is
        ' rewritten. Slot 1 uses the unsuffixed columns and slots 2 to 4 add a suffix, so slot 3
        ' writes icd9cm_code_id_3 and icd9cm_code_desc_3.
        If Me.Diagnoses.Dirty() = True Or Me.SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
            For iErr = 1 To Me.Diagnoses.MaxCount

                Select Case iErr
                    Case 1
                        lDiagSuffix = vbNullString
                    Case 2, 3, 4
                        lDiagSuffix = "_" & CStr(iErr)
                End Select

                oDiag = Me.Diagnoses(iErr)

                ' A missing diagnosis is treated as empty, which writes NULL to both of its
                ' columns and clears a previously stored code.
                If Not (oDiag Is Nothing) Then
                    With oDiag
                        sICD9 = .ICD9
                        sICDDesc = .Description
                    End With
                Else
                    sICD9 = vbNullString
                    sICDDesc = vbNullString
                End If

                If Me.SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
                    sFields = sFields & "icd9cm_code_id" & lDiagSuffix & ", icd9cm_code_desc" & lDiagSuffix & ", "
                    ' When the code is empty, the description is written as NULL even if it has
                    ' text.
                    If Len(sICD9) = 0 Then
                        sValues = sValues & "NULL, NULL, "
                    Else
                        sValues = sValues & "'" & gcODBC.DBCheckSingleQuotes(sICD9) & "', '" & gcODBC.DBCheckSingleQuotes(sICDDesc) & "', "
                    End If
                ElseIf Me.SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate Then
                    If Len(sICD9) = 0 Then
                        sSignature = sSignature & "icd9cm_code_id" & lDiagSuffix & " = NULL, icd9cm_code_desc" & lDiagSuffix & " = NULL, "
                    Else
                        sSignature = sSignature & "icd9cm_code_id" & lDiagSuffix & " = '" & gcODBC.DBCheckSingleQuotes(sICD9) & "', icd9cm_code_desc" & lDiagSuffix & " = '" & gcODBC.DBCheckSingleQuotes(sICDDesc) & "', "
                    End If
                End If

            Next iErr
        End If

        aSQL(1) = New MITAREXTransTSType
        ' The Trans text is used verbatim as the verb, so an insert starts as "INSERT charges ".
        aSQL(1).Sql = Me.SQL.Trans & " charges "

        If Me.SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
            ' An insert needs at least one column and value; otherwise it fails with error 30028.
            If Len(sFields) = 0 Or Len(sValues) = 0 Then
                sComment = "Internal Error: Error saving charge data (" & TypeName(Me) & ".Process)." + vbNewLine + gcMisc.ErrorContactMsg
                gsErrorMessage = gsErrorMessage & vbNewLine & sComment
                If gcMisc.SilentMode Then
                    Err.Raise(30028, TypeName(Me) & ".Process")
                Else
                    gcMisc.ShowMessageBox(sComment, vbCritical, "")
                End If
                GoTo proc_exit
            End If

            ' Both time-zone columns get ref_id. The Left calls then drop the trailing ", ",
            ' turning "a, b, " into "a, b".
            sFields = sFields & " create_timestamp_tz, modify_timestamp_tz, "
            sValues = sValues & ref_id & ", " & ref_id & ", "
            sFields = Left(sFields, Len(sFields) - 2)
            sValues = Left(sValues, Len(sValues) - 2)

            aSQL(1).Sql = aSQL(1).Sql & "(" & sFields & ") VALUES (" & sValues & ")"
            aSQL(1).Signature = SignatureFormat.mmEnterpriseToken

        ElseIf Me.SQLTransType = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate Then

            ' An empty SET clause fails with error 30029 rather than producing an invalid UPDATE.
            If sSignature = vbNullString Then
                sComment = "Internal error: No update statement built (" & TypeName(Me) & ".Process)." & vbNewLine & gcMisc.ErrorContactMsg
                gsErrorMessage = gsErrorMessage & vbNewLine & sComment
                If gcMisc.SilentMode Then
                    Err.Raise(30029, TypeName(Me) & ".Process")
                Else
                    gcMisc.ShowMessageBox(sComment, vbCritical, "")
                End If
                GoTo proc_exit
            End If

            ' The update signature from DBGetUpdateSignature is appended as one more SET item
            ' before the trailing separator is trimmed.
            sSignature = sSignature & gcODBC.DBGetUpdateSignature() & ", "
            sSignature = Left(sSignature, Len(sSignature) - 2)

            aSQL(1).Sql = aSQL(1).Sql & "SET " & sSignature
            aSQL(1).Signature = SignatureFormat.mmNoToken

            ' A WHERE clause is required, since an UPDATE without one would change every row of
            ' charges.
            If Len(Me.SQL.Where) = 0 Then
                sComment = "Internal error:  SQL.Where property is empty (" & TypeName(Me) & ".Process)." & vbNewLine & gcMisc.ErrorContactMsg
                gsErrorMessage = gsErrorMessage & vbNewLine & sComment
                If gcMisc.SilentMode Then
                    Err.Raise(30030, TypeName(Me) & ".Process", Err.Description)
                Else
                    gcMisc.ShowMessageBox(sComment, vbCritical, "")
                End If
                GoTo proc_exit
            End If

            aSQL(1).Sql = aSQL(1).Sql & " " & Me.SQL.Where

        End If

        ' Unposted transactions are looked up only when a discount is cleared or the transaction
        ' is reversed; otherwise only IntegrityCheck decides.
        If Me.ClearDiscount = True Or Me.ReverseTrans = True Then
            bUnPostedTransOnEnc = SQLUnPostedTransCheck(Me.Parent.EncounterID)
        End If

        ' VB's Or evaluates both operands, so IntegrityCheck runs even when unposted transactions
        ' were already found.
        If bUnPostedTransOnEnc = True Or IntegrityCheck() = True Then

            ' The built statement is kept on Me.SQL even when it is not executed, so callers can
            ' read it afterwards.
            Me.SQL.Sql = aSQL(1).Sql
            Me.SQL.Signature = aSQL(1).Signature

            ' Execution is skipped when GenSQL is -1 or bExecuteSQL is False, and Me.SQL is reset
            ' only when the processed result is -1.
            If Not Me.SQL.GenSQL = -1 And bExecuteSQL = True Then
                iHold = gcMisc.Process(gcODBC.DBExecManyTS(aSQL, False, False))
                If iHold = -1 Then
                    Me.SQL.Init()
                End If
            End If

        Else
            sComment = "Charge failed integrity check.  Please contact technical support."
            gsErrorMessage = gsErrorMessage & vbNewLine & sComment
            If gcMisc.SilentMode Then
                Err.Raise(30031, TypeName(Me) & ".Process", Err.Description)
            Else
                gcMisc.ShowMessageBox(sComment, vbCritical, "")
            End If
            GoTo proc_exit
        End If

        If bSetCheckPoint = True Then
            SetCheckPoint(Nothing)
        End If

        Process = True

proc_exit:
        System.Array.Clear(aSQL, 0, aSQL.Length)
        oDiag = Nothing
        oProp = Nothing
        gcMisc.ReRaiseError()

        Exit Function

proc_error:
        ' The error is logged and appended to gsErrorMessage, then control falls through to
        ' proc_exit with Process still False.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Process"
        GoTo proc_exit

    End Function

    ''' <summary>
    ''' Reports whether the encounter has unposted trans_detail rows for the current practice with
    ''' source type 'V'. The query aggregates over those rows, so max(practice_id) comes back empty
    ''' when no row matches; the check then returns False, and any matching row makes it True.
    ''' </summary>
    Private Function SQLUnPostedTransCheck(ByVal sEncID As String) As Boolean

        Dim i As Short, ii As Integer
        Dim asReturn(,) As String
        Dim oTTSType As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim iErrNumber As Short

        oTTSType = New MITAREXTransType
        asReturn = Nothing

        On Error GoTo SQLUnPostedTransCheck_Error

        With oTTSType
            .Init()
            .Trans = "Select"
            .Columns = "max(practice_id), sum(isnull(paid_amt,0) + isnull(adj_amt, 0))"
            .Table = "trans_detail"
            .Where = "WHERE practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' AND source_type = 'V' and source_id = '" & gcODBC.DBCheckSingleQuotes(sEncID) & "' AND post_ind = 'N'"
        End With
        iErrNumber = gcMisc.Process(gcODBC.DBLoadArray(oTTSType, asReturn, i, ii, Nothing))
        ' Starting from False means a failed load or an error returns False.
        SQLUnPostedTransCheck = False

        If ii > 0 Then
            If Trim(asReturn(1, 1)) = vbNullString Then
                SQLUnPostedTransCheck = False
            Else
                SQLUnPostedTransCheck = True
            End If
        Else
            ' This message appears only when DBLoadArray reports no rows in ii; the result then
            ' remains False.
            gcMisc.ShowMessageBox("Unexpected condition:  SQLUnPostedTransCheck", vbCritical, "")
        End If

SQLUnPostedTransCheck_Exit:
        oTTSType = Nothing

        Exit Function

SQLUnPostedTransCheck_Error:
        ' Errors are logged rather than raised, so Process continues with the check treated as
        ' False.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SQLUnPostedTransCheck")
        GoTo SQLUnPostedTransCheck_Exit

    End Function
#End Region

End Class
