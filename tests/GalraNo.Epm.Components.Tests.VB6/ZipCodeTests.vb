Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.UI

' The zip code lookup (152) loads zip_mstr and the county/country lists over SqlConnection on the
' connection string of the process's database instance; no SQL Server is here, so the load reports
' its failure and no code is found. The tests take ProcessZip's paths up to and around that load.
Public Class ZipCodeTests

    Private Class ZipBoxes
        Public ReadOnly Zip As New MITAREXMaskedTextBoxEx()
        Public ReadOnly City As New TextBox()
        Public ReadOnly AreaCode As New MITAREXMaskedTextBoxEx()
        Public ReadOnly Lookup As MITAREXZipCode

        Public Sub New()
            Lookup = New MITAREXZipCode(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook())
            Lookup.Zip = Zip
            Lookup.City = City
            Lookup.State = New MITAREXComboEx()
            Lookup.County = New MITAREXComboEx()
            Lookup.Country = New MITAREXComboEx()
            Lookup.NextFocus = New TextBox()
            Lookup.AddAreaCode(AreaCode)
        End Sub
    End Class

    ' A typed code is looked up in the master tables: their load fails here and is reported, and
    ' ProcessZip returns False with the city left empty.
    <Fact>
    Public Sub LookupReportsTheFailedMasterLoad()
        Dim messages As New List(Of String)
        Dim boxes As ZipBoxes = Nothing
        Dim bProcessed As Boolean = True
        UiDriver.Run(Function()
                         boxes = New ZipBoxes()
                         boxes.Zip.Text = "12345"
                         bProcessed = boxes.Lookup.ProcessZip()
                         Return True
                     End Function,
                     Sub(form)
                         messages.Add(AuthorizationTests.MessageText(form))
                         form.Close()
                     End Sub)
        Assert.False(bProcessed)
        Assert.Equal(String.Empty, boxes.City.Text)
        Assert.StartsWith("An error has occurred in NGEPMZipCode - PopulateDataSets()", messages(0))
    End Sub

    ' A blank code needs no lookup: ProcessZip returns True and clears the area code handed to the
    ' registered area-code boxes.
    <Fact>
    Public Sub BlankZipClearsTheAreaCode()
        Dim boxes As ZipBoxes = Nothing
        Dim bProcessed As Boolean = False
        UiDriver.Run(Function()
                         boxes = New ZipBoxes()
                         boxes.AreaCode.Tag = "212"
                         bProcessed = boxes.Lookup.ProcessZip()
                         Return True
                     End Function,
                     Sub(form) form.Close())
        Assert.True(bProcessed)
        Assert.Null(boxes.AreaCode.Tag)
    End Sub

End Class
