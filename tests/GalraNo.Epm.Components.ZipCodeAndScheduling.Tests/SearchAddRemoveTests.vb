Imports GalraNo.Epm.Components.Search.SearchAddRemove

' The search/add/remove dialog (144) builds its lists through the shared search control (216),
' whose SetDefault crops a risk-diagnosis bitmap that part 077's image resources do not hold here,
' so the dialog's Load stops before any list is read. The test takes SearchItems' checks that run
' before the dialog.
Public Class SearchAddRemoveTests

    Private Shared Function NewSearch() As SearchAddRemove
        Return New SearchAddRemove(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook())
    End Function

    ' A search needs a mode, and a library search a library type: each is refused with an internal
    ' error message, no dialog opens and the status stays undefined.
    <Fact>
    Public Sub SearchWithoutModeOrLibraryTypeIsRefused()
        Dim shown As New List(Of String)
        Dim eNoMode, eNoLibType As AddRemoveStatus
        UiDriver.Run(Function()
                         eNoMode = NewSearch().SearchItems()
                         Dim oLibrary = NewSearch()
                         oLibrary.Mode = AddRemoveSearchMode.ngLibrary
                         eNoLibType = oLibrary.SearchItems()
                         Return True
                     End Function,
                     Sub(form)
                         shown.Add(form.GetType().Name & ":" & AuthorizationTests.MessageText(form))
                         form.Close()
                     End Sub)
        Assert.Equal(AddRemoveStatus.ngSearchUndefined, eNoMode)
        Assert.Equal(AddRemoveStatus.ngSearchUndefined, eNoLibType)
        Assert.Equal(2, shown.Count)
        Assert.Contains("A search mode must be defined", shown(0))
        Assert.Contains("valid Library Type", shown(1))
    End Sub

End Class
