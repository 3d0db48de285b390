Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.ListBox

Public Class AlertBoxTests

    ' The alert box shows a title row for each alert and a detail row under it where there is one,
    ' each row's kind in its hidden third column.
    <Fact>
    Public Sub AlertBoxShowsEachAlertAndItsDetail()
        Dim oAlerts As New MITAREXAlerts(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB())
        oAlerts.Caption = "Patient Alerts"
        With oAlerts.Add("1")
            .BulletType = BulletTypeEnum.TextBullet
            .BulletText = "*"
            .TitleText = "Allergic to penicillin"
            .DetailText = "Reaction: hives"
        End With
        With oAlerts.Add("2")
            .BulletType = BulletTypeEnum.TextBullet
            .BulletText = "*"
            .TitleText = "Balance past due"
        End With

        Dim shown As New List(Of String)
        Dim caption As String = Nothing
        UiDriver.Run(Function()
                         oAlerts.Go()
                         Return True
                     End Function,
                     Sub(form)
                         Dim oList = UiDriver.Find(Of MITAREXListBox)(form, "lstAlertsTree")
                         If oList Is Nothing Then Return
                         caption = form.Text
                         For i As Integer = 0 To oList.ListCount - 1
                             shown.Add(oList.TextMatrix(i, 1) & "|" & oList.TextMatrix(i, 2))
                         Next
                         form.Close()
                     End Sub)

        Assert.Equal("Patient Alerts", caption)
        Assert.Equal({"Allergic to penicillin|0", "Reaction: hives|2", "Balance past due|1"}, shown)
    End Sub

End Class
