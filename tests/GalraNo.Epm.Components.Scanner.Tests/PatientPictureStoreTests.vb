Imports GalraNo.Epm.Components.Scanner

' The patient picture store (025) on the database behind the licence check. The database object keeps an
' image it writes in its image cache, in the temp folder (kernel32's GetTempPath: TMPDIR) under a path it upper-cases
' whole, as Windows folder names are; the EPM's start names a temp folder whose name is upper case (/TMP, made by
' db/setup.sh), so the cached file is found.
Public Class PatientPictureStoreTests

    Private Const PersonId As String = "C4480000-0000-0000-0000-000000000001"
    Private Const UpperCaseTemp As String = "/GALRANO/TEMP/"

    ' A new picture of a patient is stored: a new image row holds the file (compressed) and the person is linked to it.
    <Fact>
    Public Sub NewPatientPictureIsStoredAndLinked()
        Dim previous As String = Environment.GetEnvironmentVariable("TMPDIR")
        Environment.SetEnvironmentVariable("TMPDIR", UpperCaseTemp)
        Using s As New EpmSession(94408, "9448", "94408")
            s.Exec("DELETE FROM person WHERE person_id = @p0", PersonId)
            s.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name) VALUES (@p0, '94408', '9448', '944800000001', 'Payne', 'Ann')", PersonId)
            Dim file = IO.Path.GetTempFileName()
            Dim oScanner As MITAREXScanner = Nothing
            Try
                s.Open()
                Using bmp As New Bitmap(4, 4)
                    bmp.Save(file, Drawing.Imaging.ImageFormat.Png)
                End Using
                Dim shown As New List(Of String)
                Dim stored As Boolean = False
                UiDriver.Run(Function()
                                 oScanner = New MITAREXScanner(s.Misc, s.Db)
                                 oScanner.ScanningMode = ScanningModes.ngModePatientPicture
                                 oScanner.ImageFile1 = file
                                 oScanner.PersonID = PersonId
                                 stored = oScanner.WriteImageToDB()
                                 Return True
                             End Function,
                             Sub(form)
                                 Dim t = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                 shown.Add(If(t Is Nothing, form.Text, CStr(t.GetValue(form))))
                                 form.Close()
                             End Sub)
                Assert.Empty(shown)
                Assert.True(stored)
                Assert.Equal(oScanner.ImageID1.ToUpper(), CStr(s.Value("SELECT image_id FROM person WHERE person_id = @p0", PersonId)).ToUpper())
                Assert.Equal("Y", s.Value("SELECT compressed_ind || CASE WHEN length(image_data) > 0 THEN '' ELSE ' no data' END FROM images WHERE image_id = @p0", oScanner.ImageID1))
            Finally
                If oScanner IsNot Nothing Then s.Exec("DELETE FROM images WHERE image_id = @p0", oScanner.ImageID1)
                s.Exec("DELETE FROM person WHERE person_id = @p0", PersonId)
                IO.File.Delete(file)
                Environment.SetEnvironmentVariable("TMPDIR", previous)
            End Try
        End Using
    End Sub

End Class
