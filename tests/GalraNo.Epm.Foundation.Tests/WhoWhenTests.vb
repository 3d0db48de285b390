Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.WhoWhen

' 059's who/when box as the chart detail (094) opens it for its patient row: the users who made and last changed the row,
' by name, and when (as its time-zone date-time format shows it).
Public Class WhoWhenTests

    <Fact>
    Public Sub ShowsWhoMadeAndChangedTheRecordByName()
        Using session As New EpmSession(93507, "9357", "93507")
            Dim person As String = Guid.NewGuid().ToString().ToUpper()
            session.Exec("DELETE FROM user_mstr WHERE user_id IN (93507, 93508)")
            session.Exec("INSERT INTO user_mstr (user_id, login_id, password, delete_ind, last_name, first_name) VALUES (93507, 'who.t35', '', 'N', 'Maker', 'Mona'), (93508, 'when.t35', '', 'N', 'Changer', 'Carl')")
            session.Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, created_by, create_timestamp, modified_by, modify_timestamp) VALUES ('93507', '9357', @p0::uuid, 93507, '2024-03-01 09:15', 93508, '2024-04-02 16:40')", person)
            Try
                Dim labels As New List(Of String)
                Dim trans As New MITAREXTransType
                trans.Init()
                trans.Table = "patient"
                trans.Where = "where practice_id = '9357' and person_id = '" & person & "'"
                Dim box As New MITAREXWhoWhen(session.Misc, session.Odbc) With {.TimeZoneEnabled = True, .TransObject = trans}
                UiDriver.Run(Function()
                                 box.Go()
                                 Return True
                             End Function,
                             Sub(form)
                                 For Each name In {"lblCreateName", "lblCreateDate", "lblModifyName", "lblModifyDate"}
                                     labels.Add(UiDriver.Find(Of Label)(form, name).Text)
                                 Next
                                 form.Close()
                             End Sub)
                Assert.Equal("Maker, Mona", labels(0))
                Assert.StartsWith("03/01/2024 9:15 A", labels(1))
                Assert.Equal("Changer, Carl", labels(2))
                Assert.StartsWith("04/02/2024 4:40 P", labels(3))
            Finally
                session.Exec("DELETE FROM patient WHERE person_id = @p0::uuid", person)
                session.Exec("DELETE FROM user_mstr WHERE user_id IN (93507, 93508)")
            End Try
        End Using
    End Sub

End Class
