Imports GalraNo.Epm.Components.Scanner

' The insurance card store (025) when the card's back cannot be written (its file is gone): the failure is shown, and
' the session's messages and the cursor are back to normal afterwards. The temp folder is named as in
' PatientPictureStoreTests.
Public Class InsuranceCardStoreFailureTests

    Private Const UpperCaseTemp As String = "/GALRANO/TEMP/"

    <Fact>
    Public Sub FailedBackImageIsShownAndMessagesAreNotLeftSilent()
        Dim previous As String = Environment.GetEnvironmentVariable("TMPDIR")
        Environment.SetEnvironmentVariable("TMPDIR", UpperCaseTemp)
        Using s As New EpmSession(94818, "9481", "94818")
            Dim front = IO.Path.GetTempFileName()
            Dim back = IO.Path.Combine(IO.Path.GetTempPath(), "t025_" & Guid.NewGuid().ToString("N") & ".png")
            Dim oScanner As MITAREXScanner = Nothing
            Try
                s.Open()
                Using bmp As New Bitmap(4, 4)
                    bmp.Save(front, Drawing.Imaging.ImageFormat.Png)
                End Using
                Dim shown As New List(Of String)
                Dim stored As Boolean = True
                UiDriver.Run(Function()
                                 oScanner = New MITAREXScanner(s.Misc, s.Db)
                                 oScanner.ScanningMode = ScanningModes.ngModeInsCard
                                 oScanner.ImageFile1 = front
                                 oScanner.ImageFile2 = back
                                 stored = oScanner.WriteImageToDB()
                                 Return True
                             End Function,
                             Sub(form)
                                 Dim t = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                 shown.Add(If(t Is Nothing, form.Text, CStr(t.GetValue(form))))
                                 form.Close()
                             End Sub)
                Assert.False(stored)
                Assert.Contains(shown, Function(m) m.StartsWith("Error with DBWriteBinary:Insert"))
                Assert.False(s.Misc.SilentMode)
                Assert.Equal(Cursors.Default, Cursor.Current)
            Finally
                If oScanner IsNot Nothing Then
                    s.Exec("DELETE FROM images WHERE image_id = @p0", If(oScanner.ImageID1, ""))
                    s.Exec("DELETE FROM images WHERE image_id = @p0", If(oScanner.ImageID2, ""))
                End If
                IO.File.Delete(front)
                Environment.SetEnvironmentVariable("TMPDIR", previous)
            End Try
        End Using
    End Sub

End Class
