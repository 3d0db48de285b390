Imports GalraNo.Epm.Components.Outlook
Imports OL = Microsoft.Office.Interop.Outlook

' The Outlook export (230) reads resources and appointments through the EPM database object (part
' 170); handed one that was never opened, no appointment row reaches the export (the export on an
' open database is VB8's OutlookExportTests).
' The test takes the dialog's path: open, report the database failure, Load Data, exit.
Public Class OutlookTests

    ' Go opens the export dialog; its resource list stops at the database, and Load Data, having no
    ' resource to export, reports the failure once, puts nothing into the Outlook calendar and gives
    ' the buttons back (Close must work again for the dialog to end).
    <Fact>
    Public Sub ExportWithoutTheDatabaseReportsAndAddsNothing()
        Dim oOutlook As New MITAREXOutlook(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB())
        Dim shown As New List(Of String)
        Dim loaded As Boolean = False
        UiDriver.Run(Function()
                         oOutlook.Go()
                         Return True
                     End Function,
                     Sub(form)
                         shown.Add(form.GetType().Name)
                         If form.GetType().Name = "frmOutlook" Then
                             If Not loaded Then
                                 loaded = True
                                 UiDriver.Find(Of Button)(form, "cmdLoadData").PerformClick()
                             Else
                                 UiDriver.Find(Of Button)(form, "cmdExit").PerformClick()
                             End If
                         Else
                             form.Close()
                         End If
                     End Sub)
        Assert.Contains("frmOutlook", shown)
        Assert.True(loaded)
        Assert.Equal(1, shown.Where(Function(s) s <> "frmOutlook").Count())
        Dim calendar = New OL.Application().GetNamespace("MAPI").GetDefaultFolder(OL.OlDefaultFolders.olFolderCalendar)
        Assert.Equal(0, calendar.Items.Count)
    End Sub

End Class
