Imports System.Reflection
Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Epm.Components.Reports.Columns

Public Class PatientReportTests

    ' The patient report builders and their globals live in the library's modules, which are not
    ' public, so they are reached by name.
    Private Const AnyMember As BindingFlags = BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    Private Shared Function LibModule(ByVal sName As String) As Type
        Return GetType(ZALRONIXReport).Assembly.GetType("GalraNo.Shared.ReportLibrary." & sName)
    End Function

    Private Shared Sub SetGlobal(ByVal sModule As String, ByVal sField As String, ByVal oValue As Object)
        LibModule(sModule).GetField(sField, AnyMember).SetValue(Nothing, oValue)
    End Sub

    Private Shared Function GetGlobal(ByVal sModule As String, ByVal sField As String) As Object
        Return LibModule(sModule).GetField(sField, AnyMember).GetValue(Nothing)
    End Function

    ' ByRef arguments come back through the array.
    Private Shared Function CallPatient(ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Return LibModule("modPatient").GetMethod(sName, AnyMember).Invoke(Nothing, args)
    End Function

    ' A report with every tab and column, as the designer builds it for a new report.
    Private Shared Function NewReport() As ZALRONIXReport
        Dim report As New ZALRONIXReport()
        report.SyncGlobalReport()
        report.EnterpriceID = "00001"
        SetGlobal("modMain", "gcReport", report)
        Return report
    End Function

    ' A user who is not a provider asks for the most recent results of two result descriptions
    ' (filter groups 1 and 2). Both descriptions are alternatives inside one AND, and the subquery
    ' that finds the latest collection reads its own table, not the outer alias.
    <Fact>
    Public Sub LabResultFiltersForNonProviderStayGrouped()
        Dim report = NewReport()
        SetGlobal("modMain", "gbUserIsProvider", False)
        With report.Tabs("Laboratory")
            .TabReportID = 1
            .TabMostRecentRecords = 1
            .Columns("result_desc1").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Equals_Filter
            .Columns("result_desc1").FieldValue = "Glucose"
            .Columns("result_desc2").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Equals_Filter
            .Columns("result_desc2").FieldValue = "A1C"
        End With

        Dim sql = CStr(CallPatient("LabSQL", "#labid"))

        Dim latest = sql.Substring(sql.IndexOf("Inner Join (SELECT lab_results_obr_p.person_id"))
        latest = latest.Substring(0, latest.IndexOf(") as my_table"))
        Assert.DoesNotContain("lrop.", latest)
        Assert.Contains(" AND lab_results_obr_p.confidential_ind <> 'Y' ", latest)
        Assert.Contains(" AND (lab_results_obx.result_desc = 'Glucose' OR lab_results_obx.result_desc = 'A1C')", latest)
        Assert.Contains(" AND lrop.confidential_ind <> 'Y'  AND (( lrox.result_desc = 'Glucose') OR ( lrox.result_desc = 'A1C')) AND ln.order_type", sql)
    End Sub

    ' Two selected objects of a stored procedure report: the grid lists the columns of both, each
    ' once, and the select over the temp table names each column once.
    <Fact>
    Public Sub StoredProcedureReportListsEveryColumnOnce()
        Dim report = NewReport()
        report.Tabs("StorProc").TempTableName = "#sp"
        SetGlobal("modReport", "gcTrans", New GalraNo.Epm.Components.Odbc.MITAREXTransType())
        Dim first = report.DbObjects.Add("usp_one", ZALRONIXDbObject.DbObjectType.StoredProcedure)
        first.Selected = True
        first.Columns.Add("usp_one", "a", ZALRONIXColumn.FieldType.Text_Field, 1)
        Dim second = report.DbObjects.Add("usp_two", ZALRONIXDbObject.DbObjectType.StoredProcedure)
        second.Selected = True
        second.Columns.Add("usp_two", "b", ZALRONIXColumn.FieldType.Text_Field, 1)
        second.Columns.Add("usp_two", "c", ZALRONIXColumn.FieldType.Text_Field, 2)

        Dim args() As Object = {String.Empty, String.Empty, 0S}
        CallPatient("CreateReportSPColumn", args)
        CallPatient("BuildTransTypeSP", args(0), "#sp")

        Dim columns = DirectCast(GetGlobal("modReport", "gacColumns"), MITAREXReportColumns())
        Assert.Equal({" usp_one.a", " usp_two.b", " usp_two.c"}, columns.Skip(1).Select(Function(c) c.ColumnName))
        Dim trans = DirectCast(GetGlobal("modReport", "gcTrans"), GalraNo.Epm.Components.Odbc.MITAREXTransType)
        Assert.Equal("#sp.a, #sp.b, #sp.c", trans.Columns)
    End Sub

    ' A "not this and not in this date range" filter on a later column: both negations are joined
    ' with AND.
    <Fact>
    Public Sub NotAndNotFilterJoinsValueAndDateRange()
        Dim sWhere = CStr(CallPatient("FormatSQLWhereExp", "Smith", CByte(MITAREXReportColumns.FILTER_EXPS.EqualsEquals),
                                      CByte(MITAREXReportColumns.COLUMN_TYPES.TypeText), "sp.last_name",
                                      MITAREXReportColumns.SQL_ANDOR.NotAndNot, 1, "sp", "20240101,20240131"))
        Assert.Equal(" AND  NOT rtrim(ltrim(isnull(sp.last_name,''))) = 'Smith'  AND  NOT (isnull(sp.create_timestamp,'') >= '20240101'  AND isnull(sp.create_timestamp,'') <= '20240131 23:59:59.999')", sWhere)
    End Sub

    ' An allergy report that shows the type but not the description: the insert's column list
    ' and its GROUP BY carry no empty entry.
    <Fact>
    Public Sub AllergyInsertWithoutDescriptionColumn()
        Dim report = NewReport()
        With report.Tabs("Allergy")
            .Columns("allergy_description").SelectedReportColumn = False
            .Columns("allergy_type").SelectedReportColumn = True
        End With

        Dim args() As Object = {"#allergy", Nothing, Nothing, "#allergyid"}
        CallPatient("AllergyTable", args)

        Dim sInsert = CStr(args(2))
        Assert.StartsWith("INSERT into #allergy (person_id,enterprise_id,practice_id,enc_id,allergy_type )", sInsert)
        Assert.Contains("SELECT pa.person_id, pa.enterprise_id,pa.practice_id,pa.enc_id, allergy_type  From ", sInsert)
        Assert.EndsWith(" GROUP BY pa.person_id,pa.enterprise_id,pa.practice_id,pa.enc_id, allergy_type ", sInsert)
    End Sub

    ' The key list of a tab with two stored keys, each a numeric and a text column: every key and
    ' column is listed, and a text key stays one quoted SQL string.
    <Theory>
    <InlineData("A1", "7,'A1',8,'B2'")>
    <InlineData("O'Neil", "7,'O''Neil',8,'B2'")>
    Public Sub KeyListNamesEveryKeyOfTheTab(ByVal sTextKey As String, ByVal sExpected As String)
        Dim report = NewReport()
        report.Tabs("Allergy").PKs.Add(NewKey("First", "7", sTextKey))
        report.Tabs("Allergy").PKs.Add(NewKey("Second", "8", "B2"))

        Assert.Equal(sExpected, CStr(CallPatient("CreatePKList", "Allergy")))
    End Sub

    Private Shared Function NewKey(ByVal sDescription As String, ByVal sNumber As String, ByVal sText As String) As NGEMRCPK
        Dim pk As New NGEMRCPK()
        pk.PKDescription = sDescription
        Dim numericKey As New ZALRONIXColumn()
        numericKey.ColumnName = "seq_no"
        numericKey.DataType = ZALRONIXColumn.FieldType.Numeric_Field
        numericKey.FieldValue = sNumber
        pk.Columns.Add(numericKey)
        Dim textKey As New ZALRONIXColumn()
        textKey.ColumnName = "allergy_code"
        textKey.DataType = ZALRONIXColumn.FieldType.Text_Field
        textKey.FieldValue = sText
        pk.Columns.Add(textKey)
        Return pk
    End Function

End Class
