Imports GalraNo.Epm.Components.SystemForms

' 235's small dialogs through the system-forms entry, as their callers open them.
Public Class SystemFormsDialogTests

    ' Find in a grid closed with the window's close button after typing: the caller is told the search was cancelled.
    <Fact>
    Public Sub FindInGridClosedByTheWindowIsCancelled()
        Dim oForms As New MITAREXSystemForms(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), Nothing, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), Nothing, Nothing)
        oForms.DisplayForm = 19
        UiDriver.Run(Function()
                         oForms.Go()
                         Return True
                     End Function,
                     Sub(form)
                         UiDriver.Find(Of TextBox)(form, "txtFind").Text = "Smith"
                         form.Close()
                     End Sub)
        Assert.Equal("True", oForms.IsCanceled)
    End Sub

End Class
