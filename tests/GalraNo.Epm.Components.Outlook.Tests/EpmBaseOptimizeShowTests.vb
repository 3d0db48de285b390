Imports GalraNo.Epm.Base

' The EPM base form (027) with OptimizeShow: a window opened at a position shows off-screen while it loads and then
' comes back to that position.
Public Class EpmBaseOptimizeShowTests

    Private Class PlacedForm
        Inherits NGEPMBaseForm
    End Class

    <Fact>
    Public Sub WindowComesBackToItsPositionAfterLoading()
        Dim iLeft As Integer = Integer.MinValue
        UiDriver.Run(Function()
                         Using frm As New PlacedForm()
                             frm.StartPosition = FormStartPosition.Manual
                             frm.Width = 300
                             frm.Left = 200
                             frm.OptimizeShow = True
                             frm.Show()
                             Dim sw = Stopwatch.StartNew()
                             While sw.ElapsedMilliseconds < 1000
                                 Application.DoEvents()
                                 Threading.Thread.Sleep(20)
                             End While
                             iLeft = frm.Left
                             frm.Close()
                         End Using
                         Return True
                     End Function,
                     Sub(form)
                     End Sub)

        Assert.Equal(200, iLeft)
    End Sub

End Class
