Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Collections

Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB

#Region "General Routines"
	'Invoke odbc logic for a given transaction
    Public Function DBTransSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short Implements INGEPMCDB.DBTransSingle

        SyncLock mobjLock
            Const sMODULE As String = "NGEPMCDB.DBTransSingle"
            Dim bTransSrc As Boolean
            Dim lRowsAffected As Integer
            Dim iReturnCode As Short
            Dim iResult As Short
            Dim idx As Short
            Dim iVarLen As Short
            Dim iVarIDX As Short
            Dim iVarCol As Short
            Dim iNumOfVar As Short
            Dim sVarName As String = String.Empty
            Dim scSQL As String = String.Empty
            Dim sVarList As String = String.Empty
            Dim sFullVarList As String = String.Empty
            Dim sVarConvert As String = String.Empty
            Dim sVar As String = String.Empty
            Dim sTableChar As String = String.Empty
            Dim sExecute As String = String.Empty
            Dim cTimeStamp As MITAREXTransTSType
            Dim sDeclareData As String = String.Empty
            Dim sSetClob As String = String.Empty

            cTimeStamp = New MITAREXTransTSType

            'check to see if we are selecting or updating/deleteing
            Select Case cTrans.Trans.Substring(0, 3).ToUpper
                Case "SEL", "SP_"
                    ' new code for storedprocesses START
                    iReturnCode = DBLoadSingle(oTrans, cTrans, abBinOut)
                    ' new code for storedprocesses END
                Case "INS"
                    If String.IsNullOrEmpty(cTrans.Values) OrElse cTrans.Values.Trim.Length = 0 Then
                        iVarCol = 0
                        sVarConvert = String.Empty
                        sVarList = String.Empty

                        If (Not String.IsNullOrEmpty(cTrans.VarColumns)) AndAlso (Not cTrans.VarColumns.Trim.Length = 0) AndAlso (Not String.IsNullOrEmpty(cTrans.Columns)) AndAlso (Not cTrans.Columns.Trim.Length = 0) Then
                            sVarList = Trim(cTrans.VarColumns) & ","
                        Else
                            sVarList = Trim(cTrans.VarColumns) 'need to assume that varlist must have at least one item
                        End If

                        iVarLen = 0
                        Do
                            'now get the Column name without the _haschange part of the name
                            sVar = Trim(String_parse(cTrans.VarColumns, ",", iVarLen + 1, iVarLen + 1))
                            If sVar = String.Empty Then Exit Do
                            iVarLen = iVarLen + 1
                            'error in nulls check to see if first part is Text

                            If (Len(sVar) >= 5 AndAlso ((InStr(1, ",_ind,", "," & LCase(Right(sVar, 4)) & ",") > 0 Or InStr(1, ",_ind1,ind_1,ind_2,ind_3,", "," & LCase(Right(sVar, 5)) & ",") > 0) And cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatText)) Then cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatIsNullN
                            If cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatOracleToDate24H And DBMS = DBMSList.ngOracle Then
                                sVarConvert = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(iVarLen)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH24:MI:SS')"
                            ElseIf cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatOracleToDate12H And DBMS = DBMSList.ngOracle Then
                                sVarConvert = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(iVarLen)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH:MI:SSAM')"
                            ElseIf cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatOracleToDateOnly And DBMS = DBMSList.ngOracle Then
                                sVarConvert = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(iVarLen)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY')"
                            ElseIf cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatOracleToDateTS And DBMS = DBMSList.ngOracle Then
                                sVarConvert = "TO_TIMESTAMP(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(iVarLen)), TransTypeFormat.mmFormatBlanktoNull) & ",'YYYY-MM-DD HH24:MI:SS FF3')"
                            Else
                                sVarConvert = FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(iVarLen)), cTrans.VarFormat(iVarLen))
                            End If

                            If cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatClob And DBMS = DBMSList.ngOracle Then
                                sDeclareData = sDeclareData + "sClob" + CStr(iVarLen) + " CLOB; "
                                sSetClob = sSetClob + "sClob" + CStr(iVarLen) + " := " + sVarConvert + "; "
                                sVarConvert = "sClob" + CStr(iVarLen)
                            End If

                            If iVarLen = 1 Then
                                sFullVarList = sVarConvert
                            Else
                                sFullVarList = sFullVarList & "," & sVarConvert
                            End If
                        Loop

                        iNumOfVar = iVarLen

                        iVarLen = 0

                        If Not Trim(String_parse(cTrans.Columns, ",", iVarLen + 1, iVarLen + 1)) = String.Empty Then
                            Do While Not Trim(String_parse(cTrans.Columns, ",", iVarLen + 1, iVarLen + 1)) = String.Empty
                                iVarLen = iVarLen + 1
                                sVarConvert = GetControlData(oTrans(iVarLen), cTrans.FormatCol(iVarLen))

                                If iVarLen = 1 And iNumOfVar = 0 Then
                                    sFullVarList = sVarConvert
                                Else
                                    sFullVarList = sFullVarList & "," & sVarConvert
                                End If
                            Loop
                        End If

                        If sDeclareData <> String.Empty Then
                            scSQL = "DECLARE "
                            scSQL = scSQL + sDeclareData
                            scSQL = scSQL + " BEGIN "
                            scSQL = scSQL + sSetClob
                        End If

                        If cTrans.Signature = SignatureFormat.mmSigPartial Then
                            scSQL = scSQL & "INSERT INTO " & cTrans.Table & "(" & sVarList & cTrans.Columns & ",created_by,modified_by,modify_timestamp) values (" & sFullVarList & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
                        ElseIf cTrans.Signature = SignatureFormat.mmSigFull Then
                            scSQL = scSQL & "INSERT INTO " & cTrans.Table & "(" & sVarList & cTrans.Columns & ",created_by,create_timestamp,modified_by,modify_timestamp) values (" & sFullVarList & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
                        Else
                            scSQL = scSQL & "INSERT INTO " & cTrans.Table & "(" & sVarList & cTrans.Columns & ") values (" & sFullVarList & ")"
                        End If

                        If sDeclareData <> String.Empty Then
                            scSQL = scSQL + "; COMMIT; END;"
                        End If
                    Else
                        If cTrans.Signature = SignatureFormat.mmSigPartial Then
                            scSQL = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,modified_by,modify_timestamp) values (" & cTrans.Values & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
                        ElseIf cTrans.Signature = SignatureFormat.mmSigFull Then
                            scSQL = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ",created_by,create_timestamp,modified_by,modify_timestamp) values (" & cTrans.Values & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
                        Else
                            scSQL = "INSERT INTO " & cTrans.Table & "(" & cTrans.Columns & ") values (" & cTrans.Values & ")"
                        End If
                    End If

                    cTrans.Sql = scSQL
                    If cTrans.GenSQL Then
                        DBTransSingle = -1
                        Exit Function
                    End If

                    iReturnCode = DBExecOne(scSQL, lRowsAffected, True) 'not executing within a DBTrans
                    If iReturnCode = -1 Then
                        cTrans.Rows = lRowsAffected
                    End If

                Case "UPD"
                    If Trim(cTrans.SetStr) = String.Empty Then
                        iVarCol = 0
                        sVarConvert = String.Empty
                        sVarList = String.Empty

                        If (Not Trim(cTrans.VarColumns) = String.Empty) And (Not Trim(cTrans.Columns) = String.Empty) Then
                            sVarList = Trim(cTrans.VarColumns) & ","
                        Else
                            sVarList = Trim(cTrans.VarColumns) 'need to assume that varlist must have at least one item
                        End If

                        iVarLen = 0
                        Do
                            'now get the Column name without the _haschange part of the name
                            sVar = Trim(String_parse(cTrans.VarColumns, ",", iVarLen + 1, iVarLen + 1))
                            If sVar = String.Empty Then Exit Do
                            iVarLen = iVarLen + 1
                            'error in nulls check to see if first part is Text

                            If (Len(sVar) >= 5 AndAlso ((InStr(1, ",_ind,", "," & LCase(Right(sVar, 4)) & ",") > 0 Or InStr(1, ",_ind1,ind_1,ind_2,ind_3,", "," & LCase(Right(sVar, 5)) & ",") > 0) And cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatText)) Then cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatIsNullN
                            If cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatOracleToDate24H And DBMS = DBMSList.ngOracle Then
                                sVarConvert = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(iVarLen)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH24:MI:SS')"
                            ElseIf cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatOracleToDate12H And DBMS = DBMSList.ngOracle Then
                                sVarConvert = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(iVarLen)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY HH:MI:SSAM')"
                            ElseIf cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatOracleToDateOnly And DBMS = DBMSList.ngOracle Then
                                sVarConvert = "TO_DATE(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(iVarLen)), TransTypeFormat.mmFormatBlanktoNull) & ",'MM/DD/YYYY')"
                            ElseIf cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatOracleToDateTS And DBMS = DBMSList.ngOracle Then
                                sVarConvert = "TO_TIMESTAMP(" & FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(iVarLen)), TransTypeFormat.mmFormatBlanktoNull) & ",'YYYY-MM-DD HH24:MI:SS FF3')"
                            Else
                                sVarConvert = FormatQuotesBase(DBCheckSingleQuotes(cTrans.Vars(iVarLen)), cTrans.VarFormat(iVarLen))
                            End If

                            If cTrans.VarFormat(iVarLen) = TransTypeFormat.mmFormatClob And DBMS = DBMSList.ngOracle Then
                                sDeclareData = sDeclareData + "sClob" + CStr(iVarLen) + " CLOB; "
                                sSetClob = sSetClob + "sClob" + CStr(iVarLen) + " := " + sVarConvert + "; "
                                sVarConvert = "sClob" + CStr(iVarLen)
                            End If

                            If iVarLen = 1 Then
                                sFullVarList = "Set " & sVar & "=" & sVarConvert
                            Else
                                sFullVarList = sFullVarList & "," & sVar & "=" & sVarConvert
                            End If
                        Loop
                        iVarIDX = iVarLen
                        iVarLen = 0

                        If Not Trim(String_parse(cTrans.Columns, ",", iVarLen + 1, iVarLen + 1)) = String.Empty Then
                            Do While Not Trim(String_parse(cTrans.Columns, ",", iVarLen + 1, iVarLen + 1)) = String.Empty
                                iVarLen = iVarLen + 1
                                sVarConvert = GetControlData(oTrans(iVarLen), cTrans.FormatCol(iVarLen))
                                If iVarLen = 1 And iVarIDX = 0 Then
                                    sFullVarList = "Set " & String_parse(cTrans.Columns, ",", iVarLen, iVarLen) & "=" & sVarConvert
                                Else
                                    sFullVarList = sFullVarList & "," & String_parse(cTrans.Columns, ",", iVarLen, iVarLen) & "=" & sVarConvert
                                End If
                            Loop
                        End If

                        If sDeclareData <> String.Empty Then
                            scSQL = "DECLARE "
                            scSQL = scSQL + sDeclareData
                            scSQL = scSQL + " BEGIN "
                            scSQL = scSQL + sSetClob
                        End If

                        If cTrans.Signature <> SignatureFormat.mmSigNone Then
                            scSQL = scSQL & cTrans.Trans & " " & cTrans.Table & " " & sFullVarList & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate() " & cTrans.Where
                        Else
                            scSQL = scSQL & cTrans.Trans & " " & cTrans.Table & " " & sFullVarList & " " & cTrans.Where
                        End If

                        If sDeclareData <> String.Empty Then
                            scSQL = scSQL + "; COMMIT; END;"
                        End If
                    Else
                        If cTrans.Signature <> SignatureFormat.mmSigNone Then
                            scSQL = cTrans.Trans & " " & cTrans.Table & " " & cTrans.SetStr & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate() " & cTrans.Where
                        Else
                            scSQL = cTrans.Trans & " " & cTrans.Table & " " & cTrans.SetStr & " " & cTrans.Where
                        End If
                    End If

                    cTrans.Sql = scSQL

                    If cTrans.GenSQL Then
                        DBTransSingle = -1
                        Exit Function
                    End If

                    If gbTSEnableFlag Then
                        If Not Trim(cTrans.Timestamp) = String.Empty Then
                            cTimeStamp.Table = cTrans.Table
                            cTimeStamp.Where = cTrans.Where

                            iReturnCode = DBGetTimeStamp(cTimeStamp, "SINGLE")

                            If Trim(cTimeStamp.Timestamp) = Trim(cTrans.Timestamp) Then
                                'execute sql statement

                                iReturnCode = DBExecOne(scSQL, lRowsAffected, True) 'not executing within a DBTrans
                                bTransSrc = True
                            Else
                                iReturnCode = -1500
                            End If
                        Else
                            iReturnCode = DBExecOne(scSQL, lRowsAffected, True) 'not executing within a DBTrans
                            bTransSrc = True
                        End If
                    Else
                        iReturnCode = DBExecOne(scSQL, lRowsAffected, True) 'not executing within a DBTrans
                        bTransSrc = True
                    End If
                    If iReturnCode = -1 Then
                        cTrans.Rows = lRowsAffected
                    End If
                Case "DEL"

                    scSQL = cTrans.Trans & " from " & cTrans.Table & " " & cTrans.Where
                    cTrans.Sql = scSQL
                    'check for gensql call
                    If cTrans.GenSQL Then
                        DBTransSingle = -1
                        Exit Function
                    End If

                    If gbTSEnableFlag Then
                        'check if a timestamp exists
                        If Not Trim(cTrans.Timestamp) = String.Empty Then
                            cTimeStamp.Table = cTrans.Table
                            cTimeStamp.Where = cTrans.Where

                            iReturnCode = DBGetTimeStamp(cTimeStamp, "SINGLE")

                            If Trim(cTimeStamp.Timestamp) = Trim(cTrans.Timestamp) Then
                                'execute sql statement

                                iReturnCode = DBExecOne(scSQL, lRowsAffected, True) 'not executing within a DBTrans
                            Else
                                iReturnCode = -1500
                            End If
                        Else
                            iReturnCode = DBExecOne(scSQL, lRowsAffected, True) 'not executing within a DBTrans
                        End If
                    Else
                        iReturnCode = DBExecOne(scSQL, lRowsAffected, True) 'not executing within a DBTrans
                    End If
                    If iReturnCode = -1 Then
                        cTrans.Rows = lRowsAffected
                    End If
            End Select
            DBTransSingle = iReturnCode

            cTimeStamp = Nothing
        End SyncLock

    End Function

#End Region

End Class
