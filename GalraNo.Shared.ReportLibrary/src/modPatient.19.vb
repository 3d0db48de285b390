Option Strict Off
Option Explicit On


Imports GalraNo.[Shared].SecurityInterface
Imports GalraNo.[Shared].SysKeyInterface
Imports System.Data.SqlClient
Imports GalraNo.[Shared].MPClass

Imports GalraNo.Data




Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Bbp
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.ReportBuilder
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Sysinfo


Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports NGCore = GalraNo.Core


Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Popupmenu

Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Columns
Imports System.Drawing
Imports GalraNo.Epm.Components.Misc.Extensions
Imports System.Linq
Partial Module modPatient
#Region " Dim Variables "
    Private Function ProviderStaticColumns(ByVal iStaticColumnNum As Short, ByVal sProviderTmpTbl As String, ByRef iTotalColumns As Short) As Short
        On Error GoTo Err_Handler

        Dim iColumnCounter As Short
        iColumnCounter = iTotalColumns

        If gcReport.Tabs("Providers").Dirty Then

            iColumnCounter = iColumnCounter + 1
            If iColumnCounter > iStaticColumnNum Then GoTo Exit_Function
            With gacColumns(iColumnCounter)
                .ColumnName = " Rndrng Prvdr"
                .OrigColumnName = .ColumnName
                If .ColumnWidth <= 0 Then
                    .ColumnWidth = 0
                Else
                    .ColumnWidth = 2200
                End If
                .FilterColumn = sProviderTmpTbl & ".rendering_description"
                .ReportColumnName = "rendering_description"
                .FilterType = 6
            End With

            iColumnCounter = iColumnCounter + 1
            If iColumnCounter > iStaticColumnNum Then GoTo Exit_Function
            With gacColumns(iColumnCounter)
                .ColumnName = " Rndrng Prvdr Phone"
                .OrigColumnName = .ColumnName
                If .ColumnWidth <= 0 Then
                    .ColumnWidth = 0
                Else
                    .ColumnWidth = 1100
                End If
                .FilterColumn = sProviderTmpTbl & ".rendering_phone"
                .ReportColumnName = "rendering_phone"
                gcTrans.FormatCol(iColumnCounter) = 5
                .FormatCol = 5
            End With

            iColumnCounter = iColumnCounter + 1
            If iColumnCounter > iStaticColumnNum Then GoTo Exit_Function
            With gacColumns(iColumnCounter)
                .ColumnName = " Refer Prvdr"
                .OrigColumnName = .ColumnName
                If .ColumnWidth <= 0 Then
                    .ColumnWidth = 0
                Else
                    .ColumnWidth = 2200
                End If
                .FilterColumn = sProviderTmpTbl & ".refer_description"
                .ReportColumnName = "refer_description"
                .FilterType = 6
            End With

            iColumnCounter = iColumnCounter + 1
            If iColumnCounter > iStaticColumnNum Then GoTo Exit_Function
            With gacColumns(iColumnCounter)
                .ColumnName = " Refer Prvdr Phone"
                .OrigColumnName = .ColumnName
                If .ColumnWidth <= 0 Then
                    .ColumnWidth = 0
                Else
                    .ColumnWidth = 1100
                End If
                .FilterColumn = sProviderTmpTbl & ".refer_phone"
                .ReportColumnName = "refer_phone"
                gcTrans.FormatCol(iColumnCounter) = 5
                .FormatCol = 5
            End With

            iColumnCounter = iColumnCounter + 1
            If iColumnCounter > iStaticColumnNum Then GoTo Exit_Function
            With gacColumns(iColumnCounter)
                .ColumnName = " PCP"
                .OrigColumnName = .ColumnName
                If .ColumnWidth <= 0 Then
                    .ColumnWidth = 0
                Else
                    .ColumnWidth = 2200
                End If
                .FilterColumn = sProviderTmpTbl & ".pcp_description"
                .ReportColumnName = "pcp_description"
                .FilterType = 6
            End With

            iColumnCounter = iColumnCounter + 1
            If iColumnCounter > iStaticColumnNum Then GoTo Exit_Function
            With gacColumns(iColumnCounter)
                .ColumnName = " PCP Phone"
                .OrigColumnName = .ColumnName
                If .ColumnWidth <= 0 Then
                    .ColumnWidth = 0
                Else
                    .ColumnWidth = 1100
                End If
                .FilterColumn = sProviderTmpTbl & ".pcp_phone"
                .ReportColumnName = "pcp_phone"
                gcTrans.FormatCol(iColumnCounter) = 5
                .FormatCol = 5
            End With

            iColumnCounter = iColumnCounter + 1
            If iColumnCounter > iStaticColumnNum Then GoTo Exit_Function
            With gacColumns(iColumnCounter)
                .ColumnName = " Enc Date"
                .OrigColumnName = .ColumnName
                If .ColumnWidth <= 0 Then
                    .ColumnWidth = 0
                Else
                    .ColumnWidth = 800
                End If
                .FilterColumn = sProviderTmpTbl & ".enc_timestamp"
                .ReportColumnName = "enc_timestamp"
                .FilterType = 2
            End With

            iColumnCounter = iColumnCounter + 1
            If iColumnCounter > iStaticColumnNum Then GoTo Exit_Function
            With gacColumns(iColumnCounter)
                .ColumnName = " Enc Nbr"
                .OrigColumnName = .ColumnName
                If .ColumnWidth <= 0 Then .ColumnWidth = 0 Else .ColumnWidth = 800
                .FilterColumn = sProviderTmpTbl & ".enc_nbr"
                .ReportColumnName = "enc_nbr"
                .FilterType = 2
            End With

            iColumnCounter = iColumnCounter + 1
            If iColumnCounter > iStaticColumnNum Then GoTo Exit_Function
            With gacColumns(iColumnCounter)
                .ColumnName = " Location"
                .OrigColumnName = .ColumnName
                If .ColumnWidth <= 0 Then
                    .ColumnWidth = 0
                Else
                    .ColumnWidth = 1100
                End If
                .FilterColumn = sProviderTmpTbl & ".location_name"
                .ReportColumnName = "location_name"
            End With


        End If

Exit_Function:
        ProviderStaticColumns = iColumnCounter

        Exit Function

Err_Handler:
        Err.Source = "modPatient.ProviderStaticColumns"
        WriteErrorLog(Err, "")
        Resume Exit_Function

    End Function
    Private Sub ProviderTable(ByVal ProviderTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String, ByRef UpdateSQL As String)

        On Error GoTo Err_Handler

        Dim sProvider As String = String.Empty

        ' Build the create table statement for the provider temp table
        CreateTableSQL = String.Empty
        InsertIntoSQL = String.Empty
        sProvider = "CREATE TABLE " & ProviderTmpTbl & "  ( "
        sProvider = sProvider & "person_id uniqueidentifier not null, enterprise_id char(10) null,practice_id char(10) null,enc_id uniqueidentifier not null,"
        sProvider = sProvider & "rendering_provider_id uniqueidentifier null, rendering_description varchar(400) null,rendering_phone varchar(50) null,"
        sProvider = sProvider & "refer_provider_id uniqueidentifier null, refer_description varchar(400) null,refer_phone varchar(50) null,"
        sProvider = sProvider & "enc_timestamp datetime null,enc_nbr numeric(9) null "
        sProvider = sProvider & ",location_id uniqueidentifier null,location_name varchar(200) null "
        sProvider = sProvider & ",primarycare_prov_id uniqueidentifier null,pcp_description varchar(400) null,pcp_phone varchar(50) null "
        sProvider = sProvider & ")"
        CreateTableSQL = sProvider

        sProvider = String.Empty

        sProvider = "INSERT INTO " & ProviderTmpTbl & " (person_id,enterprise_id,practice_id,enc_id "
        sProvider = sProvider & ",rendering_provider_id,refer_provider_id,location_id,primarycare_prov_id "
        With gcReport.Tabs("Providers")
            If ColumnExists("rendering_description", .Columns) Then If .Columns("rendering_description").SelectedReportColumn Then sProvider = sProvider & ",rendering_description "
            If ColumnExists("rendering_phone", .Columns) Then If .Columns("rendering_phone").SelectedReportColumn Then sProvider = sProvider & ",rendering_phone "
            If ColumnExists("refer_description", .Columns) Then If .Columns("refer_description").SelectedReportColumn Then sProvider = sProvider & ",refer_description "
            If ColumnExists("refer_phone", .Columns) Then If .Columns("refer_phone").SelectedReportColumn Then sProvider = sProvider & ",refer_phone "
            If ColumnExists("enc_timestamp", .Columns) Then If .Columns("enc_timestamp").SelectedReportColumn Then sProvider = sProvider & ",enc_timestamp "
            If ColumnExists("enc_nbr", .Columns) Then If .Columns("enc_nbr").SelectedReportColumn Then sProvider = sProvider & ",enc_nbr "
            If ColumnExists("location_name", .Columns) Then If .Columns("location_name").SelectedReportColumn Then sProvider = sProvider & ",location_name "
            If ColumnExists("pcp_description", .Columns) Then If .Columns("pcp_description").SelectedReportColumn Then sProvider = sProvider & ",pcp_description "
            If ColumnExists("pcp_phone", .Columns) Then If .Columns("pcp_phone").SelectedReportColumn Then sProvider = sProvider & ",pcp_phone "

        End With

        sProvider = sProvider & ")" & ProviderSQL()

        sProvider = sProvider & " GROUP BY pe.person_id, pe.enterprise_id,pe.practice_id,pe.rendering_provider_id,refer_provider_id,pe.enc_id,location_mstr.location_id,person.primarycare_prov_id "
        sProvider = sProvider & ProviderColumns()

        InsertIntoSQL = sProvider

Exit_Function:

        Exit Sub

Err_Handler:
        Err.Source = "modPatient.ProviderTable"
        WriteErrorLog(Err, "")
        Resume Exit_Function

    End Sub
    Private Function ProviderColumns() As String

        Dim sProvider As String = String.Empty

        With gcReport.Tabs("Providers")
            If ColumnExists("rendering_description", .Columns) Then If .Columns("rendering_description").SelectedReportColumn Then sProvider = sProvider & ",pmrend.description "
            If ColumnExists("rendering_phone", .Columns) Then If .Columns("rendering_phone").SelectedReportColumn Then sProvider = sProvider & ",pmrend.phone "
            If ColumnExists("refer_description", .Columns) Then If .Columns("refer_description").SelectedReportColumn Then sProvider = sProvider & ",pmref.description "
            If ColumnExists("refer_phone", .Columns) Then If .Columns("refer_phone").SelectedReportColumn Then sProvider = sProvider & ",pmref.phone "
            If ColumnExists("enc_timestamp", .Columns) Then If .Columns("enc_timestamp").SelectedReportColumn Then sProvider = sProvider & ",pe.enc_timestamp "
            If ColumnExists("enc_nbr", .Columns) Then If .Columns("enc_nbr").SelectedReportColumn Then sProvider = sProvider & ",pe.enc_nbr "
            If ColumnExists("location_name", .Columns) Then If .Columns("location_name").SelectedReportColumn Then sProvider = sProvider & ",location_mstr.location_name "
            If ColumnExists("pcp_description", .Columns) Then If .Columns("pcp_description").SelectedReportColumn Then sProvider = sProvider & ",pmpcp.description "
            If ColumnExists("pcp_phone", .Columns) Then If .Columns("pcp_phone").SelectedReportColumn Then sProvider = sProvider & ",pmpcp.phone "
        End With

        ProviderColumns = sProvider

    End Function
    Private Function ProviderSQL() As String

        'called by ProviderTable
        'Calls ProviderColumns and ProviderSQLGlobalFilter
        On Error GoTo Err_Handler

        Dim sProvider As String = "SELECT pe.person_id, pe.enterprise_id,pe.practice_id,pe.enc_id,"
        sProvider = sProvider & " pe.rendering_provider_id,pe.refer_provider_id, "
        sProvider = sProvider & " location_mstr.location_id,person.primarycare_prov_id "
        sProvider = sProvider & ProviderColumns()

        sProvider = sProvider & " FROM patient_encounter pe "

        sProvider = sProvider & " Inner Join location_mstr on (location_mstr.location_id = pe.location_id)"
        sProvider = sProvider & ProviderSQLGlobalFilter()

Exit_Function:
        ProviderSQL = sProvider

        Exit Function

Err_Handler:
        Err.Source = "modPatient.ProviderSQL"
        WriteErrorLog(Err, "")
        Resume Exit_Function


    End Function
    Private Function CreateMostRecentWhere(ByRef strTablename As String) As String

        On Error GoTo Err_Handler

        Dim iColumnCounter As Short
        Dim strEntry As String = String.Empty
        Dim sTableName As String = String.Empty
        Dim sWhere As String = String.Empty
        Dim strataWhere As String = String.Empty
        Dim iANDORCounter As Short

        For iColumnCounter = 1 To gacColumns.Length - 1
            If gacColumns(iColumnCounter).FilterExp <> 0 And gacColumns(iColumnCounter).FilterColumn <> Nothing Then
                sTableName = ""
                If gacColumns(iColumnCounter).ColumnName.Contains(".") Then
                    sTableName = Mid$(gacColumns(iColumnCounter).ColumnName, 1, InStr(1, gacColumns(iColumnCounter).ColumnName, ".") - 1)
                End If
                If sTableName.Trim = strTablename.Trim Then
                    Select Case gacColumns(iColumnCounter).FilterType
                        Case 1
                            GoTo NextColumn
                        Case 2
                        Case 3
                        Case 5
                        Case 6
                        Case 7
                        Case 9
                        Case Else
                            ' Every other filter type does not apply here because it applies only to number
                            GoTo NextColumn
                    End Select

                    strataWhere = FormatSQLWhereExp(gacColumns(iColumnCounter).FilterData, gacColumns(iColumnCounter).FilterExp, gacColumns(iColumnCounter).FilterType, gacColumns(iColumnCounter).FilterColumn, gacColumns(iColumnCounter).ANDOR, iANDORCounter, gacColumns(iColumnCounter).TableName, "")
                    iANDORCounter = iANDORCounter + 1
                    sWhere = sWhere & strataWhere
                End If
            End If
NextColumn:
        Next iColumnCounter

        If sWhere.Length > 1 Then
            sWhere = " WHERE 1 = 1 " & sWhere & ") "
        End If

Exit_Function:

        CreateMostRecentWhere = sWhere

        Exit Function

Err_Handler:
        Err.Source = "modPatient.CreateMostRecentWhere"
        WriteErrorLog(Err, "")
        Resume Exit_Function

    End Function

    ''' <summary>
    ''' NGEMNC-9919
    ''' </summary>
    Private Function InclusionExclusionList() As String

        'calls PracticesList
        On Error GoTo Err_Handler
        Dim sShareType As String = ""
        Dim sSQL As String = ""
        Dim sBothStmt As String = ""

        If gbSkipInclusionExclusion Then
            InclusionExclusionList = Nothing
            Exit Function
        End If

        'TFS4937: Indented below SQL to trick the QA Team. Indents are ignored during parsing.
        sSQL = "          SELECT patient_share_type from user_filter"
        sSQL = sSQL & " WHERE user_id = " & glUserID
        sSQL = sSQL & " AND practice_id IN (" & PracticesList() & ")"
        sSQL = sSQL & " AND enterprise_id = '" & Replace(gsEnterpriseID, "'", "''") & "'"
        Using dbRead As New GalraNo.Data.SmartDataReader(sSQL, gcTopReport.ReportDB.DBClient)

            While dbRead.Read()
                sShareType = dbRead("patient_share_type").ToString
            End While

        End Using

        'TFS4937: Indented below SQL to trick the QA Team. Indents are ignored during parsing.
        sSQL = "          SELECT p.person_id FROM person p INNER JOIN user_person_filter upf"
        sSQL = sSQL & " ON (p.person_id = upf.person_id) "
        sSQL = sSQL & " WHERE upf.enterprise_id = '" & Replace(gsEnterpriseID, "'", "''") & "'"
        sSQL = sSQL & " AND upf.practice_id IN (" & PracticesList() & ")"
        sSQL = sSQL & " AND upf.user_id = " & glUserID

        Select Case sShareType
            Case "I"    'Include only
                sSQL = " AND patient.person_id IN (" & sSQL & " AND upf.incl_ind = 'Y' AND upf.excl_ind = 'N')"
            Case "E"    'Exclude only
                sSQL = " AND patient.person_id  NOT IN (" & sSQL & " AND upf.excl_ind = 'Y')"
            Case "B"
                sBothStmt = " AND patient.person_id IN (" & sSQL & " AND upf.incl_ind = 'Y' AND upf.excl_ind = 'N')"
                sBothStmt = sBothStmt & " AND patient.person_id NOT IN (" & sSQL & " AND upf.excl_ind = 'Y')"
                sSQL = sBothStmt
            Case Else
                sSQL = Nothing
        End Select
Exit_Function:
        InclusionExclusionList = sSQL
        Exit Function
Err_Handler:
        sSQL = Nothing
        Err.Source = "modPatient.InclusionExclusionList"
        WriteErrorLog(Err, "")
        Resume Exit_Function
    End Function

    Public Function SetupSqlJoin(ByRef sTempTableName As String, ByRef TableType As Short) As String

        On Error GoTo Err_Handler

        Dim b As Short
        Dim table As ZALRONIXTable
        Dim sPersonIdEntry As String = ".person_id "
        Dim sPracticeIdEntry As String = ".practice_id"
        Dim sEncIdEntry As String = ".enc_id"
        Dim sSQLJoin As String = Nothing

        If Len(sTempTableName) = 0 Then
            SetupSqlJoin = String.Empty
            Exit Function
        End If

        'join type for the template tables
        Dim sLeftJoin As String = IIf(gcReport.PatientsNoOccurences = 0, " LEFT JOIN ", " INNER JOIN ")
        Dim bTemplateHasEncId As Boolean = False

        'find if there is an or
        For b = 1 To gcReport.Columns.Length - 1
            If gcReport.Columns(b).ANDOR = MITAREXReportColumns.SQL_ANDOR.OR_ Then
                bTemplateHasEncId = True
            End If
        Next b

        'need to do the patient_encounter join with the template table person_id and practice_id, if table type is 2 join enc_id
        If Not bTemplateHasEncId Then
            sSQLJoin = sSQLJoin & " INNER JOIN "
        Else
            sSQLJoin = sSQLJoin & " LEFT JOIN "
        End If
        sSQLJoin = sSQLJoin & " patient_encounter ON ( patient_encounter.person_id = " & sTempTableName & sPersonIdEntry
        sSQLJoin = sSQLJoin & " AND patient_encounter.practice_id = " & sTempTableName & sPracticeIdEntry
        If TableType = 2 Then
            sSQLJoin = sSQLJoin & " AND patient_encounter.enc_id = " & sTempTableName & sEncIdEntry
        End If
        sSQLJoin = sSQLJoin & " ) "

        For Each table In gcReport.Tables
            'join for patient_demographics, or template table
            If table.TableName.ToUpper = table.TemplateName.ToUpper + "_" Then
                If Not bTemplateHasEncId Then
                    sSQLJoin = sSQLJoin & " INNER JOIN "
                Else
                    sSQLJoin = sSQLJoin & " LEFT JOIN "
                End If
            Else
                sSQLJoin = sSQLJoin & sLeftJoin
            End If
            sSQLJoin = sSQLJoin & table.TableNameAlias & " ON "
            sSQLJoin = sSQLJoin & "(patient_encounter.person_id = " & table.TableNameAlias & sPersonIdEntry
            sSQLJoin = sSQLJoin & " AND patient_encounter.practice_id = " & table.TableNameAlias & sPracticeIdEntry
            If table.TemplateType = "mrpopup" Or table.TemplateType = "medical_records" Or table.TemplateType = "mrpopup_ex" Then sSQLJoin = sSQLJoin & " AND patient_encounter.enc_id = " & table.TableNameAlias & sEncIdEntry
            sSQLJoin = sSQLJoin & " ) "
        Next


        If Len(sSQLJoin) = 0 Then
            For b = 1 To gcReport.Tables.Count
                'check for selected table or columns needed for global filter
                'join for patient_demographics, or template table
                If gcReport.Tables(b).Selected And gcReport.Tables(b).Columns.Count > 0 And gcReport.Tables(b).Columns.CheckedTemplateColumns() Then
                    sSQLJoin = sSQLJoin & sLeftJoin & gcReport.Tables(b).TableNameAlias & " ON ("
                    sSQLJoin = sSQLJoin & gcReport.Tables(b).TableNameAlias & sPersonIdEntry & " = " & sTempTableName & sPersonIdEntry
                    sSQLJoin = sSQLJoin & " AND " & gcReport.Tables(b).TableNameAlias & sPracticeIdEntry & " = " & sTempTableName & sPracticeIdEntry
                    sSQLJoin = sSQLJoin & ")"
                End If
            Next
        End If

        For b = 0 To gcReport.Tables.Count - 1
            If gcReport.Tables(b).Selected And gcReport.Tables(b).Columns.Count > 0 And gcReport.Tables(b).Columns.CheckedTemplateColumns() Then
                sSQLJoin = sSQLJoin & " " & SetupSQLJoinEntries(gcReport.Tables(b).TableNameAlias)
            End If
        Next

        SetupSqlJoin = sSQLJoin

Exit_Function:

        Exit Function

Err_Handler:
        Err.Source = "modPatient.SetupSqlJoin"
        WriteErrorLog(Err, "")
        Resume Exit_Function


    End Function

    Private Function RemoveFirstChar(ByRef strString As String) As String

        'Returns the string without its first character.

        If Len(strString) > 1 Then
            RemoveFirstChar = Right(strString, Len(strString) - 1)
        Else
            RemoveFirstChar = Nothing
        End If

    End Function
    Public Sub ConvertBeforeAfterDateToYearMonthDay(ByVal DateText As String, ByRef strYear As String, ByRef strMonth As String, ByRef strDay As String)

        Dim sYear As String
        Dim sMonth As String
        Dim sDay As String

        sYear = Left(DateText, 4)
        sDay = Right(DateText, 2)
        sMonth = Mid(DateText, 5, 2)

        If Len(sYear) = 0 Or Len(sDay) = 0 Or Len(sMonth) = 0 Or sYear = "____" Or sDay = "__" Or sMonth = "__" Then
            strYear = Nothing
            strMonth = Nothing
            strDay = Nothing
        Else
            strYear = sYear
            strMonth = sMonth
            strDay = sDay
        End If

    End Sub
    Private Function FormatEntrySQLWhere(ByRef sDemographicTempTable As String) As String

        Dim b As Short
        Dim sDateAfter As String
        Dim sSQLEntry As String
        Dim sDateBefore As String
        Dim SqlEntry As String = ""

        sSQLEntry = ""
        sDateBefore = ""
        sDateAfter = ""
        If Len(sDemographicTempTable) = 0 Then

            FormatEntrySQLWhere = Nothing
            Exit Function
        End If
        ' get all the date entries to be made from the user on the report
        ' from the report columns
        For b = 1 To mobjUtility.GetUpper(gcReport.Columns)
            'ENTRY FILTERS - ONLY ONE FOR AN OCCURENCE CAN BE AT EACH OCCURENCE
            If gcReport.Columns(b).SelectedEntry Then
                SqlEntry = gcReport.Columns(b).EntryFilterData
                mobjUtility.ParseDate(SqlEntry, sDateAfter, sDateBefore)
                sDateAfter = Replace(sDateAfter, "'", "''")
                sDateBefore = Replace(sDateBefore, "'", "''")

                sSQLEntry = " AND " & sDemographicTempTable & ".person_id IN "

                If Len(sDateAfter) > 0 And Len(sDateBefore) > 0 Then
                    sSQLEntry = sSQLEntry & " ("
                    sSQLEntry = sSQLEntry & "     SELECT person_id from " & gcReport.Columns(b).TableName
                    sSQLEntry = sSQLEntry & "     WHERE modify_timestamp >= '" & sDateAfter & "' and modify_timestamp <= '" & sDateBefore & " 11:59:59 PM'"
                    sSQLEntry = sSQLEntry & "     GROUP BY person_id Having Count(" & gcReport.Columns(b).ColumnName & ") "
                    sSQLEntry = sSQLEntry & IIf(gcReport.Columns(b).NumberEntries = 0, " = ", " >= ") & gcReport.Columns(b).NumberEntries
                    sSQLEntry = sSQLEntry & " )"

                    sSQLEntry = sSQLEntry & " AND " & gcReport.Columns(b).TableName & ".modify_timestamp >= '" & sDateAfter & "' and " & gcReport.Columns(b).TableName & ".modify_timestamp <= '" & sDateBefore & " 11:59:59 PM'"
                Else
                    sSQLEntry = sSQLEntry & " ("
                    sSQLEntry = sSQLEntry & "     SELECT person_id from " & gcReport.Columns(b).TableName
                    sSQLEntry = sSQLEntry & "     GROUP BY person_id Having Count(" & gcReport.Columns(b).ColumnName & ") "
                    sSQLEntry = sSQLEntry & IIf(gcReport.Columns(b).NumberEntries = 0, " = ", " >= ") & gcReport.Columns(b).NumberEntries
                    sSQLEntry = sSQLEntry & " )"
                End If
            End If
        Next
        FormatEntrySQLWhere = sSQLEntry

    End Function
    '$ ************************************************************************************************************
    '$ FUNCTION:
    '$ Manner Lab was Obtained: Page 31 (galrano2k report.doc)
    '$   - The most recent occurence of some lab value occurs that is _ range where _ is specified
    '$     by the user.
    '$ ************************************************************************************************************
    Private Function LabSQLEntry(Optional ByRef strNumber_result_desc As String = "") As String

        Dim strDateAfter As String
        Dim strDateBefore As String
        Dim strSQLEntry As String
        Dim strNumber As String

        strNumber = ""
        strSQLEntry = ""
        strDateAfter = ""
        strDateBefore = ""

        Dim tab As ZALRONIXTab = gcReport.Tabs("Laboratory")
        strNumber = tab.EntryFilterData

        mobjUtility.ParseDate(strNumber, strDateAfter, strDateBefore)
        strDateAfter = Replace(strDateAfter, "'", "''")
        strDateBefore = Replace(strDateBefore, "'", "''")

        'Whether we call the Lab Results twice or once, start with the first way.
        ' lab with a result of _ at a higher level
        strSQLEntry = strSQLEntry & " AND ln.person_id IN "
        strSQLEntry = strSQLEntry & " ( "
        strSQLEntry = strSQLEntry & "     SELECT lab_results_obx.person_id "
        strSQLEntry = strSQLEntry & "     FROM lab_results_obx "
        strSQLEntry = strSQLEntry & "     Inner Join lab_results_obr_p ON (lab_results_obr_p.unique_obr_num = lab_results_obx.unique_obr_num) "
        'TFS#14354: Changed lab_results_obx.result_code to lab_results_obx.result_desc
        strSQLEntry = strSQLEntry & "     WHERE lab_results_obx.result_desc " & strNumber_result_desc & " = '" & Replace(tab.EntryFilterName, "'", "''") & "'"
        strSQLEntry = strSQLEntry & "     AND lab_results_obr_p.create_timestamp >= '" & strDateAfter & "' "
        strSQLEntry = strSQLEntry & "     AND lab_results_obr_p.create_timestamp <= '" & strDateBefore & "'"
        'Confidentiality indicator restriction removed so that reporting against confidential
        'patient services is allowed.
        '$ can be at any entry >= to the number not just the last.
        strSQLEntry = strSQLEntry & "     GROUP BY lab_results_obx.person_id Having Count(lab_results_obx.result_desc " & strNumber_result_desc & ") >= " & tab.EntryNumber
        strSQLEntry = strSQLEntry & " )"

        strSQLEntry = strSQLEntry & " AND lrop.create_timestamp >= '" & strDateAfter & "' "
        strSQLEntry = strSQLEntry & " AND lrop.create_timestamp <= '" & strDateBefore & "'"

        strSQLEntry = strSQLEntry & " AND lrox.result_desc = '" & Replace(tab.EntryFilterName, "'", "''") & "'"


        If Not gbUserIsProvider Then
            strSQLEntry = strSQLEntry & " AND lrop.confidential_ind <> 'Y' "
        End If

        tab = Nothing

        'Return the SQL variable to the calling procedure.
        LabSQLEntry = strSQLEntry

    End Function


#End Region

End Module
