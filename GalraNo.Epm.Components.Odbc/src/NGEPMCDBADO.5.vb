Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports System.Runtime.Remoting
Imports System.Threading
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Utilities
Imports System.Data.SqlClient
Imports GalraNo.Shared.Compression
Imports GalraNo.Shared.CopyFile
Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm.Collections

Partial Public Class NGEPMCDBADO

#Region " Objects "

#End Region

#Region "Classes"

#End Region

#Region "Variables"

#End Region

#Region " Methods "

    Public Function DBExecManyTS(ByRef acTransTS() As MITAREXTransTSType, Optional ByVal bShowStatus As Boolean = False, Optional ByVal bThrowEx As Boolean = False) As Short Implements INGEPMCDB.DBExecManyTS
        Dim lErrorChecklMMsg As Integer

        Dim bPrevSuppressMessageBox As Boolean

        Dim hstmt As Integer
        Dim lRow As Integer

        Dim iBeginDeadLock As Short

        Dim bDoResubmit As Boolean
        Dim bLockTaken As Boolean

        Dim lRetval As Short

        Dim bNoCommitTrans As Boolean
        Dim lError As Short

        Dim lReturn1 As Short

        Dim lReturn As Short
        Dim cRowTS As MITAREXTransTSType
        Dim lStartRow As Integer
        Dim lStart As Short
        Dim lUOW As Short
        Dim lValue As Short
        Dim lPos As Short
        Dim lEndTS As Short
        Dim lCount As Short
        Dim sHold As String
        Dim lEndRow As Integer
        Dim sCmd As String

        If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
            Try
                DBExecManyTS = moParent.RemoteDB.DBExecManyTS(acTransTS, bShowStatus, False)
                Exit Function
            Catch ex As Exception
                CheckRemotingException(ex)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False)
            End Try
        End If
        lReturn = -1
        lRetval = -1
        lPos = -1
        cRowTS = New MITAREXTransTSType
        Try
            DBMousePointer(True, lError)

            lEndRow = UBound(acTransTS, 1)
            lStartRow = 0
            miLastExecManyErrorIndex = 0
            bPrevSuppressMessageBox = mcMisc.SuppressMessageBox
            For lRow = 1 To lEndRow
                If Not acTransTS(lRow) Is Nothing Then
                    If acTransTS(lRow).Procedure.ProcedureName <> String.Empty Then
                        lReturn = DBLoadProcedureParms(acTransTS(lRow).Procedure.ProcedureName)
                    End If
                End If
            Next lRow
            For iBeginDeadLock = 1 To 3
                If gbTSEnableFlag = True Then
                    lEndTS = -1
                    For lRow = 1 To lEndRow
                        If Not acTransTS(lRow) Is Nothing And lEndTS = -1 Then
                            If Trim$(acTransTS(lRow).Sql) <> String.Empty And lEndTS = -1 Then
                                sCmd = UCase$(String_parse(acTransTS(lRow).Sql, " ", 1, 1))
                                If (sCmd = "DELETE" Or sCmd = "UPDATE" Or sCmd = "CHECK") And Trim$(acTransTS(lRow).Timestamp) <> String.Empty Then
                                    If Trim$(acTransTS(lRow).Table) = String.Empty Then
                                        If sCmd = "DELETE" Then
                                            cRowTS.Table = Trim$(String_parse(acTransTS(lRow).Sql, " ", 3, 3))
                                        ElseIf sCmd = "UPDATE" Then
                                            cRowTS.Table = Trim$(String_parse(acTransTS(lRow).Sql, " ", 2, 2))
                                        End If
                                    Else
                                        cRowTS.Table = Trim$(acTransTS(lRow).Table)
                                    End If
                                    If Trim$(acTransTS(lRow).Where) = String.Empty Then
                                        lStart = InStr(1, UCase$(acTransTS(lRow).Sql), " WHERE ")
                                        cRowTS.Where = Right$(acTransTS(lRow).Sql, Len(acTransTS(lRow).Sql) - lStart)
                                    Else
                                        cRowTS.Where = Trim$(acTransTS(lRow).Where)
                                    End If
                                    lReturn = DBGetTimeStamp(cRowTS, "EXECMANY")
                                    If acTransTS(lRow).Rows = 0 Then
                                        If Trim$(acTransTS(lRow).Timestamp) = Trim$(cRowTS.Timestamp) Then
                                        ElseIf Trim$(acTransTS(lRow).Timestamp) = TIMESTAMP_INIT And Trim(cRowTS.Timestamp) = String.Empty Then
                                        Else
                                            lEndTS = 0
                                        End If
                                    ElseIf Trim$(acTransTS(lRow).Timestamp) = Trim$(cRowTS.Timestamp) And acTransTS(lRow).Rows = cRowTS.Rows Then
                                    Else
                                        If Trim$(acTransTS(lRow).Timestamp) = TIMESTAMP_INIT And Trim(cRowTS.Timestamp) = String.Empty Then
                                        Else
                                            lEndTS = 0
                                        End If
                                    End If
                                    If Trim$(acTransTS(lRow).Sql) = "CHECK" Then
                                        acTransTS(lRow).Sql = String.Empty
                                    End If
                                End If
                            ElseIf lEndTS = 0 Then
                                DBExecManyTS = -1500
                                If cRowTS.Rows >= 1 Then
                                    lReturn = DBGetTimeStamp(cRowTS, "USER")
                                End If
                                Exit Try
                            End If
                        ElseIf lEndTS = 0 Then
                            DBExecManyTS = -1500
                            If cRowTS.Rows >= 1 Then
                                lReturn = DBGetTimeStamp(cRowTS, "USER")
                            End If
                            Exit Try
                        End If
                    Next lRow
                    If lEndTS = 0 Then
                        DBExecManyTS = -1500
                        lReturn = DBExecManyTS
                        Exit Try
                    End If
                End If
                mcMisc.SuppressMessageBox = True
                'sync now
                If Not bLockTaken Then
                    Monitor.Enter(mobjLock)
                    bLockTaken = True
                End If
                OpenConnection()
                If Not acTransTS(1) Is Nothing AndAlso acTransTS(1).SetIsolationLevel <> IsolationLevel.ReadCommitted Then
                    mDbTransaction = macConstants(Me.meConnectionID).DbConnection.BeginTransaction(acTransTS(1).SetIsolationLevel)
                Else
                    mDbTransaction = macConstants(Me.meConnectionID).DbConnection.BeginTransaction()
                End If
                macConstants(Me.meConnectionID).Hstmt = hstmt

                If lReturn = -1 Then
                    If bShowStatus = True AndAlso Not mcMisc.SilentMode Then
                        With mcFloatingStatus
                            .FloatingCaption = "Executing Database Transactions..."
                            .MaxRecValue = lEndRow
                            .Go()
                        End With
                    End If
                    bNoCommitTrans = True

                    For lRow = 1 To lEndRow
                        miLastExecManyErrorIndex = lRow 'REMEMBER WHERE WE ARE AT IN CASE OF TIMEOUT
                        If bShowStatus = True AndAlso Not mcMisc.SilentMode Then
                            mcFloatingStatus.FloatingStatus((lRow / lEndRow) * 99, lRow, String.Empty, False)
                        End If

                        If Not acTransTS(lRow) Is Nothing And lReturn = -1 Then
                            If (Trim$(acTransTS(lRow).Sql) <> String.Empty Or acTransTS(lRow).Procedure.ProcedureName <> String.Empty) And Trim(UCase(acTransTS(lRow).Sql)) <> "CHECK" Then
                                If lRow > lStartRow Then 'turn off audit for only the first delete,insert,or updates
                                    If acTransTS(lRow).Signature = SignatureFormat.mmSigPartial Then
                                        If Left$(UCase$(String_parse(acTransTS(lRow).Sql, " ", 1, 1)), 6) = "INSERT" Then
                                            lStart = InStr(1, UCase$(acTransTS(lRow).Sql), ")")
                                            lUOW = Len(Trim$(acTransTS(lRow).Sql))
                                            If lStart > 0 And lUOW > 0 And lUOW > lStart Then
                                                sHold = Left$(acTransTS(lRow).Sql, lStart - 1) & ",created_by,modified_by,modify_timestamp " & Mid$(acTransTS(lRow).Sql, lStart, lUOW - lStart) & "," & mcMisc.User & "," & mcMisc.User & ",getdate())"
                                                acTransTS(lRow).Sql = sHold
                                            End If
                                        ElseIf Left$(UCase$(String_parse(acTransTS(lRow).Sql, " ", 1, 1)), 6) = "UPDATE" Then
                                            lStart = (InStr(1, UCase$(acTransTS(lRow).Sql), " WHERE "))
                                            lValue = (InStr(1, UCase$(acTransTS(lRow).Sql), " FROM "))
                                            lCount = (InStr(1, UCase$(acTransTS(lRow).Sql), " IN "))
                                            If lStart > 0 And lValue = 0 Then
                                                acTransTS(lRow).Sql = Left$(acTransTS(lRow).Sql, lStart - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid$(acTransTS(lRow).Sql, lStart, Len(acTransTS(lRow).Sql) - lStart + 1)
                                            ElseIf lValue > 0 And lCount = 0 Then
                                                If DBMS = DBMSList.ngOracle Then
                                                    lUOW = (InStr(1, UCase$(acTransTS(lRow).Sql), " = (SELECT "))
                                                    acTransTS(lRow).Sql = Left$(acTransTS(lRow).Sql, lUOW - 2) & _
                                                        ", modified_by, modify_timestamp) " & Mid$(acTransTS(lRow).Sql, lUOW, lValue - lUOW) & _
                                                        ", " & mcMisc.User & ", getdate()" & _
                                                        Mid$(acTransTS(lRow).Sql, lValue, Len(acTransTS(lRow).Sql) - lValue + 1)
                                                Else
                                                    acTransTS(lRow).Sql = Left$(acTransTS(lRow).Sql, lValue - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid$(acTransTS(lRow).Sql, lValue, Len(acTransTS(lRow).Sql) - lValue + 1)
                                                End If
                                            ElseIf lCount > 0 Then
                                                acTransTS(lRow).Sql = Left$(acTransTS(lRow).Sql, lStart - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid$(acTransTS(lRow).Sql, lStart, Len(acTransTS(lRow).Sql) - lStart + 1)
                                            End If
                                        End If
                                    ElseIf acTransTS(lRow).Signature = SignatureFormat.mmSigFull Then
                                        If Left$(UCase$(String_parse(acTransTS(lRow).Sql, " ", 1, 1)), 6) = "INSERT" Then
                                            lStart = InStr(1, UCase$(acTransTS(lRow).Sql), ")")
                                            lUOW = Len(Trim$(acTransTS(lRow).Sql))
                                            If lStart > 0 And lUOW > 0 And lUOW > lStart Then
                                                sHold = Left$(acTransTS(lRow).Sql, lStart - 1) & ",created_by,create_timestamp,modified_by,modify_timestamp " & Mid$(acTransTS(lRow).Sql, lStart, lUOW - lStart) & "," & mcMisc.User & ",getdate()," & mcMisc.User & ",getdate())"
                                                acTransTS(lRow).Sql = sHold
                                            End If
                                        ElseIf Left$(UCase$(String_parse(acTransTS(lRow).Sql, " ", 1, 1)), 6) = "UPDATE" Then
                                            lStart = (InStr(1, UCase$(acTransTS(lRow).Sql), " WHERE "))
                                            lValue = (InStr(1, UCase$(acTransTS(lRow).Sql), " FROM "))
                                            lCount = (InStr(1, UCase$(acTransTS(lRow).Sql), " IN "))
                                            If lStart > 0 And lValue = 0 Then
                                                acTransTS(lRow).Sql = Left$(acTransTS(lRow).Sql, lStart - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=GETDATE()" & Mid$(acTransTS(lRow).Sql, lStart, Len(acTransTS(lRow).Sql) - lStart + 1)
                                            ElseIf lValue > 0 And lCount = 0 Then
                                                acTransTS(lRow).Sql = Left$(acTransTS(lRow).Sql, lValue - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid$(acTransTS(lRow).Sql, lValue, Len(acTransTS(lRow).Sql) - lValue + 1)
                                            ElseIf lCount > 0 Then
                                                acTransTS(lRow).Sql = Left$(acTransTS(lRow).Sql, lStart - 1) & ",modified_by=" & mcMisc.User & ",modify_timestamp=getdate()" & Mid$(acTransTS(lRow).Sql, lStart, Len(acTransTS(lRow).Sql) - lStart + 1)
                                            End If
                                        End If

                                    End If
                                    lStartRow = lRow
                                End If
                                sCmd = Trim$(UCase$(acTransTS(lRow).Sql))
                                Try
                                    If acTransTS(lRow).Procedure.ProcedureName = String.Empty Then
                                        lReturn = DBExecDirect(hstmt, acTransTS(lRow).Sql, "DBExecManyTS SQlExecDirect acTransTS(" & Trim$(Str$(lRow)) & ").SQL = " & acTransTS(lRow).Sql)

                                        If Me.mDbCommand.CommandType = CommandType.Text Then
                                            Me.mDbCommand.Prepare()
                                        End If
                                        Me.mDbCommand.Transaction = CType(Me.mDbTransaction, SqlTransaction)
                                        acTransTS(lRow).Rows = Me.mDbCommand.ExecuteNonQuery()
                                        LogDBInfo(Nothing)
                                        If lReturn = -1 And InStr(1, "UPDATE,INSERT,DELETE", Left$(String_parse(sCmd, " ", 1, 1), 6)) > 0 Then
                                            If Not Me.mDbReader Is Nothing Then
                                                acTransTS(lRow).Rows = DBRowCount(hstmt)
                                            End If
                                        Else
                                            acTransTS(lRow).Rows = 0
                                        End If

                                    Else
                                        Me.mDbCommand.Transaction = CType(Me.mDbTransaction, SqlTransaction)
                                        lReturn = DBExecStoredProcedure(hstmt, acTransTS(lRow).Procedure, False)
                                    End If

                                Catch ex As SqlClient.SqlException
                                    If Not bThrowEx Then
                                        Me.msSaveLastSQL = mDbCommand.CommandText
                                        mcMisc.LastSQL = Me.msSaveLastSQL
                                        mcMisc.LastSQLError = ex.Message
                                        LogDBError(ex, Nothing)
                                        lReturn = DBDescribeErrorCode(ex.Number)
                                    Else
                                        lReturn = 0
                                        Throw
                                    End If
                                Catch ex As Exception
                                    If Not bThrowEx Then
                                        Me.msSaveLastSQL = mDbCommand.CommandText
                                        mcMisc.LastSQL = Me.msSaveLastSQL
                                        mcMisc.LastSQLError = ex.Message
                                        mcMisc.ShowMessageBox((ex.Message), MsgBoxStyle.OkOnly, "")
                                        LogDBError(ex, Nothing)
                                        lReturn = 0
                                    Else
                                        lReturn = 0
                                        Throw
                                    End If
                                End Try

                                bNoCommitTrans = False
                            ElseIf lReturn <> -1 Then
                                Exit For
                            End If
                        ElseIf lReturn <> -1 Then
                            Exit For
                        End If
                    Next lRow
                    If lReturn = 1205 Then
                        bDoResubmit = True
                        lErrorChecklMMsg = lRow - 1
                    Else
                        bDoResubmit = False
                    End If
                    Try
                        If lReturn = -1 Then
                            miLastExecManyErrorIndex = 0 'RESET LAST EXECMANY ERROR INDEX IF SUCESSFUL
                            If Not bNoCommitTrans Then
                                lRetval = -1
                                If Me.mDbTransaction IsNot Nothing AndAlso Me.mDbTransaction.Connection IsNot Nothing Then
                                    Me.mDbTransaction.Commit()
                                End If
                            End If
                        Else
                            lRetval = -1
                            Me.mDbTransaction.Rollback()
                        End If
                        Me.mDbTransaction.Dispose()
                        Me.mDbTransaction = Nothing
                    Catch
                        lRetval = 0
                    End Try

                    If lRetval <> -1 Then lReturn = lRetval
                    macConstants(Me.meConnectionID).Hstmt = 0

                End If
                mcMisc.SuppressMessageBox = False
                If bShowStatus = True AndAlso Not mcMisc.SilentMode Then
                    mcFloatingStatus.StopFloating()
                End If
                If Not bDoResubmit Then
                    Exit For
                End If
            Next iBeginDeadLock
            If iBeginDeadLock > 1 Then
                If lReturn = -1 Then
                    miLastExecManyErrorIndex = 0 'RESET LAST EXECMANY ERROR INDEX IF SUCESSFUL
                    lReturn1 = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBExecManyTS: Successful resubmission of deadlocked transaction set after " & Trim$(Str$(iBeginDeadLock - 1)) & " failed attempt(s).  SQL(" & CStr(lErrorChecklMMsg) & ") = " & acTransTS(lErrorChecklMMsg).Sql)
                Else
                    lReturn1 = mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBExecManyTS: Failed resubmission of deadlocked transaction set after " & Trim$(Str$(iBeginDeadLock - 1)) & " failed attempt(s).  SQL(" & CStr(lErrorChecklMMsg) & ") = " & acTransTS(lErrorChecklMMsg).Sql)
                End If
            End If

        Catch ex As Exception
            If (Not bThrowEx) Then
                LogDBError(ex, Nothing)
                mcMisc.MMErrorMsg(Err(), TypeName(Me), "DBExecManyTS")
            Else
                lReturn = 0
                Throw ex
            End If
        Finally
            If Not Me.mDbTransaction Is Nothing AndAlso Not Me.mDbTransaction.Connection Is Nothing Then
                lReturn = 0
                Try
                    If Not Me.mDbReader Is Nothing AndAlso Not Me.mDbReader.IsClosed Then
                        Me.mDbReader.Close()
                    End If
                    Me.mDbTransaction.Rollback()
                Catch
                    Try
                        If Not Me.mDbReader Is Nothing Then Me.mDbReader.Close()
                        Me.mDbTransaction.Rollback()
                    Catch
                    End Try
                End Try
            End If
            If bLockTaken Then
                Monitor.Exit(mobjLock)
            End If
            DBMousePointer(False, lError)
            cRowTS = Nothing
            mcMisc.SuppressMessageBox = bPrevSuppressMessageBox
            CloseConnection()
            DBExecManyTS = lReturn
        End Try
    End Function

#End Region

End Class
