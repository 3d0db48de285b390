' Helper routines for a batch eligibility form. They turn a period code into a start date, build
' two session temp tables (payer rules parsed from XML, and a report table) and write submission
' rows to the elig_ref tables. CreateRptTempTable sets msTempTableReports. InsertSubmitXref stores
' that name as temp_db_name and UpdateTempRptTable inserts into it, so the report table must be
' created before either runs. Shared fields such as msSubmitID, msBatchID, msReferenceID and the
' submit and error counters tie the rows together. Every database method uses On Error GoTo, and
' its Error_Trap block runs after a normal finish as well as after an error.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Insurance.Rts
Imports System.Xml

Partial Friend Class frmBatchEligibility
    Inherits NGEPMBaseForm

#Region " Constants "

#End Region

#Region " Member Variables "


#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns the start of a reporting period as a yyyyMMdd string, with the time of day dropped.
    ''' Codes 1 to 3 give the first day of the current month, the previous month or two months back.
    ''' For example, on day 17, code 1 subtracts 16 days and code 2 then goes back one more month.
    ''' Codes 4 to 6 give the Sunday that starts the current week, the week before or two weeks
    ''' before. Any other number returns today.
    ''' </summary>
    Private Function GetLastSubmitDate(ByVal sValue As String) As String
        Dim dtToday As Date = Now
        Dim sReturn As String
        Dim sDate As String

        ' sValue is a String compared with numeric cases, so it is converted to a number for each
        ' comparison. Non-numeric text throws here instead of reaching Case Else.
        Select Case sValue
            Case 1
                sDate = DateAdd("d", -(DatePart("d", dtToday) - 1), dtToday)
            Case 2
                sDate = DateAdd("m", -1, DateAdd("d", -(DatePart("d", dtToday) - 1), dtToday))
            Case 3
                sDate = DateAdd("m", -2, DateAdd("d", -(DatePart("d", dtToday) - 1), dtToday))
            Case 4
                ' Weekday counts Sunday as 1 by default. On a Wednesday (4), this subtracts 3 days
                ' to reach Sunday, and cases 5 and 6 subtract a further 7 and 14 days.
                sDate = DateAdd("d", -Weekday(dtToday) + 1, dtToday)
            Case 5
                sDate = DateAdd("d", -Weekday(dtToday) - 6, dtToday)
            Case 6
                sDate = DateAdd("d", -Weekday(dtToday) - 13, dtToday)
            Case Else
                sDate = dtToday
        End Select

        ' sDate holds the date as text, so CDate parses it back before formatting. Both
        ' conversions use the same culture.
        sReturn = Format(CDate(sDate), "yyyyMMdd")
        Return sReturn
    End Function

    ''' <summary>
    ''' Creates the payer rules temp table and fills it with one row for each request entry in the
    ''' PAYER_RULES XML. Returns True only when every step before Error_Trap completes. An error
    ''' sets False after logging it.
    ''' </summary>
    Private Function CreateTempRulesTable(ByRef sRulesText As String, ByRef lError As Integer) As Boolean
        Dim lCount As UInteger
        Dim iRet As Short
        Dim oPayer, oRequest, oElement As XmlNode
        Dim oPayerList, oRequestList, oElementList As XmlNodeList
        Dim aInsertTS() As MITAREXTransTSType
        Dim aCreateTS(1) As MITAREXTransTSType
        On Error GoTo Error_Handler
        Dim oXmlDoc As XmlDocument
        Dim sDataElement As String
        Dim sPayerID, sLoop, sUsage, sSegment, sNodeName, sValuesAllowed, sVersion As String

        ' Column types depend on the database: SQL Server gets uniqueidentifier and the other
        ' engine gets varchar2. The session-preserving clause keeps the rows after a commit, so
        ' later queries can still read them.
        Dim sSql As String = mcODBC.CreateTempTableConversion(msTempTableBenefits, "EB") & " ("
        If mcODBC.DBMS = DBMSList.SQLServer Then
            sSql &= "payer_id uniqueidentifier null"
        Else
            sSql &= "payer_id varchar2(36) null"
        End If
        sSql &= ", version char(4) null"
        sSql &= ", loop varchar(16) null"
        sSql &= ", segment varchar(16) null"
        sSql &= ", data_element varchar(16) null"
        sSql &= ", required varchar(4) null"
        If mcODBC.DBMS = DBMSList.SQLServer Then
            sSql &= ", values_allowed varchar(1024) null"
        Else
            sSql &= ", values_allowed varchar2(1024) null"
        End If
        sSql = sSql & ")" & mcODBC.CreateTempTableOnCommitPreserveRows()

        ' The statement arrays are used from index 1, and slot 0 is left empty. The insert array
        ' follows the same rule, because lCount starts at 1.
        aCreateTS(1) = New MITAREXTransTSType
        aCreateTS(1).Sql = sSql
        aInsertTS = Nothing

        iRet = mcMisc.Process(mcODBC.DBExecManyTS(aCreateTS, False, False))

        oXmlDoc = New XmlDocument
        ' With no resolver, the parser cannot fetch external DTDs or entities referenced by the
        ' rules text.
        oXmlDoc.XmlResolver = Nothing
        oXmlDoc.LoadXml(sRulesText)
        oPayerList = oXmlDoc.SelectNodes("PAYER_RULES/PAYER")
        lCount = 1

        For Each oPayer In oPayerList
            sSql = Nothing
            ' These fields are reset once per payer. The request fields are reset again for
            ' each request below, so a request that lacks an element stores it empty.
            sPayerID = Nothing
            sLoop = Nothing
            sUsage = Nothing
            sSegment = Nothing
            sDataElement = Nothing
            sValuesAllowed = Nothing
            sVersion = Nothing

            ' Payer ID and version are read by position: the first and second child of each PAYER
            ' element, whatever their names. A payer with fewer than two children fails here and
            ' goes to the error handler.
            sPayerID = UCase(oPayer.FirstChild.InnerText)
            sVersion = UCase(oPayer.ChildNodes.Item(1).InnerText)

            ' Each child of Eligibility_Request becomes one table row. That child's own elements
            ' are matched by their uppercased names, and names not listed below are ignored.
            oRequestList = oPayer.SelectNodes("Eligibility_Request/*")
            For Each oRequest In oRequestList
                sLoop = Nothing
                sUsage = Nothing
                sSegment = Nothing
                sDataElement = Nothing
                sValuesAllowed = Nothing
                oElementList = oRequest.SelectNodes("./*")
                For Each oElement In oElementList
                    sNodeName = UCase(oElement.Name)
                    Select Case sNodeName
                        Case "LOOP"
                            sLoop = UCase(oElement.InnerText)
                        Case "SEGMENT"
                            sSegment = UCase(oElement.InnerText)
                        Case "DATA_ELEMENT"
                            sDataElement = UCase(oElement.InnerText)
                        Case "USAGE_IND"
                            sUsage = UCase(oElement.InnerText)
                        Case "VALUES_ALLOWED"
                            sValuesAllowed = UCase(oElement.InnerText)
                    End Select
                Next
                oElement = Nothing

                ' Every value is written as a quoted literal with embedded single quotes doubled,
                ' so the text cannot end the literal early.
                sSql = "insert into " & msTempTableBenefits & " (payer_id, version, loop, segment, data_element, required, values_allowed) values ("
                sSql = sSql & "'" & Replace(sPayerID, "'", "''") & "','" & Replace(sVersion, "'", "''") & "','" & Replace(sLoop, "'", "''") & "','" & Replace(sSegment, "'", "''") & "','" & Replace(sDataElement, "'", "''") & "','" & Replace(sUsage, "'", "''") & "','" & Replace(sValuesAllowed, "'", "''") & "')"

                ReDim Preserve aInsertTS(lCount)
                aInsertTS(lCount) = New MITAREXTransTSType
                aInsertTS(lCount).Sql = sSql
                lCount = lCount + 1

                ' Lets the form keep repainting while a large rules document is parsed.
                Application.DoEvents()
            Next
            oRequest = Nothing
        Next
        oPayer = Nothing

        ' All inserts collected for every payer are sent in one call, after parsing has finished.
        iRet = mcMisc.Process(mcODBC.DBExecManyTS(aInsertTS, False, False))
        CreateTempRulesTable = True

Error_Trap:
        mcMisc.ReRaiseError()
        Exit Function

Error_Handler:
        CreateTempRulesTable = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateTempRulesTable")
        GoTo Error_Trap

    End Function

    ''' <summary>
    ''' Creates the session temp table that collects per-patient report lines for the batch. The
    ''' server_id column is declared here but is never filled by UpdateTempRptTable.
    ''' </summary>
    Private Function CreateRptTempTable() As Boolean
        Dim lRet As Integer
        Dim aCreateTS(1) As MITAREXTransTSType
        On Error GoTo Error_Handler

        ' Cleared before the conversion call builds the table name. InsertSubmitXref and
        ' UpdateTempRptTable later use whatever name this field holds.
        msTempTableReports = Nothing
        Dim sSql As String = mcODBC.CreateTempTableConversion(msTempTableReports, "RPT")
        sSql &= " (practice_name varchar(100)"
        sSql &= ", payer_name varchar(60)"
        sSql &= ", receiver_name varchar(95)"
        sSql &= ", rec_id_code varchar(30)"
        sSql &= ", subscriber_name varchar(95)"
        sSql &= ", dependent_name varchar(95)"
        sSql &= ", person_nbr varchar(50)"
        sSql &= ", patient_relationship varchar(40)"
        sSql &= ", status char(25)"
        sSql &= ", resp_status char(25)"
        sSql &= ", error_desc char(254)"
        sSql &= ", error_loc char(100)"
        sSql &= ", appt_date char(10)"
        If mcODBC.DBMS = DBMSList.SQLServer Then
            sSql &= ", server_id uniqueidentifier null"
        Else
            sSql &= ", server_id varchar2(36) null"
        End If
        sSql &= ")"
        sSql &= mcODBC.CreateTempTableOnCommitPreserveRows()

        aCreateTS(1) = New MITAREXTransTSType
        aCreateTS(1).Sql = sSql

        lRet = mcMisc.Process(mcODBC.DBExecManyTS(aCreateTS, False, False))
        CreateRptTempTable = True

Error_Trap:
        mcMisc.ReRaiseError()
        Exit Function

Error_Handler:
        CreateRptTempTable = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateRptTempTable")
        GoTo Error_Trap

    End Function

    ''' <summary>
    ''' Inserts one elig_ref_submit_xref row for the current submission. Its counts come from
    ''' miSubmitCount and miErrorCount, and temp_db_name is the report temp table name. Returns True
    ''' only when Process yields -1. Otherwise, unless SilentMode is on, the user sees the table
    ''' error message box.
    ''' </summary>
    Private Function InsertSubmitXref(ByRef sStatus As String, ByRef sBatchID As String, ByRef sErrDesc As String, Optional ByVal sPolStat As String = "S", Optional ByVal iBatchCnt As Integer = 0) As Boolean
        On Error GoTo Error_Handler
        Dim TS1 As New MITAREXTransType
        Dim iRet As Short
        Dim aTS() As Object = Nothing

        InsertSubmitXref = False

        With TS1
            .Init()
            .Trans = "insert"
            .Table = "elig_ref_submit_xref"
            ' Each Vars index lines up, from 1, with the column at the same position in this list,
            ' so both must be changed together.
            .VarColumns = ("practice_id, submit_id, submit_status, batch_id, error_description, polling_status, nbr_sent, nbr_erred, temp_db_name, batch_cnt")
            .Vars(1) = mcMisc.PracticeID
            .Vars(2) = msSubmitID
            .VarFormat(2) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(3) = sStatus
            .Vars(4) = sBatchID
            .VarFormat(4) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(5) = sErrDesc
            .Vars(6) = sPolStat
            .Vars(7) = CStr(miSubmitCount)
            .Vars(8) = CStr(miErrorCount)
            .Vars(9) = msTempTableReports
            .Vars(10) = CStr(iBatchCnt)
            .Signature = SignatureFormat.tsNoHistory
        End With
        iRet = mcMisc.Process(mcODBC.DBTransSingle(aTS, TS1, Nothing))

        If iRet = -1 Then
            InsertSubmitXref = True
        End If

Error_Trap:
        ' This block is also reached on success, so the message appears only when the insert did
        ' not report -1 or an error was raised.
        If (InsertSubmitXref = False) Then
            If Not mcMisc.SilentMode Then
                mcMisc.ShowMessageBox(ngMessageBoxEligRefTableError, MsgBoxStyle.Exclamation, ngMessageBoxTitle)
            End If
        End If
        TS1 = Nothing

        aTS = Nothing
        mcMisc.ReRaiseError()
        Exit Function

Error_Handler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "InsertSubmitXref")
        GoTo Error_Trap

    End Function

    ''' <summary>
    ''' Same pattern as InsertSubmitXref, but writes to the link table. nbr_sent comes from iSubCnt,
    ''' nbr_erred is always "0", and there is no temp_db_name or batch_cnt column.
    ''' </summary>
    Private Function InsertSubmitXrefLnk(ByRef sStatus As String, ByRef sBatchID As String, ByRef sErrDesc As String, Optional ByVal sPolStat As String = "S", Optional ByVal iSubCnt As Short = 0) As Boolean
        On Error GoTo Error_Handler
        Dim TS1 As New MITAREXTransType
        Dim iRet As Short
        Dim aTS() As Object = Nothing

        InsertSubmitXrefLnk = False

        With TS1
            .Init()
            .Trans = "insert"
            .Table = "elig_ref_submit_xref_lnk"
            .VarColumns = ("practice_id, submit_id, submit_status, batch_id, error_description, polling_status, nbr_sent, nbr_erred ")
            .Vars(1) = mcMisc.PracticeID
            .Vars(2) = msSubmitID
            .VarFormat(2) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(3) = sStatus
            .Vars(4) = sBatchID
            .VarFormat(4) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(5) = sErrDesc
            .Vars(6) = sPolStat
            .Vars(7) = CStr(iSubCnt)
            .Vars(8) = "0"
            .Signature = SignatureFormat.tsNoHistory
        End With
        iRet = mcMisc.Process(mcODBC.DBTransSingle(aTS, TS1, Nothing))

        If iRet = -1 Then
            InsertSubmitXrefLnk = True
        End If

Error_Trap:
        If (InsertSubmitXrefLnk = False) Then
            If Not mcMisc.SilentMode Then
                mcMisc.ShowMessageBox(ngMessageBoxEligRefTableError, MsgBoxStyle.Exclamation, ngMessageBoxTitle)
            End If
        End If
        TS1 = Nothing

        aTS = Nothing
        mcMisc.ReRaiseError()
        Exit Function

Error_Handler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "InsertSubmitXrefLnk")
        GoTo Error_Trap

    End Function

    ''' <summary>
    ''' Adds one report line for a batch entry that could not be sent, with status fixed to "Unable
    ''' to submit". Receiver name and ID code come from elements 3 and 9 of the 2100B NM1 segment.
    ''' Dependent name and response status are left empty.
    ''' </summary>
    Private Sub UpdateTempRptTable(ByVal oBatchInfo As MITAREXBatchInfo, ByVal sError As String, Optional ByVal sErrLoc As String = Nothing)
        On Error GoTo Error_Handler
        Dim oTrans As New MITAREXTransType
        Dim lRet As Integer
        Dim aTS() As Object = Nothing

        With oTrans
            .Init()
            .Trans = "insert"
            .Table = msTempTableReports
            .VarColumns = "practice_name, payer_name, receiver_name, rec_id_code, subscriber_name, dependent_name, person_nbr, patient_relationship, status, resp_status, error_desc, error_loc, appt_date"
            .Vars(1) = mcMisc.PracticeName
            .Vars(2) = oBatchInfo.PayerName
            .Vars(3) = oBatchInfo.Seg2100B_NM1(3)
            .Vars(4) = oBatchInfo.Seg2100B_NM1(9)
            .Vars(5) = oBatchInfo.PatientName
            .Vars(6) = Nothing
            .Vars(7) = oBatchInfo.PersonNumber
            .Vars(8) = oBatchInfo.RelationshipCode
            .Vars(9) = "Unable to submit"
            .Vars(10) = Nothing
            .Vars(11) = sError
            .Vars(12) = sErrLoc
            .Vars(13) = oBatchInfo.AppointmentDate
        End With

        lRet = mcMisc.Process(mcODBC.DBTransSingle(aTS, oTrans, Nothing))

Error_Trap:
        oTrans = Nothing
        aTS = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

Error_Handler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateTempRptTable")
        GoTo Error_Trap

    End Sub

    ''' <summary>
    ''' Marks the elig_ref_transactions rows for msPracticeID and the current msSubmitID with status
    ''' "S" and resp_status "A". The filter uses msPracticeID, while the insert methods use
    ''' mcMisc.PracticeID.
    ''' </summary>
    Private Sub UpdateEligRefTransDemo()
        On Error GoTo Error_Handler
        Dim oTrans As New MITAREXTransType
        Dim iRet As Short
        Dim aTS() As Object = Nothing

        With oTrans
            .Init()
            .Trans = "update"
            .Table = "elig_ref_transactions"
            ' The IDs are placed inside quoted literals with single quotes doubled, because this
            ' Where clause is passed as raw text.
            .Where = "where practice_id = '" & Replace(msPracticeID, "'", "''") & "'and trans_id = '" & Replace(msSubmitID, "'", "''") & "' "
            .VarColumns = "status, resp_status"
            .Vars(1) = "S"
            .Vars(2) = "A"
            .Signature = SignatureFormat.tsNoHistory
        End With

        iRet = mcMisc.Process(mcODBC.DBTransSingle(aTS, oTrans, Nothing))

Error_Trap:
        oTrans = Nothing
        aTS = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

Error_Handler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateEligRefTransDemo")
        GoTo Error_Trap

    End Sub

    ''' <summary>
    ''' Inserts one elig_ref_transactions row for a batch entry under the current submit ID, with
    ''' inquiry type "E" and status "P". PersonID fills both person_id and insured_person_id.
    ''' ResourceID fills both provider_id and phys_receiving_referral_id. Receiver fields come from
    ''' 2100B NM1 elements 3 to 5 and 9, and subscriber fields from 2100C NM1.
    ''' </summary>
    Private Sub CreateEligRefTransRecord(ByRef oBatchInfo As MITAREXBatchInfo)
        On Error GoTo Error_Handler

        Dim oTrans As New MITAREXTransType
        Dim iRet As Short
        Dim aTS() As Object = Nothing
        Dim sSql As String

        With oTrans
            .Init()
            .Trans = "insert"
            .Table = "elig_ref_transactions"

            sSql = "trans_id, person_id, practice_id, submit_number, insured_person_id, payer_id"
            sSql &= ", provider_id, rec_id_code, insured_member_id, inquiry_type, status, "
            sSql &= "subscriber_lname, subscriber_fname, subscriber_mname, "
            sSql &= "dependent_lname, dependent_fname, dependent_mname, person_nbr, "
            sSql &= "appt_id, enc_id, batch_id,patient_relationship, rec_lname, rec_fname, rec_mname,"
            sSql &= "person_payer_id, phys_receiving_referral_id "
            .VarColumns = sSql

            .Vars(1) = msSubmitID
            .Vars(2) = oBatchInfo.PersonID
            .Vars(3) = mcMisc.PracticeID
            .Vars(4) = msReferenceID
            .Vars(5) = oBatchInfo.PersonID
            .VarFormat(5) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(6) = oBatchInfo.PayerID
            .VarFormat(6) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(7) = oBatchInfo.ResourceID
            .VarFormat(7) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(8) = oBatchInfo.Seg2100B_NM1(9)
            .Vars(9) = oBatchInfo.Seg2100C_NM1(9)
            .Vars(10) = "E"
            .Vars(11) = "P"
            .Vars(12) = oBatchInfo.Seg2100C_NM1(3)
            .Vars(13) = oBatchInfo.Seg2100C_NM1(4)
            .Vars(14) = oBatchInfo.Seg2100C_NM1(5)
            ' Dependent names come from the 2100D segment only when its element 3 is present.
            ' Otherwise empty strings are stored in those three columns.
            If oBatchInfo.Seg2100D_NM1(3) IsNot Nothing Then
                .Vars(15) = oBatchInfo.Seg2100D_NM1(3)
                .Vars(16) = oBatchInfo.Seg2100D_NM1(4)
                .Vars(17) = oBatchInfo.Seg2100D_NM1(5)
            Else
                .Vars(15) = String.Empty
                .Vars(16) = String.Empty
                .Vars(17) = String.Empty
            End If

            .Vars(18) = oBatchInfo.PersonNumber
            .Vars(19) = oBatchInfo.AppointmentID
            .VarFormat(19) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(20) = oBatchInfo.EncounterID
            .VarFormat(20) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(21) = msBatchID
            .VarFormat(21) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(22) = oBatchInfo.Relationship
            .Vars(23) = oBatchInfo.Seg2100B_NM1(3)
            .Vars(24) = oBatchInfo.Seg2100B_NM1(4)
            .Vars(25) = oBatchInfo.Seg2100B_NM1(5)
            .Vars(26) = oBatchInfo.PersonPayerID
            .VarFormat(26) = TransTypeFormat.tsPlainNoDelimiter
            .Vars(27) = oBatchInfo.ResourceID
            .VarFormat(27) = TransTypeFormat.tsPlainNoDelimiter
            .Signature = SignatureFormat.tsNoHistory

        End With

        iRet = mcMisc.Process(mcODBC.DBTransSingle(aTS, oTrans, Nothing))

Error_Trap:
        oTrans = Nothing
        aTS = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

Error_Handler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateEligRefTransRecord")
        GoTo Error_Trap

    End Sub


#End Region

End Class
