Imports GalraNo.Epm.Components.Images

' WinForms: run under xvfb-run -a. The embedded images are 16x16 blank placeholders; a key that
' finds no image leaves SetupImage's 1x1 fallback. (Icon keys go through ImageConverter, which
' Mono's System.Drawing can't convert from an Icon, so these tests take bitmap keys.)
Public Class ImagesTests

    <Fact>
    Public Sub ControlGetsTheBitmapNamedByItsKeyOrItsName()
        Dim picChargeEntry As New PictureBox With {.Name = "picChargeEntry"}
        MITAREXImages.SetupImage(picChargeEntry)
        Assert.Equal(New Size(16, 16), picChargeEntry.Image.Size)

        Dim picOther As New PictureBox With {.Name = "picChargeEntry"}
        MITAREXImages.SetupImage(picOther, "NoSuchKey")
        Assert.Equal(New Size(1, 1), picOther.Image.Size)
    End Sub

    <Fact>
    Public Sub IconsComeFromTheEmbeddedIconResources()
        Using oIcon As Icon = MITAREXImages.GetImageIcon(MITAREXImages.IconType.Smoker)
            Assert.NotNull(oIcon)
        End Using
    End Sub

    <Fact>
    Public Sub ResourceFileLookupNeedsGroupSubgroupAndNameOrGivesNothing()
        Assert.Equal(New Size(16, 16), MITAREXImages.GetImage("transactions", "Toolbar", "background").Size)
        Assert.Null(MITAREXImages.GetImage("transactions", " Toolbar", "background"))
        Assert.Null(MITAREXImages.GetImage("nogroup", "Toolbar", "background"))
    End Sub
End Class
