Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

' The designer's (010) filter condition of a clinical report column (EMRFormatSQLWhereExp) on SQL Server: a date
' column's range filter (expression 8, "from,thru") takes every row from the first day through the last day. The
' condition is built from the filter's values alone, so the form is made without its window.
Public Class ReportDesignerDateRangeTests

    Private Shared ReadOnly DesignerType As Type = GetType(SydeNia).Assembly.GetType("GalraNo.Shared.ReportDesigner.frmRptDesigner", True)
    Private Shared ReadOnly DbField As Reflection.FieldInfo = GetType(SydeNia).Assembly.GetType("GalraNo.Shared.ReportDesigner.modDesigner", True).
        GetField("gcODBC", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)

    ' The range keeps the first day (>=) and reaches the last day's end.
    <Fact>
    Public Sub DateRangeTakesTheFirstDay()
        Dim oldDb = DbField.GetValue(Nothing)
        Try
            Dim db As New NGEPMCDB()
            Assert.Equal(DBMSList.ngSqlServer, db.DBMS)
            DbField.SetValue(Nothing, db)
            Dim designer = Runtime.Serialization.FormatterServices.GetUninitializedObject(DesignerType)
            GC.SuppressFinalize(designer)
            DesignerType.GetField("mcTrans", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(designer, New MITAREXTransType())
            Dim sWhere = DesignerType.GetMethod("EMRFormatSQLWhereExp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
                Invoke(designer, New Object() {"05/01/2026,05/31/2026", CByte(8), CByte(9), "enc_date", MITAREXReportColumns.SQL_ANDOR.cSQL_AND, 1})
            Assert.Equal(" where isnull(enc_date,'') >= '05/01/2026' AND isnull(enc_date,'') < '05/31/2026 23:59:59.999'", sWhere)
        Finally
            DbField.SetValue(Nothing, oldDb)
        End Try
    End Sub

End Class
