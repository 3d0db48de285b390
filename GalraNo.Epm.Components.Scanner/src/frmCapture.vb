' A modal dialog that lets the user pick a capture device, run a live preview, grab still frames
' and hand the chosen image back to the caller. Go creates the camera wrapper and fills the device
' list, connecting automatically when exactly one device exists. It shows the dialog only if that
' load succeeded. Connect toggles the preview on and off, Capture copies a still frame into
' picImage and sets the dirty flag, and OK copies that frame into CaptureImage only when dirty.
' Closing stops the preview if the connect button reads Disconnect.
Imports System.Windows.Forms
Imports System.Drawing
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc

Friend Class frmCapture
	Inherits System.Windows.Forms.Form

    Private mcMisc As MITAREXMisc
	Private mbDirty As Boolean
    ''' <summary>
    ''' The image returned to the caller. Only OK on a dirty form overwrites it from picImage, so
    ''' Cancel leaves whatever was set through CaptureImage.
    ''' </summary>
    Private imgPic As Object
    ''' <summary>
    ''' Set by Go from LoadCaptureDevices; callers can read it after Go returns to learn whether the
    ''' dialog was shown.
    ''' </summary>
    Private mbSuccessfulLoad As Boolean
    Private moWebCamera As NGEPMWebCam


    Public Property Dirty() As Boolean
		Get
			Dirty = mbDirty
		End Get
		
		Set(ByVal Value As Boolean)
			mbDirty = Value
		End Set
	End Property
	
    Public Property CaptureImage() As Image
        Get
            CaptureImage = imgPic

        End Get
	
		Set(ByVal Value As Image)
			imgPic = Value
		End Set
	End Property

    Public ReadOnly Property SuccessfulLoad() As Boolean
        Get
            SuccessfulLoad = mbSuccessfulLoad
        End Get

    End Property

    Public ReadOnly Property NewPicture() As Boolean
        Get
            ' The same flag as Dirty. The load handler resets it, so it reports whether a frame
            ' was captured during this showing, unless Dirty is set from outside.
            NewPicture = mbDirty

        End Get
    End Property
	
	Public Sub New(oMisc As MITAREXMisc)
        MyBase.New()

		'This call is required by the Windows Form Designer.
        InitializeComponent()
		
		mcMisc = oMisc
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub cmdCapture_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCapture.Click

        ImageCapture()

    End Sub
	
	Private Sub CmdConnect_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdConnect.Click
		
		ConnectCaptureDevice()
		
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
		
		' Without a capture, pressing OK keeps the image the caller supplied, just as Cancel does.
		If mbDirty Then
            imgPic = picImage.Image
		End If

        Me.Close()

    End Sub
	
	Private Sub frmCapture_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

        mbDirty = False

    End Sub

    Private Sub frmCapture_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed

        ' The button caption is the only connection indicator reachable here, because the
        ' connected flag is a Static local inside ConnectCaptureDevice.
        If cmdConnect.Text = "Disconnect" Then
            moWebCamera.StopPreviewing()
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' With one device the result follows ConnectCaptureDevice. With several devices, or none, it
    ''' returns True so the form still opens. On an error it returns the default False, which makes
    ''' Go close instead of showing the dialog.
    ''' </summary>
    Private Function LoadCaptureDevices() As Boolean
        On Error GoTo ErrHnd
        Dim LogListEntry As String

        MITAREXImages.SetupCommandButton(cmdCapture, "")
        If moWebCamera.Devices.Count > 0 Then

            For Each LogListEntry In moWebCamera.Devices
                cboDevices.Items.Add(LogListEntry)
            Next LogListEntry
            cboDevices.SelectedIndex = 0
            ' Only a lone device is connected automatically; with several, the form opens and the
            ' user picks one and presses Connect.
            If cboDevices.Items.Count = 1 Then
                If ConnectCaptureDevice() = True Then
                    LoadCaptureDevices = True
                Else
                    LoadCaptureDevices = False
                End If
            Else
                LoadCaptureDevices = True
            End If
        Else
            ' Puts a placeholder entry in the list and still returns True, so the form opens with
            ' Capture left as set up above.
            Microsoft.VisualBasic.Compatibility.VB6.Support.SetItemString(cboDevices, 0, "No Capture Devices")
            cboDevices.SelectedIndex = 0
            mcMisc.ShowMessageBox("No capture devices (cameras) were found installed on this system." & vbCrLf & "To re-attempt connection to a digital camera, close this form and try again.", MsgBoxStyle.Exclamation, "")
            LoadCaptureDevices = True
        End If
ExitHere:
        Exit Function

ErrHnd:
        mcMisc.ShowMessageBox(Err.Source & " " & Err.Number & vbCrLf & Err.Description, MsgBoxStyle.Exclamation, "")
        Resume ExitHere

    End Function
	
    Private Function ConnectCaptureDevice() As Boolean
        ' Static keeps the connection state between calls, which makes this function a toggle: one
        ' call connects, the next disconnects.
        Static mbCaptureConnected As Boolean
        On Error GoTo ErrHnd

        If moWebCamera.Devices.Count < 1 Then

            mcMisc.ShowMessageBox("No capture devices (cameras) were found installed on this system.", MsgBoxStyle.Exclamation, "")
            ' Returns the default False, so a lone-device load fails when the device list is
            ' empty.
            Exit Function
        End If

        Me.Cursor = Cursors.WaitCursor
        ' The disconnect branch returns False. Only LoadCaptureDevices uses the result, and it
        ' calls this only before any connection exists.
        If mbCaptureConnected = True Then

            moWebCamera.StopPreviewing()
            cmdConnect.Text = "Connect"
            cmdCapture.Enabled = False
            mbCaptureConnected = False
            'dont really want to see last image at this point.
            picLivePreview.BackColor = System.Drawing.SystemColors.Control
            picLivePreview.BringToFront()
            picLivePreview.Update()

            Me.Cursor = Cursors.Default
            Exit Function

        End If
        ' The combo index is passed straight to the camera because the combo was filled from
        ' Devices in the same order.
        mbCaptureConnected = moWebCamera.ConnectCamera(cboDevices.SelectedIndex, picLivePreview)
        If mbCaptureConnected = True Then

            With moWebCamera
                lblDevName.Text = .Devices(cboDevices.SelectedIndex)
                lblDevVersion.Text = .DeviceVersions(cboDevices.SelectedIndex)
            End With
            cmdCapture.Enabled = True
            cmdConnect.Text = "Disconnect"

        Else
            moWebCamera.StopPreviewing()
            cmdConnect.Text = "Connect"
            cmdCapture.Enabled = False
            mcMisc.ShowMessageBox("Unable to connect to digital camera.  Try to connect or open digital camera capture screen again.", MsgBoxStyle.Information, "")

        End If
        Me.Cursor = Cursors.Default
ExitHere:
        ' On the error path this returns whatever value the flag held before the failing call.
        Return mbCaptureConnected

ErrHnd:
        Me.Cursor = Cursors.Default
        mcMisc.ShowMessageBox(Err.Source & " " & Err.Number & vbCrLf & Err.Description, MsgBoxStyle.Exclamation, "")
        Resume ExitHere

    End Function

    Private Sub ImageCapture()

        On Error GoTo ErrHnd
        Dim returnImage As Image
	
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


        ' The picture box is resized to the frame, so a 640×480 frame makes picImage 640×480.
        returnImage = moWebCamera.CopyStillFrame()

        ' A Nothing frame leaves the previous picture and the dirty flag unchanged.
        If Not returnImage Is Nothing Then
            picImage.Height = returnImage.Height
            picImage.Width = returnImage.Width
            picImage.Image = returnImage
            picImage.Refresh()
            mbDirty = True
        End If

        System.Windows.Forms.Cursor.Current = Cursors.Default

ExitHere:
        Exit Sub

ErrHnd:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        mcMisc.ShowMessageBox(Err.Source & " " & Err.Number & vbCrLf & Err.Description, MsgBoxStyle.Exclamation, "")
        Resume ExitHere

    End Sub

    Public Sub Go()
        InitForm()

        moWebCamera = New NGEPMWebCam
        moWebCamera.Go()
        mbSuccessfulLoad = LoadCaptureDevices()

        ' On failure the dialog is never shown; SuccessfulLoad tells the caller which case
        ' happened.
        If mbSuccessfulLoad Then

            System.Windows.Forms.Cursor.Current = Cursors.Default
            Me.ShowDialog()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub InitForm()

        Me.Icon = System.Drawing.Icon.FromHandle(CType(MITAREXImages.LoadImageIcon(MITAREXImages.IconType.WebCamera), Bitmap).GetHicon)

    End Sub

    Private Sub cboDevices_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDevices.SelectedIndexChanged

        ' Items are added before Go creates the camera only in no case shown here, but the event
        ' can fire from designer setup, so the camera may not exist yet.
        If moWebCamera Is Nothing Then
            Exit Sub
        End If

        ' Skips the placeholder entry used when no devices exist: index 0 is not below a device
        ' count of 0.
        If cboDevices.SelectedIndex < 0 OrElse cboDevices.SelectedIndex >= moWebCamera.Devices.Count Then
            Exit Sub
        End If
        
        With moWebCamera

            lblDevName.Text = .Devices(cboDevices.SelectedIndex)
            lblDevVersion.Text = .DeviceVersions(cboDevices.SelectedIndex)

        End With

    End Sub
End Class
