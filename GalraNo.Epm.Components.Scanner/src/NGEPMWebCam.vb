''' <summary>
''' Wraps the Windows avicap32 capture API to list capture drivers, show a live camera preview
''' inside a PictureBox, and grab still frames. Go must run first, because it fills the driver name
''' and version lists that Devices and DeviceVersions return; before that, both return Nothing.
''' ConnectCamera creates a child capture window and connects it to the chosen driver index.
''' CopyStillFrame and StopPreviewing then act only while bPreviewing is True. The preview window
''' handle and the device index are kept in fields shared by these calls.
''' </summary>
Public Class NGEPMWebCam

    Private Const WM_CAP As Short = &H400S
    ''' <summary>
    ''' Capture messages are offsets from WM_CAP (0x400), so driver connect is 0x400 + 10 = 0x40A.
    ''' </summary>
    Private Const WM_CAP_DRIVER_CONNECT As Integer = WM_CAP + 10
    Private Const WM_CAP_DRIVER_DISCONNECT As Integer = WM_CAP + 11
    Private Const WM_CAP_EDIT_COPY As Integer = WM_CAP + 30
    Private Const WM_CAP_SET_PREVIEW As Integer = WM_CAP + 50
    Private Const WM_CAP_SET_PREVIEWRATE As Integer = WM_CAP + 52
    Private Const WM_CAP_SET_SCALE As Integer = WM_CAP + 53
    Private Const WS_CHILD As Integer = &H40000000
    Private Const WS_VISIBLE As Integer = &H10000000
    ''' <summary>
    ''' These flags are combined with Or; SWP_NOZORDER makes SetWindowPos ignore the HWND_BOTTOM
    ''' insert-after value.
    ''' </summary>
    Private Const SWP_NOMOVE As Short = &H2S
    Private Const SWP_NOSIZE As Short = 1
    Private Const SWP_NOZORDER As Short = &H4S
    Private Const HWND_BOTTOM As Short = 1

    Private iDevice As Integer = 0 ' Current device ID
    Private hPreview As Integer ' Handle to preview window

    Private sDevices As Specialized.StringCollection
    Private sDeviceVersions As Specialized.StringCollection
    Private bPreviewing As Boolean = False

    Public ReadOnly Property Devices() As Specialized.StringCollection

        Get
            Return sDevices
        End Get

    End Property

    Public ReadOnly Property DeviceVersions() As Specialized.StringCollection

        Get
            Return sDeviceVersions
        End Get

    End Property

    Public Sub Go()

        ' Initialise drivers
        sDevices = New Specialized.StringCollection()
        sDeviceVersions = New Specialized.StringCollection()
        LoadDevices()
    End Sub
    Private Sub LoadDevices()
        Dim bCont As Boolean
        Dim iCount As Integer
        ' Fixed 100-character buffers that the driver writes into, matching the sizes passed on
        ' the call below.
        Dim sName As String = Space(100)
        Dim sVer As String = Space(100)
        iCount = 0
        ' Tries driver indexes from 0 upward and stops at the first failure, so each list position
        ' equals the driver index used by ConnectCamera.
        Do
            bCont = capGetDriverDescriptionA(CShort(iCount), sName, 100, sVer, 100)
            If bCont Then
                ' Keeps only the text before the first null terminator, so "Name" plus a null and
                ' padding becomes "Name".
                sDevices.Add(sName.Split(Chr(0))(0).Trim())
                sDeviceVersions.Add(sVer.Split(Chr(0))(0).Trim())
            End If
            iCount += 1
        Loop While bCont
    End Sub
    Public Function ConnectCamera(ByVal iDeviceID As Integer, ByRef PreviewWindow As PictureBox) As Boolean



        Dim iPreviewHeight As Integer = PreviewWindow.Height
        Dim iPreviewWidth As Integer = PreviewWindow.Width
        Dim iCount As Integer
        ' Open Preview window
        iDevice = iDeviceID
        ' Created at 640x480 as a child of the PictureBox, then resized to the box once a driver
        ' connects.
        hPreview = capCreateCaptureWindowA(iDevice, WS_VISIBLE Or WS_CHILD, 0, 0, 640, 480, PreviewWindow.Handle.ToInt32, 0)
        ' Connect to device
        bPreviewing = False
        ' Up to 10 connect attempts; any nonzero reply counts as success.
        For iCount = 1 To 10
            If SendMessage(hPreview, WM_CAP_DRIVER_CONNECT, iDevice, 0) Then
                ' Scale and preview flags of -1 are nonzero, so they switch those features on; a
                ' rate of 66 ms gives about 15 frames per second.
                bPreviewing = True
                ' Set the preview scale
                SendMessage(hPreview, WM_CAP_SET_SCALE, -1, 0)
                ' Set the preview rate (ms)
                SendMessage(hPreview, WM_CAP_SET_PREVIEWRATE, 66, 0)
                ' Start previewing the image
                SendMessage(hPreview, WM_CAP_SET_PREVIEW, -1, 0)
                ' Resize window to fit in picturebox
                SetWindowPos(hPreview, HWND_BOTTOM, 0, 0, PreviewWindow.Width, PreviewWindow.Height, SWP_NOMOVE Or SWP_NOZORDER)
                Exit For
            End If
        Next iCount

        ' Error connecting to device
        If Not bPreviewing Then DestroyWindow(hPreview)
        ' False means all 10 attempts failed and the capture window was already destroyed.
        Return Me.bPreviewing
    End Function
    Public Sub StopPreviewing()

        ' Disconnect from device
        If bPreviewing Then
            ' Does nothing unless connected, so repeated calls are harmless.
            SendMessage(hPreview, WM_CAP_DRIVER_DISCONNECT, iDevice, 0)
            ' close the preview window
            DestroyWindow(hPreview)
            bPreviewing = False
        End If
    End Sub
    ''' <summary>
    ''' The frame passes through the system clipboard and replaces its contents; the result is
    ''' Nothing when not previewing or when no image arrived.
    ''' </summary>
    Public Function CopyStillFrame() As System.Drawing.Image

        ' Copy frame; save in clipboard
        If bPreviewing Then
            SendMessage(hPreview, WM_CAP_EDIT_COPY, 0, 0)
            ' Return contents of clipboard
            If System.Windows.Forms.Clipboard.ContainsImage Then
                Return System.Windows.Forms.Clipboard.GetImage
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' lParam is marshalled AsAny, so the integer 0 can be passed where no pointer is needed.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, _
                         ByVal wMsg As Integer, _
                         ByVal wParam As Integer, _
                         <System.Runtime.InteropServices.MarshalAs( _
                             System.Runtime.InteropServices.UnmanagedType.AsAny)> _
                         ByVal lParam As Object) As Integer

    Public Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, _
                         ByVal hWndInsertAfter As Integer, _
                         ByVal x As Integer, _
                         ByVal y As Integer, _
                         ByVal cx As Integer, _
                         ByVal cy As Integer, _
                         ByVal wFlags As Integer) As Integer

    Public Declare Function DestroyWindow Lib "user32" ( _
                         ByVal hndw As Integer) As Boolean

    Public Declare Function capCreateCaptureWindowA Lib "avicap32.dll" (ByVal lpszWindowName As String, _
                         ByVal dwStyle As Integer, _
                         ByVal x As Integer, _
                         ByVal y As Integer, _
                         ByVal nWidth As Integer, _
                         ByVal nHeight As Short, _
                         ByVal hWndParent As Integer, _
                         ByVal nID As Integer) As Integer

    ''' <summary>
    ''' Returns False when no driver exists at wDriver, which ends the LoadDevices loop.
    ''' </summary>
    Public Declare Function capGetDriverDescriptionA Lib "avicap32.dll" (ByVal wDriver As Short, _
                         ByVal lpszName As String, _
                         ByVal cbName As Integer, _
                         ByVal lpszVer As String, _
                         ByVal cbVer As Integer) As Boolean

End Class
