Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance

' The file maintenance report definitions (043) as the report designer (010) takes them: it makes
' the report object with its helpers, calls one MMRpt* method and reads the definition back. The
' main query (TransType) is run here as the designer runs it, "<Trans> <Columns> FROM <Table>
' <Where> <OrderBy>", against the local database (db/setup.sh, DSN Interface58UD2). Definitions
' that build temp tables take their names from 170's DBGetKey2, which needs 170's database
' connection (it waits for the SQL Server stand-in); those are followed to that point.
Public Class FileMaintReportsTests

    Private Const Dsn As String = "DSN=Interface58UD2;UID=testuser;PWD=<password>"

    Private Shared Function NewReports() As MITAREXFileMaintRpts
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        oMisc.SilentMode = True
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        oODBC.MMMisc = oMisc
        Return New MITAREXFileMaintRpts(oMisc, oODBC,
                                        New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                        New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                                        New GalraNo.Epm.Components.Security.MITAREXSecurity())
    End Function

    Private Shared Function MainQuery(ByVal oReports As MITAREXFileMaintRpts) As String
        With oReports.TransType
            Return .Trans & " " & .Columns & " FROM " & .Table & " " & .Where & " " & .OrderBy
        End With
    End Function

    Private Shared Function Run(ByVal sSQL As String) As List(Of String())
        Dim rows As New List(Of String())
        Using cn As New OdbcConnection(Dsn)
            cn.Open()
            Using cmd As New OdbcCommand(sSQL, cn), rd = cmd.ExecuteReader()
                While rd.Read()
                    Dim row(rd.FieldCount - 1) As String
                    For i = 0 To rd.FieldCount - 1
                        row(i) = If(rd.IsDBNull(i), Nothing, rd.GetValue(i).ToString())
                    Next
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows
    End Function

    Private Shared Sub Execute(ByVal sSQL As String, ByVal ParamArray values() As Object)
        Using cn As New OdbcConnection(Dsn)
            cn.Open()
            Using cmd As New OdbcCommand(sSQL, cn)
                For Each v In values
                    cmd.Parameters.AddWithValue("p" & cmd.Parameters.Count, v)
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ' Code table report: the code type set on the call is the report's filter; its query lists that
    ' type's codes only, Hid/description/code, by description, under the caption handed in. A code
    ' type with a quote in it still makes a valid query for that type.
    <Theory>
    <InlineData("T043 occurrence")>
    <InlineData("T043 pat'ient")>
    Public Sub CodeTableReportListsTheCodesOfTheTypeSet(ByVal sCodeType As String)
        Execute("DELETE FROM code_tables WHERE code_type LIKE 'T043%'")
        Execute("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES (?, ?, ?, ?)", sCodeType, "B1", "Beta", "N")
        Execute("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES (?, ?, ?, ?)", sCodeType, "A1", "Alpha", "Y")
        Execute("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES (?, ?, ?, ?)", "T043 other", "C1", "Aardvark", "N")
        Try
            Dim oReports = NewReports()
            oReports.MMRptCodeTables("Occurrence Codes", sCodeType)
            Dim rows = Run(MainQuery(oReports))
            Assert.Equal({"Y|Alpha|A1", "N|Beta|B1"}, rows.Select(Function(r) String.Join("|", r)).ToArray())
            Dim acColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
            oReports.ReportColumns(acColumns)
            Assert.Equal(3, UBound(acColumns))
            Assert.Equal("Occurrence Codes", acColumns(2).ColumnName)
            Assert.Equal("delete_ind", acColumns(1).FilterColumn)
        Finally
            Execute("DELETE FROM code_tables WHERE code_type LIKE 'T043%'")
        End Try
    End Sub

    ' Provider group list: five temp tables (its "FI" table and the location, practice and two
    ' location-subgroup filter tables, by their 134 types), a create, a load and fourteen updates;
    ' every column fetched by an update names the update that sets it, and both temp-table
    ' filters go to the load, whose aliases ppm and ppp they use.
    <Fact>
    Public Sub ProviderGroupListNamesTheStatementsThatFillItsColumns()
        Dim oReports = NewReports()
        oReports.MMRptProviderGroupList()
        Dim acTempTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo = Nothing
        oReports.TempTables(acTempTbls)
        Assert.Equal({CByte(1), CByte(12), CByte(6), CByte(41), CByte(42)},
                     Enumerable.Range(1, UBound(acTempTbls)).Select(Function(i) acTempTbls(i).TempTblType).ToArray())
        Dim acTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        oReports.TransSQL(acTransTS)
        Assert.Equal(16, UBound(acTransTS))
        Dim acColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
        oReports.ReportColumns(acColumns)
        Dim iChecked As Integer
        For i = 1 To UBound(acColumns)
            If Not String.IsNullOrEmpty(acColumns(i).SQLStatement) Then
                For Each sStmt In acColumns(i).SQLStatement.Split(","c)
                    Assert.Contains("SET " & acColumns(i).FilterColumn & " =", acTransTS(CInt(sStmt)).Sql)
                    iChecked += 1
                Next
            End If
        Next
        Assert.Equal(12, iChecked)
        Dim acFilters() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        oReports.ReportFilterFields(acFilters)
        Assert.Equal(2, UBound(acFilters))
        For i = 1 To 2
            Assert.Equal(CShort(GalraNo.Epm.Components.Reports.Misc.ReportFilterFields.mmTabFilter), acFilters(i).DataType)
            Dim sAlias = acFilters(i).TempTableSQL.Split({"AND "}, StringSplitOptions.None)(1).Split("."c)(0).Trim()
            Assert.Contains(" " & sAlias & " ", acTransTS(acFilters(i).SQLStatement).Sql)
        Next
    End Sub

End Class
