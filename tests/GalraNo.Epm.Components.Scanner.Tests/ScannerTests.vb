Imports System.Reflection
Imports System.Runtime.Serialization
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security

' The scanner (025), started as the insurance card and person screens (060, 094) start it:
' MITAREXScanner with the host's misc and database objects, then Scan. The imaging toolkit's TWAIN
' object is built behind its licence check, which refuses here (no key), so the scanner object finds
' no device and the scanning form opens without a connection.
Public Class ScannerTests

    Private Const ScannerForm As String = "Scanning Device Input"

    ' The text of a message box (Mono's message box form keeps it in msgbox_text).
    Private Shared Function MessageText(ByVal f As Form) As String
        Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(f)))
    End Function

    ' The first error a window's event raised, as the host's thread-exception handler sees it.
    Private Shared eventError As Exception

    ' Runs the call on a UI thread with a host form open (the scanner object needs one); the
    ' scanning form is handed to onScanner once, then cancelled; message boxes are noted and closed.
    Private Shared Function Run(ByVal [call] As Func(Of Short), ByVal onScanner As Action(Of Form), ByVal messages As List(Of String), ByVal windows As List(Of String)) As Short
        eventError = Nothing
        Dim handled As Boolean = False
        Dim busy As Boolean = False
        Return UiDriver.Run(Function()
                                AddHandler Application.ThreadException, Sub(s, a) If eventError Is Nothing Then eventError = a.Exception
                                Dim host As New Form With {.Text = "host"}
                                host.Show()
                                Try
                                    Return [call]()
                                Finally
                                    host.Close()
                                End Try
                            End Function,
                            Sub(f)
                                If f.Text = "host" Then Exit Sub
                                If Not windows.Contains(f.Text) Then windows.Add(f.Text)
                                If f.Text = ScannerForm Then
                                    ' While onScanner runs (a menu it opened pumps messages), the
                                    ' form is left to it.
                                    If busy Then Exit Sub
                                    If Not handled Then
                                        handled = True
                                        busy = True
                                        onScanner(f)
                                        busy = False
                                    Else
                                        UiDriver.Find(Of Button)(f, "cmdCancel").PerformClick()
                                    End If
                                Else
                                    messages.Add(MessageText(f))
                                    f.Close()
                                End If
                            End Sub)
    End Function

    ' The insurance card scan: the TWAIN object is refused by its licence, so the scanner object
    ' lists no device; the scanning form opens with the card's front and back views, and Cancel
    ' gives action 2.
    <Fact>
    Public Sub InsuranceCardScanOpensTheScanningFormWithoutADevice()
        Dim messages As New List(Of String), windows As New List(Of String)
        Dim oScanner As MITAREXScanner = Nothing
        Dim captions As String() = Nothing
        Dim result = Run(Function()
                             oScanner = New MITAREXScanner(New MITAREXMisc(), New NGEPMCDB())
                             oScanner.ScanningMode = ScanningModes.ngModeInsCard
                             Return oScanner.Scan()
                         End Function,
                         Sub(f)
                             captions = {UiDriver.Find(Of Label)(f, "_lblImage_0").Text, UiDriver.Find(Of Label)(f, "_lblImage_1").Text}
                             UiDriver.Find(Of Button)(f, "cmdCancel").PerformClick()
                         End Sub, messages, windows)
        Assert.Equal(0, oScanner.TwainDeviceCount)
        Assert.Equal(New String() {ScannerForm}, windows.ToArray())
        Assert.Equal(New String() {"Front:", "Back:"}, captions)
        Assert.Equal(2S, result)
        Assert.Equal("", oScanner.ImageFile1)
    End Sub

    ' A scan on the form with a TWAIN object as a licensed program holds it (made without its
    ' constructor, whose licence check refuses here): the device is opened through the data source
    ' manager, TWAIN_32.dll, which this machine does not have. The form reports that the device
    ' cannot be opened and, with no source open, that none is open for scanning.
    <Fact>
    Public Sub AScanOpensTheDeviceThroughTheTwainManagerDll()
        Dim messages As New List(Of String)
        UiDriver.Run(Function()
                         Dim t As Type = GetType(MITAREXScanner).Assembly.GetType("GalraNo.Epm.Components.Scanner.frmScanner")
                         Dim oForm = CType(Activator.CreateInstance(t, New MITAREXMisc(), New NGEPMCDB(), New MITAREXSecurity()), Form)
                         Dim twain = CType(FormatterServices.GetUninitializedObject(GetType(ImageGear.TWAIN.ImGearTWAIN)), ImageGear.TWAIN.ImGearTWAIN)
                         GC.SuppressFinalize(twain)
                         Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
                         t.GetField("twain", flags).SetValue(oForm, twain)
                         t.GetField("miScannerCount", flags).SetValue(oForm, 1S)
                         t.GetField("msDefaultScanner", flags).SetValue(oForm, "Scanner")
                         t.GetMethod("StartScan", flags).Invoke(oForm, New Object() {0S})
                         oForm.Dispose()
                         Return True
                     End Function,
                     Sub(f)
                         messages.Add(MessageText(f))
                         f.Close()
                     End Sub)
        Assert.Equal(2, messages.Count)
        Assert.StartsWith("Unable to open the selected imaging device (Scanner).", messages(0))
        Assert.Contains("TWAIN_32", messages(0))
        Assert.StartsWith("No scanner is currently open for scanning", messages(1))
    End Sub

    ' The menu that is open (163's popup is a context strip; Mono's tool strip manager lists them).
    Private Shared Function OpenMenu() As ContextMenuStrip
        Dim field As FieldInfo = GetType(ToolStripManager).GetField("toolstrips", BindingFlags.NonPublic Or BindingFlags.Static)
        For Each ref As WeakReference In CType(field.GetValue(Nothing), List(Of WeakReference)).ToArray()
            Dim strip = TryCast(ref.Target, ContextMenuStrip)
            If strip IsNot Nothing AndAlso strip.Visible Then Return strip
        Next
        Return Nothing
    End Function

    ' The acquire button opens its menu (insurance card mode grants every action): with no device
    ' behind the imaging licence and no image, every action is listed greyed out. The menu is placed
    ' at the button's window rectangle from user32's GetWindowRect, which here has no effect and
    ' leaves it empty, so the menu opens at the screen's corner. Dismissed, it chooses nothing: no
    ' action runs and the form stays open.
    <Fact>
    Public Sub TheAcquireMenuListsTheActionsGreyedWithoutADevice()
        Dim messages As New List(Of String), windows As New List(Of String)
        Dim items As New List(Of String)
        Dim where As Point = New Point(-1, -1)
        Dim stillOpen As Boolean = False
        Run(Function()
                Dim oScanner As New MITAREXScanner(New MITAREXMisc(), New NGEPMCDB())
                oScanner.ScanningMode = ScanningModes.ngModeInsCard
                Return oScanner.Scan()
            End Function,
            Sub(f)
                Dim poll As New Timer With {.Interval = 50}
                AddHandler poll.Tick, Sub()
                                          Dim strip = OpenMenu()
                                          If strip Is Nothing Then Exit Sub
                                          poll.Stop()
                                          where = strip.Location
                                          For Each item As ToolStripItem In strip.Items
                                              If Not TypeOf item Is ToolStripSeparator Then items.Add(item.Text & If(item.Enabled, "", " (off)"))
                                          Next
                                          strip.Close()
                                      End Sub
                poll.Start()
                UiDriver.Find(Of Button)(f, "_cmdStartScan").PerformClick()
                poll.Dispose()
                stillOpen = f.Visible
                UiDriver.Find(Of Button)(f, "cmdCancel").PerformClick()
            End Sub,
            messages, windows)
        Assert.Equal(New String() {"&Acquire... (off)", "Cap&ture... (off)", "C&rop... (off)", "&Black Out... (off)", "&Delete (off)", "&Copy (off)",
                                   "&Paste (off)", "AutoCapture Mode (off)", "A&utoScan Mode (off)", "&Show Camera/Scanner Interface (off)", "Pr&int... (off)"}, items.ToArray())
        Assert.Equal(Point.Empty, where)
        Assert.True(stillOpen)
        Assert.Empty(messages)
    End Sub

    ' The patient picture scan opens the form; its load asks the security object for the scanner
    ' module's rights before anything else, which with no one signed on fails.
    <Fact>
    Public Sub PatientPictureScanStopsAtTheRightsCheck()
        Dim messages As New List(Of String), windows As New List(Of String)
        Dim result = Run(Function()
                             Dim oScanner As New MITAREXScanner(New MITAREXMisc(), New NGEPMCDB())
                             oScanner.ScanningMode = ScanningModes.ngModePatientPicture
                             oScanner.NGSecurity = New MITAREXSecurity()
                             Return oScanner.Scan()
                         End Function,
                         Sub(f) UiDriver.Find(Of Button)(f, "cmdCancel").PerformClick(),
                         messages, windows)
        Assert.Equal(New String() {ScannerForm}, windows.ToArray())
        Assert.IsType(Of NullReferenceException)(eventError)
        Assert.Contains("MITAREXSecurity.CheckModuleViewAccess", eventError.StackTrace)
        Assert.Contains("frmScanner.frmScanner_Load", eventError.StackTrace)
        Assert.Equal(2S, result)
    End Sub

    ' A mode other than the card and the picture is refused with a message; no form opens.
    <Fact>
    Public Sub AnUnknownModeIsRefusedWithoutAForm()
        Dim messages As New List(Of String), windows As New List(Of String)
        Dim result = Run(Function()
                             Dim oScanner As New MITAREXScanner(New MITAREXMisc(), New NGEPMCDB())
                             oScanner.ScanningMode = CType(5, ScanningModes)
                             Return oScanner.Scan()
                         End Function,
                         Sub(f)
                         End Sub, messages, windows)
        Assert.Equal(New String() {"NGEPMScanner.Scan - Invalid scan mode."}, messages.ToArray())
        Assert.Equal(0S, result)
    End Sub

    ' The webcam's driver list (read by the capture form) asks avicap32.dll for each driver in turn:
    ' no capture driver is installed here, so the list is empty.
    <Fact>
    Public Sub TheWebcamListsNoCaptureDriver()
        Dim oCamera As New NGEPMWebCam()
        oCamera.Go()
        Assert.Equal(0, oCamera.Devices.Count)
        Assert.Equal(0, oCamera.DeviceVersions.Count)
    End Sub

    ' With two capture drivers the capture form fills its device list and is shown (Go shows it when
    ' the load succeeds), so the user can pick a device and connect.
    <Fact>
    Public Sub TheCaptureFormOpensWithTwoCaptureDrivers()
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        Dim oCamera As New NGEPMWebCam()
        oCamera.Go()
        oCamera.Devices.AddRange({"Front camera", "Desk camera"})
        oCamera.DeviceVersions.AddRange({"1.0", "2.0"})
        Dim formType As Type = GetType(NGEPMWebCam).Assembly.GetType("GalraNo.Epm.Components.Scanner.frmCapture")
        Using frm As Form = CType(Activator.CreateInstance(formType, New MITAREXMisc()), Form)
            formType.GetField("moWebCamera", flags).SetValue(frm, oCamera)
            Assert.True(CBool(formType.GetMethod("LoadCaptureDevices", flags).Invoke(frm, Nothing)))
            Dim cboDevices = UiDriver.Find(Of ComboBox)(frm, "cboDevices")
            Assert.Equal({"Front camera", "Desk camera"}, cboDevices.Items.Cast(Of String)().ToArray())
        End Using
    End Sub

    ' Removing a patient picture with no person deletes nothing and reports success; the database
    ' object (not connected here) is not asked.
    <Fact>
    Public Sub RemovingAPictureWithoutAPersonDeletesNothing()
        Dim oScanner As MITAREXScanner = Nothing
        Dim removed = UiDriver.Run(Function()
                                       Dim host As New Form
                                       host.Show()
                                       oScanner = New MITAREXScanner(New MITAREXMisc(), New NGEPMCDB())
                                       host.Close()
                                       oScanner.ScanningMode = ScanningModes.ngModePatientPicture
                                       oScanner.ImageID1 = "IMG1"
                                       Return oScanner.DeleteImageFromDB()
                                   End Function, Sub(f) f.Close())
        Assert.True(removed)
        Assert.Equal("IMG1", oScanner.ImageID1)
    End Sub

    Private Const PersonId As String = "C4430000-0000-0000-0000-000000000001"

    Private Shared Sub Person(ByVal s As EpmSession, ByVal remove As Boolean)
        s.Exec("DELETE FROM images WHERE image_id = 'I443-1'")
        s.Exec("DELETE FROM person WHERE person_id = @p0", PersonId)
        If remove Then Return
        s.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, image_id) VALUES (@p0, '94403', '9443', '944300000001', 'Payne', 'Ann', 'I443-1')", PersonId)
        s.Exec("INSERT INTO images (image_id, compressed_ind) VALUES ('I443-1', 'Y')")
    End Sub

    ' Removing a patient's picture (on the database, behind the licence check) deletes the image and unlinks it
    ' from the person.
    <Fact>
    Public Sub RemovingAPatientsPictureDeletesTheImageAndUnlinksIt()
        Using s As New EpmSession(94403, "9443", "94403")
            Person(s, False)
            s.Open()
            Try
                Dim messages As New List(Of String), windows As New List(Of String)
                Dim removed As Boolean = False
                Run(Function()
                        Dim oScanner As New MITAREXScanner(s.Misc, s.Db)
                        oScanner.ScanningMode = ScanningModes.ngModePatientPicture
                        oScanner.PersonID = PersonId
                        oScanner.ImageID1 = "I443-1"
                        removed = oScanner.DeleteImageFromDB()
                        Return 0
                    End Function, Sub(f)
                                  End Sub, messages, windows)
                Assert.True(removed)
                Assert.Empty(messages)
                Assert.Equal(0L, CLng(s.Value("SELECT count(*) FROM images WHERE image_id = 'I443-1'")))
                Assert.Null(s.Value("SELECT image_id FROM person WHERE person_id = @p0", PersonId))
            Finally
                Person(s, True)
            End Try
        End Using
    End Sub

    ' Storing a new patient picture (on the database, behind the licence check) makes a new image ID, then writes
    ' the file through the database object's binary write, which keeps the file in its image cache under the temp
    ' folder's upper-cased path (a Windows folder name): with a temp folder whose name is lower case (/tmp) the
    ' upper-cased path names no folder, so the write fails. The failure is shown, the person is not linked and False
    ' is returned, the new ID staying in ImageID1. (PatientPictureStoreTests: the upper-case temp folder the EPM's start names.)
    <Fact>
    Public Sub StoringANewPictureStopsAtTheImageCache()
        Dim previous As String = Environment.GetEnvironmentVariable("TMPDIR")
        Environment.SetEnvironmentVariable("TMPDIR", "/tmp/")
        Using s As New EpmSession(94403, "9443", "94403")
            Person(s, False)
            s.Exec("UPDATE person SET image_id = NULL WHERE person_id = @p0", PersonId)
            s.Open()
            Dim file = IO.Path.GetTempFileName()
            Try
                Using bmp As New Bitmap(4, 4)
                    bmp.Save(file, Drawing.Imaging.ImageFormat.Png)
                End Using
                Dim messages As New List(Of String), windows As New List(Of String)
                Dim oScanner As MITAREXScanner = Nothing
                Dim stored As Boolean = True
                Run(Function()
                        oScanner = New MITAREXScanner(s.Misc, s.Db)
                        oScanner.ScanningMode = ScanningModes.ngModePatientPicture
                        oScanner.ImageFile1 = file
                        oScanner.PersonID = PersonId
                        stored = oScanner.WriteImageToDB()
                        Return 0
                    End Function, Sub(f)
                                  End Sub, messages, windows)
                Assert.False(stored)
                Assert.Equal(New String() {"Error with DBWriteBinary:Insert. Error =  1"}, messages.ToArray())
                Assert.True(Guid.TryParse(oScanner.ImageID1, Nothing))
                Assert.Null(s.Value("SELECT image_id FROM person WHERE person_id = @p0", PersonId))
            Finally
                IO.File.Delete(file)
                Person(s, True)
                Environment.SetEnvironmentVariable("TMPDIR", previous)
            End Try
        End Using
    End Sub

End Class
