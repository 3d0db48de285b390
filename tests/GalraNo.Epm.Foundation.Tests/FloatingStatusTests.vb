Imports System.Windows.Forms
Imports GalraNo.Epm.Components.FloatingStatus

''' <summary>080 MITAREXFloatingSts: the progress window the database layer shows during long work.</summary>
Public Class FloatingStatusTests

    <Fact>
    Public Sub Go_ShowsTheWindowAndFloatingStatusMovesItsBar()
        Dim oStatus As New MITAREXFloatingSts
        Assert.True(oStatus.FloatingUserCancelled)

        oStatus.FloatingCaption = "Loading masters"
        oStatus.MaxRecValue = 250
        oStatus.Go()
        Try
            Dim oBar As ProgressBar = CType(oStatus.ProgressObject, ProgressBar)
            Assert.True(oBar.FindForm().Visible)

            oStatus.FloatingStatus(40, 40)
            Assert.Equal(40, oBar.Value)
            oStatus.FloatingStatus(oBar.Maximum + 30, 41)
            Assert.Equal(oBar.Maximum, oBar.Value)
            Assert.False(oStatus.FloatingUserCancelled)
        Finally
            oStatus.StopFloating()
        End Try
        Assert.True(oStatus.FloatingUserCancelled)
    End Sub

End Class
