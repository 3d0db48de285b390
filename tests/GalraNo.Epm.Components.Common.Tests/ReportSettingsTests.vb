Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties

Public Class ReportSettingsTests

    ' Reports are deep-copied the way the report library does it: binary serialization, Clone context.
    Private Shared Function CloneObject(ByVal obj As Object) As Object
        Dim oFormatter As New BinaryFormatter(Nothing, New StreamingContext(StreamingContextStates.Clone))
        Using oStream As New MemoryStream
            oFormatter.Serialize(oStream, obj)
            oStream.Seek(0, SeekOrigin.Begin)
            Return oFormatter.Deserialize(oStream)
        End Using
    End Function

    <Fact>
    Public Sub ReportPropertiesKeepTheirDefaultsAndSettingsThroughAClone()
        Dim oProps As New MITAREXRptProperties
        oProps.ReportLevel = ReportLevelOfDetail.RptClaimImportDetail
        oProps.SettingPrinterName = "Front desk"

        Dim oCopy As MITAREXRptProperties = DirectCast(CloneObject(oProps), MITAREXRptProperties)

        Assert.NotSame(oProps, oCopy)
        Assert.Equal(ReportLevelOfDetail.RptClaimImportDetail, CType(oCopy.ReportLevel, ReportLevelOfDetail))
        Assert.Equal("Front desk", oCopy.SettingPrinterName)
        Assert.Equal(2500S, oCopy.ReportDBIncrement)
        Assert.Equal("TOTAL", oCopy.ReportTotalText)
        Assert.True(oCopy.ReportPrintLandscape)
        Assert.True(oCopy.ReportMultiPractice)
        Assert.True(oCopy.ReportDefinitions)
        Assert.Null(oCopy.ReportOrigName)
    End Sub

    <Fact>
    Public Sub ReportColumnFilterSurvivesACloneAndItsKeyIsTheFilterColumn()
        Dim oCol As New MITAREXReportColumns
        oCol.FilterColumn = "enc.practice_id"
        oCol.ANDOR = MITAREXReportColumns.SQL_ANDOR.SQL_OR
        oCol.ColumnDateType = MITAREXReportColumns.DateType.DateVariable
        oCol.MonthAgo = 3

        Dim oCopy As MITAREXReportColumns = DirectCast(CloneObject(oCol), MITAREXReportColumns)

        Assert.Equal("enc.practice_id", oCopy.Key)
        Assert.Equal(MITAREXReportColumns.SQL_ANDOR.SQL_OR, oCopy.ANDOR)
        Assert.Equal(MITAREXReportColumns.DateType.DateVariable, oCopy.ColumnDateType)
        Assert.Equal(3, oCopy.MonthAgo)
        Assert.Equal(-1S, oCopy.SortOrder)
        Assert.Equal(67S, oCopy.ColumnWidth)
    End Sub

    <Fact>
    Public Sub FilterFieldTabTypeIsTextHeldAsANumber()
        Dim oField As New MITAREXRptFilterFields
        Assert.Equal("0", oField.TabType)
        oField.TabType = "07"
        Assert.Equal("7", oField.TabType)
        Assert.Throws(Of InvalidCastException)(Sub() oField.TabType = "")
        Assert.Equal(-1S, oField.SQLStatement)
    End Sub
End Class
