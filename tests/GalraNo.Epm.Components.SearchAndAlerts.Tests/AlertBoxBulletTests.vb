Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.ListBox

' The alert box's (035) bullets: a text bullet shows in the bullet column, and a header row shows its text also when
' bullets are hidden.
Public Class AlertBoxBulletTests

    ''' <summary>Shows the alerts and returns each row's bullet, title and kind columns.</summary>
    Private Shared Function Rows(ByVal oAlerts As MITAREXAlerts) As List(Of String)
        Dim shown As New List(Of String)
        UiDriver.Run(Function()
                         oAlerts.Go()
                         Return True
                     End Function,
                     Sub(form)
                         Dim oList = UiDriver.Find(Of MITAREXListBox)(form, "lstAlertsTree")
                         If oList Is Nothing Then Return
                         For i As Integer = 0 To oList.ListCount - 1
                             shown.Add(oList.TextMatrix(i, 0) & "|" & oList.TextMatrix(i, 1) & "|" & oList.TextMatrix(i, 2))
                         Next
                         form.Close()
                     End Sub)
        Return shown
    End Function

    <Fact>
    Public Sub TextBulletIsShownBesideTheTitle()
        Dim oAlerts As New MITAREXAlerts(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB())
        With oAlerts.Add("1")
            .BulletType = BulletTypeEnum.TextBullet
            .BulletText = "!"
            .TitleText = "Balance past due"
        End With

        Assert.Equal({"!|Balance past due|1"}, Rows(oAlerts))
    End Sub

    <Fact>
    Public Sub HeaderIsShownWhenBulletsAreHidden()
        Dim oAlerts As New MITAREXAlerts(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB())
        oAlerts.BulletShow = False
        With oAlerts.Add("1")
            .BulletType = BulletTypeEnum.TextHeader
            .BulletText = "Billing"
        End With
        With oAlerts.Add("2")
            .BulletType = BulletTypeEnum.TextBullet
            .TitleText = "Balance past due"
        End With

        Dim shown = Rows(oAlerts)
        Assert.Equal(2, shown.Count)
        Assert.EndsWith("|Billing|3", shown(0))
        Assert.EndsWith("|Balance past due|1", shown(1))
    End Sub

End Class
