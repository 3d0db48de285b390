' 071's text box (GalraNo.Epm.Components.UI.TextBox) turns each tab put into its text into a space.
Public Class TextBoxTests

    ' Not only the first change: text set after an earlier change loses its tabs too.
    <Fact>
    Public Sub TabsBecomeSpacesOnEveryChange()
        Using txt As New GalraNo.Epm.Components.UI.TextBox()
            txt.Text = "Doe"
            txt.Text = "Doe" & vbTab & "Jane"
            Assert.Equal("Doe Jane", txt.Text)
        End Using
    End Sub

End Class
