Imports GalraNo.Epm.Shared

' Filter tabs of the report filter screen (229) and their tables (134), from 129's listings to the designer's
' rows (010), on rows of this class's practice: two unposted payments of Cora's of 03/10/2025 billed to Acme with reason
' code 45, one created by the session's user (Reporter, user id 9599) and one by Other (959901).
Public Class FilterTabsTests
    Implements IDisposable

    Private Const Practice As String = "9599"
    Private Const Enterprise As String = "95991"
    Private Const Other As Integer = 959901
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009599"
    Private Const Acme As String = "b1111111-0000-0000-0000-000000009599"
    Private Const Library As String = "b9999999-0000-0000-0000-000000009599"
    Private Const Code45 As String = "c9000001-0000-0000-0000-000000009599"

    Public Sub New()
        Clean()
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (@p0, 'filt2.other', 'N', 'Other', 'Otto')", Other)
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '959901', 'Tabs', 'Cora')", Enterprise, Practice, Cora)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N')", Acme)
        ' The transactions' source, a code of this class's own that the final select joins to its description.
        Exec("INSERT INTO code_tables (code_type, code, description) VALUES ('sys_trsrc', '`', 'Source 9599')")
        Exec("INSERT INTO library_mstr (library_id, description, library_type) VALUES (@p0, 'Reasons 9599', 'RC')", New Guid(Library))
        Exec("INSERT INTO reason_code_mstr (reason_code_id, library_id, reazon_code, description, reason_code_type) VALUES (@p1, @p0, '45', 'Charge exceeds fee schedule', 'D')", New Guid(Library), New Guid(Code45))
        For Each t In {New Object() {"1", CInt(Practice)}, New Object() {"2", Other}}
            Dim trans = New Guid("d" & New String(CStr(t(0))(0), 7) & "-0000-0000-0000-000000009599")
            Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, person_id, payer_id, type, tran_amt, source, post_ind, tracking_desc_40, created_by, tran_date, batch_date) " &
                 "VALUES (@p0, @p1, @p2, 'V', @p2, @p3, 'C', -15, '`', 'N', @p4, @p5, '20250310', '20250310')", trans, Practice, New Guid(Cora), New Guid(Acme), "Pay " & CStr(t(0)), t(1))
            Exec("INSERT INTO reason_code_links (trans_id, practice_id, reason_code_id, reason_code_type, library_id) VALUES (@p0, @p1, @p2, 'T', @p3)", trans, Practice, New Guid(Code45), New Guid(Library))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"reason_code_links", "transactions", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM reason_code_mstr WHERE library_id = @p0", New Guid(Library))
        Exec("DELETE FROM code_tables WHERE code_type = 'sys_trsrc' AND code = '`'")
        Exec("DELETE FROM library_mstr WHERE library_id = @p0", New Guid(Library))
        Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", Acme)
        Exec("DELETE FROM user_mstr WHERE user_id = @p0", Other)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' Unposted payments with reason codes by transaction, narrowed by the session's user picked on the Creator tab (kind
    ' 26, whose user table 134 now makes; the filter's 'Delete from' found no table): the payment that user created.
    <Fact>
    Public Sub ReasonCodesByTransactionNarrowedByAPickedCreator()
        Dim report = RunReport(AddressOf modReportListings.MMRptPaymentsWithTransRsnCd,
                               Sub(filter)
                                   CObj(filter).optUnposted(0S).Checked = True
                                   OpenTab(filter, 26)
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               items.Selected(i) = CStr(items.TextMatrix(i, 0)) = Practice
                                           Next
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Pay 1"}, report.Column("Track Desc").Where(Function(v) v <> "").ToArray())
    End Sub

    ''' <summary>Clicks the list button of the filter screen's tab of the report's temp table of that type.</summary>
    Private Shared Sub OpenTab(ByVal filter As Form, ByVal tabType As Integer)
        Dim tables = CType(filter.GetType().GetField("macTempTbls", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), Array)
        For i As Integer = 1 To tables.Length - 1
            Dim table As Object = tables.GetValue(i)
            If CInt(table.TempTblType) = tabType Then
                CObj(CObj(filter).cmdDrill(CShort(CInt(table.TempTblFilterIndex) - 1))).PerformClick()
                Return
            End If
        Next
        Throw New InvalidOperationException("No tab of type " & tabType)
    End Sub

End Class
