Imports GalraNo.Shared.ReportLibrary

Public Class ReportLibraryTests

    ' A report definition is saved as XML read from its objects' members and loaded back through
    ' the SAX reader, with this serializer as the content handler.
    <Fact>
    Public Sub ColumnSurvivesXmlRoundTrip()
        Dim source As Object = New ZALRONIXColumn With {
            .TableName = "person",
            .ColumnName = "last_name",
            .DataType = ZALRONIXColumn.FieldType.Text_Field}
        Dim xml As String = New ZENREROXmlSerializer().SerializeObject(source)

        Dim target As Object = New ZALRONIXColumn()
        Assert.True(New ZENREROXmlSerializer().Deserialize(target, xml))

        Dim column As ZALRONIXColumn = DirectCast(target, ZALRONIXColumn)
        Assert.Equal("person", column.TableName)
        Assert.Equal("last_name", column.ColumnName)
        Assert.Equal(ZALRONIXColumn.FieldType.Text_Field, column.DataType)
    End Sub

    ' Text keeps its exact characters through a save and load: an ampersand in SQL, and digits
    ' with leading zeros in a text property.
    <Fact>
    Public Sub TextSurvivesXmlRoundTrip()
        Dim source As Object = New ZALRONIXColumn With {
            .TableName = "person",
            .ColumnName = "007",
            .SQL = "last_name = 'Smith & Sons'"}
        Dim xml As String = New ZENREROXmlSerializer().SerializeObject(source)

        Dim target As Object = New ZALRONIXColumn()
        Assert.True(New ZENREROXmlSerializer().Deserialize(target, xml))

        Dim column As ZALRONIXColumn = DirectCast(target, ZALRONIXColumn)
        Assert.Equal("007", column.ColumnName)
        Assert.Equal("last_name = 'Smith & Sons'", column.SQL)
    End Sub

    ' The filter's WHERE comes from what was picked on a column: the operator and the value,
    ' quoted for text.
    <Fact>
    Public Sub PickedTextFilterGivesWhere()
        Dim column As New ZALRONIXColumn With {
            .ColumnName = "last_name",
            .DataType = ZALRONIXColumn.FieldType.Text_Field,
            .FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Equals_Filter,
            .FieldValue = "O'Neil"}
        Assert.Equal("last_name = 'O''Neil'", column.SQLWhere())
        Assert.Equal(" ltrim(rtrim(person.last_name)) = 'O''Neil'", column.SQLWhere("person"))

        column.FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.None_Filter
        Assert.Equal("", column.SQLWhere())
    End Sub

    ' A between filter on a number spans its From and To values, and a day filter on a
    ' timestamp starts at midnight.
    <Fact>
    Public Sub RangeFiltersCoverTheirBounds()
        Dim amount As New ZALRONIXColumn With {
            .ColumnName = "amount",
            .DataType = ZALRONIXColumn.FieldType.Numeric_Field,
            .FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Between_Filter,
            .FieldValueFrom = "5",
            .FieldValueTo = "10"}
        Assert.Equal(" isnull(convert(numeric, LTRIM(RTrim(amount))),0) >= 5 AND isnull(convert(numeric, LTRIM(RTrim(amount))),0) <= 10", amount.SQLWhere())

        Dim created As New ZALRONIXColumn With {
            .TableName = "person",
            .ColumnName = "create_timestamp",
            .DataType = ZALRONIXColumn.FieldType.DateTime_Field,
            .FieldFilterDate_Renamed = ZALRONIXColumn.FieldFilterDate.On_Filter,
            .FieldValue = "03/10/2025"}
        Assert.Equal("person.create_timestamp >= '03/10/2025 0:00:00 AM' AND person.create_timestamp <= '03/10/2025 11:59:59 PM'", created.SQLWhere())
    End Sub

    ' A range typed as "from - to" splits at the dash between the values, also when the lower
    ' value is negative.
    <Fact>
    Public Sub BetweenValueSplitsAtTheSeparatingDash()
        Dim sFrom As String = "", sTo As String = ""
        Assert.True(New Utility().ParseBetweenValue("-5 - 10", sFrom, sTo))
        Assert.Equal("-5", sFrom)
        Assert.Equal("10", sTo)
    End Sub

    ' Removing an element by reference drops it and its key; the others stay reachable by key.
    <Fact>
    Public Sub LogicalElementRemovedByReference()
        Dim elements As New ZALRONIXLogicalElements()
        Dim first = elements.Add("a = 1", ZALRONIXLogicalElement.LogicalOperator.Logical_AND)
        Dim second = elements.Add("b = 2", ZALRONIXLogicalElement.LogicalOperator.Logical_OR)

        elements.Remove(first)

        Assert.Equal(1, elements.Count)
        Assert.Same(second, elements.Item("b = 2"))
        Assert.Equal(-1, elements.IndexOf(CObj("a = 1")))
    End Sub

    ' The report's definition text words each picked filter code.
    <Fact>
    Public Sub FilterCodesWordAsOperators()
        Dim report As New ZALRONIXReport()
        Assert.Equal("=", report.ColumnFilterExp(ZALRONIXColumn.FieldFilter.Equals_Filter))
        Assert.Equal("<>", report.ColumnFilterExp(ZALRONIXColumn.FieldFilter.NotEquals_Filter))
        Assert.Equal("NOT IN", report.ColumnFilterExp(ZALRONIXColumn.FieldFilter.NOT_IN_Filter))
        Assert.Null(report.ColumnFilterExp(ZALRONIXColumn.FieldFilter.None_Filter))
    End Sub

    ' The filter screen opens only once the host has handed over its EPM objects; without them it
    ' says so and shows nothing else.
    <Fact>
    Public Sub FilterWithoutHostObjectsRefusesToOpen()
        Dim seen As New List(Of String)
        UiDriver.Run(Of Boolean)(
            Function()
                Dim filter As New ZALRONIXReportFilter()
                filter.Go()
                Return True
            End Function,
            Sub(form As Form)
                ' Mono's message box draws its text itself; the text is read from its field.
                Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                seen.Add(form.GetType().Name & ":" & If(text IsNot Nothing, CStr(text.GetValue(form)), form.Text))
                form.Close()
            End Sub)
        Assert.Single(seen)
        Assert.Contains("This screen has received incorrect parameters!", seen(0))
    End Sub

    ' Before a system report runs, the designer (010) has the report engine read its inclusion and
    ' exclusion switch: NGCONFIG.INI in the Windows folder (222's folder lookup through shfolder,
    ' which names the folder that WINDIR gives), key IE of [SetReportEngine] read through kernel32.
    ' IE=N skips the patient inclusion/exclusion lists.
    <Fact>
    Public Sub InclusionExclusionIsSkippedWhenTheIniSaysN()
        Dim sWinDir = IO.Path.Combine(IO.Path.GetTempPath(), "windir-" & Guid.NewGuid().ToString("N"))
        Dim sOld = Environment.GetEnvironmentVariable("WINDIR")
        IO.Directory.CreateDirectory(sWinDir)
        Try
            IO.File.WriteAllText(IO.Path.Combine(sWinDir, "NGCONFIG.INI"), "[ENVIRONMENT]" & vbCrLf & "IsDistributed=N" & vbCrLf & "[SetReportEngine]" & vbCrLf & "IE=n" & vbCrLf)
            Environment.SetEnvironmentVariable("WINDIR", sWinDir)
            Dim skip = GetType(ZALRONIXTopRpt).Assembly.GetType("GalraNo.Shared.ReportLibrary.modMain").GetField("gbSkipInclusionExclusion")
            skip.SetValue(Nothing, False)

            Call New ZALRONIXTopRpt().GetInclExclInfo()

            Assert.True(CBool(skip.GetValue(Nothing)))
        Finally
            Environment.SetEnvironmentVariable("WINDIR", sOld)
            IO.Directory.Delete(sWinDir, True)
        End Try
    End Sub

End Class
