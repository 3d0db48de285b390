Imports GalraNo.Epm.Shared

' The payer list (043) from 129's listing through the filter screen (229) to the designer's rows (010):
' the payer master's payers with their number, address, country and county and contact, narrowed by a column's own
' filter (the listing hands the designer no filter fields).
Public Class PayerListTests
    Implements IDisposable

    Private Const Practice As String = "9539"
    Private Const Enterprise As String = "95309"
    Private ReadOnly Payers As String() = {"a1111111-0000-0000-0000-000000009539", "a2222222-0000-0000-0000-000000009539"}
    Private ReadOnly Country As New Guid("f1111111-0000-0000-0000-000000009539")

    Public Sub New()
        Clean()
        Exec("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc, delete_ind) VALUES ('country', @p0, 'Rptb Land', 'N')", Country)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, payer_nbr, address_line_1, city, state, zip, country_id, contact_first_name, contact_last_name, contact_phone, contact_ext, contact_fax, delete_ind) VALUES " &
             "(@p0, 'Rptb Acme Health', '95391', '1 Payer Way', 'Springfield', 'IL', '62701', @p2, 'Pat', 'Claims', '2175550101', '12', '2175550102', 'N'), " &
             "(@p1, 'Rptb Best Care', '95392', '2 Payer Way', 'Peoria', 'IL', '61602', NULL, 'Bo', 'Billing', '3095550101', NULL, NULL, 'N')", Payers(0), Payers(1), Country)
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Payers(0), Payers(1))
        Exec("DELETE FROM mstr_lists WHERE mstr_list_item_id = @p0", Country)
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

    ' "Payer Name Equals Rptb Acme Health" leaves that payer (the other stays out) in the listing's columns.
    <Fact>
    Public Sub PayerListNarrowedByAColumnsOwnFilter()
        Dim report = RunReport(AddressOf modReportListings.MMRptPayerList, Sub(filter) ColumnFilter(filter, "Payer Name", "Equals", "Rptb Acme Health"))
        Assert.Empty(report.Messages)
        Assert.Contains("Payer Listing", report.Header)
        Assert.Equal({"Rptb Acme Health"}, report.Column("Payer Name"))
        Assert.Equal({"95391"}, report.Column("NEIC/Pyr#"))
        Assert.Equal({"1 Payer Way"}, report.Column("Addr 1"))
        Assert.Equal({"Springfield, IL 62701"}, report.Column("City, State Zip"))
        Assert.Equal({"Rptb Land"}, report.Column("Country"))
        Assert.Equal({"Pat Claims"}, report.Column("Cont"))
        Assert.Equal({"2175550101 x12"}, report.Column("Cont Phone"))
    End Sub

End Class
