' Shows the payer rows the caller passes in, in a modal dialog, and lets the user pick one or
' dismiss the list. The caller sets DupePayersArray and PayerCount, then calls Go. The Load
' handler formats and fills the list and sets Status to 3006. A left double-click on row text, or
' the popup's Open item, copies the row's hidden first field into PayerID, sets Status to 3011 and
' closes the dialog. Ignore closes it and leaves Status at 3006.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components

Friend Class frmDupePayer
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private mclstListing As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    ''' <summary>
    ''' Indexed (field, record): fields 1 to 7 follow the ngList constants and records run from 1 to
    ''' PayerCount.
    ''' </summary>
    Private masSQLData(,) As String
    Private mnuPopup As New GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList
    ''' <summary>
    ''' Holds -1 from Go until Load finishes, then 3006, and 3011 once a row is chosen.
    ''' </summary>
    Private miStatus As Short

    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    'properties
    Private msPayerID As String
    Private mlPayerCount As Integer

    'constants
    Const ngListPayerID As Short = 1
    Const ngListName As Short = 2
    Const ngListAddress As Short = 3
    Const ngListCity As Short = 4
    Const ngListState As Short = 5
    Const ngListZip As Short = 6
    Const ngListContactPhone As Short = 7


    ''' <summary>
    ''' Status is reset before the modal show, so it stays -1 if Load never completes.
    ''' </summary>
    Public Sub Go()
        miStatus = -1
        ShowDialog()
    End Sub

    Private Sub BuildPopUpMenu()
        With mnuPopup
            .AddItem("&Open...", 0, True, True, False)
        End With
    End Sub

    Private Sub SelectItem()
        ' Column 0 of the selected row is the first tab field, masSQLData(ngListPayerID, n), which
        ' FormatListBox hides.
        msPayerID = Trim(mclstListing.TextMatrix(mclstListing.ListIndex, 0, Nothing))
        miStatus = 3011
        Me.Close()
    End Sub

    Public ReadOnly Property PayerID() As String
        Get
            PayerID = msPayerID
        End Get
    End Property

    Public ReadOnly Property Status() As Short
        Get
            Status = miStatus
        End Get
    End Property

    Public WriteOnly Property DupePayersArray() As String(,)
        Set(ByVal Value As String(,))
            masSQLData = Microsoft.VisualBasic.Compatibility.VB6.Support.CopyArray(Value)
        End Set
    End Property


    Public WriteOnly Property PayerCount() As Integer
        Set(ByVal Value As Integer)
            mlPayerCount = Value
        End Set
    End Property

    Private Sub ShowPopupMenu()
        Dim liAnswer As Short

        With mnuPopup
            .Refresh()
            ' The return value is the chosen item's number; below 1 means the menu was dismissed.
            ' Only item 1, Open, exists.
            liAnswer = .PopupMenu(1, Nothing)
            If liAnswer < 1 Then
                Exit Sub
            End If

            Select Case liAnswer
                Case 1
                    SelectItem()
            End Select
        End With
    End Sub


    Private Sub cmdIgnore_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIgnore.Click
        Me.Close()
    End Sub

    Private Sub frmDupePayer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' FormatListBox must run before LoadListBox, because it points mclstListing at the
        ' designer list that LoadListBox fills.
        FormUseObjects()
        FormatListBox()
        LoadListBox()
        BuildPopUpMenu()
        SetTabOrder()

        miStatus = 3006
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdIgnore)
        SetToTopTabIndex(lstListing)
    End Sub

    Private Sub FormUseObjects()
        With mcMisc
            .SetFormDefaults(Me, True)

            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdIgnore, "")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgLookup, "BCBS")

        End With


        pnlInfo.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)

        ' GetHicon creates an unmanaged handle that Icon.FromHandle does not own. The icon is
        ' cloned before disposal, and DestroyIcon then frees the handle.
        Dim lhIcon As IntPtr = CType(imgLookup.Image, System.Drawing.Bitmap).GetHicon
        Using loIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(lhIcon)
            Me.Icon = CType(loIcon.Clone, System.Drawing.Icon)
        End Using
        DestroyIcon(lhIcon)
        lblNumRecs.Text = CStr(mlPayerCount)

        ' With this practice preference on, Ignore is disabled, so the user is meant to choose a
        ' payer.
        If mcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.CarePrecision_ON, False) Then
            cmdIgnore.Enabled = False

        End If

    End Sub

    Private Sub LoadListBox()
        Dim liIndex As Short
        Dim lsRecord As String

        With mclstListing
            .Clear()

            ' PayerCount must not exceed the array's second upper bound. Index 0 of either
            ' dimension is never read. A count of 0 leaves the list empty.
            For liIndex = 1 To mlPayerCount
                ' Seven tab-separated fields become columns 0 to 6. For example, the contact phone
                ' lands in column 6, whose header is set through ngListZip.
                lsRecord = masSQLData(ngListPayerID, liIndex) & vbTab & masSQLData(ngListName, liIndex) & vbTab & masSQLData(ngListAddress, liIndex) & vbTab & masSQLData(ngListCity, liIndex) & vbTab & masSQLData(ngListState, liIndex) & vbTab & masSQLData(ngListZip, liIndex) & vbTab & masSQLData(ngListContactPhone, liIndex)
                .AddItem((lsRecord), -333)
            Next liIndex
        End With
    End Sub


    Private Sub FormatListBox()
        'Define List Box Sizing parameters
        mclstListing = lstListing

        mclstListing.SetDefault(lstListing)

        With mclstListing
            .MMMisc = mcMisc
            .MMODBC = mcODBC

            .Columns = 7
            .ColumnWidth(0) = 0
            .ColumnWidth(ngListPayerID) = 160
            .ColumnWidth(ngListName) = 160
            .ColumnWidth(ngListAddress) = 80
            .ColumnWidth(ngListCity) = 47
            .ColumnWidth(ngListState) = 67
            .ColumnWidth(ngListZip) = 67
            .ColumnText(0) = Nothing
            ' Each header sits one column to the right of the field its constant names, since the
            ' ID field occupies column 0.
            .ColumnText(ngListPayerID) = "Payer Name"
            .ColumnText(ngListName) = "Address"
            .ColumnText(ngListAddress) = "City"
            .ColumnText(ngListCity) = "State"
            .ColumnText(ngListState) = "Zip"
            .ColumnText(ngListZip) = "Contact Phone"
            .ColumnStyle(0) = GalraNo.Epm.Components.ListBox.ColumnStylesEx.LBS_HIDE
            .ColumnTextStyle(ngListPayerID) = GalraNo.Epm.Components.ListBox.HeaderStyles.Auto
            .ColumnTextStyle(ngListName) = GalraNo.Epm.Components.ListBox.HeaderStyles.Auto
            .ColumnTextStyle(ngListAddress) = GalraNo.Epm.Components.ListBox.HeaderStyles.Auto
            .ColumnTextStyle(ngListCity) = GalraNo.Epm.Components.ListBox.HeaderStyles.Auto
            .ColumnTextStyle(ngListState) = GalraNo.Epm.Components.ListBox.HeaderStyles.Auto
            .ColumnTextStyle(ngListZip) = GalraNo.Epm.Components.ListBox.HeaderStyles.Auto

            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
    End Sub

    Private Sub frmDupePayer_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the form's references to the data, list and menu once the dialog has closed.
        masSQLData = Nothing
        mclstListing = Nothing
        mnuPopup = Nothing
    End Sub

    Private Sub lstListing_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal button As Short, ByVal Shift As Short) Handles lstListing.ItemDblClick
        Select Case AreaType
            Case GalraNo.Epm.Components.ListBox.ListBoxAreaType.constText
                ' Only a left-button double-click on an item's text area picks the payer.
                If button = 1 Then
                    SelectItem()
                End If
        End Select
    End Sub

    Private Sub lstListing_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstListing.MouseUp
        If Button = 2 Then
            ' HitTest at or above 0 means the right-click landed on a row, so the menu is not
            ' shown for blank space.
            If lstListing.HitTest(CInt(x), CInt(y)) >= 0 Then
                ShowPopupMenu()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Only the misc and ODBC objects are kept. The other parameters are accepted but not stored
    ''' here.
    ''' </summary>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings, ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, ByVal oLicense As GalraNo.[Shared].Licensing.License.ZENREROLicense, ByVal oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity, ByVal oSigEvents As Epm.Components.SignificantEvents.MITAREXSigEvents)

        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC

    End Sub
End Class
