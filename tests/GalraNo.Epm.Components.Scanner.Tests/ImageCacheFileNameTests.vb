' An image read from the database (170's DBReadBinary, as the insurance card, person and eligibility screens read
' theirs) is put in the image cache under a name made of its id and its row_timestamp, SQL Server's rowversion:
' hexadecimal digits, new whenever the row changes, so a changed image gets a new cache file.
Public Class ImageCacheFileNameTests

    Private Const ImageId As String = "I45-IMAGE-1"

    Private Shared Function Read(ByVal s As EpmSession) As String
        Dim sFile As String = String.Empty
        UiDriver.Run(Function() s.Db.DBReadBinary(ImageId, sFile, False, False, ""), Sub(f) f.Close())
        Return IO.Path.GetFileName(sFile.Replace("\", "/"))
    End Function

    <Fact>
    Public Sub TheCacheFileOfAnImageIsNamedByItsIdAndRowVersion()
        Using s As New EpmSession(94545, "9455", "94545")
            s.Exec("DELETE FROM images WHERE image_id = @p0", ImageId)
            s.Exec("INSERT INTO images (image_id, compressed_ind, image_data) VALUES (@p0, 'N', convert_to('first', 'UTF8'))", ImageId)
            s.Open()
            Try
                Dim first As String = Read(s)
                Assert.Matches("^[^/:]*" & ImageId & "[0-9A-F]{16}\.SAV$", first)
                Assert.Equal(first, Read(s))

                s.Exec("UPDATE images SET image_data = convert_to('second', 'UTF8') WHERE image_id = @p0", ImageId)
                Dim second As String = Read(s)
                Assert.Matches("^[^/:]*" & ImageId & "[0-9A-F]{16}\.SAV$", second)
                Assert.NotEqual(first, second)
            Finally
                s.Exec("DELETE FROM images WHERE image_id = @p0", ImageId)
            End Try
        End Using
    End Sub

End Class
