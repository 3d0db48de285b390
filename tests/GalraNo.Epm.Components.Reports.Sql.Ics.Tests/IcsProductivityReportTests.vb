Imports GalraNo.Epm.Shared

' The document-imaging productivity (filed) report (022) from 129's listing through the filter screen (229) to the
' designer's rows (010): the indexed documents of the batches being filed, in the date ranges set, each with the
' station its batch was scanned at, narrowed by a column's own filter.
Public Class IcsProductivityReportTests
    Implements IDisposable

    Private Const Practice As String = "9477"
    Private Const Enterprise As String = "94707"

    Public Sub New()
        Clean()
        Exec("INSERT INTO doc_type_mstr (doc_type_id, description, delete_ind) VALUES ('f1111111-0000-0000-0000-000000009477', 'Referral Letter', 'N')")
        Exec("INSERT INTO batch (batch_id, description, status, practice_id, station_id, create_timestamp, created_by, delete_ind) VALUES ('b1111111-0000-0000-0000-000000009477', 'Front scans', 'Filing', @p0, 'FRONT-1', '2025-03-04 10:00', 94771, 'N')", Practice)
        Exec("INSERT INTO batch (batch_id, description, status, practice_id, station_id, create_timestamp, created_by, delete_ind) VALUES ('b2222222-0000-0000-0000-000000009477', 'Back scans', 'Filing', @p0, 'BACK-2', '2025-03-04 10:00', 94771, 'N')", Practice)
        For Each d In {"1", "2", "3"}
            Exec("INSERT INTO document (document_id, batch_id, doc_number, practice_id, doc_type_id, create_timestamp, created_by, modify_timestamp, modified_by, delete_ind) VALUES (@p0, @p1, @p2, @p3, 'f1111111-0000-0000-0000-000000009477', @p4, 94771, @p4, 94771, 'N')",
                 New Guid("d" & New String(d(0), 7) & "-0000-0000-0000-000000009477"), New Guid(If(d = "2", "b2222222", "b1111111") & "-0000-0000-0000-000000009477"), CInt(d), Practice, If(d = "3", New DateTime(2024, 6, 1, 9, 0, 0), New DateTime(2025, 3, 4, 11, 0, 0)))
            Exec("INSERT INTO index_value (document_id, value) VALUES (@p0, 'Indexed')", New Guid("d" & New String(d(0), 7) & "-0000-0000-0000-000000009477"))
        Next
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (94771, 'ics.filer', 'N', 'Filer', 'Fay')")
        Session(Practice, Enterprise)
        ' The user's group may run the practice's document-imaging reports (permission 646, in the third permission row).
        Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 3, @p1)", CInt(Practice), New String("_"c, 250))
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM gperms WHERE group_id = @p0", CInt(Practice))
        Exec("DELETE FROM index_value WHERE document_id IN (SELECT document_id FROM document WHERE practice_id = @p0)", Practice)
        Exec("DELETE FROM document WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM batch WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM doc_type_mstr WHERE doc_type_id = 'f1111111-0000-0000-0000-000000009477'")
        Exec("DELETE FROM user_mstr WHERE user_id = 94771")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>Sets a column's own filter on the custom filter tab: its operator by name and its value.</summary>
    Private Shared Sub ColumnFilter(ByVal filter As Form, ByVal column As String, ByVal op As String, ByVal value As String)
        Dim f As Object = filter
        For i As Integer = 0 To CInt(f.lblCustomField.Count) - 1
            If CStr(f.lblCustomField(i).Text) = column Then
                Dim combo As Object = f.cboCustomFilterExp(i)
                For j As Integer = 0 To CInt(combo.ListCount) - 1
                    If CStr(combo.List(j).Text) = op Then combo.ListIndex = j
                Next
                Dim custom = CType(filter.GetType().GetField("masCustomFilter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), String(,))
                Dim box As Object = CallByName(f, "txtCustom" & StrConv(custom(2, i), VbStrConv.ProperCase), CallType.Get)
                box(CShort(custom(1, i))).Text = value
                Return
            End If
        Next
        Throw New InvalidOperationException("No custom filter for " & column)
    End Sub

    ''' <summary>Sets a date filter of the filter screen (its row index) to a custom range.</summary>
    Private Shared Sub DateRange(ByVal filter As Form, ByVal index As String, ByVal from As String, ByVal [to] As String)
        Dim cbo As Object = FilterControl(filter, "_cboFilterDate_" & index)
        For j As Integer = 0 To CInt(cbo.ListCount) - 1
            If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
        Next
        FilterControl(filter, "_txtFilterStartDate_" & index).CtlText = from
        FilterControl(filter, "_txtFilterEndDate_" & index).CtlText = [to]
    End Sub

    ' Productivity (filed): the 2025 scanned and posted date ranges leave the two documents filed then; "Stat Id
    ' Equals FRONT-1" leaves the one from the front station's batch, with its batch and type.
    <Fact>
    Public Sub ProductivityFiledNarrowedByDatesAndStation()
        Dim report = RunReport(AddressOf modReportListings.MMRptICSProductivityFiled,
                               Sub(filter)
                                   DateRange(filter, "0", "01/01/2025", "12/31/2025")
                                   DateRange(filter, "01", "01/01/2025", "12/31/2025")
                                   ColumnFilter(filter, "Stat Id", "Equals", "FRONT-1")
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"FRONT-1"}, report.Column("Stat Id"))
        Assert.Equal({"Front scans"}, report.Column("Bch Name"))
        Assert.Equal({"Referral Letter"}, report.Column("Doc Type"))
    End Sub

End Class
