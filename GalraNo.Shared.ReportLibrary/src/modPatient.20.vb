#Region " Imports "

Imports System.Data.SqlClient
Imports System.Math
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Data
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Misc

Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.IO
Imports GalraNo.Core
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.ListBox
#End Region
Partial Module modPatient
#Region " Module variables "
#End Region

    ' Returns a string representing the where clause 
    ' represented by the passed in report tab field index.
#Region " ColumnFilterExp "
    Public Function ColumnFilterExp(ByRef i As Short) As String

        Dim strOperator As String = Nothing

        Select Case i
            Case 0
                strOperator = Nothing
            Case 1
                strOperator = "="
            Case 2
                strOperator = "<>"
            Case 3
                strOperator = ">"
            Case 4
                strOperator = "<"
            Case 5
                strOperator = "Like"
            Case 6
                strOperator = ">="
            Case 7
                strOperator = "<="
            Case 8
                strOperator = "Between"
            Case 9
                strOperator = "IN"
            Case 10
                strOperator = "NOT IN"
            Case 11
                strOperator = "Contains"
        End Select

        Return strOperator

    End Function
#End Region

#Region " LoadSearchValues "
    Public Function LoadSearchValues(ByRef SQL_Query As String, ByRef FieldName As String) As String()
        On Error GoTo Err_Renamed

        Dim strLoadSearchValues() As String = {}
        Dim strvalue As String
        Dim i As Short
        Dim rsTemp As SmartDataReader

        If SQL_Query.Length > 0 Then
            rsTemp = New SmartDataReader(SQL_Query, gcTopReport.ReportDB.DBClient)
            Using rsTemp
                '-- loop read each row in the recordset and adds date/time to array which is passed to the function caller
                While rsTemp.Read()
                    strvalue = Trim(rsTemp.Item(FieldName).ToString())
                    If Len(strvalue) > 0 Then
                        ReDim Preserve strLoadSearchValues(i)
                        strLoadSearchValues(i) = strvalue
                        i = CShort(i + 1)
                    End If
                End While
            End Using
        End If

Exit_Renamed:
        On Error Resume Next     'enable error handling
        LoadSearchValues = VB6.CopyArray(strLoadSearchValues)
        Exit Function

Err_Renamed:
        Err.Source = "modPatient.LoadSearchValues"
        WriteErrorLog(Err, "")
        Resume Exit_Renamed
    End Function
#End Region


#Region " PayerStaticColumns "
    Private Function PayerStaticColumns(ByVal iStaticColumnNum As Short, ByVal sPayerTmpTbl As String, ByVal iTotalColumns As Short) As Short
        On Error GoTo Err_Renamed

        PayerStaticColumns = iTotalColumns

        'Payer Name
        If gcReport.Tabs("Payers").Dirty Then
            PayerStaticColumns = PayerStaticColumns + 1 'increment column number
            If PayerStaticColumns <= iStaticColumnNum Then
                With gacColumns(PayerStaticColumns)
                    .ColumnName = " Payer Name"
                    .OrigColumnName = .ColumnName
                    If .ColumnWidth <= 0 Then
                        .ColumnWidth = CShort(0)
                    Else
                        .ColumnWidth = CShort(3600)
                    End If
                    .FilterColumn = sPayerTmpTbl & ".payer_name"
                    .ReportColumnName = "payer_name"
                    .FilterType = 6
                End With

                'XXXXXXXXXXXXXXXXXXX Start - Payer City
                'increment column number
                PayerStaticColumns = PayerStaticColumns + 1
                If PayerStaticColumns <= iStaticColumnNum Then
                    With gacColumns(PayerStaticColumns)
                        .ColumnName = " Payer City"
                        .OrigColumnName = .ColumnName
                        If .ColumnWidth <= 0 Then
                            .ColumnWidth = CShort(0)
                        Else
                            .ColumnWidth = CShort(3600)
                        End If
                        .FilterColumn = sPayerTmpTbl & ".payer_city"
                        .ReportColumnName = "payer_city"
                        .FilterType = 6
                    End With

                    'XXXXXXXXXXXXXXXXXXX Start - Payer State
                    'increment column number
                    PayerStaticColumns = PayerStaticColumns + 1
                    If PayerStaticColumns <= iStaticColumnNum Then
                        With gacColumns(PayerStaticColumns)
                            .ColumnName = " Payer State"
                            .OrigColumnName = .ColumnName
                            If .ColumnWidth <= 0 Then
                                .ColumnWidth = CShort(0)
                            Else
                                .ColumnWidth = CShort(405)
                            End If
                            .FilterColumn = sPayerTmpTbl & ".payer_state"
                            .ReportColumnName = "payer_state"
                            .FilterType = 6
                        End With

                        'XXXXXXXXXXXXXXXXXXX Start - Payer Zip
                        'increment column number
                        PayerStaticColumns = PayerStaticColumns + 1
                        If PayerStaticColumns <= iStaticColumnNum Then
                            With gacColumns(PayerStaticColumns)
                                .ColumnName = " Payer Zip"
                                .OrigColumnName = .ColumnName
                                If .ColumnWidth <= 0 Then
                                    .ColumnWidth = CShort(0)
                                Else
                                    .ColumnWidth = CShort(550)
                                End If
                                .FilterColumn = sPayerTmpTbl & ".payer_zip"
                                .ReportColumnName = "payer_zip"
                                .FilterType = 6
                            End With
                        End If
                    End If
                End If
            End If
        End If
Exit_Renamed:
        On Error Resume Next     'enable error handling
        Exit Function

Err_Renamed:
        Err.Source = "modPatient.PayerStaticColumns"
        WriteErrorLog(Err, "")
        Resume Exit_Renamed
    End Function
#End Region

#Region " PayerTable "
    Private Sub PayerTable(ByVal PayerTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String, ByRef UpdateSQL As String)
        On Error GoTo Err_Renamed
        Dim strSQL As String = ""
        CreateTableSQL = Nothing
        InsertIntoSQL = Nothing

        strSQL = "CREATE TABLE " & PayerTmpTbl & "  ( "
        strSQL = strSQL & "person_id uniqueidentifier not null, payer_id uniqueidentifier not null, payer_name varchar(200) null " & _
                           ",payer_city varchar(200) null, payer_state varchar(100) null, payer_zip varchar(100) null)"
        CreateTableSQL = strSQL
        strSQL = Nothing

        'insert data into #Payers table
        strSQL = "INSERT INTO " & PayerTmpTbl & " (person_id,payer_id"
        With gcReport.Tabs("Payers")
            If ColumnExists("payer_name", .Columns) Then
                If .Columns("payer_name").SelectedReportColumn Then
                    strSQL = strSQL & ",payer_name "
                End If
            End If
            If ColumnExists("payer_city", .Columns) Then
                If .Columns("payer_city").SelectedReportColumn Then
                    strSQL = strSQL & ",payer_city "
                End If
            End If
            If ColumnExists("payer_state", .Columns) Then
                If .Columns("payer_state").SelectedReportColumn Then
                    strSQL = strSQL & ",payer_state "
                End If
            End If
            If ColumnExists("payer_zip", .Columns) Then
                If .Columns("payer_zip").SelectedReportColumn Then
                    strSQL = strSQL & ",payer_zip "
                End If
            End If
        End With
        strSQL = strSQL & ")" & PayerSQL()
        strSQL = strSQL & " GROUP BY pay.person_id, pay.payer_id "
        strSQL = strSQL & PayerColumns()
        InsertIntoSQL = strSQL

Exit_Renamed:
        On Error Resume Next     'enable error handling
        Exit Sub

Err_Renamed:
        Err.Source = "modPatient.PayerTable"
        WriteErrorLog(Err, "")
        Resume Exit_Renamed
    End Sub
#End Region

#Region " PayerSQL "
    Private Function PayerSQL() As String
        On Error GoTo Err_Renamed

        Dim sSQLStr As String = " SELECT pay.person_id, pay.payer_id "
        Dim sCode As String

        sSQLStr = sSQLStr & PayerColumns()
        sSQLStr = sSQLStr & " FROM person_payer pay INNER JOIN payer_mstr ON (pay.payer_id = payer_mstr.payer_id) "

        sCode = gcReport.Tabs("Payers").Columns("payer_id").SQL
        If Len(sCode) > 0 Then
            sSQLStr = sSQLStr & " WHERE pay.payer_id in ( select payer_id from (" & sCode & ") payer_table)"
        End If

Exit_Renamed:
        On Error Resume Next     'enable error handling
        PayerSQL = sSQLStr
        Exit Function

Err_Renamed:
        Err.Source = "modPatient.PayerSQL"
        WriteErrorLog(Err, "")
        Resume Exit_Renamed
    End Function
#End Region

#Region " PayerColumns "
    Private Function PayerColumns() As String

        Dim PayerColumnsFinal As String = String.Empty
        With gcReport.Tabs("Payers")
            If ColumnExists("payer_name", .Columns) Then
                If .Columns("payer_name").SelectedReportColumn Then
                    PayerColumnsFinal = PayerColumnsFinal & ",payer_mstr.payer_name "
                End If
            End If
            If ColumnExists("payer_city", .Columns) Then
                If .Columns("payer_city").SelectedReportColumn Then
                    PayerColumnsFinal = PayerColumnsFinal & ",payer_mstr.city "
                End If
            End If
            If ColumnExists("payer_state", .Columns) Then
                If .Columns("payer_state").SelectedReportColumn Then
                    PayerColumnsFinal = PayerColumnsFinal & ",payer_mstr.state "
                End If
            End If
            If ColumnExists("payer_zip", .Columns) Then
                If .Columns("payer_zip").SelectedReportColumn Then
                    PayerColumnsFinal = PayerColumnsFinal & ",payer_mstr.zip "
                End If
            End If
        End With

        Return PayerColumnsFinal

    End Function
#End Region


#Region " ProviderSQLGlobalFilter "
    Private Function ProviderSQLGlobalFilter() As String
        On Error GoTo Err_Renamed

        Dim sTempTable As String = String.Empty
        Dim sCode As String = String.Empty
        Dim sCode1 As String = String.Empty
        Dim sCode2 As String = String.Empty
        Dim LocationCode As String = String.Empty

        With gcReport.Tabs("Providers")
            'Add join to #GPrend table
            sCode = .Columns("rendering_provider_id").SQL
            If Len(sCode) > 0 Then
                sTempTable = sTempTable & " Inner Join provider_mstr pmrend ON (pe.rendering_provider_id = pmrend.provider_id) "
            Else
                sTempTable = sTempTable & " Left Join provider_mstr pmrend ON (pe.rendering_provider_id = pmrend.provider_id) "
            End If

            'Add join to #GPref table
            sCode1 = .Columns("refer_provider_id").SQL
            If Len(sCode1) > 0 Then
                sTempTable = sTempTable & " Inner Join provider_mstr pmref ON (pe.refer_provider_id = pmref.provider_id) "
            Else
                sTempTable = sTempTable & " Left Join provider_mstr pmref ON (pe.refer_provider_id = pmref.provider_id) "
            End If

            'Add join to #GPPCP table
            sCode2 = .Columns("primarycare_prov_id").SQL
            sTempTable = sTempTable & " Inner Join person ON(pe.person_id = person.person_id)"
            If Len(sCode2) > 0 Then
                sTempTable = sTempTable & " Inner Join provider_mstr pmPCP ON (person.primarycare_prov_id = pmPCP.provider_id) "
            Else
                sTempTable = sTempTable & " Left Join provider_mstr pmPCP ON (person.primarycare_prov_id = pmPCP.provider_id) "
            End If


            'Add join to #GLocation table
            If ColumnExists("location_id", .Columns) Then
                LocationCode = .Columns("location_id").SQL
            End If

            If .TabMostRecentRecords = 1 Then
                sTempTable = sTempTable & " Inner Join (select person_id, MAX(enc_timestamp) myenc_timestamp from patient_encounter "
                sTempTable = sTempTable & " GROUP BY person_id) myprovidertable "
                sTempTable = sTempTable & " ON (pe.person_id = myprovidertable.person_id AND pe.enc_timestamp = myprovidertable.myenc_timestamp) "
            End If

            sTempTable = sTempTable & ProviderSQLWhere(sCode, sCode1, sCode2, LocationCode)

        End With

Exit_Renamed:
        On Error Resume Next     'enable error handling
        ProviderSQLGlobalFilter = sTempTable
        Exit Function

Err_Renamed:
        Err.Source = "modPatient.ProviderSQLGlobalFilter"
        WriteErrorLog(Err, "")
        Resume Exit_Renamed

    End Function
#End Region


#Region " ProviderSQLWhere "
    Private Function ProviderSQLWhere(ByRef sCode As String, ByRef sCode1 As String, ByRef sCode2 As String, ByRef LocationCode As String) As String
        Dim sWhere As String = String.Empty

        sWhere = " WHERE pe.practice_id in (" & PracticesList() & ")"

        If Len(sCode) > 0 Then
            sWhere = sWhere & " AND pe.rendering_provider_id  IN (select prov_id from( " & sCode & ") rendtable)"
        End If

        If Len(sCode1) > 0 Then
            sWhere = sWhere & " AND pe.refer_provider_id  IN (select prov_id from( " & sCode1 & ") reftable)"
        End If

        If Len(sCode2) > 0 Then
            sWhere = sWhere & " AND person.primarycare_prov_id  IN (select prov_id from( " & sCode2 & ") pcptable)"
        End If

        'Filter by enterprise ID
        sWhere = sWhere & " AND pe.enterprise_id = '" & gcReport.EnterpriceID & "'"

        'V6-13614 Nov 22, 2013
        If gcReport.Tabs("Providers").Columns("enc_timestamp").FieldFilterDate_Renamed > 0 And gcReport.Tabs("Providers").PatientHaveNotHad = False Then
            sWhere = sWhere & " AND " & gcReport.Tabs("Providers").Columns("enc_timestamp").SQLWhere()
        End If

        'Logic to have not had
        If gcReport.Tabs("Providers").PatientHaveNotHad Then
            sWhere = sWhere & " AND pe.person_id not in ("
            sWhere = sWhere & " Select pe.person_id"
            sWhere = sWhere & " FROM patient_encounter pe  "
            sWhere = sWhere & " WHERE pe.practice_id in (" & PracticesList() & ")"
            'Filter by enterprise ID
            sWhere = sWhere & " AND pe.enterprise_id = '" & gcReport.EnterpriceID & "'"
            SwitchFilterDate(gcReport.Tabs("Providers").Columns("enc_timestamp"))
            sWhere = sWhere & " AND " & gcReport.Tabs("Providers").Columns("enc_timestamp").SQLWhere() & " )"
            SwitchFilterDate(gcReport.Tabs("Providers").Columns("enc_timestamp"))
        End If

        If Len(LocationCode) > 0 Then
            sWhere = sWhere & " AND pe.location_id in (select location_id from( " & LocationCode & ") ltable)"
        Else
            Dim loc_list As String = LocationListByUserID()
            If Not String.IsNullOrEmpty(loc_list) Then
                sWhere = sWhere & " AND pe.location_id in (" & loc_list & ")"
            End If
        End If

        Return sWhere

    End Function
#End Region

#Region " SwitchFilterDate "
    Private Sub SwitchFilterDate(ByRef objColumn As ZALRONIXColumn)
        Select Case objColumn.FieldFilterDate_Renamed
            Case ZALRONIXColumn.FieldFilterDate.After_Filter
                objColumn.FieldFilterDate_Renamed = ZALRONIXColumn.FieldFilterDate.Before_Filter
            Case ZALRONIXColumn.FieldFilterDate.Before_Filter
                objColumn.FieldFilterDate_Renamed = ZALRONIXColumn.FieldFilterDate.After_Filter
            Case ZALRONIXColumn.FieldFilterDate.OnOrAfter_Filter
                objColumn.FieldFilterDate_Renamed = ZALRONIXColumn.FieldFilterDate.OnOrBefore_Filter
            Case ZALRONIXColumn.FieldFilterDate.OnOrBefore_Filter
                objColumn.FieldFilterDate_Renamed = ZALRONIXColumn.FieldFilterDate.OnOrAfter_Filter
        End Select

    End Sub
#End Region

#Region " ProviderSQLGlobal "
    Private Function ProviderSQLGlobal() As String
        Dim strSQL As String = "SELECT pe.enc_id " & " FROM patient_encounter pe "

        strSQL = strSQL & ProviderSQLGlobalFilter()

        ProviderSQLGlobal = strSQL

    End Function
#End Region

#Region " SetupSQLJoinEntries "
    ' get SQL for patient entry data
    ' @sTempTableName - temp table name
    Private Function SetupSQLJoinEntries(ByRef sTempTableName As String) As String
        On Error GoTo Err_Renamed

        Dim j As Short
        Dim sJoinSQL As String = ""
        Dim sCurrentDate As String = ""
        Dim sEndData As String = ""
        Dim sFirstDate As String = ""

        ' the SQL setups up multiple JOIN query of patient_encount multi entry fields
        For j = 1 To mobjUtility.GetUpper(gcReport.Columns)
            If sTempTableName = gcReport.Columns(j).TableName Then
                '-- check for multi month entry fields is set for the column
                If gcReport.Columns(j).SelectedEntry And gcReport.Columns(j).MonthEntries > 0 Then

                    ' gets last date in the filter that is used to the end date for query
                    sEndData = gcReport.Columns(j).EntryFilterData
                    ' separates relative start date and the end date
                    mobjUtility.ParseDate(sEndData, sCurrentDate, sFirstDate)

                    ' the WHERE clause in JOIN inner query calculates relative start date by SUB Month/Day
                    sJoinSQL = " INNER JOIN "
                    If sTempTableName = "vital_signs_" Then
                        sJoinSQL = sJoinSQL & " ( SELECT " & gcReport.Columns(j).TableName & ".person_id," & gcReport.Columns(j).TableName & ".enc_id , " & gcReport.Columns(j).TableName & ".seq_no "
                    Else
                        sJoinSQL = sJoinSQL & " ( SELECT " & gcReport.Columns(j).TableName & ".person_id," & gcReport.Columns(j).TableName & ".enc_id "
                    End If

                    sJoinSQL = sJoinSQL & " FROM " & gcReport.Columns(j).TableName & " INNER JOIN "
                    sJoinSQL = sJoinSQL & "     ( SELECT person_id,min(modify_timestamp) min_date, max(modify_timestamp) max_date"
                    sJoinSQL = sJoinSQL & "     FROM " & gcReport.Columns(j).TableName
                    sJoinSQL = sJoinSQL & "     WHERE modify_timestamp >= '" & sCurrentDate & "' and modify_timestamp <= '" & sFirstDate & "'"
                    sJoinSQL = sJoinSQL & "     AND " & gcReport.Columns(j).ColumnName & " IS NOT NULL "
                    sJoinSQL = sJoinSQL & "     AND " & gcReport.Columns(j).ColumnName & " <> '' "
                    ' test for monthly entries from patients that have none, yet
                    sJoinSQL = sJoinSQL & "     AND person_id in "
                    sJoinSQL = sJoinSQL & "         ( SELECT person_id from " & gcReport.Columns(j).TableName
                    sJoinSQL = sJoinSQL & "         WHERE modify_timestamp >= '" & sCurrentDate & "' and modify_timestamp <= '" & sFirstDate & "'"
                    sJoinSQL = sJoinSQL & "         AND " & gcReport.Columns(j).ColumnName & " IS NOT NULL "
                    sJoinSQL = sJoinSQL & "         AND " & gcReport.Columns(j).ColumnName & " <> '' "
                    sJoinSQL = sJoinSQL & "         GROUP BY person_id"
                    ' the Having clause calculates number of records by person	 
                    sJoinSQL = sJoinSQL & "         HAVING count(" & gcReport.Columns(j).ColumnName & ") "
                    sJoinSQL = sJoinSQL & IIf(gcReport.Columns(j).NumberEntries = 0, " = ", " >= ") & gcReport.Columns(j).NumberEntries
                    sJoinSQL = sJoinSQL & "         )"
                    sJoinSQL = sJoinSQL & "     GROUP BY person_id"
                    ' the Having clause calculates time difference between first and last record date
                    sJoinSQL = sJoinSQL & "     HAVING DATEDIFF(month, min(modify_timestamp), max(modify_timestamp)) >= " & gcReport.Columns(j).MonthEntries
                    sJoinSQL = sJoinSQL & "     ) table1 ON (" & gcReport.Columns(j).TableName & ".person_id = table1.person_id and "
                    sJoinSQL = sJoinSQL & "                 (" & gcReport.Columns(j).TableName & ".modify_timestamp = table1.min_date or " & gcReport.Columns(j).TableName & ".modify_timestamp = table1.max_date))"
                    ' the INNER JOIN with the main temp table where the current field measurements are
                    If sTempTableName = "vital_signs_" Then
                        sJoinSQL = sJoinSQL & " ) table2 ON (" & sTempTableName & ".person_id = table2.person_id and " & sTempTableName & ".enc_id" & " = table2.enc_id AND " & sTempTableName & ".seq_no = table2.seq_no)"
                    Else
                        sJoinSQL = sJoinSQL & " ) table2 ON (" & sTempTableName & ".person_id = table2.person_id and " & sTempTableName & ".enc_id" & " = table2.enc_id)"
                    End If
                End If
            End If
        Next j

Exit_Renamed:
        On Error Resume Next     'enable error handling
        SetupSQLJoinEntries = sJoinSQL
        Exit Function

Err_Renamed:
        sJoinSQL = Nothing
        Err.Source = "modPatient.SetupSQLJoinEntries"
        WriteErrorLog(Err, "")
        Resume Exit_Renamed
    End Function
#End Region

#Region " ExecuteTransTS "
    ' generate TRANS_TS based X-Path
    '
    ' For each table/ID in Crystal report
    ' 1. Legacy XML - generate one TRANS_TS
    ' 2. ART XSD    - generate TRANS_TS for each record in temp table
    '
    Public Function ExecuteTransTS(ByVal TempTableName As String) As Boolean

        On Error GoTo Err_Renamed
        Dim i As Short

        ' if there is no TRANS_TS generated, then generate one
        For i = 1 To mobjUtility.GetUpper(gacTransTS)
            If Len(gacTransTS(i).Sql) > 0 Then
                gcTopReport.ReportDB.DBClient.ExecuteNonQuery(gacTransTS(i).Sql)
            End If
        Next i

        ' XML output string to write to file
        XMLPatientID(TempTableName)

        'If the report is notification report than we need to update the notification report time stamp in DB
        If gcReport.NotificationReport Then
            Dim objReportDB As New ZALRONIXReportDB
            objReportDB.WriteReportResultIntoDB(gcReport, gcReport.ReportID, gsPracticeID, gsEnterpriseID)
        End If
        ExecuteTransTS = True

Exit_Renamed:
        On Error Resume Next     'enable error handling
        Return ExecuteTransTS

Err_Renamed:
        ExecuteTransTS = False
        Err.Source = "modPatient.ExecuteTransTS"
        WriteErrorLog(Err, "")
        Resume Exit_Renamed

    End Function
#End Region

#Region " XMLPatientID "
    ' generates XML output
    ' @sPatientTempTable
    ' 
    ' Modified on 
    '   Oct 4, 2010     to populate XMLOutput
    '   Oct 11, 2010    simplify XMLOutput to avoid string too large
    Public Function XMLPatientID(ByRef sDemogrTempTable As String) As String
        Dim strSQL As String
        Dim strXML As String
        On Error GoTo Err_Renamed

        ' check if the temp tabl is valid
        If sDemogrTempTable.Length = 0 Then
            Return Nothing
        End If

        ' Demogr temp table
        strSQL = "select Distinct " & sDemogrTempTable & ".person_id,first_name,middle_name,last_name,date_of_birth,sex,home_phone,risk_level,enrollment_status from "
        strSQL = strSQL & gcTrans.Table            ' table1,table2,table3 ...
        strSQL = strSQL & gcTrans.Where    ' intitial WHERE = table1.ID = table2.ID and table2.ID = table3.ID ...

        Using rsTemp As New SmartDataReader(strSQL, gcTopReport.ReportDB.DBClient)

            ' start with 'header'
            strXML = "<?xml version=""1.0""?>"
            strXML = strXML & "<Report>"
            If Len(gcTopReport.TopReportName) > 0 Then
                strXML = strXML & "<name>" & ConvertXMLCharacters(gcTopReport.TopReportName) & "</name>"
            Else
                strXML = strXML & "<name />"
            End If
            strXML = strXML & "<results>"

            ' repeat person
            Dim xmlFinal As New StringBuilder(strXML, 100)
            While rsTemp.Read
                xmlFinal.Append("<person>")
                xmlFinal.Append("<person_id>").Append(ConvertXMLCharacters(rsTemp.Item("person_id").ToString())).Append("</person_id>")
                xmlFinal.Append("<first_name>").Append(ConvertXMLCharacters(rsTemp.Item("first_name").ToString())).Append("</first_name>")
                xmlFinal.Append("<middle_name>").Append(ConvertXMLCharacters(rsTemp.Item("middle_name").ToString())).Append("</middle_name>")
                xmlFinal.Append("<last_name>").Append(ConvertXMLCharacters(rsTemp.Item("last_name").ToString())).Append("</last_name>")
                xmlFinal.Append("<date_of_birth>").Append(ConvertXMLCharacters(rsTemp.Item("date_of_birth").ToString())).Append("</date_of_birth>")
                xmlFinal.Append("<sex>").Append(ConvertXMLCharacters(rsTemp.Item("sex").ToString())).Append("</sex>")
                xmlFinal.Append("<home_phone>").Append(ConvertXMLCharacters(rsTemp.Item("home_phone").ToString())).Append("</home_phone>")
                xmlFinal.Append("<risk_level>").Append(ConvertXMLCharacters(rsTemp.Item("risk_level").ToString())).Append("</risk_level>")
                xmlFinal.Append("<enrollment_status>").Append(ConvertXMLCharacters(rsTemp.Item("enrollment_status").ToString())).Append("</enrollment_status>")
                xmlFinal.Append("</person>")
            End While
            Dim strResult1 As String = xmlFinal.ToString()
            strXML = strResult1
            strXML = strXML & "</results>"
        End Using
        strXML = strXML & "</Report>"

        ' for now, assigns results to gcReport.XMLOutput 
        ' results will be written into a file by Process_Report when ExportToXML is set to Yes
        gcReport.XMLOutput = strXML

        ' asssigns output
        XMLPatientID = strXML
        Exit Function

Exit_Renamed:
        Exit Function

Err_Renamed:
        XMLPatientID = Nothing
        Err.Source = "modPatient.XMLPatientID"
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume Exit_Renamed

    End Function
#End Region


#Region " ConvertXMLCharacters "
    ' Description : 
    '   Replaces special characters in XML with predefined XML characters. 
    ' NOTES:
    '   & = &amp; %38
    '   < = &lt
    Public Function ConvertXMLCharacters(ByRef strValue As String) As String
        Dim strXML As String

        strXML = ""
        If Len(strValue) > 0 Then
            strXML = strValue
            strXML = Replace(strXML, "&", "&amp;")
            strXML = Replace(strXML, "'", "&apos;")
            strXML = Replace(strXML, """", "&quot;")
            strXML = Replace(strXML, "<", "&lt;")
            strXML = Replace(strXML, ">", "&gt;")
        End If        ' end If strValue

        ConvertXMLCharacters = strXML

    End Function
#End Region

#Region "LogicalGroupSQL"

    ''' <summary>
    ''' S-28077 -  Create a SQL where clause of the logical grouping
    ''' </summary>
    ''' <param name="LogicalWhere"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LogicalGroupSQL(ByVal LogicalWhere As String) As String
        Dim sLogicalSQL As String = String.Empty

        If LogicalWhere.Length > 0 Then
            sLogicalSQL = ConvertLogicalGroupToSQL("Diagnosis", LogicalWhere)
            sLogicalSQL = ConvertLogicalGroupToSQL("Procedure", sLogicalSQL)
            sLogicalSQL = ConvertLogicalGroupToSQL("Medication", sLogicalSQL)
            If sLogicalSQL.Length > 0 Then
                sLogicalSQL = " AND " & sLogicalSQL
            End If
        End If
        Return sLogicalSQL

    End Function
#End Region
#Region "ConvertLogicalGroupToSQL"

    ''' <summary>
    ''' S-28077 - Convert the where clause to the Logical Group where clause
    ''' </summary>
    ''' <param name="TabName"></param>
    ''' <param name="LogicalWhere"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertLogicalGroupToSQL(ByVal TabName As String, ByVal LogicalWhere As String) As String
        Dim sTempLogicalSQL As String = String.Empty
        Dim iIndex As Short = 0
        Dim iSequence As Short = 0
        Dim objSelectedSQL As ZALRONIXSelectedSQL
        Dim sSearchString As String = LogicalWhere

        If sSearchString.Length > 0 Then
            sTempLogicalSQL = String.Empty
            For Each objSelectedSQL In gcReport.Tabs(TabName).SelectedSQLs
                While Regex.IsMatch(sSearchString, Regex.Escape(TabName & " Search " & iIndex + 1) & "(?!\d)")
                    iSequence = 0
                    sTempLogicalSQL = String.Empty
                    '8/28/2015 - Because ther is more than one kind of object with the same WhereSelectedSQLObject name, you cannot put this loop into a function,
                    'you must test for the Tab Name to understand which object and what argurments are needed to this function
                    Select Case TabName
                        Case "Diagnosis"
                            If iSequence = 0 Then
                                sTempLogicalSQL = sTempLogicalSQL & " AND "
                            End If
                            sTempLogicalSQL = sTempLogicalSQL & DiagnosisWhereSelectedSQLObject(objSelectedSQL, gcReport.Tabs(TabName).TempTableName, iSequence, True)
                        Case "Procedure"
                            If iSequence = 0 Then
                                sTempLogicalSQL = sTempLogicalSQL & " AND "
                            End If
                            sTempLogicalSQL = sTempLogicalSQL & ProcedureWhereSelectedSQLObject(objSelectedSQL, gcReport.Tabs(TabName).TempTableName, iSequence)
                        Case "Medication"
                            If iSequence = 0 Then
                                sTempLogicalSQL = sTempLogicalSQL & " AND "
                            End If
                            sTempLogicalSQL = sTempLogicalSQL & MedicationWhereSelectedSQLObject(objSelectedSQL, gcReport.Tabs(TabName).TempTableName, iSequence)
                    End Select
                    sSearchString = Regex.Replace(sSearchString, Regex.Escape(TabName & " Search " & iIndex + 1) & "(?!\d)", Function(m As Match) " ( 1 = 1 " & sTempLogicalSQL & ")")

                End While
                iIndex = iIndex + 1
            Next
        End If

        Return sSearchString

    End Function

#End Region

End Module
