' Generates, stores and formats practice-scoped sequence numbers held in the system_counters
' table, reads ODBC column data in chunks, and wraps the Win32 calls for the temp and Windows
' directories. DBCounter is the entry point: for each counter type it runs one of five modes,
' using the shared helpers to build a Select or Update transaction, to check that the counter row
' exists, and then to either execute the update or return its SQL. Callers are expected to get the
' next value and then send it back in update mode on the same instance. For the appointment, ICS
' batch and ICS document counters, the modify_timestamp read during GetNext is kept in instance
' fields, and the later update's where clause depends on it. DBGetData calls SQLGetData
' repeatedly, joining text chunks or writing binary chunks to a file from GetTempFile.
Imports System.Data.Odbc
Imports System.Math
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Shared
Imports GalraNo.Shared.Crypto
Imports GalraNo.Core
Imports System.IO
Imports System.Runtime.Remoting
Imports System.Security
Imports Microsoft.VisualBasic.Compatibility

Imports GalraNo.Data

Partial Public Class NGEPMCDBODBCAPI
#Region "NGEPMCDB Interface"
    Implements INGEPMCDB


#Region "Fields"

#End Region

#Region "Base Methods"

#Region "Constants"
#End Region

    ''' <summary>
    ''' Returns a string whose meaning depends on sMode. GetNext returns the sequence built from the
    ''' stored last_generated value. GetUpdatesSQL returns either the execution result code
    ''' (bExecFlag True) or the generated Update SQL (bExecFlag False). Display, Database and Print
    ''' return the caller's value reformatted. Precondition failures return an empty string. A
    ''' missing counter row, or a type/mode pair with no matching case, leaves the initial "-1".
    ''' </summary>
    Public Function DBCounter(ByVal eType As CounterType, ByVal sMode As CounterMode, Optional ByVal sUpdateValue As String = "", Optional ByRef bExecFlag As Boolean = False) As String Implements INGEPMCDB.DBCounter
        ' The check below only tests the combined length. For example, SiteID "" with PracticeID
        ' "1234567" passes it and is caught by the blank test after it.
        Dim sSiteID As String   'Combined Site and Practice ID, must be 7 characters long

        ' This default survives to the caller when DBCounterCheckError exits early. That lets
        ' callers tell a missing system_counters row ("-1") from bad input (empty string).
        DBCounter = "-1"
        Dim cTrans As New MITAREXTransType
        Dim vParams(0) As Object
        Dim lReturn As Short, lCurrentCounter As Short
        Dim sTimeStamp As String = String.Empty


        ' Any runtime error, including CShort overflow or a non-numeric sUpdateValue in GetNext
        ' mode, jumps to DBCounter_Error and is passed to RaiseError.
        On Error GoTo DBCounter_Error

        ' Trimming happens before the emptiness tests, so a value made only of spaces counts as
        ' empty in every mode.
        sUpdateValue = Trim$(sUpdateValue)

        'Ensure that the combined length of Site and PracticeID is 7 characters
        sSiteID = mcMisc.SiteID & mcMisc.PracticeID
        If Len(sSiteID) <> 7 Then
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBCounter - Error: The length of Site ID + Practice ID is not equal to 7 characters." & Constants.vbCrLf & Constants.vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, NAME)
            DBCounter = String.Empty

            Exit Function
        End If

        If mcMisc.SiteID = String.Empty Or mcMisc.PracticeID = String.Empty Then
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBCounter - Error: Practice ID and/or Site ID is blank." & Constants.vbCrLf & Constants.vbCrLf & _
                                  mcMisc.ErrorContactMsg, _
                                  MsgBoxStyle.Exclamation, _
                                  NAME)

            DBCounter = String.Empty

            Exit Function
        End If


        ' This first pass only checks sUpdateValue per mode. The actual work per counter type
        ' happens in the second Select Case.
        Select Case sMode
            Case CounterMode.ngCounterModeGetNext
                If sUpdateValue = String.Empty Then
                    ' With no update value, GetNext passes 1 to CounterSequence. Otherwise the
                    ' caller's number is used, and it must fit a Short (up to 32767).
                    lCurrentCounter = 1
                Else
                    ' A value such as "40000" overflows Short here and raises an error instead of
                    ' returning a counter.
                    lCurrentCounter = CShort(sUpdateValue)
                End If

            ' Update mode has nothing to write without a value, so it refuses and returns an empty
            ' string rather than issuing an Update.
            Case CounterMode.ngCounterModeGetUpdatesSQL
                If sUpdateValue = String.Empty Then
                    mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBCounter - Update Value is required for Update SQL Mode.", MsgBoxStyle.Exclamation, NAME)

                    DBCounter = String.Empty

                    Exit Function
                End If

            ' In the formatting modes an empty value is returned unchanged as an empty string, and
            ' DBFormat is never called.
            Case CounterMode.ngCounterModeDisplay, CounterMode.ngCounterModePrint, CounterMode.ngCounterModeDatabase
                'Return the table value without increment
                If sUpdateValue = String.Empty Then
                    DBCounter = String.Empty

                    Exit Function
                End If

        End Select

        Select Case eType
            Case CounterType.ngCounterEncounterInvoice
                Select Case sMode
                    Case CounterMode.ngCounterModeGetNext
                        ' The Select reads last_generated into Vars(1) and modify_timestamp into
                        ' Vars(2), in the order set by DBCounterSharedtTransSelect. The counter
                        ' row is chosen only by counter_type.
                        Call DBCounterSharedtTransSelect(cTrans)
                        cTrans.Where = "where counter_type = 'invoice'"
                        lReturn = mcMisc.Process(DBTransSingle(vParams, cTrans))

                        ' Rows is checked rather than lReturn, so a query that runs but finds no
                        ' invoice row shows a message and leaves "-1".
                        If DBCounterCheckError(cTrans.Rows, "Encounter/Invoice number") Then
                            Exit Function
                        End If

                        DBCounter = cTrans.Vars(1)

                        ' The stored last_generated value is passed to CounterSequence with length
                        ' 16, the site ID and the requested count. Invoices, medical records and
                        ' accounts pass True as the third argument; the other counters pass False.
                        DBCounter = CounterSequence(DBCounter, 16, True, lCurrentCounter, sSiteID)
                        Exit Function

                    Case CounterMode.ngCounterModeGetUpdatesSQL
                        Call DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                        ' Only the last 9 characters are saved to last_generated. For example, an
                        ' update value of "ABCDEFG000000123" stores "000000123".
                        cTrans.Vars(1) = Right(sUpdateValue, 9)
                        cTrans.Where = "where counter_type = 'invoice'"
                        ' The helper fills DBCounter with the result code or the SQL text,
                        ' matching the GenSQL setting chosen from bExecFlag.
                        Call DBCounterProcesstTransUpdate(vParams, cTrans, bExecFlag, DBCounter)
                        Exit Function

                    Case CounterMode.ngCounterModeDisplay
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
                        Exit Function

                    Case CounterMode.ngCounterModeDatabase
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
                        Exit Function

                    Case CounterMode.ngCounterModePrint
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
                        Exit Function
                End Select
            Case CounterType.ngCounterMedRec
                Select Case sMode
                    Case CounterMode.ngCounterModeGetNext
                        Call DBCounterSharedtTransSelect(cTrans)
                        cTrans.Where = "where counter_type = 'med_rec'"
                        lReturn = mcMisc.Process(DBTransSingle(vParams, cTrans))

                        If DBCounterCheckError(cTrans.Rows, "Medical Record number") Then
                            Exit Function
                        End If

                        DBCounter = cTrans.Vars(1)

                        DBCounter = CounterSequence(DBCounter, 16, True, lCurrentCounter, sSiteID)
                        Exit Function

                    Case CounterMode.ngCounterModeGetUpdatesSQL
                        Call DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                        cTrans.Vars(1) = Right(sUpdateValue, 9)
                        cTrans.Where = "where counter_type = 'med_rec'"
                        Call DBCounterProcesstTransUpdate(vParams, cTrans, bExecFlag, DBCounter)
                        Exit Function

                    Case CounterMode.ngCounterModeDisplay
                        ' When practice preference 1620 is "C" or "D", medical record numbers are
                        ' shown as their raw last 9 characters. Any other setting uses the
                        ' standard counter display format.
                        If GetPracticePref(1620, False) = "C" Or GetPracticePref(1620, False) = "D" Then
                            DBCounter = Right(sUpdateValue, 9)
                        Else
                            DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
                        End If
                        Exit Function

                    Case CounterMode.ngCounterModeDatabase
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
                        Exit Function

                    Case CounterMode.ngCounterModePrint
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
                        Exit Function
                End Select

            Case CounterType.ngCounterApptNbr
                Select Case sMode

                    Case CounterMode.ngCounterModeGetNext
                        ' Now is stored first, so the field holds the current time if the select
                        ' fails or finds no row. When a row is found, the row's modify_timestamp
                        ' overwrites it on the following lines.
                        Me.msApptNbrLastModified = Now
                        Call DBCounterSharedtTransSelect(cTrans)
                        cTrans.Where = "where counter_type = 'appt_nbr'"
                        lReturn = mcMisc.Process(DBTransSingle(vParams, cTrans))

                        If DBCounterCheckError(cTrans.Rows, "Appt Nbr") Then Exit Function

                        DBCounter = cTrans.Vars(1)
                        ' This saved timestamp is what the later GetUpdatesSQL call matches
                        ' against. Calling update mode on a different instance, or without a prior
                        ' GetNext, matches on whatever this field holds at that point.
                        Me.msApptNbrLastModified = cTrans.Vars(2)

                        DBCounter = CounterSequence(DBCounter, 16, False, lCurrentCounter, sSiteID)
                        Exit Function

                    Case CounterMode.ngCounterModeGetUpdatesSQL
                        Call DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                        cTrans.Vars(1) = Right(sUpdateValue, 9)
                        ' Oracle needs the stored text converted with TO_TIMESTAMP and an explicit
                        ' format that includes fractional seconds. Other databases get a quoted
                        ' literal with any apostrophes doubled.
                        If meDBMS = DBMSList.ngOracle Then
                            sTimeStamp = "TO_TIMESTAMP(" + FormatQuotesBase(Me.msApptNbrLastModified, TransTypeFormat.mmFormatBlanktoNull) + ",'YYYY-MM-DD HH24:MI:SS.FF9')"
                        Else
                            sTimeStamp = "'" + Replace(Me.msApptNbrLastModified, "'", "''") + "'"
                        End If
                        ' Adding modify_timestamp makes this an optimistic update. It changes the
                        ' row only if nobody has modified the counter since this instance read it.
                        cTrans.Where = "where counter_type = 'appt_nbr' and modify_timestamp=" + sTimeStamp

                        Call DBCounterProcesstTransUpdate(vParams, cTrans, bExecFlag, DBCounter)
                        ' The zero-row test only applies when the update was executed here. In
                        ' SQL-generation mode the caller runs the statement and has to check the
                        ' affected rows itself.
                        If bExecFlag AndAlso cTrans.Rows = 0 Then
                            'if this is 0, the modify_timestamp for the counter record has been updated by another user.
                            DBCounter = CStr(9)
                        End If

                        Exit Function

                    Case CounterMode.ngCounterModeDisplay
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
                        Exit Function

                    Case CounterMode.ngCounterModeDatabase
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
                        Exit Function

                    Case CounterMode.ngCounterModePrint
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
                        Exit Function
                End Select
            Case CounterType.ngCounterICSBatchNbr
                Select Case sMode

                    Case CounterMode.ngCounterModeGetNext
                        ' Same read-then-conditional-update pattern as the appointment counter,
                        ' but with its own timestamp field. Batch and appointment numbers can
                        ' therefore be taken on one instance without overwriting each other's
                        ' timestamps.
                        Me.msBatchNbrLastModified = Now
                        Call DBCounterSharedtTransSelect(cTrans)
                        cTrans.Where = "where counter_type = 'ics_batch_nbr'"
                        lReturn = mcMisc.Process(DBTransSingle(vParams, cTrans))

                        If DBCounterCheckError(cTrans.Rows, "ICS Batch number") Then Exit Function

                        DBCounter = cTrans.Vars(1)
                        Me.msBatchNbrLastModified = cTrans.Vars(2)

                        DBCounter = CounterSequence(DBCounter, 16, False, lCurrentCounter, sSiteID)
                        Exit Function

                    Case CounterMode.ngCounterModeGetUpdatesSQL
                        Call DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                        cTrans.Vars(1) = Right(sUpdateValue, 9)
                        ' Same per-database timestamp literal as the appointment counter, built
                        ' from the batch counter's saved timestamp.
                        If meDBMS = DBMSList.ngOracle Then
                            sTimeStamp = "TO_TIMESTAMP(" + FormatQuotesBase(Me.msBatchNbrLastModified, TransTypeFormat.mmFormatBlanktoNull) + ",'YYYY-MM-DD HH24:MI:SS.FF9')"
                        Else
                            sTimeStamp = "'" + Replace(Me.msBatchNbrLastModified, "'", "''") + "'"
                        End If
                        cTrans.Where = "where counter_type = 'ics_batch_nbr' and modify_timestamp=" + sTimeStamp

                        Call DBCounterProcesstTransUpdate(vParams, cTrans, bExecFlag, DBCounter)
                        If bExecFlag AndAlso cTrans.Rows = 0 Then
                            'if this is 0, the modify_timestamp for the counter record has been updated by another user.
                            DBCounter = CStr(9)
                        End If

                        Exit Function

                    Case CounterMode.ngCounterModeDisplay
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
                        Exit Function

                    Case CounterMode.ngCounterModeDatabase
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
                        Exit Function

                    Case CounterMode.ngCounterModePrint
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
                        Exit Function
                End Select
            Case CounterType.ngCounterICSDocumentNbr
                Select Case sMode

                    Case CounterMode.ngCounterModeGetNext
                        ' The document counter keeps its own saved timestamp for the same
                        ' optimistic check in update mode.
                        Me.msDocumentNbrLastModified = Now
                        Call DBCounterSharedtTransSelect(cTrans)
                        cTrans.Where = "where counter_type = 'ics_doc_nbr'"
                        lReturn = mcMisc.Process(DBTransSingle(vParams, cTrans))

                        If DBCounterCheckError(cTrans.Rows, "ICS Document number") Then Exit Function

                        DBCounter = cTrans.Vars(1)
                        Me.msDocumentNbrLastModified = cTrans.Vars(2)

                        DBCounter = CounterSequence(DBCounter, 16, False, lCurrentCounter, sSiteID)
                        Exit Function

                    Case CounterMode.ngCounterModeGetUpdatesSQL
                        Call DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                        cTrans.Vars(1) = Right(sUpdateValue, 9)
                        If meDBMS = DBMSList.ngOracle Then
                            sTimeStamp = "TO_TIMESTAMP(" + FormatQuotesBase(Me.msDocumentNbrLastModified, TransTypeFormat.mmFormatBlanktoNull) + ",'YYYY-MM-DD HH24:MI:SS.FF9')"
                        Else
                            sTimeStamp = "'" + Replace(Me.msDocumentNbrLastModified, "'", "''") + "'"
                        End If
                        cTrans.Where = "where counter_type = 'ics_doc_nbr' and modify_timestamp=" + sTimeStamp

                        Call DBCounterProcesstTransUpdate(vParams, cTrans, bExecFlag, DBCounter)
                        ' Rows of zero after an executed update means the row's modify_timestamp
                        ' no longer matches the one saved by GetNext.
                        If bExecFlag AndAlso cTrans.Rows = 0 Then
                            'if this is 0, the modify_timestamp for the counter record has been updated by another user.
                            DBCounter = CStr(9)
                        End If

                        Exit Function

                    Case CounterMode.ngCounterModeDisplay
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
                        Exit Function

                    Case CounterMode.ngCounterModeDatabase
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
                        Exit Function

                    Case CounterMode.ngCounterModePrint
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
                        Exit Function
                End Select

            Case CounterType.ngCounterAccount
                Select Case sMode
                    Case CounterMode.ngCounterModeGetNext
                        Call DBCounterSharedtTransSelect(cTrans)
                        cTrans.Where = "where counter_type = 'account'"
                        lReturn = mcMisc.Process(DBTransSingle(vParams, cTrans))

                        If DBCounterCheckError(cTrans.Rows, "Account number") Then
                            Exit Function
                        End If

                        DBCounter = cTrans.Vars(1)

                        ' Account numbers follow the invoice pattern: no timestamp tracking, and
                        ' the update matches on counter_type alone.
                        DBCounter = CounterSequence(DBCounter, 16, True, lCurrentCounter, sSiteID)
                        Exit Function

                    Case CounterMode.ngCounterModeGetUpdatesSQL
                        Call DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                        cTrans.Vars(1) = Right(sUpdateValue, 9)
                        cTrans.Where = "where counter_type = 'account'"
                        Call DBCounterProcesstTransUpdate(vParams, cTrans, bExecFlag, DBCounter)
                        Exit Function

                    Case CounterMode.ngCounterModeDisplay
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, True)
                        Exit Function

                    Case CounterMode.ngCounterModeDatabase
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounter, False)
                        Exit Function

                    Case CounterMode.ngCounterModePrint
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterPrint, True)
                        Exit Function
                End Select

            Case CounterType.ngCounterGrpCnrlNbr
                Select Case sMode
                    Case CounterMode.ngCounterModeGetNext
                        Call DBCounterSharedtTransSelect(cTrans)
                        cTrans.Where = "where counter_type = 'grpctlnbr'"
                        lReturn = mcMisc.Process(DBTransSingle(vParams, cTrans))
                        lReturn = 4135

                        If DBCounterCheckError(cTrans.Rows, "Group control number") Then Exit Function

                        DBCounter = cTrans.Vars(1)

                        ' There is no Exit Function in this branch, so control runs on through the
                        ' End Select into DBCounter_Exit. The result is the same as in the
                        ' branches that exit directly.
                        DBCounter = CounterSequence(DBCounter, 16, False, lCurrentCounter, sSiteID)

                        'Only numerical characters are allowed in Group Control numbers
                        DBCounter = DBFormat(DBCounter, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)

                    Case CounterMode.ngCounterModeGetUpdatesSQL
                        Call DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                        ' Unlike the invoice, record, account and ICS counters, the whole value is
                        ' stored, not just its last 9 characters.
                        cTrans.Vars(1) = sUpdateValue
                        cTrans.Where = "where counter_type = 'grpctlnbr'"
                        Call DBCounterProcesstTransUpdate(vParams, cTrans, bExecFlag, DBCounter)

                    Case CounterMode.ngCounterModeDisplay
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)

                    Case CounterMode.ngCounterModeDatabase
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, False)

                    Case CounterMode.ngCounterModePrint
                        'grpctlnbr must be printed with mmFormatCounterGrpCtlNbr, not mmFormatCounterPrint
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatCounterGrpCtlNbr, True)
                End Select

            Case CounterType.ngCounterClaimIdNbr
                Select Case sMode
                    Case CounterMode.ngCounterModeGetNext
                        Call DBCounterSharedtTransSelect(cTrans)
                        cTrans.Where = "where counter_type = 'claim_id_nbr'"
                        lReturn = mcMisc.Process(DBTransSingle(vParams, cTrans))

                        If DBCounterCheckError(cTrans.Rows, "claim ID number") Then Exit Function

                        DBCounter = cTrans.Vars(1)

                        ' Claim ID numbers are generated like group control numbers, but they are
                        ' formatted as plain text in the display, database and print modes.
                        DBCounter = CounterSequence(DBCounter, 16, False, lCurrentCounter, sSiteID)
                        Exit Function

                    Case CounterMode.ngCounterModeGetUpdatesSQL
                        Call DBCounterSharedtTransUpdate(cTrans, bExecFlag)
                        ' The full claim ID value is written to last_generated without truncation.
                        cTrans.Vars(1) = sUpdateValue
                        cTrans.Where = "where counter_type = 'claim_id_nbr'"
                        Call DBCounterProcesstTransUpdate(vParams, cTrans, bExecFlag, DBCounter)
                        Exit Function

                    Case CounterMode.ngCounterModeDisplay
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, True)
                        Exit Function

                    Case CounterMode.ngCounterModeDatabase
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, False)
                        Exit Function

                    Case CounterMode.ngCounterModePrint
                        DBCounter = DBFormat(sUpdateValue, TransTypeFormat.mmFormatText, True)
                        Exit Function
                End Select
        End Select


' Reached only by falling through the Select cases. The local transaction and parameter array are
' released before returning.
DBCounter_Exit:
        cTrans = Nothing
        Array.Clear(vParams, 0, vParams.Length)
        vParams = Nothing
        Exit Function


DBCounter_Error:
        Call RaiseError(Err)
    End Function
#Region "Shared Code DBCounter"
    ''' <summary>
    ''' Prepares an Update of system_counters.last_generated. GenSQL is the inverse of bExecFlag, so
    ''' the transaction is either run against the database or only turned into SQL text for the
    ''' caller.
    ''' </summary>
    Private Sub DBCounterSharedtTransUpdate(ByRef cTrans As MITAREXTransType, ByVal bExecFlag As Boolean)
        With cTrans
            .Init()
            .Trans = "Update"
            .Table = "system_counters"
            .VarColumns = "last_generated"
            ' Must stay consistent with DBCounterProcesstTransUpdate, which reads cTrans.Sql only
            ' when bExecFlag is False.
            .GenSQL = Not bExecFlag
            .Signature = SignatureFormat.mmSigFull
        End With
    End Sub

    ''' <summary>
    ''' Init clears any earlier state, so the same cTrans can be reused. Column order here sets
    ''' Vars(1) to last_generated and Vars(2) to modify_timestamp, which DBCounter relies on.
    ''' </summary>
    Private Sub DBCounterSharedtTransSelect(ByRef cTrans As MITAREXTransType)
        With cTrans
            .Init()
            .Trans = "Select"
            .Table = "system_counters"
            .VarColumns = "last_generated,modify_timestamp"
        End With
    End Sub

    ''' <summary>
    ''' Returns True, after telling the user which counter and practice are missing, when the select
    ''' matched no row. Callers then exit and keep their current return value.
    ''' </summary>
    Private Function DBCounterCheckError(ByVal lRows As Integer, ByVal sCounterType As String) As Boolean
        If lRows = 0 Then
            mcMisc.ShowMessageBox("The " & sCounterType & " counter for practice " & _
                                  mcMisc.PracticeID & " is missing from system_counters." & _
                                  Constants.vbCrLf & Constants.vbCrLf & _
                                  mcMisc.ErrorContactMsg, _
                                  MsgBoxStyle.Exclamation, _
                                  NAME)
            DBCounterCheckError = True
        Else
            DBCounterCheckError = False
        End If
    End Function

    ''' <summary>
    ''' Runs the prepared transaction in both cases. With bExecFlag True the Short result code is
    ''' converted to a string; otherwise the SQL text produced under GenSQL is returned.
    ''' </summary>
    Private Sub DBCounterProcesstTransUpdate(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, ByVal bExecFlag As Boolean, ByRef sCounter As String)
        Dim lReturn As Short

        lReturn = mcMisc.Process(DBTransSingle(oTrans, cTrans))

        If bExecFlag Then
            sCounter = lReturn
        Else
            sCounter = cTrans.Sql
        End If
    End Sub
#End Region

    'Includes fix for SQLAPI bug where too many 0 (NULL) characters were returned at the end.
    Private Function DBGetData(ByVal lHstmt As Integer, ByRef sTempVal As String, ByVal iCol As Short, ByVal iFormat As Short, Optional ByRef abBinOut As Object = Nothing) As Short
        ' Reads one column of the current row. Text is returned in sTempVal; image or binary data
        ' is written to a temp file whose path goes into sTempVal. The final SQLGetData code is
        ' returned, normally SQL_NO_DATA once the column is fully read.
        Dim lBufferLen As Integer
        Dim lReturn As Short
        Dim lCheckLength As Integer
        Dim sBuffer As String = String.Empty
        Dim iDataFileNbr As Short
        Dim sBinDataFile As String = String.Empty
        Dim iNullPos As Short
        Dim bNew As Boolean

        'Note: SQLGetData does not return values longer than MAXBUFFLEN per call
        lBufferLen = 4096
        ' Starting at 0 (SQL_SUCCESS) lets each loop enter at least once. The loops keep going
        ' while SQLGetData returns 0 or 1 (SQL_SUCCESS_WITH_INFO).
        lReturn = 0

        ' sTempVal is built up chunk by chunk, so it is cleared first. Otherwise a value passed in
        ' ByRef would be prepended to the result.
        sTempVal = String.Empty

        Select Case iFormat
            Case TransTypeFormat.mmFormatText
                'Fetch data for char and varchar columns using SQLGetData
                Do While (lReturn = 0) Or (lReturn = 1)
                    ' A fresh null-filled buffer on every call ensures that any leftover
                    ' characters past the new data are nulls, which the null search below depends
                    ' on.
                    sBuffer = New String(Chr(0), lBufferLen)
                    lReturn = SQLGetData(lHstmt, iCol, SQL_CHAR, sBuffer, lBufferLen, lCheckLength)

                    ' An indicator of 4096 or more means the value was truncated, so only 4095
                    ' characters are kept and the last slot is left for the terminator. For
                    ' example, a 5000-character value gives 4095 characters, then 905 characters
                    ' cut at the first null, then SQL_NO_DATA ends the loop.
                    If lCheckLength >= 4096 Then
                        sTempVal = sTempVal & Left(sBuffer, 4095)
                    ElseIf (lCheckLength > 0) Or (lCheckLength = -4) Then
                        iNullPos = InStr(sBuffer, Chr(0))
                        If iNullPos > 0 Then
                            sTempVal = sTempVal & Left(sBuffer, iNullPos - 1)
                        Else
                            sTempVal = sTempVal & sBuffer
                        End If
                    End If
                Loop
            Case TransTypeFormat.mmFormatImage, TransTypeFormat.mmFormatVBBinary
                ' bNew is set here but never read in this function.
                bNew = True

                'Create a file to store the binary data
                iDataFileNbr = FreeFile()
                sBinDataFile = GetTempFile()
                FileOpen(iDataFileNbr, sBinDataFile, OpenMode.Binary, OpenAccess.Write)

                ' Binary chunks have no terminator. A return of 1 means the whole buffer is full
                ' data; a return of 0 means only lCheckLength bytes of the last chunk are valid.
                Do While (lReturn = 0) Or (lReturn = 1)
                    sBuffer = New String(Chr(0), lBufferLen)
                    lReturn = SQLGetData(lHstmt, iCol, SQL_BINARY, sBuffer, lBufferLen, lCheckLength)

                    If lReturn = 1 Then
                        ' Left to the full buffer length keeps all 4096 characters. For a
                        ' 5000-byte value this writes 4096, then the final call writes the
                        ' remaining 904.
                        sBuffer = Left(sBuffer, lBufferLen)
                        FilePut(iDataFileNbr, sBuffer)

                        'If last chunk is not null, trim to check_length and add to end of file
                    ElseIf (lReturn = 0) Then
                        ' A final chunk with length 0 or a null indicator (-1) writes nothing,
                        ' which leaves an empty file for empty or null values.
                        If (lCheckLength > 0) Then
                            sBuffer = Left(sBuffer, lCheckLength)

                            FilePut(iDataFileNbr, sBuffer)
                        End If
                    End If
                Loop

                ' The file is closed before its path is returned, so the caller can reopen it, for
                ' example through ReadBinaryFromFile.
                FileClose(iDataFileNbr)

                sTempVal = sBinDataFile
        End Select

        DBGetData = lReturn

    End Function

#End Region

#Region "Support functions"

    ''' <summary>
    ''' Returns the Win32 temp directory with the buffer cut at its first null character and
    ''' trimmed. It gives the same result as GetTempDir.
    ''' </summary>
    Public Function GetTempFilePath() As String Implements INGEPMCDB.GetTempFilePath
        Dim Res As Integer
        Dim Buffer As New Compatibility.VB6.FixedLengthString(255)
        Res = GetTempPath(255, Buffer.Value)

        GetTempFilePath = Trim(Left$(Buffer.Value, InStr(Buffer.Value, Chr(0)) - 1))

    End Function

    ''' <summary>
    ''' GetTempFileName with a unique value of 0 creates an empty file with a new name in the temp
    ''' directory. The returned path therefore already exists on disk.
    ''' </summary>
    Public Function GetTempFile() As String Implements INGEPMCDB.GetTempFile
        Dim Res As Integer
        Dim Buffer As New Compatibility.VB6.FixedLengthString(255)
        Dim Buffer2 As New Compatibility.VB6.FixedLengthString(255)


        Res = GetTempPath(255, Buffer2.Value)

        Res = GetTempFileName(Buffer2.Value, ngNonCacheTempFilePrefix, 0, Buffer.Value)

        GetTempFile = Trim(Left$(Buffer.Value, InStr(Buffer.Value, Chr(0)) - 1))

    End Function

    Public Function GetTempDir() As String Implements INGEPMCDB.GetTempDir
        Dim Res As Integer
        Dim Buffer As New Compatibility.VB6.FixedLengthString(255)

        Res = GetTempPath(255, Buffer.Value)

        GetTempDir = Trim(Left$(Buffer.Value, InStr(Buffer.Value, Chr(0)) - 1))
    End Function

    Public Function GetWinDir() As String Implements INGEPMCDB.GetWinDir
        Dim Res As Integer
        Dim Buffer As New Compatibility.VB6.FixedLengthString(255)

        ' GetWindowsDirectory fills the fixed-length buffer, and the text before the first null is
        ' returned.
        Res = GetWindowsDirectory(Buffer.Value, 144)

        GetWinDir = Trim(Left$(Buffer.Value, InStr(Buffer.Value, Chr(0)) - 1))
    End Function

    ''' <summary>
    ''' Loads a file into a control based on its runtime type name. Picture and Image controls get
    ''' an Image loaded from the file. For an OLE control the return value is the file number the
    ''' control read from, not a status code. With On Error Resume Next, failures leave the control
    ''' unchanged and are not reported.
    ''' </summary>
    Private Function ReadBinaryFromFile(ByVal cCtrl As Object, ByVal sFile As String) As Short
        Dim lFileLen As Integer
        Dim sTypeName As String = String.Empty

1:          On Error Resume Next

2:          sTypeName = TypeName(cCtrl)

3:          Select Case sTypeName
            ' Image.FromFile keeps the file open for as long as the image is in use, so a temp
            ' file loaded here may not be deletable right away.
            Case "Picture", "Image"
4:                  cCtrl.Image = System.Drawing.Image.FromFile(sFile)

5:              Case "OLE"
6:                  ReadBinaryFromFile = FreeFile()

7:                  FileOpen(ReadBinaryFromFile, sFile, OpenMode.Binary, OpenAccess.Read)
8:                  lFileLen = LOF(ReadBinaryFromFile)

9:                  cCtrl.ReadFromFile(ReadBinaryFromFile)

10:                 FileClose(ReadBinaryFromFile)
11:         End Select

12:         On Error GoTo 0
13:         Exit Function

    End Function

#End Region

#End Region

End Class
