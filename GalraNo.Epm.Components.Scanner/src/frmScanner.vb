' Acquires, shows, adjusts and hands back up to two images: the front and back of an insurance
' card, or a patient picture with a selected segment. Images can come from a TWAIN scanner, a
' camera capture form, the clipboard or existing files. Callers build the form with the misc, ODBC
' and security helpers, set Mode, the image paths, Description and TwainDevices, then call Go. Go
' lays out the form, prepares TWAIN and shows the form modally. The start-scan buttons open a menu
' from ProcessMenu whose choices run scanning, capture, crop, black-out, copy, paste, device
' selection and settings stored in the SCANNER section of the config file. On closing, each
' displayed page is written back to ImageFile1 or ImageFile2, and Action tells the caller whether
' OK with changes (1) or cancel (2) ended the dialog.
Imports GalraNo.Epm.Components
Imports ImageGear.Core
Imports ImageGear.Windows.Forms
Imports ImageGear.Formats
Imports ImageGear.TWAIN
Imports ImageGear.Display
Imports ImageGear.Processing
Imports ImageGear.ART
Imports ImageGear.ART.Forms
Imports System.IO
Imports GalraNo.Shared.ImGear
Partial Friend Class frmScanner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm


#Region " Public Properties "
    ''' <summary>
    ''' Device names supplied by the caller. InitTwain counts them and shares the same array as
    ''' masScanners, so it must be set before Go whenever a connection is used. A Nothing value
    ''' would fail when its Length is read.
    ''' </summary>
    Public Property TwainDevices() As String()
        Get
            Return _TwainDevices
        End Get
        Set(ByVal Value As String())
            _TwainDevices = Value
        End Set
    End Property
    ''' <summary>
    ''' Becomes True when a page is scanned, pasted, captured or deleted, or when crop or black-out
    ''' is switched on. Go clears it before showing the form, so nothing done during setup counts as
    ''' an edit.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property
    ''' <summary>
    ''' In insurance card mode InitForm copies this into txtDescription. FormClosing reads the text
    ''' box back into msDescription, so after Go returns the caller sees the edited text, unless the
    ''' user confirmed discarding changes.
    ''' </summary>
    Public Property Description() As String
        Get
            Description = msDescription
        End Get
        Set(ByVal Value As String)
            msDescription = Value
        End Set
    End Property
    ''' <summary>
    ''' Path of the left or front image. When it is non-empty before Go, it is loaded into the first
    ''' view, and in patient picture mode into both views. On close it receives the saved page (a
    ''' temp file if it was empty), or it is set to empty when the view has no page.
    ''' </summary>
    Public Property ImageFile1() As String
        Get
            ImageFile1 = msImageFile1
        End Get
        Set(ByVal Value As String)
            msImageFile1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Path of the back image. It is loaded only in insurance card mode. On close it follows the
    ''' same rule as ImageFile1 for the second view.
    ''' </summary>
    Public Property ImageFile2() As String
        Get
            ImageFile2 = msImageFile2
        End Get
        Set(ByVal Value As String)
            msImageFile2 = Value
        End Set
    End Property
#End Region

#Region " Private Properties "
    ''' <summary>
    ''' Stored under SCANNER/DefaultScanner. The getter always reads the config file, so InitTwain
    ''' checks the stored name against the current device list before using it. The setter both
    ''' saves the name and makes it the active device.
    ''' </summary>
    Private Property DefaultScanner() As String
        Get
            DefaultScanner = ReadSetting("SCANNER", "DefaultScanner")
        End Get
        Set(ByVal Value As String)
            WriteSetting("SCANNER", "DefaultScanner", Value)
            msDefaultScanner = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as text. Callers test it against Nothing and then convert it to Boolean, so the
    ''' stored value must be "True" or "False". A missing key reads as an empty string, which VB
    ''' treats as equal to Nothing, so the callers fall back to False. The menu writes a Boolean
    ''' here, which becomes "True" or "False".
    ''' </summary>
    Private Property ShowUI() As String
        Get
            ShowUI = ReadSetting("SCANNER", "ShowUI")
        End Get
        Set(ByVal Value As String)
            WriteSetting("SCANNER", "ShowUI", Value)
        End Set
    End Property
    ''' <summary>
    ''' Read-only config values from the SCANNER section, returned as raw strings. Each is empty
    ''' when its key is absent.
    ''' </summary>
    Private ReadOnly Property Brightness() As String
        Get
            Brightness = ReadSetting("SCANNER", "Brightness")
        End Get
    End Property
    Private ReadOnly Property Resolution() As String
        Get
            Resolution = ReadSetting("SCANNER", "Resolution")
        End Get
    End Property
    Private ReadOnly Property Contrast() As String
        Get
            Contrast = ReadSetting("SCANNER", "Contrast")
        End Get
    End Property
    ''' <summary>
    ''' Reads as True only when the stored text equals "TRUE" after upper-casing, so a missing key
    ''' or any other text means False. The setter writes the literal "True" or "False" so the value
    ''' reads back the same way.
    ''' </summary>
    Private Property AutoScan() As Boolean
        Get
            AutoScan = (UCase(ReadSetting("SCANNER", "AutoScan")) = "TRUE")
        End Get
        Set(ByVal Value As Boolean)
            Dim value_Renamed As String
            If Value Then
                value_Renamed = "True"
            Else
                value_Renamed = "False"
            End If
            WriteSetting("SCANNER", "AutoScan", value_Renamed)
        End Set
    End Property
    ''' <summary>
    ''' When True, Go skips InitTwain. twain then stays Nothing and miScannerCount stays 0, which
    ''' disables Acquire and Capture in the menu. InitTwain also reads this flag to report
    ''' SuccessfulLoad when creating the TWAIN object fails.
    ''' </summary>
    Public Property LoadWithoutConnection() As Boolean
        Get
            LoadWithoutConnection = mbLoadWithoutConnection
        End Get
        Set(ByVal Value As Boolean)
            mbLoadWithoutConnection = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same "True"/"False" encoding as AutoScan. ProcessMenu keeps the two modes exclusive
    ''' by switching the other one off whenever one is switched on.
    ''' </summary>
    Private Property AutoCapture() As Boolean
        Get
            AutoCapture = (UCase(ReadSetting("SCANNER", "AutoCapture")) = "TRUE")
        End Get
        Set(ByVal Value As Boolean)
            Dim value_Renamed As String
            If Value Then
                value_Renamed = "True"
            Else
                value_Renamed = "False"
            End If
            WriteSetting("SCANNER", "AutoCapture", value_Renamed)
        End Set
    End Property
#End Region

#Region " Private Declarations "
#Region "Public Enums"
#End Region
#Region "Enums"
#End Region
#Region "Declares"
    ''' <summary>
    ''' Win32 import that returns the desktop window handle as an Integer.
    ''' </summary>
    Public Declare Function GetDesktopWindow Lib "user32.dll" () As Integer
#End Region
#Region " Constants "
#End Region

#Region "Properties"
#Region "Public Properties"
    ''' <summary>
    ''' 1 when OK closed the form with image or description changes. 2 after Cancel, or after the
    ''' user confirms leaving without saving. Otherwise it stays 0.
    ''' </summary>
    Public ReadOnly Property Action() As Short
        Get
            Action = miAction
        End Get
    End Property
    ''' <summary>
    ''' Chooses the layout in InitForm, the permission checks in ProcessMenu and frmScanner_Load,
    ''' and the mouse behaviour of the views. It must be set before Go.
    ''' </summary>
    Public Property Mode() As ScanningModes
        Get
            Mode = meMode
        End Get
        Set(ByVal Value As ScanningModes)
            meMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Used by the print handler to build the header line "Insurance Card - " followed by the name.
    ''' </summary>
    Public Property PatientName() As String
        Get
            PatientName = msPatientName
        End Get
        Set(ByVal Value As String)
            msPatientName = Value
        End Set
    End Property
    ''' <summary>
    ''' InitTwain sets this when at least one device name was supplied, or when creating the TWAIN
    ''' object fails with TWAIN_FAILURE while LoadWithoutConnection is set. It is never reset to
    ''' False within this form.
    ''' </summary>
    Public ReadOnly Property SuccessfulLoad() As Boolean
        Get
            SuccessfulLoad = mbSuccessfulLoad
        End Get
    End Property
    ''' <summary>
    ''' When True and an acquisition returns exactly two pages, StartScan puts page 0 in the first
    ''' view and page 1 in the second, whichever side's button started the scan.
    ''' </summary>
    Public Property IsDuplexEnabled() As Boolean
        Get
            Return _IsDuplexEnabled
        End Get
        Set(ByVal Value As Boolean)
            _IsDuplexEnabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Set by StartScan when the imaging library raises ArgumentOutOfRangeException during
    ''' acquisition. The form then closes itself, and FormClosing skips both the unsaved-changes
    ''' prompt and the saving of pages.
    ''' </summary>
    Public ReadOnly Property HasTwainCrashed() As Boolean
        Get
            Return _HasTwainCrashed
        End Get
    End Property
#End Region
#Region "Friend Properties"
#End Region
#End Region

#End Region

#Region " Events "
#Region "Class Events"
#End Region
#Region "SharedEvents"
#End Region
#End Region

#Region " Constructors and Destructors "
    ''' <summary>
    ''' The order here matters. Field defaults are set before InitializeComponent, and the imaging
    ''' library is licensed and initialised before any ImageGear object (LUT, annotation forms) is
    ''' created. The control arrays must exist before SetGammaDefaults touches the scroll bars. The
    ''' helper objects are stored only after those steps.
    ''' </summary>
    Public Sub New(ByVal oMisc As Misc.MITAREXMisc, ByVal oODBC As Odbc.NGEPMCDB, ByVal oSecurity As Security.MITAREXSecurity)
        MyBase.New()

        msImageFile1 = String.Empty
        msImageFile2 = String.Empty
        msDefaultScanner = String.Empty
        msPatientName = String.Empty
        isSourceOpen = False
        mbImageExistsAtFormLoad = False
        mbSelectPaint = False
        ' Gives three points (indexes 0 to 2). The mouse handlers use index 0 for the drag start
        ' and index 1 for the current pointer position.
        ReDim mSelectPoints(2)
        ' Each side gets its own contrast settings object. SetGammaDefaults later forces
        ' brightness 0, contrast 1 and gamma 1 on both, which leave the image unchanged.
        moLeftGammaSettings = ImGearContrastSettings.CreateDefault
        moRightGammaSettings = ImGearContrastSettings.CreateDefault
        ' The neutral integer values that the scroll bars show multiplied by 100. For example,
        ' contrast 1 appears as slider value 100.
        miLeftBrightness = 0
        miLeftContrast = 1
        miRightBrightness = 0
        miRightContrast = 1
        miGamma = 1
        mbPopUpMenuActivated = False
        IsAutoCapured = False
        mbBlackOut = False
        artGUI1 = Nothing
        artGUI2 = Nothing

        InitializeComponent()

        InitializeDrarivan()

        ' Identity lookup table on 8-bit channels. UpdateGammaSettings passes it as the base table
        ' that each side's contrast settings are applied to.
        moLUT = New ImGearRGBLUT
        moLUT.RedLUT = New ImGearFullLUT(8, False, 8, False)
        moLUT.GreenLUT = New ImGearFullLUT(8, False, 8, False)
        moLUT.BlueLUT = New ImGearFullLUT(8, False, 8, False)

        ' Each of the 256 input levels maps to itself, so entry 128 holds 128 on all three
        ' channels.
        For i As Integer = 0 To 255
            moLUT.RedLUT(i) = i
            moLUT.GreenLUT(i) = i
            moLUT.BlueLUT(i) = i
        Next

        ' One annotation toolbar per view. ProcessMenu switches it to redaction marks for Black
        ' Out, and the mouse handlers forward events to it while black-out is on.
        artGUI1 = New ImGearARTForms(igScan1, ImGearARTToolBarModes.Basic)
        artGUI2 = New ImGearARTForms(igScan2, ImGearARTToolBarModes.Basic)

        SetControlArrays()
        Me.mcMisc = oMisc
        Me.mcODBC = oODBC
        Me.mcSecurity = oSecurity

        SetGammaDefaults()

        ' Both views share one MouseUp handler, attached here in code rather than through Handles.
        AddHandler igScan2.MouseUp, AddressOf igScan1_MouseUp
        AddHandler igScan1.MouseUp, AddressOf igScan1_MouseUp
    End Sub

#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Wraps the designer's separate controls into indexed arrays so the code can write
    ''' cmdRotateClock(1) or optScroll(2). Index 0 is the left or front side and index 1 the right
    ''' or back side. For optScroll, 0 and 1 are left brightness and contrast, 2 and 3 right
    ''' brightness and contrast. If a step throws, the message is shown and the later arrays stay
    ''' unset.
    ''' </summary>
    Private Sub SetControlArrays()
        Try


            cmdRotateClock = New Components.UI.MITAREXFpBtnArray
            cmdRotateClock.SetIndex(_cmdRotateClock_0, 0)
            cmdRotateClock.SetIndex(_cmdRotateClock_1, 1)

            cmdRotateCounter = New Components.UI.MITAREXFpBtnArray
            cmdRotateCounter.SetIndex(_cmdRotateCounter_0, 0)
            cmdRotateCounter.SetIndex(_cmdRotateCounter_1, 1)

            fraScan = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
            fraScan.SetIndex(_fraScan_0, CType(0, Short))
            fraScan.SetIndex(_fraScan_1, CType(1, Short))

            lblImage = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray
            lblImage.SetIndex(_lblImage_0, CType(0, Short))
            lblImage.SetIndex(_lblImage_1, CType(1, Short))
            lblImage.SetIndex(_lblImage_2, CType(2, Short))

            optScroll = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
            optScroll.SetIndex(_optScroll_0, CType(0, Short))
            optScroll.SetIndex(_optScroll_1, CType(1, Short))
            optScroll.SetIndex(_optScroll_2, CType(2, Short))
            optScroll.SetIndex(_optScroll_3, CType(3, Short))
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A Static local in an instance method is kept per form instance. The flag is set before the
    ''' Try, so a failed setup is not retried on later calls.
    ''' </summary>
    Sub InitializeDrarivan()
        Static mbInitialized As Boolean


        If Not mbInitialized Then
            mbInitialized = True
            Dim lInitErrorCode As Boolean = False


            Try
                License.InitilazeImageGearLicense()
                ' Colour profiles are set up only when their activation mode is Import. Colour
                ' books and the common formats are always initialised.
                If ImGearColorProfileSettings.GetActivationMode() = ImGearColorProfileActivationMode.Import Then
                    ImGearColorProfileSettings.InitializeAndEnableProfiles()
                End If
                ImGearColorBookSettings.InitializeColorBooks()
                ImGearCommonFormats.Initialize()
            Catch ex As ImGearException
                ' A NOT_LICENSED error is dropped silently. Every other library error, and any
                ' other exception, is reported through the misc helper.
                If ex.ErrorCode <> ImGearErrorCodes.NOT_LICENSED Then
                    mcMisc.MMErrorMsg(ex, "frmScanner", "InitializeDrarivan")
                End If
            Catch ex As Exception
                mcMisc.MMErrorMsg(ex, "frmScanner", "InitializeDrarivan")
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Lays out the controls for the current Mode, loads the image files given by the caller, sets
    ''' the icons and the view tags, then centres the form, sets the tab order and resets brightness
    ''' and contrast. A Mode other than the two handled ones keeps the designer layout but still
    ''' gets the common setup at the end.
    ''' </summary>
    Private Sub InitForm()

        mbCrop = False

        Select Case meMode


            Case ScanningModes.ngModeInsCard
                ' Called with False. The result is ignored, so here it only runs the helper's
                ' validation over the description control.
                ValidateData(False)
                With Me.lblImage(2)
                    .ForeColor = Color.Red
                    .Visible = True
                    .Top = 8
                    .Left = 8
                End With

                ' The description box starts 1 pixel below the red label in the top-left corner.
                Dim iTmp As Short = lblImage(2).Top + lblImage(2).Height + 1
                With Me.txtDescription
                    .Visible = True
                    .Top = iTmp
                    .Left = 8
                End With

                iTmp = txtDescription.Top + txtDescription.Height + 5
                Me.Width = 751
                Me.Height = 405

                ' Top of both image views: 24, plus the label height, plus 1, plus the description
                ' height, plus 5. With a 13-pixel label and a 20-pixel text box this gives 63.
                iTmp = 24 + lblImage(2).Height + 1 + txtDescription.Height + 5

                ' The back view is fixed at x 400 with a 329 by 201 size. The front view copies
                ' that size and top but keeps its designer left edge.
                igScan2.Bounds = New Rectangle(400, iTmp, 329, 201)
                igScan1.Size = igScan2.Size
                igScan1.Top = igScan2.Top
                Me.lblImage(0).Text = "Front:"
                Me.lblImage(0).Top = iTmp - lblImage(0).Height - 1
                Me.lblImage(0).Left = igScan1.Left
                Me.lblImage(1).Text = "Back:"
                Me.lblImage(1).Top = iTmp - lblImage(1).Height - 1
                Me.lblImage(1).Left = igScan2.Left

                igScan1.Cursor = Cursors.Default


                ' These first button bounds are replaced a few lines below, once the frames are
                ' placed. In the end the buttons sit 4 pixels under the frames, with OK 6 pixels
                ' left of Cancel.
                Me.cmdOK.Bounds = New Rectangle(575, 288 + txtDescription.Height + 5, 75, 27)
                Me.cmdCancel.Bounds = New Rectangle(654, 288 + txtDescription.Height + 5, 75, 27)
                Me.cmdOK.Top = Me.cmdCancel.Top
                Me.cmdOK.Left = Me.cmdCancel.Left - cmdOK.Width - 6

                ' Each frame holds that side's option buttons and scroll bar. It is 50 pixels
                ' high, as wide as its view, and 4 pixels below it.
                Me.fraScan(0).Bounds = New Rectangle(igScan1.Left, igScan1.Top + igScan1.Height + 4, igScan1.Width, 50)
                Me.fraScan(1).Bounds = New Rectangle(igScan2.Left, igScan2.Top + igScan2.Height + 4, igScan2.Width, 50)
                Me.cmdOK.Bounds = New Rectangle(575, fraScan(0).Top + fraScan(0).Height + 4, 75, 27)
                Me.cmdCancel.Bounds = New Rectangle(654, cmdOK.Top, 75, 27)
                Me.cmdOK.Left = Me.cmdCancel.Left - cmdOK.Width - 6
                Me.optScroll(2).Bounds = New Rectangle(10, 11, 73, 17)
                Me.optScroll(3).Bounds = New Rectangle(10, 27, 65, 17)
                Me.hsbRight.Bounds = New Rectangle(94, 19, 130, 17)
                ' Each start-scan button sits 4 pixels left of its view. The second start-scan
                ' button and the second rotate pair are shown because both card sides are editable
                ' in this mode.
                Me._cmdStartScan.Top = igScan1.Top
                Me._cmdStartScan.Left = igScan1.Left - _cmdStartScan.Width - 4
                Me._cmdStartScan_1.Visible = True
                Me._cmdStartScan_1.Top = igScan1.Top
                Me._cmdStartScan_1.Left = igScan2.Left - _cmdStartScan_1.Width - 4
                Me.cmdRotateClock(1).Visible = True
                Me.cmdRotateCounter(1).Visible = True

                ' For strings VB treats Nothing and "" as equal, so an empty path skips loading as
                ' well.
                If Me.msImageFile1 <> Nothing Then
                    LoadImage(igScan1, msImageFile1)
                End If
                If Me.msImageFile2 <> Nothing Then
                    LoadImage(igScan2, msImageFile2)
                End If

                Me.txtDescription.Text = msDescription
            Case ScanningModes.ngModePatientPicture
                ' Patient picture layout: the second view shows the "Selected Segment" and is
                ' narrower. The first view gets a cross cursor for dragging a selection, and the
                ' second side's scan and rotate buttons are hidden.
                Me.Width = 554
                Me.Height = 325

                Me.lblImage(2).Visible = False
                Me.txtDescription.Visible = False
                igScan2.Bounds = New Rectangle(378, 24, 154, 169)

                Me.lblImage(0).Text = "Image:"

                Me.lblImage(1).Text = "Selected Segment:"
                Me.lblImage(1).Left = 378

                igScan1.Cursor = Cursors.Cross

                Me.cmdOK.Location = New Point(igScan2.Left, 266)
                Me.cmdCancel.Location = New Point(457, 266)

                Me.fraScan(0).Bounds = New Rectangle(igScan1.Left, igScan1.Top + igScan1.Height + 4, igScan1.Width, 60)
                Me.fraScan(1).Bounds = New Rectangle(igScan2.Left, igScan2.Top + igScan2.Height + 4, igScan2.Width, 60)

                Me.optScroll(2).Location = New Point(9, 10)
                Me.optScroll(2).Width = 75
                Me.optScroll(3).Location = New Point(84, 10)
                Me.optScroll(3).Width = 65

                Me.hsbRight.Bounds = New Rectangle(9, 31, hsbLeft.Width + 5, 17)

                ' The height is recomputed from the bottom of the buttons plus 40, replacing the
                ' 325 set above.
                Me.Height = Me.cmdOK.Top + Me.cmdOK.Height + 40

                Me._cmdStartScan_1.Visible = False
                Me.cmdRotateClock(1).Visible = False
                Me.cmdRotateCounter(1).Visible = False

                ' Both views start from the same file, because in this mode the segment view holds
                ' the same image as the main view.
                If Me.msImageFile1 <> Nothing Then
                    LoadImage(igScan1, msImageFile1)
                    LoadImage(igScan2, msImageFile1)
                End If
        End Select

        ' The icon and button images come from the shared images helper.
        Me.Icon = System.Drawing.Icon.FromHandle(CType(Images.MITAREXImages.GetImage("MAIN", "TOOLBAR", "ICS NEUTRAL"), Bitmap).GetHicon())
        Images.MITAREXImages.SetupCommandButton(Me._cmdStartScan, "Menu")
        Images.MITAREXImages.SetupCommandButton(Me._cmdStartScan_1, "Menu")
        Me._cmdRotateClock_0.BackgroundImage = Images.MITAREXImages.LoadImageIcon(878)
        Me._cmdRotateClock_1.BackgroundImage = Images.MITAREXImages.LoadImageIcon(878)
        Me._cmdRotateCounter_0.BackgroundImage = Images.MITAREXImages.LoadImageIcon(877)
        Me._cmdRotateCounter_1.BackgroundImage = Images.MITAREXImages.LoadImageIcon(877)
        Me._cmdRotateClock_0.BackgroundImageLayout = ImageLayout.Stretch
        Me._cmdRotateClock_1.BackgroundImageLayout = ImageLayout.Stretch
        Me._cmdRotateCounter_0.BackgroundImageLayout = ImageLayout.Stretch
        Me._cmdRotateCounter_1.BackgroundImageLayout = ImageLayout.Stretch
        ' The mouse handlers read these tags into miPageView to know which view a selection
        ' started in.
        igScan1.Tag = 0
        igScan2.Tag = 1

        Me.CenterToScreen()
        SetTabOrder()

        ' Resets the scroll ranges and puts both sides' contrast settings back to neutral.
        SetGammaDefaults()
    End Sub
    ''' <summary>
    ''' Opens the file read-only while still allowing other readers, loads only its first page into
    ''' the given view, and then closes the stream. A missing or unreadable file throws to the
    ''' caller.
    ''' </summary>
    Private Sub LoadImage(ByVal igPageScan As ImageGear.Windows.Forms.ImGearPageView, ByVal file As String)

        Dim oStream As New FileStream(file, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        igPageScan.Page = ImGearFileFormats.LoadPage(oStream, 0)
        oStream.Close()
    End Sub
    ''' <summary>
    ''' Scans into the view picked by iIndex (0 first, 1 second). The device is opened only when it
    ''' is not already open, and the TWAIN source is closed again after every attempt. A failed open
    ''' clears the chosen device, so the user must pick one from the menu before the next try.
    ''' </summary>
    Private Sub StartScan(ByRef iIndex As Short)
        ' Needs at least one device and a chosen device name. An empty name and Nothing compare
        ' equal here, so one check covers both.
        If miScannerCount = 0 Or msDefaultScanner = "" Or msDefaultScanner = Nothing Then
            'Error No scanners are currently installed.
            mcMisc.ShowMessageBox("A scanner/digital camera must be installed before you can acquire an image. TALBETRAScannerForm, StartScan", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        Try
            If Not isSourceOpen Then
                twain.OpenSource(msDefaultScanner)
                isSourceOpen = True
            End If
        Catch ex As Exception
            mcMisc.ShowMessageBox("Unable to open the selected imaging device (" & msDefaultScanner & "). TALBETRAScannerForm, StartScan:" & ex.Message, MsgBoxStyle.Information, "")
            ' Clearing the device name makes the next call stop at the guard above until a device
            ' is chosen again.
            msDefaultScanner = ""
            isSourceOpen = False
        End Try

        If isSourceOpen Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            Try
                ' Applies the stored interface setting only when one exists. The string is
                ' converted to Boolean.
                If ShowUI <> Nothing Then
                    twain.UseUI = ShowUI
                End If
                Dim doc As ImGearDocument
                doc = twain.AcquireToDoc(-1)
                ' With one page, or with duplex off, page 0 goes to the view chosen by iIndex and
                ' any further pages are dropped. With duplex on and exactly two pages, both views
                ' are filled. With duplex on and more than two pages, nothing is shown.
                If doc.Pages.Count = 1 Or Not Me.IsDuplexEnabled Then
                    If iIndex = 0 Then
                        igScan1.Page = doc.Pages(0)
                        igScan1.Refresh()
                    Else
                        igScan2.Page = doc.Pages(0)
                        igScan2.Refresh()
                    End If
                ElseIf doc.Pages.Count = 2 Then
                    igScan1.Page = doc.Pages(0)
                    igScan1.Refresh()
                    igScan2.Page = doc.Pages(1)
                    igScan2.Refresh()
                Else
                    'This app only expects two pages.
                    'Ignore the rest.
                End If

            Catch ex As ImGearException
                ' The "not ready" message is shown for every library error code except
                ' ScannerNotReady. That code produces no message.
                If ex.ErrorCode <> ImGearErrorCodes.ScannerNotReady Then
                    mcMisc.ShowMessageBox("The selected imaging device (" & msDefaultScanner & ") is not ready. Please keep it ready and try again. TALBETRAScannerForm, StartScan:" & ex.Message, MsgBoxStyle.Exclamation, "")
                End If
            Catch ex As ArgumentOutOfRangeException

                'make sure exception is thrown on driver crash, not something else
                If ex.Source = "ImageGearV16n" Then
                    mcMisc.ShowMessageBox("The scan options (twain options) you selected caused the twain driver to malfunction. This form will now close. Please try again and change the scan options. Devive is: " & msDefaultScanner & ". Source is: TALBETRAScannerForm, StartScan. System message is: " & ex.Message, MsgBoxStyle.Critical, "")
                    _HasTwainCrashed = True
                End If

            End Try


            ' Dirty is set after every attempt that opened the device, whether or not a page
            ' arrived.
            Me.mbDirty = True
            twain.WindowHandle = GetTwainHandle()
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            Try
                ' The Finally always marks the source closed, so the next scan reopens it. When a
                ' crash was flagged, it closes the form, and FormClosing then skips saving.
                twain.CloseSource()
            Catch ex As Exception
                mcMisc.ShowMessageBox("Unable to close the imaging device. TALBETRAScannerForm, StartScan:" & ex.Message, MsgBoxStyle.Information, "")
            Finally
                isSourceOpen = False
                Me.BringToFront()
                If Me.HasTwainCrashed Then
                    Me.Close()
                End If
            End Try

        Else
            mcMisc.ShowMessageBox("No scanner is currently open for scanning - please select a source from the menu. TALBETRAScannerForm, StartScan", MsgBoxStyle.Information, "")
        End If
    End Sub
    ''' <summary>
    ''' Tabbing visits the description, then the left controls, then the right controls, then OK and
    ''' Cancel. The start-scan buttons are left out of tabbing.
    ''' </summary>
    Public Sub SetTabOrder()
        Me._cmdStartScan.TabStop = False
        Me._cmdStartScan_1.TabStop = False
        Me.txtDescription.TabIndex = 0
        Me.optScroll(0).TabIndex = 1
        Me.optScroll(1).TabIndex = 2
        Me.hsbLeft.TabIndex = 3
        Me.cmdRotateClock(0).TabIndex = 4
        Me.cmdRotateCounter(0).TabIndex = 5
        Me.optScroll(2).TabIndex = 6
        Me.optScroll(3).TabIndex = 7
        Me.hsbRight.TabIndex = 8
        Me.cmdRotateClock(1).TabIndex = 9
        Me.cmdRotateCounter(1).TabIndex = 10
        Me.cmdOK.TabIndex = 11
        Me.cmdCancel.TabIndex = 12
    End Sub
    ''' <summary>
    ''' Counts the supplied device names, records success, creates the TWAIN object bound to this
    ''' form, and picks the active device. It must run after TwainDevices is set.
    ''' </summary>
    Private Sub InitTwain()

        Dim bShowUI As Boolean
        If ShowUI <> Nothing Then
            bShowUI = ShowUI
        Else
            bShowUI = False
        End If

        Dim i As Short
        miScannerCount = TwainDevices.Length
        ReDim masScanners(miScannerCount - 1)

        ' masScanners now refers to the caller's array itself, so the array created by the ReDim
        ' is replaced.
        masScanners = TwainDevices
        If miScannerCount > 0 Then
            mbSuccessfulLoad = True
        End If

        Try
            twain = New ImGearTWAIN
        Catch ex As ImGearException
            If ex.ErrorCode = ImGearErrorCodes.TWAIN_FAILURE Then
                If mbLoadWithoutConnection Then
                    mbSuccessfulLoad = True
                End If
                isSourceOpen = False
            End If
            twain = Nothing
            Exit Sub
        End Try

        twain.WindowHandle = GetTwainHandle()
        twain.UseUI = bShowUI

        ' With one device, that device is used. With several, the stored name is used if it
        ' matches an entry, otherwise the first entry; for example, devices {"A","B"} with "C"
        ' stored gives "A". With none, the name stays empty and StartScan refuses to scan.
        If miScannerCount = 1 Then
            msDefaultScanner = masScanners(0)
        ElseIf miScannerCount > 1 Then
            msDefaultScanner = Me.DefaultScanner
            'make sure there isn't an error with the reg (for some reason it gets munged on some machines)
            If msDefaultScanner <> Nothing Then
                Dim bDefaultScannerFound As Boolean = False
                For i = 0 To miScannerCount - 1
                    If msDefaultScanner = masScanners(i) Then
                        bDefaultScannerFound = True
                    End If
                Next
                If Not bDefaultScannerFound Then
                    msDefaultScanner = masScanners(0)
                End If
            Else
                msDefaultScanner = masScanners(0)
            End If
        End If

    End Sub
    ''' <summary>
    ''' TWAIN uses this form's window handle as the owner of the dialogs it shows.
    ''' </summary>
    Private Function GetTwainHandle() As System.IntPtr
        GetTwainHandle = Me.Handle()
    End Function

    ''' <summary>
    ''' True when the session name starts with ICA or RDP and a TWAIN hook FilePathName value is
    ''' present in the registry. The Wow6432Node key is checked first and the native key second, and
    ''' when the second key exists its result replaces the first. If neither key exists, the result
    ''' stays False. The SessionName variable must exist and have at least three characters, because
    ''' ToUpper and Substring run on it directly.
    ''' </summary>
    Public Function UsingRemoteDashScan() As Boolean
        Dim strRegTWAIN As String
        Dim strRegICA As String
        Dim rkICATWAIN As Microsoft.Win32.RegistryKey
        Dim rkTWAIN As Microsoft.Win32.RegistryKey
        Dim strTWAINText As String
        Dim strICAText As String
        Dim sessionName As String
        ' For example, "RDP-Tcp#3" gives "RDP" and "Console" gives "CON", which returns False.
        sessionName = Environment.GetEnvironmentVariable("SessionName").ToUpper.Substring(0, 3)
        If sessionName = "ICA" Or sessionName = "RDP" Then
            strRegICA = "SOFTWARE\Wow6432Node\Citrix\CtxHook\AppInit_Dlls\Twain Hook"
            strRegTWAIN = "SOFTWARE\Citrix\CtxHook\AppInit_Dlls\Twain Hook"
            rkICATWAIN = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegICA, False)
            If rkICATWAIN Is Nothing Then
                strTWAINText = Nothing
            Else
                strTWAINText = rkICATWAIN.GetValue("FilePathName")
                If strTWAINText = Nothing Then
                    UsingRemoteDashScan = False
                Else
                    UsingRemoteDashScan = True
                End If
            End If
            rkTWAIN = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegTWAIN, False)
            If rkTWAIN Is Nothing Then
                strICAText = Nothing
            Else
                strICAText = rkTWAIN.GetValue("FilePathName")
                If strICAText = Nothing Then
                    UsingRemoteDashScan = False
                Else
                    UsingRemoteDashScan = True
                End If
            End If
        Else
            UsingRemoteDashScan = False
        End If
    End Function

    ''' <summary>
    ''' Reads from the config file with an empty default, so a missing key returns "" rather than
    ''' Nothing.
    ''' </summary>
    Private Function ReadSetting(ByVal sSection As String, ByVal sSetting As String) As String
        Return Utilities.IniHelper.ReadNgConfigString(sSection, sSetting, String.Empty)
    End Function
    ''' <summary>
    ''' Writes straight to the config file. Every property setter that persists a scanner setting
    ''' goes through here.
    ''' </summary>
    Private Sub WriteSetting(ByVal sSection As String, ByVal sSetting As String, ByVal sNewValue As String)
        Utilities.IniHelper.WriteNgConfigString(sSection, sSetting, sNewValue)
    End Sub
    ''' <summary>
    ''' Runs only when the caller gave no front image. AutoScan takes priority over AutoCapture, and
    ''' both need at least one device. After a capture, only IsAutoCapured is recorded.
    ''' frmScanner_Activated then takes the image from the clipboard, not from oCapture.
    ''' </summary>
    Private Sub CheckAutoScan()
        If Me.msImageFile1 = Nothing Then
            miWindow = 0
            If AutoScan And miScannerCount > 0 Then
                StartScan(0)
            ElseIf AutoCapture And miScannerCount > 0 Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' Processes pending messages so the wait cursor appears before the capture form
                ' opens.
                Application.DoEvents()
                Dim oCapture As New frmCapture(mcMisc)
                With oCapture
                    .Go()
                    Dim bSuccessfulLoad As Boolean = .SuccessfulLoad
                End With


                If oCapture.CaptureImage Is Nothing Then
                    IsAutoCapured = False
                Else
                    IsAutoCapured = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the form modally and returns after it closes. Callers read ImageFile1, ImageFile2,
    ''' Description and Action after this returns. InitForm runs before InitTwain, so the given
    ''' images are already loaded when TWAIN is set up.
    ''' </summary>
    Public Sub Go()

        '+++
        'Sub to display the form
        '---

        InitForm()
        If Not LoadWithoutConnection Then
            InitTwain() 'moved this from earlier in the init (because it was before the first form load)
        End If

        ' Cleared after setup so that loading images or setting text in InitForm does not count as
        ' an unsaved change.
        mbDirty = False
        mbDescrDirtyFlag = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow
        Dim m As System.Windows.Forms.Form
        Dim i As Integer


        ' Raises each open form in OpenForms order before this dialog is shown.
        For i = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
            m = System.Windows.Forms.Application.OpenForms.Item(i)
            m.BringToFront()
        Next i

        Me.ShowDialog()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds a menu that takes permissions into account for the side in iIndex, shows it at
    ''' cControl, and acts on the chosen ID. Fixed IDs are 1 to 6, 999, 9998 and 9999. The others
    ''' depend on n = miScannerCount: devices 8 to 7+n, separator 9+n, AutoScan 10+n, ShowUI 11+n,
    ''' print 13+n. For example, with n = 2 the devices are 8 and 9, AutoScan is 12 and print is 15.
    ''' mbPopUpMenuActivated stops a second menu opening while one is active.
    ''' </summary>
    Private Sub ProcessMenu(ByRef cControl As System.Windows.Forms.Control, ByRef iIndex As Short)

        Dim bAddAccessFlag, bUpdateAccessFlag, bValidDeleteFlag, bDeleteAccessFlag, bPrintAccessFlag As Boolean
        Dim bImageExists As Boolean = True


        Dim oPopUp As New GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList
        Dim iCounter As Short
        Dim sFilePath As String
        Dim iResponse As Short

        mbPopUpMenuActivated = True

        Dim doPrintAccess As Boolean
        Try


            With oPopUp
                Dim isShowUIActive As Boolean
                If ShowUI <> Nothing Then
                    isShowUIActive = ShowUI
                Else
                    isShowUIActive = False
                End If

                Dim IsScannerAvailable As Boolean = miScannerCount > 0

                Dim isImageAvailable As Boolean

                ' Any index other than 0 or 1 leaves isImageAvailable False, which disables the
                ' items that need an image.
                If iIndex = 0 Then
                    isImageAvailable = Not igScan1.Page Is Nothing
                ElseIf iIndex = 1 Then
                    isImageAvailable = Not igScan2.Page Is Nothing
                End If

                ' Insurance card mode grants add, update, delete and print without asking the
                ' security helper.
                If meMode = ScanningModes.ngModeInsCard Then

                    bAddAccessFlag = True
                    bUpdateAccessFlag = True
                    bDeleteAccessFlag = True
                    bPrintAccessFlag = True

                Else

                    'if an image exists check for update to perform update related activities
                    If isImageAvailable Then
                        ' Editing needs update access. Add access is also enough when no image
                        ' existed at form load, so an image added in this session can still be
                        ' edited.
                        bValidDeleteFlag = (mcSecurity.CheckModuleUpdateAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner) Or (Not mbImageExistsAtFormLoad And mcSecurity.CheckModuleAddAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner)))
                        If bValidDeleteFlag = True Then
                            bUpdateAccessFlag = True
                        Else
                            bUpdateAccessFlag = False
                        End If

                        'add and update should be mutually exclusive based on if an image exists on control
                        bValidDeleteFlag = mcSecurity.CheckModuleAddAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner)

                        ' Add needs add access. It is still refused when an image existed at load
                        ' and update access is missing, because replacing that image counts as an
                        ' update.
                        If bValidDeleteFlag = True Then
                            'this case handles when update access is removed when add is still true
                            If Not mcSecurity.CheckModuleUpdateAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner) And mbImageExistsAtFormLoad Then
                                bAddAccessFlag = False
                            Else
                                bAddAccessFlag = True
                            End If
                        Else
                            bAddAccessFlag = False
                        End If

                        bValidDeleteFlag = mcSecurity.CheckModuleDeleteAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner)

                        If bValidDeleteFlag = True Then
                            bDeleteAccessFlag = True
                        Else
                            bDeleteAccessFlag = False
                        End If

                        doPrintAccess = mcSecurity.CheckModulePrintAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner)

                        If doPrintAccess = True Then
                            bPrintAccessFlag = True
                        Else
                            bPrintAccessFlag = False
                        End If
                    Else
                        ' With no image on the chosen side, only add is checked. The update,
                        ' delete and print flags stay False.
                        bValidDeleteFlag = mcSecurity.CheckModuleAddAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner)

                        If bValidDeleteFlag = True Then
                            bAddAccessFlag = True
                        Else
                            bAddAccessFlag = False
                        End If
                    End If

                End If


                ' The fourth argument combines availability with permission, and the fifth passes
                ' each toggle's current state (mbCrop, mbBlackOut, AutoScan and so on). Black
                ' Out's third argument ties that item to insurance card mode.
                .AddItem("&Acquire...", 1, True, IsScannerAvailable And bAddAccessFlag, False)
                .AddItem("Cap&ture...", 999, True, IsScannerAvailable And bAddAccessFlag, False)
                .AddItem("C&rop...", 2, True, isImageAvailable And bUpdateAccessFlag, mbCrop)
                .AddItem("&Black Out...", 3, Mode = ScanningModes.ngModeInsCard, isImageAvailable And bUpdateAccessFlag, mbBlackOut)
                .AddItem(.mmSeparator, 9998, True, True, False)
                .AddItem("&Delete", 4, True, isImageAvailable And bDeleteAccessFlag, False)
                .AddItem("&Copy", 5, True, isImageAvailable, False)
                .AddItem("&Paste", 6, True, Clipboard.ContainsImage() And bAddAccessFlag, False)

                If IsScannerAvailable Then
                    .AddItem(.mmSeparator, 7, True, True, False)
                    For iCounter = 0 To masScanners.Length - 1
                        If iCounter < masScanners.Length Then
                            If masScanners(iCounter).Equals(msDefaultScanner) Then
                                ' The active device's entry is the one passed True in the last
                                ' argument.
                                .AddItem(masScanners(iCounter), 8 + iCounter, True, True, True)
                            Else
                                .AddItem(masScanners(iCounter), 8 + iCounter, True, True, False)
                            End If
                        End If
                    Next iCounter
                End If

                .AddItem(.mmSeparator, 9 + miScannerCount, True, True, False)
                ' These two items take their enabled state from the items at positions 2 and 1 of
                ' the list built so far.
                .AddItem("AutoCapture Mode", 9999, True, .Item(2).Enabled, AutoCapture)
                .AddItem("A&utoScan Mode", 10 + miScannerCount, True, .Item(1).Enabled, AutoScan)
                .AddItem("&Show Camera/Scanner Interface", 11 + miScannerCount, True, IsScannerAvailable, isShowUIActive)
                .AddItem(.mmSeparator, 12 + miScannerCount, True, True, False)

                ' In insurance card mode Print is enabled whenever the side has an image. In
                ' patient picture mode it also needs print access, because bImageExists is always
                ' True. Without an image, Print is listed but disabled.
                If isImageAvailable Then
                    Select Case Mode
                        Case ScanningModes.ngModeInsCard
                            .AddItem("Pr&int...", 13 + miScannerCount, True, True, False)
                        Case ScanningModes.ngModePatientPicture
                            .AddItem("Pr&int...", 13 + miScannerCount, True, bImageExists And bPrintAccessFlag, False)
                    End Select
                Else
                    ' Adding a print button but disabling it for scanner application
                    .AddItem("Pr&int...", 13 + miScannerCount, True, False, False)
                End If


                iResponse = .PopupMenu(-1, cControl)

                ' The popup returns the ID of the chosen item. A separator ID, or an ID with no
                ' Case below, does nothing.
                Select Case iResponse
                    Case 1
                        StartScan(iIndex)
                    Case 2
                        ' Turning crop on marks the form dirty. Turning it off does not clear
                        ' Dirty.
                        If Not mbCrop Then
                            mbCrop = True
                            Me.mbDirty = True
                        Else
                            mbCrop = False
                        End If
                    Case 3
                        ' Only in insurance card mode. The flag is toggled, and the chosen side's
                        ' annotation tool is set to redaction marks in edit mode on both toggles.
                        ' The mouse handlers forward events to it only while mbBlackOut is True.
                        If meMode = ScanningModes.ngModeInsCard Then
                            If Not mbBlackOut Then
                                mbBlackOut = True

                                Me.mbDirty = True
                            Else
                                mbBlackOut = False
                            End If
                            Select Case iIndex
                                Case 0
                                    artGUI1.ToolBar.Button = ImGearARTMarkType.REDACTION
                                    artGUI1.Mode = ImGearARTModes.EDIT
                                Case 1
                                    artGUI2.ToolBar.Button = ImGearARTMarkType.REDACTION
                                    artGUI2.Mode = ImGearARTModes.EDIT
                            End Select
                        End If

                    Case 9998
                        'separator

                    Case 4

                        ' Patient picture mode clears both views, because both show the one image
                        ' file. In other modes only the chosen side is cleared.
                        If meMode = ScanningModes.ngModePatientPicture Then
                            Me.igScan1.Page = Nothing
                            Me.igScan2.Page = Nothing
                            Me.igScan1.Update()
                            Me.igScan2.Update()
                        Else
                            Select Case iIndex
                                Case 0
                                    Me.igScan1.Page = Nothing
                                    Me.igScan1.Update()
                                Case 1
                                    Me.igScan2.Page = Nothing
                                    Me.igScan2.Update()
                            End Select
                        End If


                        mbDirty = True
                    Case 5
                        ' Renders the page to an uncompressed BMP in memory and puts the resulting
                        ' Image on the clipboard. The menu enables Copy only when the side has a
                        ' page.
                        Select Case iIndex
                            Case 0
                                Dim strm1 As System.IO.Stream = New System.IO.MemoryStream
                                ImGearFileFormats.SavePage(igScan1.Page, strm1, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.BMP_UNCOMP)
                                Dim iml As Image = Image.FromStream(strm1)
                                Clipboard.SetImage(iml)
                                strm1.Close()
                            Case 1
                                Dim strm2 As System.IO.Stream = New System.IO.MemoryStream
                                ImGearFileFormats.SavePage(igScan2.Page, strm2, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.BMP_UNCOMP)
                                Dim im2 As Image = Image.FromStream(strm2)
                                Clipboard.SetImage(im2)
                                strm2.Close()
                        End Select

                    Case 6
                        ' LoadImage reads from files, so the clipboard image is first saved as
                        ' JPEG (a lossy format) to a temp file from the ODBC helper.
                        If Clipboard.ContainsImage() Then
                            sFilePath = mcODBC.GetTempFile
                            Dim strmTemp As System.IO.Stream = New System.IO.FileStream(sFilePath, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.Read)
                            Dim bm As Image = Clipboard.GetImage()
                            bm.Save(strmTemp, System.Drawing.Imaging.ImageFormat.Jpeg)
                            strmTemp.Close()

                            Select Case iIndex
                                Case 0
                                    LoadImage(igScan1, sFilePath)
                                    igScan1.Update()
                                    Me.mbDirty = True
                                Case 1
                                    LoadImage(igScan2, sFilePath)
                                    igScan2.Update()
                                    Me.mbDirty = True
                            End Select
                        Else
                            mcMisc.ShowMessageBox("Invalid data on the clipboard", MsgBoxStyle.Exclamation, "")
                        End If

                    ' The ID minus 8 gives the device index; ID 9 selects masScanners(1). The
                    ' setter stores the choice in the config file.
                    Case 8 To 8 + miScannerCount
                        msDefaultScanner = masScanners(iResponse - 8)
                        Me.DefaultScanner = msDefaultScanner
                    ' Flips the stored AutoScan mode. Switching it on also switches AutoCapture
                    ' off.
                    Case 10 + miScannerCount
                        'autoscan
                        AutoScan = Not AutoScan
                        If AutoScan Then
                            AutoCapture = False
                        End If
                    Case 11 + miScannerCount
                        'show ui
                        ShowUI = Not isShowUIActive
                    Case 13 + miScannerCount
                        'print
                        PrintCards()
                    Case 999
                        'capture from camera
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                        Dim oCapture As New frmCapture(mcMisc)
                        Select Case iIndex
                            Case 0
                                If Not igScan1.Page Is Nothing Then
                                    Dim strm As System.IO.Stream = New System.IO.MemoryStream
                                    ImGearFileFormats.SavePage(igScan1.Page, strm, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.BMP_UNCOMP)


                                    oCapture.CaptureImage = Image.FromStream(strm)
                                    strm.Close()
                                End If
                            Case 1
                                If Not igScan2.Page Is Nothing Then
                                    Dim strm As System.IO.Stream = New System.IO.MemoryStream
                                    ImGearFileFormats.SavePage(igScan2.Page, strm, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.BMP_UNCOMP)
                                    oCapture.CaptureImage = Image.FromStream(strm)
                                    strm.Close()
                                End If
                        End Select

                        With oCapture
                            .Go()
                            If .SuccessfulLoad And .NewPicture Then

                                sFilePath = mcODBC.GetTempFile
                                Dim strmTemp As System.IO.Stream = New System.IO.FileStream(sFilePath, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.Read)
                                .CaptureImage.Save(strmTemp, System.Drawing.Imaging.ImageFormat.Jpeg)
                                strmTemp.Close()
                                Select Case iIndex
                                    Case 0
                                        LoadImage(igScan1, sFilePath)
                                        igScan1.Update()
                                        Me.mbDirty = True
                                    Case 1
                                        LoadImage(igScan2, sFilePath)
                                        igScan2.Update()
                                        Me.mbDirty = True
                                End Select

                            End If
                        End With


                    Case 9999
                        ' Flips the stored AutoCapture mode. Switching it on also switches
                        ' AutoScan off.
                        AutoCapture = Not AutoCapture
                        If AutoCapture Then
                            AutoScan = False
                        End If
                End Select
            End With

        Catch ex As Exception
            ' Any failure in building the menu or in an action ends up here, and the message is
            ' built from the Err object.
            mcMisc.ShowMessageBox("Unable to perform specified action.  Close this form and try again." & vbCrLf & "If problem persists, please contact technical support." & vbCrLf & vbCrLf & "Error Information: " & Err.Source & " " & Err.Number & vbCr & Err.Description, MsgBoxStyle.Exclamation, "")
        Finally
            ' Always runs, so the menu is destroyed and the re-entry flag cleared even after an
            ' error.
            oPopUp.Destroy()
            oPopUp = Nothing
            mbPopUpMenuActivated = False
        End Try
    End Sub
#End Region

#Region " Event Procedures "
    ''' <summary>
    ''' Action is 2 before closing. FormClosing still asks for confirmation when there are changes,
    ''' because it prompts whenever Action is not 1.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        miAction = 2 'cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Insurance card mode requires validation to pass and counts description edits as changes.
    ''' Other modes count only image changes. Without changes Action keeps its value, and
    ''' FormClosing still writes any displayed pages to the image paths.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If meMode = ScanningModes.ngModeInsCard Then
            If Not ValidateData(True) Then
                Exit Sub
            End If
            If Me.mbDirty Or mbDescrDirtyFlag Then
                miAction = 1
            End If
        Else
            If Me.mbDirty Then
                miAction = 1
            End If
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Although named for activation, this handles Load. The mbActivated flag limits it to one run.
    ''' It runs auto-scan or auto-capture, then loads a captured image from the clipboard into the
    ''' first view only when AutoCapture is on and the capture produced an image.
    ''' </summary>
    Private Sub frmScanner_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        If mbActivated Then Exit Sub

        CheckAutoScan()
        If Clipboard.ContainsImage() And Me.AutoCapture And IsAutoCapured Then
            Dim sFilePath As String = mcODBC.GetTempFile
            Dim strmTemp As System.IO.Stream = New System.IO.FileStream(sFilePath, IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.Read)
            Dim bm As Image = Clipboard.GetImage()
            bm.Save(strmTemp, System.Drawing.Imaging.ImageFormat.Jpeg)
            strmTemp.Close()
            Me.mbDirty = True
            LoadImage(igScan1, sFilePath)
        End If

        ' Cleared after use so a later pass cannot load a stale clipboard image.
        IsAutoCapured = False

        If Me.igScan1.Enabled Then
            Me.igScan1.Focus()
        End If

        mbActivated = True


    End Sub
    ''' <summary>
    ''' Records whether a front image existed when the form opened; ProcessMenu later uses this for
    ''' its add and update rules. Outside insurance card mode it then limits the form to the user's
    ''' permissions.
    ''' </summary>
    Private Sub frmScanner_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        mbActivated = False
        mbLoaded = True
        Me.Visible = True

        If Me.msImageFile1 <> Nothing Then
            'image already exists
            mbImageExistsAtFormLoad = True
        Else
            'no image exists
            mbImageExistsAtFormLoad = False
        End If

        If Not Me.Mode = ScanningModes.ngModeInsCard Then
            ' View access with no add, delete, print or update access makes the whole form
            ' read-only.
            If mcSecurity.CheckModuleViewAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner) And _
            Not mcSecurity.CheckModuleAddAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner) And _
            Not mcSecurity.CheckModuleDeleteAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner) And _
            Not mcSecurity.CheckModulePrintAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner) And _
            Not mcSecurity.CheckModuleUpdateAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner) Then

                'read only access
                mcMisc.SetReadOnlyForm(Me)

            ElseIf mbImageExistsAtFormLoad And _
            Not mcSecurity.CheckModuleUpdateAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner) Then

                'partial access (if add and delete control access is available image is enabled, but an existing image cannot be modified)
                mcMisc.SetReadOnlyForm(Me)
                Me._cmdStartScan.Enabled = True
                Me._cmdStartScan_1.Enabled = True
                Me.igScan2.Enabled = True

            ElseIf Not mbImageExistsAtFormLoad And _
              Not mcSecurity.CheckModuleAddAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner) Then

                'partial access (if update and delete control access is available image is enabled, but a new image cannot be added)
                mcMisc.SetReadOnlyForm(Me)
                Me._cmdStartScan.Enabled = True
                Me._cmdStartScan_1.Enabled = True
                Me.igScan2.Enabled = True

            End If


            ' Print access on an existing image enables the second view, whatever the branches
            ' above did.
            If mbImageExistsAtFormLoad And mcSecurity.CheckModulePrintAccess(GalraNo.Epm.Components.Security.PermPosModule.Scanner) Then
                Me.igScan2.Enabled = True
            End If

            'ok and cancel are always enabled
            Me.cmdOK.Enabled = True
            Me.cmdCancel.Enabled = True
        End If
        SetGammaDefaults()
    End Sub

    ''' <summary>
    ''' Unless TWAIN crashed, asks before losing changes when Action is not 1. No keeps the form
    ''' open; Yes sets Action to 2 and returns without saving. Otherwise each view's page is saved
    ''' to its path. The Finally copies Cancel into eventArgs, and it also runs after the Exit Sub
    ''' statements, so answering No does stop the close.
    ''' </summary>
    Private Sub frmScanner_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        Try
            If Not HasTwainCrashed Then
                If (mbDirty Or mbDescrDirtyFlag) And miAction <> 1 Then
                    Dim iHold As Short
                    iHold = mcMisc.ShowMessageBox("The image has changed. Are you sure you want to exit without saving?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "")
                    Select Case iHold
                        Case MsgBoxResult.No
                            Cancel = True
                            Exit Sub
                        Case MsgBoxResult.Yes
                            miAction = 2
                            Exit Sub
                    End Select
                End If

                Dim strm As FileStream
                If Not igScan1.Page Is Nothing Then
                    If Me.msImageFile1 = Nothing Then
                        Me.msImageFile1 = mcODBC.GetTempFile
                    End If
                    ' FileMode.Create truncates an existing file, so the caller's original image
                    ' file is overwritten in place.
                    strm = New FileStream(Me.msImageFile1, IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.Read)
                    ' Where the page allows it, the left side's brightness, contrast and gamma are
                    ' applied to the page itself and the result is saved as PNG. Otherwise the
                    ' page is saved unchanged as TIF. The file extension is not consulted. The
                    ' neutral values 0, 1 and 1 leave the pixels unchanged.
                    If ImGearRasterProcessing.Verifier.CanApplyAdjustContrast(CType(igScan1.Page, ImGearRasterPage)) Then

                        ImGearRasterProcessing.AdjustContrast(CType(igScan1.Page, ImGearRasterPage), moLeftGammaSettings.Contrast, moLeftGammaSettings.Brightness, moLeftGammaSettings.Gamma)
                        igScan1.Refresh()
                        ImGearFileFormats.SavePage(igScan1.Page, strm, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.PNG)
                    Else
                        ImGearFileFormats.SavePage(igScan1.Page, strm, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.TIF)
                    End If

                    strm.Close()
                Else
                    ' With no page, the path is cleared so the caller can tell that side has no
                    ' image.
                    Me.msImageFile1 = ""
                End If

                If Not igScan2.Page Is Nothing Then
                    If Me.msImageFile2 = Nothing Then
                        Me.msImageFile2 = mcODBC.GetTempFile
                    End If
                    Dim strm2 As FileStream
                    strm2 = New FileStream(Me.msImageFile2, IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.Read)
                    ' Same rule for the second view, using the right side's settings.
                    If ImGearRasterProcessing.Verifier.CanApplyAdjustContrast(CType(igScan2.Page, ImGearRasterPage)) Then

                        ImGearRasterProcessing.AdjustContrast(CType(igScan2.Page, ImGearRasterPage), moRightGammaSettings.Contrast, moRightGammaSettings.Brightness, moRightGammaSettings.Gamma)
                        igScan1.Refresh()
                        ImGearFileFormats.SavePage(igScan2.Page, strm2, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.PNG)
                    Else
                        ImGearFileFormats.SavePage(igScan2.Page, strm2, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.TIF)
                    End If

                    strm2.Close()
                Else
                    Me.msImageFile2 = ""
                End If
            End If

            ' Runs after saving, or right away when a crash was flagged. The Yes path of the
            ' prompt returns before this point, so it keeps the old description.
            msDescription = txtDescription.Text
            If Not (twain Is Nothing) Then
                twain.Dispose()
            End If
        Catch ex As Exception
            mcMisc.ShowMessageBox("TALBETRAScannerForm, frmScanner_FormClosing, Error: " & ex.Message, MsgBoxStyle.Critical, "")
        Finally
            eventArgs.Cancel = Cancel
        End Try

    End Sub
    Private Sub frmScanner_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Drops the form's reference to the device list once the form has closed.
        masScanners = Nothing
    End Sub
    ''' <summary>
    ''' The option buttons decide what each side's shared slider controls. Brightness uses a range
    ''' of ±12800 in steps of 100, which is ±128 units. Contrast uses ±500, which is ±5 units. The
    ''' slider is then set to the side's current value times 100. mbOption is raised while the
    ''' slider is being set up.
    ''' </summary>
    Private Sub optScroll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optScroll.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = optScroll.GetIndex(eventSender)
            mbOption = True
            Select Case Index
                'Left Brightness
                Case 0
                    hsbLeft.Minimum = -12800
                    hsbLeft.Maximum = 12800
                    hsbLeft.SmallChange = 100
                    hsbLeft.LargeChange = 500
                    hsbLeft.Value = miLeftBrightness * 100
                    'Left Contrast
                Case 1
                    hsbLeft.Minimum = -500
                    hsbLeft.Maximum = 500
                    hsbLeft.SmallChange = 10
                    hsbLeft.LargeChange = 50
                    hsbLeft.Value = miLeftContrast * 100
                    'Right Brightness
                Case 2
                    hsbRight.Minimum = -12800
                    hsbRight.Maximum = 12800
                    hsbRight.SmallChange = 100
                    hsbRight.LargeChange = 500
                    hsbRight.Value = miRightBrightness * 100
                    'Right Contrast
                Case 3
                    hsbRight.Minimum = -500
                    hsbRight.Maximum = 500
                    hsbRight.SmallChange = 10
                    hsbRight.LargeChange = 50
                    hsbRight.Value = miRightContrast * 100
            End Select
            mbOption = False
        End If
    End Sub

    ''' <summary>
    ''' Collect the control on a scanner form, put them into an object
    ''' array for validation according to their respective tag. Call 
    ''' ValidateForm to validate the controls
    ''' </summary>
    ''' <param name="bFlag">If true validate all the collected control, else
    ''' validate only required tagged controls</param>
    ''' <returns>True if validation passed, False otherwise</returns>
    ''' <remarks>The controls on the form are read in pairs (control, tag)
    ''' </remarks>
    Private Function ValidateData(ByVal bFlag As Boolean) As Boolean
        ' VB's Dim x(1) makes two slots. Only the first control slot is filled and every tag is
        ' Nothing; the arrays are passed to the misc helper's form validation with bFlag.
        Dim aControls(1) As Object
        Dim aTag(1) As Object
        aControls(0) = txtDescription

        ValidateData = mcMisc.ValidateForm(aControls, aTag, bFlag)

        aControls = Nothing
        aTag = Nothing
    End Function
    ''' <summary>
    ''' Sets the description flag only after Load has set mbLoaded, so text assigned earlier in
    ''' InitForm is not counted as an edit.
    ''' </summary>
    Private Sub txtDescription_Change()
        If mbLoaded Then
            mbDescrDirtyFlag = True
        End If
    End Sub
    ''' <summary>
    ''' miWindow records which side was used last. The guard ignores clicks while a menu is already
    ''' open.
    ''' </summary>
    Private Sub _cmdStartScan_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdStartScan.ClickEvent
        miWindow = 0
        If Not mbPopUpMenuActivated Then ProcessMenu(_cmdStartScan, 0)
    End Sub
    Private Sub _cmdStartScan_1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdStartScan_1.ClickEvent
        miWindow = 1
        If Not mbPopUpMenuActivated Then ProcessMenu(_cmdStartScan_1, 1)
    End Sub
    ''' <summary>
    ''' Does nothing without a page. Otherwise the page is rotated in place and the view refreshed.
    ''' The clockwise buttons pass VALUE_270 and the counter-clockwise buttons VALUE_90.
    ''' </summary>
    Private Sub _cmdRotateClock_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdRotateClock_0.Click

        If IsNothing(igScan1.Page) Then Return
        ImGearProcessing.Rotate(igScan1.Page, ImGearRotationValues.VALUE_270)
        igScan1.Refresh()
    End Sub
    Private Sub _cmdRotateCounter_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdRotateCounter_0.Click

        If IsNothing(igScan1.Page) Then Return
        ImGearProcessing.Rotate(igScan1.Page, ImGearRotationValues.VALUE_90)
        igScan1.Refresh()
    End Sub
    Private Sub _cmdRotateClock_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdRotateClock_1.Click

        If IsNothing(igScan2.Page) Then Return
        ImGearProcessing.Rotate(igScan2.Page, ImGearRotationValues.VALUE_270)
        igScan2.Refresh()
    End Sub
    Private Sub _cmdRotateCounter_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdRotateCounter_1.Click

        If IsNothing(igScan2.Page) Then Return
        ImGearProcessing.Rotate(igScan2.Page, ImGearRotationValues.VALUE_90)
        igScan2.Refresh()
    End Sub
    ''' <summary>
    ''' The dialog offers page 1 only. The page handler is attached only after the user confirms,
    ''' and each call uses a new PrintDocument, so it never holds more than one handler.
    ''' </summary>
    Private Sub PrintCards()
        Dim d As New System.Windows.Forms.PrintDialog
        Dim p As New System.Drawing.Printing.PrintDocument
        With d
            .Document = p
            .AllowSomePages = True
            .PrinterSettings.MinimumPage = 1
            .PrinterSettings.MaximumPage = 1
            .PrinterSettings.FromPage = 1
            .PrinterSettings.ToPage = 1
        End With
        p.DocumentName = txtDescription.Text
        If DialogResult.OK = d.ShowDialog(Me) Then
            AddHandler p.PrintPage, New System.Drawing.Printing.PrintPageEventHandler(AddressOf PrintCardsHandler)
            p.Print()
        End If
    End Sub
    ''' <summary>
    ''' The three helpers are supplied by the constructor and used for messages, temp files,
    ''' validation and permission checks.
    ''' </summary>
    Private mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    Private mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB
    Private mcSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity

    ''' <summary>
    ''' Side last used: 0 for the first view, 1 for the second. Set by the button clicks,
    ''' CheckAutoScan and MouseDown.
    ''' </summary>
    Private miWindow As Short
    Private meMode As ScanningModes
    Private miAction As Short 'action taken: 1=ok, 2=cancel
    Private mbDirty As Boolean
    Private igPageDisplay As ImGearPageDisplay

    Private msImageFile1 As String 'Left Scanning Image form
    Private msImageFile2 As String

    Private mbOption As Boolean
    Private mbCrop As Boolean
    ''' <summary>
    ''' Kept equal to TwainDevices.Length by InitTwain. It sets the menu's ID offsets and gates
    ''' scanning and capture.
    ''' </summary>
    Private miScannerCount As Short
    Private masScanners() As String
    Private msDefaultScanner As String 'default scanner
    Private mbLoaded As Boolean
    Private mbActivated As Boolean
    Private msPatientName As String
    Private mbSuccessfulLoad As Boolean
    Private mbLoadWithoutConnection As Boolean

    Private msDescription As String
    Private mbDescrDirtyFlag As Boolean

    Private twain As ImageGear.TWAIN.ImGearTWAIN
    ''' <summary>
    ''' True only between a successful OpenSource and the Finally in StartScan.
    ''' </summary>
    Private isSourceOpen As Boolean
    Private mbImageExistsAtFormLoad As Boolean

    Private mbSelectPaint As Boolean
    ''' <summary>
    ''' mSelectPoints holds the drag start (0) and current point (1). miPageView holds the tag of
    ''' the view the drag started in.
    ''' </summary>
    Private mSelectRect As ImageGear.Core.ImGearRectangle
    Private mSelectPoints() As ImageGear.Core.ImGearPoint
    Private miPageView As Integer

    Private moLeftGammaSettings As IImGearContrastSettings
    Private moRightGammaSettings As IImGearContrastSettings
    Private moLUT As ImageGear.Core.ImGearRGBLUT
    ''' <summary>
    ''' Slider values divided by 100 and stored as Integers. They are copied into the matching
    ''' side's contrast settings on every scroll.
    ''' </summary>
    Private miLeftBrightness, miLeftContrast As Integer
    Private miRightBrightness, miRightContrast As Integer
    Private miGamma As Integer

    ''' <summary>
    ''' True while ProcessMenu's popup is open, so start-scan clicks cannot open a second menu.
    ''' </summary>
    Private mbPopUpMenuActivated As Boolean
    Private _TwainDevices As String()

    Private IsAutoCapured As Boolean
    Private mbBlackOut As Boolean
    Private artGUI1 As ImGearARTForms
    Private artGUI2 As ImGearARTForms

    Private _IsDuplexEnabled As Boolean
    Private _HasTwainCrashed As Boolean


#End Region


    'Function will save the annotations burned into the image when annotations are added
    Private Sub BurnReducAnnotation(ByVal igPageView As ImGearPageView, ByRef artGui As ImGearARTForms)

        ' The bit depth is read before burn-in so the burned page can be reduced back to 1, 4 or 8
        ' bits. Pages of any other depth keep the depth BurnIn produced. The annotation marks are
        ' removed afterwards, so the redaction exists only in the pixels.
        Dim bitDepth As Integer = igPageView.Page.DIB.BitDepth

        'Burn Annotations when Annotations are added
        Dim oPage As ImGearPage = ImGearART.BurnIn(igPageView.Page, artGui.Page, ImGearARTBurnInOptions.ALL, Nothing)

        'Bring down the Bit Depth of ImGearPage in case of Blackout annotation
        Dim ReduCtopt As New ImGearReductionOptions()
        ' Reduction goes to an indexed colour space: 1-bit and 4-bit pages use a fixed palette,
        ' and 8-bit pages use median cut.
        Dim ColorSapaceID As New ImGearColorSpace(ImGearColorSpaceIDs.Indexed)
        Select Case bitDepth
            Case 1
                ImGearRasterProcessing.Reduce(CType(oPage, ImGearRasterPage), ColorSapaceID, New Integer() {1}, ImGearReductionMethods.FixedPalette, Nothing)
            Case 4
                ImGearRasterProcessing.Reduce(CType(oPage, ImGearRasterPage), ColorSapaceID, New Integer() {4}, ImGearReductionMethods.FixedPalette, Nothing)
            Case 8
                ImGearRasterProcessing.Reduce(CType(oPage, ImGearRasterPage), ColorSapaceID, New Integer() {8}, ImGearReductionMethods.MEDIAN, Nothing)
        End Select

        'Set the new page in page view
        igPageView.Page = oPage

        'To remove annotations from the Annotation Layer
        artGui.Page.RemoveMarks()

        ' Repaints the view with the burned-in page that replaced the original.
        igPageView.Update()

    End Sub

    ''' <summary>
    ''' Both sliders get the brightness range. Both settings objects return to neutral values
    ''' (brightness 0, contrast 1, gamma 1), but the slider positions come from the stored
    ''' brightness fields, which are not reset here.
    ''' </summary>
    Private Sub SetGammaDefaults()
        hsbLeft.Minimum = -12800
        hsbLeft.Maximum = 12800
        hsbRight.Minimum = -12800
        hsbRight.Maximum = 12800
        hsbLeft.SmallChange = 100
        hsbLeft.LargeChange = 500
        hsbRight.SmallChange = 100
        hsbRight.LargeChange = 500
        moLeftGammaSettings.Brightness = 0
        moLeftGammaSettings.Contrast = 1
        moLeftGammaSettings.Gamma = 1
        moRightGammaSettings.Brightness = 0
        moRightGammaSettings.Contrast = 1
        moRightGammaSettings.Gamma = 1
        hsbLeft.Value = miLeftBrightness * 100
        hsbRight.Value = miRightBrightness * 100
    End Sub
    ''' <summary>
    ''' Makes sure the target view's display has a lookup table, using a new 8-bit RGB table when it
    ''' has none. It then rebuilds the table from the identity base with that side's settings and
    ''' repaints. Index 0 uses the left settings on the first view and 1 the right settings on the
    ''' second view. Any other index updates the first view with the right settings.
    ''' </summary>
    Private Sub UpdateGammaSettings(ByVal index As Integer)

        Dim oNewLUT As New ImGearRGBLUT
        oNewLUT.RedLUT = New ImGearFullLUT(8, False, 8, False)
        oNewLUT.GreenLUT = New ImGearFullLUT(8, False, 8, False)
        oNewLUT.BlueLUT = New ImGearFullLUT(8, False, 8, False)

        Select Case index
            Case 0
                If Not (igScan1.Display Is Nothing) Then
                    If (igScan1.Display.LUT Is Nothing) Then
                        igScan1.Display.LUT = oNewLUT
                    End If

                    igScan1.Display.UpdateLUT(moLUT, IIf(index = 0, moLeftGammaSettings, moRightGammaSettings))
                    igScan1.Update()
                End If
            Case 1
                If Not (igScan2.Display Is Nothing) Then
                    If (igScan2.Display.LUT Is Nothing) Then
                        igScan2.Display.LUT = oNewLUT
                    End If
                    igScan2.Display.UpdateLUT(moLUT, IIf(index = 0, moLeftGammaSettings, moRightGammaSettings))
                    igScan2.Update()
                End If
            Case Else
                If Not (igScan1.Display Is Nothing) Then
                    If (igScan1.Display.LUT Is Nothing) Then
                        igScan1.Display.LUT = oNewLUT
                    End If
                    igScan1.Display.UpdateLUT(moLUT, IIf(index = 0, moLeftGammaSettings, moRightGammaSettings))
                    igScan1.Update()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' The left slider feeds brightness when the first option is checked, and contrast otherwise.
    ''' The value is divided by 100 into an Integer, which VB rounds half to even: 2500 gives 25,
    ''' and 150 gives 2. The other quantity keeps its last value, and gamma always comes from
    ''' miGamma.
    ''' </summary>
    Private Sub hsbLeft_Scroll(ByVal sender As System.Object, ByVal e As ScrollEventArgs) Handles hsbLeft.Scroll
        ' If user is scrolling left component, update left component
        If optScroll(0).Checked Then
            miLeftBrightness = Convert.ToInt32(e.NewValue) / 100
        Else
            miLeftContrast = Convert.ToInt32(e.NewValue) / 100
        End If

        moLeftGammaSettings.Brightness = miLeftBrightness
        moLeftGammaSettings.Contrast = miLeftContrast
        moLeftGammaSettings.Gamma = miGamma

        UpdateGammaSettings(0)

    End Sub
    ''' <summary>
    ''' Same conversion for the right side. The third option selects brightness; anything else
    ''' adjusts contrast.
    ''' </summary>
    Private Sub hsbRight_Scroll(ByVal sender As System.Object, ByVal e As ScrollEventArgs) Handles hsbRight.Scroll
        ' If user is scrolling right component, update right component
        If optScroll(2).Checked Then
            miRightBrightness = Convert.ToInt32(e.NewValue) / 100
        Else
            miRightContrast = Convert.ToInt32(e.NewValue) / 100
        End If

        moRightGammaSettings.Brightness = miRightBrightness
        moRightGammaSettings.Contrast = miRightContrast
        moRightGammaSettings.Gamma = miGamma

        UpdateGammaSettings(1)
    End Sub

    ''' <summary>
    ''' Prints one page: a header line, then the front label and image, then the back label and
    ''' image, stacked vertically. Each side uses a copy of its display and page, with the zoom no
    ''' longer fixed, so the on-screen view is not changed. A missing side prints a text notice in
    ''' its place.
    ''' </summary>
    Private Sub PrintCardsHandler(ByVal sender As Object, ByVal args As System.Drawing.Printing.PrintPageEventArgs)
        Dim frontZoomAmount As Integer = 0
        Dim backZoomAmount As Integer = 0
        Dim hasFrontImage As Boolean = (Me.igScan1.Page IsNot Nothing)
        Dim hasBackImage As Boolean = (Me.igScan2.Page IsNot Nothing)
        Dim frontDispl As ImGearPageDisplay = Nothing
        Dim backDispl As ImGearPageDisplay = Nothing

        If hasFrontImage Then
            frontDispl = Me.igScan1.Display.Clone()
            frontDispl.Page = Me.igScan1.Page.Clone()
            'link zoom so we zoom the right page
            Dim zoom As ImGearZoomInfo = frontDispl.GetZoomInfo(Me.igScan1)

            zoom.Horizontal.Fixed = False
            zoom.Vertical.Fixed = False
            frontDispl.UpdateZoomFrom(zoom)
        End If

        If hasBackImage Then
            backDispl = Me.igScan2.Display.Clone()
            backDispl.Page = Me.igScan2.Page.Clone()
            Dim zoom As ImGearZoomInfo = backDispl.GetZoomInfo(Me.igScan2)

            zoom.Horizontal.Fixed = False
            zoom.Vertical.Fixed = False
            backDispl.UpdateZoomFrom(zoom)
        End If
        Dim font As New Font(Me.Font.FontFamily, 12)
        Dim desc As String = "Insurance Card - " & Me.msPatientName
        Dim rectImageTypeFront As String = "Front: "
        Dim rectImageTypeBack As String = "Back: "

        ' Every text row uses this height, and the page layout reserves four of these rows.
        Dim stringHeight As Integer = args.Graphics.MeasureString(desc, font).Height

        'lay out the card face sides as 1 above each other
        'side by side seemed wastefull and small
        Dim width As Integer = CInt(args.PageSettings.PrintableArea.Width - 2 * args.PageSettings.PrintableArea.X)
        ' Each image gets half of what is left after the margins and four text rows. With a
        ' printable height of 1050, Y of 25 and text height 20: (1050 - 50 - 80) / 2 = 460. The
        ' back label then sits at Top + 520 and the back image at Top + 540.
        Dim height As Integer = CInt((args.PageSettings.PrintableArea.Height - 2 * args.PageSettings.PrintableArea.Y - 4 * stringHeight) / 2)
        Dim topLeft As Point = New Point(args.PageSettings.PrintableArea.X, args.PageSettings.PrintableArea.Top)
        Dim rectFrontDesc As New Point(CInt((width / 2) - (args.Graphics.MeasureString(rectImageTypeFront, font).Width / 2) + args.PageSettings.PrintableArea.X), CInt(args.PageSettings.PrintableArea.Top + stringHeight))
        Dim rectBackDesc As New Point(CInt((width / 2) - (args.Graphics.MeasureString(rectImageTypeBack, font).Width / 2) + args.PageSettings.PrintableArea.X), CInt(args.PageSettings.PrintableArea.Top + height + (3 * stringHeight)))
        Dim leftZoomedRect As Rectangle = New Rectangle(CInt(args.PageSettings.PrintableArea.Left), CInt(args.PageSettings.PrintableArea.Top + (2 * stringHeight)), width, height)
        Dim rightZoomedRect As New Rectangle(CInt(args.PageSettings.PrintableArea.Left), leftZoomedRect.Y + height + (2 * stringHeight), width, height)

        args.Graphics.DrawString(desc, font, Brushes.Black, topLeft)
        args.Graphics.DrawString(rectImageTypeFront, font, Brushes.Black, rectFrontDesc)
        If hasFrontImage Then
            ' Each side is rendered into a bitmap of the target size, then drawn scaled into its
            ' rectangle on the page.
            Dim bm As New Bitmap(width, height)
            Dim g As Graphics = Graphics.FromImage(bm)
            frontDispl.Print(g)
            args.Graphics.DrawImage(bm, leftZoomedRect)
        Else
            args.Graphics.DrawString("No front image found on file.", font, Brushes.Black, leftZoomedRect)
        End If


        args.Graphics.DrawString(rectImageTypeBack, font, Brushes.Black, rectBackDesc)
        If hasBackImage Then
            Dim bm As New Bitmap(width, height)
            Dim g As Graphics = Graphics.FromImage(bm)
            backDispl.Print(g)
            args.Graphics.DrawImage(bm, rightZoomedRect)
        Else
            args.Graphics.DrawString("No back image found on file.", font, Brushes.Black, rightZoomedRect)
        End If

        ' Tells the print engine this is the last page.
        args.HasMorePages = False

    End Sub
    ''' <summary>
    ''' In insurance card mode, or while black-out is on, records which view was pressed and passes
    ''' the press to that view's annotation tool when black-out is on. A left-button press then
    ''' starts a selection drag. The first branch catches patient picture mode and crop in any mode,
    ''' and it registers DrawSelector to draw after each repaint. The second branch is reached only
    ''' in insurance card mode without crop, and it records the start point without registering a
    ''' drawing callback.
    ''' </summary>
    Private Sub igScan1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles igScan1.MouseDown, igScan2.MouseDown

        If Me.Mode = ScanningModes.ngModeInsCard Or mbBlackOut Then
            If sender.name = "igScan2" Then
                miWindow = 1
                If mbBlackOut Then
                    Me.artGUI2.MouseDown(sender, e)
                End If
            Else
                miWindow = 0
                If mbBlackOut Then
                    Me.artGUI1.MouseDown(sender, e)
                End If
            End If
        End If

        If (Me.Mode = ScanningModes.ngModePatientPicture Or Me.mbCrop) And e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.mbSelectPaint = True
            Me.mSelectPoints(0).X = e.X
            Me.mSelectPoints(0).Y = e.Y

            Me.miPageView = CType(CType(sender, ImGearPageView).Tag, Integer)
            'DO NOT CHANGE! 
            'Faster to draw without cropping since we only need to draw 1 rectangle
            'rather than 4.
            CType(sender, ImGearPageView).RegisterAfterDraw(AddressOf Me.DrawSelector)
        ElseIf (Me.Mode = ScanningModes.ngModeInsCard Or Me.mbCrop) And e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.mbSelectPaint = True
            Me.mSelectPoints(0).X = e.X
            Me.mSelectPoints(0).Y = e.Y

            Me.miPageView = CType(CType(sender, ImGearPageView).Tag, Integer)


        End If

    End Sub
    ''' <summary>
    ''' While black-out is on, mouse moves go to the matching annotation tool. During a left-button
    ''' drag, the current point is updated and the view repainted, so any registered after-draw
    ''' drawing uses the new point.
    ''' </summary>
    Private Sub igScan1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles igScan1.MouseMove, igScan2.MouseMove

        If Me.Mode = ScanningModes.ngModeInsCard Or mbBlackOut Then
            If sender.name = "igScan2" Then
                If mbBlackOut Then
                    Me.artGUI2.MouseMove(sender, e)
                End If
            Else
                If mbBlackOut Then
                    Me.artGUI1.MouseMove(sender, e)
                End If
            End If
        End If

        If (Me.mbSelectPaint Or Me.mbCrop) And e.Button = System.Windows.Forms.MouseButtons.Left Then

            Me.mSelectPoints(1).X = e.X
            Me.mSelectPoints(1).Y = e.Y

            CType(sender, ImGearPageView).Update()

        End If

    End Sub

    ''' <summary>
    ''' Sets the description flag only after Load has set mbLoaded. OK and FormClosing read this
    ''' flag to decide whether the description changed.
    ''' </summary>
    Private Sub txtDescription_TextChanged(sender As Object, e As EventArgs) Handles txtDescription.TextChanged
        If mbLoaded Then
            mbDescrDirtyFlag = True
        End If
    End Sub
End Class
