Imports GalraNo.Epm.Shared

' A date column's own "Between" filter on the filter screen's custom tab (229), filled as a user does, narrows the
' report that the designer (010) shows to the rows in the range; here the remittance profile listing (029), which has
' no date filter tab, by its libraries' create dates.
Public Class ColumnBetweenFilterTests
    Implements IDisposable

    Private Const Practice As String = "9539"
    Private Const Enterprise As String = "95309"
    Private ReadOnly Libraries As Guid() = {New Guid("f1111111-0000-0000-0000-000000009539"), New Guid("f2222222-0000-0000-0000-000000009539"), New Guid("f3333333-0000-0000-0000-000000009539")}

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
        Exec("INSERT INTO library_mstr (library_id, description, delete_ind, library_type, created_by, create_timestamp, modified_by, modify_timestamp) VALUES " &
             "(@p0, 'Filt March', 'N', 'RP', @p3, '2025-03-10 09:00', @p3, '2025-03-11 09:00'), " &
             "(@p1, 'Filt April', 'N', 'RP', @p3, '2025-04-10 09:00', @p3, '2025-04-11 09:00'), " &
             "(@p2, 'Filt Late March', 'N', 'RP', @p3, '2025-03-20 09:00', @p3, '2025-03-21 09:00')", Libraries(0), Libraries(1), Libraries(2), CInt(Practice))
        Exec("INSERT INTO practice_libraries (practice_id, library_id, library_type) VALUES (@p0, @p1, 'RP'), (@p0, @p2, 'RP'), (@p0, @p3, 'RP')", Practice, Libraries(0), Libraries(1), Libraries(2))
        Exec("INSERT INTO remittance_profile_mstr (remittance_profile_lib_id, use_cas_ind) VALUES (@p0, 'Y'), (@p1, 'Y'), (@p2, 'Y')", Libraries(0), Libraries(1), Libraries(2))
        ' The user's group may run the practice's file maintenance reports (permission 140, in the first row).
        Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", CInt(Practice), New String("_"c, 250))
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM gperms WHERE group_id = @p0", CInt(Practice))
        Exec("DELETE FROM remittance_profile_mstr WHERE remittance_profile_lib_id IN (@p0, @p1, @p2)", Libraries(0), Libraries(1), Libraries(2))
        Exec("DELETE FROM practice_libraries WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM library_mstr WHERE library_id IN (@p0, @p1, @p2)", Libraries(0), Libraries(1), Libraries(2))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>
    ''' As a user sets a column's own Between filter: on the custom tab, "Between" picked in the column's operator combo
    ''' (the pick raises its ClickEvent, which shows the column's To box), then the From and To dates typed.
    ''' </summary>
    Private Shared Sub Between(ByVal filter As Form, ByVal column As String, ByVal low As String, ByVal high As String)
        Dim f As Object = filter
        f.tabFilter.CurrTab = 2
        For i As Integer = 0 To CInt(f.lblCustomField.Count) - 1
            If CStr(f.lblCustomField(i).Text) = column Then
                Dim combo As Object = f.cboCustomFilterExp(i)
                For j As Integer = 0 To CInt(combo.ListCount) - 1
                    If CStr(combo.List(j).Text) = "Between" Then combo.ListIndex = j
                Next
                combo.DoClick()
                Dim custom = CType(filter.GetType().GetField("masCustomFilter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), String(,))
                Dim name = "txtCustom" & StrConv(custom(2, i), VbStrConv.ProperCase)
                CObj(CallByName(f, name, CallType.Get))(CShort(custom(1, i))).Text = low
                CObj(CallByName(f, name & "To", CallType.Get))(CShort(custom(1, i))).Text = high
                Return
            End If
        Next
        Throw New InvalidOperationException("No custom filter for " & column)
    End Sub

    ' "Crt Dt Between 03/10/2025 and 03/20/2025" keeps the two libraries created on those days (both bounds count,
    ' whatever the time of day) and leaves out April's.
    <Fact>
    Public Sub RemittanceProfilesNarrowedByACreateDateColumnsOwnBetweenFilter()
        Dim report = RunReport(AddressOf modReportListings.MMRptRemittanceProfile,
                               Sub(filter) Between(filter, "Crt Dt", "03/10/2025", "03/20/2025"))
        Assert.Empty(report.Messages)
        Assert.Equal({"Filt Late March", "Filt March"}, report.Column("Name"))
        Assert.Equal({"03/20/25", "03/10/25"}, report.Column("Crt Dt"))
    End Sub

End Class
