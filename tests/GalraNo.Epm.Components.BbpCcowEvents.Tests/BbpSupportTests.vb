Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Public Class BbpSupportTests

    ' An export file gets the extension of its format unless its name already has one.
    <Fact>
    Public Sub ExportFileGetsTheExtensionOfItsFormat()
        Dim oBbp As New NGCBBPSupport(New MITAREXMisc, New NGEPMCDB)

        Assert.Equal("C:\out\aging.txt", oBbp.AddFileNameExtension("C:\out\aging", "ascii"))
        Assert.Equal("C:\out\aging.csv", oBbp.AddFileNameExtension("C:\out\aging.csv", "ASCII"))
        Assert.Equal("C:\out.d\aging.xls", oBbp.AddFileNameExtension("C:\out.d\aging", "Excel"))
        Assert.Equal("C:\out\aging.htm", oBbp.AddFileNameExtension("C:\out\aging.htm", "HTML"))
        Assert.Equal("C:\out\aging.pdf.html", oBbp.AddFileNameExtension("C:\out\aging.pdf", "HTML"))
        Assert.Equal("C:\out\aging", oBbp.AddFileNameExtension("C:\out\aging", "CRYSTAL"))
    End Sub

End Class
