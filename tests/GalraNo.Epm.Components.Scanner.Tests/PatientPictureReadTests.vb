Imports GalraNo.Epm.Components.Scanner

' A patient picture that 025's picture store wrote (170's DBWriteBinary, compressed) is read back
' as 094's person editor reads it (170's DBReadBinary with "Missing Image"): the file handed back holds the picture.
Public Class PatientPictureReadTests

    Private Const PersonId As String = "C5370000-0000-0000-0000-000000000001"

    <Fact>
    Public Sub AStoredPictureIsReadBackAsItsFile()
        Dim previous As String = Environment.GetEnvironmentVariable("TMPDIR")
        Environment.SetEnvironmentVariable("TMPDIR", "/GALRANO/TEMP/")
        Using s As New EpmSession(95307, "9537", "95307")
            s.Exec("DELETE FROM person WHERE person_id = @p0", PersonId)
            s.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name) VALUES (@p0, '95307', '9537', '953700000001', 'Reed', 'Ida')", PersonId)
            Dim file = IO.Path.GetTempFileName()
            Dim oScanner As MITAREXScanner = Nothing
            Try
                s.Open()
                Using bmp As New Bitmap(5, 3)
                    bmp.SetPixel(1, 1, Color.Red)
                    bmp.Save(file, Drawing.Imaging.ImageFormat.Png)
                End Using
                Dim picture As Byte() = IO.File.ReadAllBytes(file)
                Dim shown As New List(Of String)
                Dim sFile As String = String.Empty
                Dim iRet As Short = 0
                UiDriver.Run(Function()
                                 oScanner = New MITAREXScanner(s.Misc, s.Db)
                                 oScanner.ScanningMode = ScanningModes.ngModePatientPicture
                                 oScanner.ImageFile1 = file
                                 oScanner.PersonID = PersonId
                                 oScanner.WriteImageToDB()
                                 iRet = s.Db.DBReadBinary(oScanner.ImageID1, sFile, False, False, "Missing Image")
                                 Return True
                             End Function,
                             Sub(form)
                                 Dim t = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                 shown.Add(If(t Is Nothing, form.Text, CStr(t.GetValue(form))))
                                 form.Close()
                             End Sub)
                Assert.Empty(shown)
                Assert.Equal(-1S, iRet)
                Assert.Equal(picture, IO.File.ReadAllBytes(sFile))
            Finally
                If oScanner IsNot Nothing Then s.Exec("DELETE FROM images WHERE image_id = @p0", oScanner.ImageID1)
                s.Exec("DELETE FROM person WHERE person_id = @p0", PersonId)
                IO.File.Delete(file)
                Environment.SetEnvironmentVariable("TMPDIR", previous)
            End Try
        End Using
    End Sub

End Class
