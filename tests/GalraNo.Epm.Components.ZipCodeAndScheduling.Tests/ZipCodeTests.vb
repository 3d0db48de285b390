Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.UI

' The zip code lookup (152): ProcessZip's path that needs no lookup (the lookup of a typed code on the database is
' tested with 152's own tests in VB3).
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
