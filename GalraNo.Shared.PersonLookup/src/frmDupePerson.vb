' Checks for existing person records that may duplicate the one being entered and, if there are
' any, shows them in a modal list so the user can pick one, ignore the match, cancel or get a
' supervisor override. The caller sets Mode and TransObject and then calls Go. Go runs the
' duplicate-check stored procedure into masSQLData and shows the form only when rows come back.
' Load then fills the list from that array, and a selection or a button click sets the Status,
' PersonID, Patient and OverrideDupePersonName values that the caller reads after the dialog
' returns. masSQLData and mlNumRows are shared: the override lookup reloads them and overwrites
' the duplicate rows.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security

Friend Class frmDupePerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Row and column counts are filled by LoadSPResultsArray or DBLoadArray. LoadListBox caps
    ''' mlNumRows at 37000, so lblNumRecs shows the capped count.
    ''' </summary>
    Private mlNumRows As Integer
    Private miNumCols As Short
    Private mclstListing As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
    ''' <summary>
    ''' Indexed as (column, row), with rows starting at 1, as LoadListBox reads them. Column 9 of
    ''' row 1 holds the duplicate type that PopulateControls uses.
    ''' </summary>
    Private masSQLData(,) As String
    ''' <summary>
    ''' Placeholder bitmaps until FormUseObjects calls SetupImage on them. LoadPictures assigns
    ''' these same objects to rows, and SelectItem compares against them.
    ''' </summary>
    Private pEarth As Image = New System.Drawing.Bitmap(1, 1)
    Private pFolder As Image = New System.Drawing.Bitmap(1, 1)
    Private mnuPopup As New GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    Private miStatus As Short
    Private msPersonID As String
    Private mbPatient As Boolean
    Private msOverrideDupePersonName As String

    ''' <summary>
    ''' FormUseObjects only checks whether the mode is New. Any other value, including Undefined,
    ''' gets the modify button layout.
    ''' </summary>
    Public Enum DupePersonMode
        ngDupePersonUndefined = 0
        ngDupePersonNew
        ngDupePersonModify
    End Enum

    Private meMode As DupePersonMode

    ''' <summary>
    ''' List column indexes. LoadListBox fills columns 1 to 8 from SQL columns 1 to 8, and column 0
    ''' holds only the row picture.
    ''' </summary>
    Private Const ngListPicture As Short = 0
    Private Const ngListPersonID As Short = 1
    Private Const ngListName As Short = 2
    Private Const ngListAddress As Short = 3
    Private Const ngListSex As Short = 4
    Private Const ngListBDate As Short = 5
    Private Const ngListSSN As Short = 6
    Private Const ngListPatientPersonID As Short = 7
    Private Const ngListMedRecNbr As Short = 8
    Private Const ngListDupeType As Short = 9
    
    ''' <summary>
    ''' Duplicate-type codes compared with masSQLData(9, 1). Any other value falls through to the
    ''' generic message.
    ''' </summary>
    Private Const ngDuplicatePersonSSN As Short = 1
    Private Const ngDuplicatePersonLBS As Short = 2
    Private Const ngDuplicatePersonALL As Short = 3

    ''' <summary>
    ''' Status stays -1 when no duplicates are found and the form is never shown. TransObject must
    ''' be set before this call because DupeDataExists passes mcTrans to the stored procedure. Mode
    ''' must also be set first, since Load reads it.
    ''' </summary>
    Public Sub Go()
        miStatus = -1
        If DupeDataExists() = True Then
            Me.ShowDialog()
        Else
            masSQLData = Nothing
            mcTrans = Nothing
            mclstListing = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Adds a single entry. ShowPopupMenu treats a return of 1 as this entry and calls SelectItem.
    ''' </summary>
    Private Sub BuildPopUpMenu()
        With mnuPopup
            .AddItem("&Open...", 0, True, True, False)
        End With
    End Sub

    ''' <summary>
    ''' Takes the current row as the chosen duplicate. The person ID comes from the zero-width ID
    ''' column. Status 3011 tells the caller that a record was picked rather than the dialog being
    ''' dismissed.
    ''' </summary>
    Private Sub SelectItem()

        msPersonID = Trim(mclstListing.TextMatrix(mclstListing.ListIndex, ngListPersonID, Nothing))

        ' Patient is taken from the row's picture, not its data. Image does not override Equals,
        ' so this only matches rows that were given the same pFolder instance in LoadPictures.
        If mclstListing.CellPicture(mclstListing.ListIndex, ngListPicture, Nothing).Equals(pFolder) = True Then
            mbPatient = True
        Else
            mbPatient = False
        End If

        AddPersonAssocXref(msPersonID)

        miStatus = 3011
        Me.Close()

    End Sub

    Public ReadOnly Property PersonID As String
        Get
            Return msPersonID
        End Get
    End Property

    Public WriteOnly Property Mode As DupePersonMode
        Set(Value As DupePersonMode)
            meMode = Value
        End Set
    End Property


    ''' <summary>
    ''' -1 means no duplicates were found, 3006 means the dialog was closed without picking a row
    ''' (Ignore, Cancel, Override or the window close), and 3011 means a row was selected.
    ''' </summary>
    Public ReadOnly Property Status As Short
        Get
            Status = miStatus
        End Get
    End Property

    Public ReadOnly Property Patient As Boolean
        Get
            Patient = mbPatient
        End Get
    End Property


    ''' <summary>
    ''' Nothing unless an override succeeded and the user lookup returned exactly one row.
    ''' </summary>
    Public ReadOnly Property OverrideDupePersonName As String
        Get
            Return msOverrideDupePersonName
        End Get
    End Property

    Public WriteOnly Property TransObject As MITAREXTransType
        Set(Value As MITAREXTransType)
            mcTrans = Value
        End Set
    End Property

    ''' <summary>
    ''' A return below 1 means the menu was dismissed with no choice, so nothing happens.
    ''' </summary>
    Private Sub ShowPopupMenu()

        Dim lRetVal As Short

        With mnuPopup
            .Refresh()
            lRetVal = .PopupMenu(1, Nothing)

            If lRetVal < 1 Then
                Exit Sub
            End If

            Select Case lRetVal
                Case 1
                    SelectItem()
            End Select
        End With
    End Sub

    ''' <summary>
    ''' The result depends only on the row count left after the stored procedure call. For example,
    ''' one matching row gives True, and zero rows gives False.
    ''' </summary>
    Private Function DupeDataExists() As Boolean

        Dim iReturn As Short
        Dim iRetVal As Short

        DupeDataExists = False
        iReturn = gcODBC.LoadSPResultsArray(mcTrans, masSQLData, miNumCols, mlNumRows, "TTng_check_for_dupe_person1")
        iRetVal = ProcessPersonError(iReturn)

        If mlNumRows > 0 Then
            DupeDataExists = True
        End If
    End Function

    Private Sub PopulateControls()

        ' Only the first row's duplicate type picks the message. With Option Strict Off the string
        ' value is converted for the comparison, so "2" matches ngDuplicatePersonLBS and shows the
        ' last name, birth date and gender message.
        Select Case masSQLData(9, 1)
            Case ngDuplicatePersonSSN
                lblMessage.Text = "The Social Security Number match one or more existing person entries."
            Case ngDuplicatePersonLBS
                lblMessage.Text = "The Last Name, Birth Date and Gender match one or more existing person entries."
            Case ngDuplicatePersonALL
                lblMessage.Text = "The Social Security Number, Last Name, Birth Date and Gender match one or more existing person entries."
            Case Else
                lblMessage.Text = "The person information matches one or more existing person entries."
        End Select

        lblNumRecs.Text = mlNumRows

    End Sub

    ''' <summary>
    ''' Closes with whatever Status Load set, and PersonID is left unchanged. cmdOverride_Click also
    ''' calls this handler to close after a successful override.
    ''' </summary>
    Private Sub cmdIgnore_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdIgnore.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The order matters here. FormatListBox binds mclstListing to the visible control before
    ''' LoadListBox adds rows. PopulateControls runs after the 37000 cap has been applied. Status is
    ''' set to 3006 last so that any close without a selection reports it.
    ''' </summary>
    Private Sub frmDupePerson_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        FormUseObjects()
        FormatListBox()
        LoadListBox()
        PopulateControls()
        BuildPopUpMenu()

        SetTabOrder()

        msOverrideDupePersonName = Nothing
        miStatus = 3006

        Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub SetTabOrder()

        SetToTopTabIndex(cmdIgnore)
        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOverride)
        SetToTopTabIndex(lstListing)

    End Sub

    Private Sub FormUseObjects()
        gcMisc.SetFormDefaults(Me, True)
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdIgnore, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOverride, "")

        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pFolder, "LISTFOLDER")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pEarth, "WORLDTINY")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgLookup, "Rolodex")

        ' In New mode, users with permission 747 see Ignore only, and users without it see
        ' Override and Cancel instead. In other modes, Override and Cancel are hidden and Ignore
        ' is enabled.
        If meMode = DupePersonMode.ngDupePersonNew Then
            cmdOverride.Visible = Not gcSecurity.CheckOperation(CType(747, PermPosOperation)) 'If they can add dupes then don't make it available
            cmdIgnore.Visible = gcSecurity.CheckOperation(CType(747, PermPosOperation)) 'If they have security to add dupes then available other wise hidden..
            If cmdIgnore.Visible = True Then
                cmdCancel.Visible = False
            Else
                cmdCancel.Visible = True
            End If
        Else
            cmdOverride.Visible = False
            cmdCancel.Visible = False
            cmdIgnore.Enabled = True
        End If

        With ctlHelp
            .Mode = 1

            ' The help text follows the same permission check, so it describes whichever buttons
            ' are shown.
            If gcSecurity.CheckOperation(CType(747, PermPosOperation)) = True Then ' Ignore button is so Dupe record can be ignored and new record can be entered with patient dupes
                .HelpText = "Potential duplicate person records have been found and are listed in the Matching Records list above.  To continue with editing the current person, click the Ignore button.  To select one of the potential duplicate records either double click or right click on one of the matching records."
            Else
                .HelpText = "Potential duplicate person records have been found and are listed in the Matching Records list above.  To continue with editing the current person you must click the Override button and have someone with security login.  To select one of the potential duplicate records either double click or right click on one of the matching records.  Click Cancel to return to the Add/Modify Person/Patient Maintenance screen."
            End If

            .Go()
        End With

        ' The form icon comes from the image set by SetupImage above, so these lines have to stay
        ' after it.
        Dim hIcon As IntPtr = CType(imgLookup.Image, System.Drawing.Bitmap).GetHicon
        ' The icon is cloned from the handle so that it stays valid after DestroyIcon frees the
        ' handle from GetHicon.
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

    End Sub

    ''' <summary>
    ''' Rows with a non-empty patient person ID get pFolder, which SelectItem later reads as Patient
    ''' = True. All other rows get pEarth. The first row is then selected so that a selection exists
    ''' when the form opens.
    ''' </summary>
    Private Sub LoadPictures()
        Dim X As Integer

        For X = 0 To mclstListing.ListCount - 1
            If mclstListing.TextMatrix(X, ngListPatientPersonID, Nothing) <> vbNullString Then
                mclstListing.CellPicture(X, ngListPicture, Nothing) = pFolder
            Else
                mclstListing.CellPicture(X, ngListPicture, Nothing) = pEarth
            End If
            mclstListing.CellPictureAlign(X, ngListPicture, Nothing) = 2
        Next
        If mclstListing.ListCount > 0 Then
            If lstListing.Visible Then
                lstListing.Focus()
            End If
            mclstListing.ListIndex = 0
        End If
    End Sub

    Private Sub LoadListBox()

        Dim lRow As Long
        Dim sData As String

        ' No more than 37000 rows are loaded, and mlNumRows itself is reduced, so later code sees
        ' the capped value.
        If mlNumRows > 37000 Then
            mlNumRows = 37000
        End If

        With mclstListing
            .Clear()

            For lRow = 1 To mlNumRows
                ' The leading tab leaves the picture column empty. For example, SQL column 1
                ' (person ID) lands in list column 1 and SQL column 7 (patient person ID) lands in
                ' column 7.
                sData = vbTab & masSQLData(1, lRow) & vbTab & masSQLData(2, lRow) & vbTab & masSQLData(3, lRow) & vbTab & masSQLData(4, lRow) & vbTab & masSQLData(5, lRow) & vbTab & masSQLData(6, lRow) & vbTab & masSQLData(7, lRow) & vbTab & masSQLData(8, lRow)
                .AddItem(sData, -333)
            Next lRow

        End With

        LoadPictures()
    End Sub

    Private Sub FormatListBox()

        ' Replaces the instance created at declaration with the designer list control, so every
        ' later mclstListing call acts on the visible list.
        mclstListing = lstListing
        With mclstListing
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .Columns = 9
            .ColumnWidth(ngListPicture) = CShort(gcMisc.mmListBoxPictureWidth)
            ' The ID columns have width 0, so they are hidden, but SelectItem and LoadPictures
            ' still read their text.
            .ColumnWidth(ngListPersonID) = 0
            .ColumnWidth(ngListName) = 120
            .ColumnWidth(ngListAddress) = 130
            .ColumnWidth(ngListSex) = 51
            .ColumnWidth(ngListBDate) = 63
            .ColumnWidth(ngListSSN) = 67
            .ColumnWidth(ngListPatientPersonID) = 0
            .ColumnWidth(ngListMedRecNbr) = 7

            .ColumnText(ngListPicture) = Nothing
            .ColumnText(ngListName) = "Name"
            .ColumnText(ngListAddress) = "Address"
            .ColumnText(ngListSex) = "Sex"
            .ColumnText(ngListBDate) = "Birth Dt"
            .ColumnText(ngListSSN) = "SS Nbr"
            .ColumnText(ngListMedRecNbr) = "Med Rec"

            .ColumnStyle(ngListPicture) = 256
            .ColumnStyle(ngListPersonID) = 256

            .ColumnTextStyle(ngListName) = 1

            .ColumnTextStyle(ngListAddress) = 1
            .ColumnTextStyle(ngListSex) = 1
            .ColumnTextStyle(ngListBDate) = 1
            .ColumnTextStyle(ngListSSN) = 1
            .ColumnTextStyle(ngListMedRecNbr) = 1

            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
    End Sub
    
    ''' <summary>
    ''' Releases the form's data and images. Mode is reset to Undefined, so an instance that is
    ''' shown again needs Mode set again.
    ''' </summary>
    Private Sub frmDupePerson_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) _
        Handles MyBase.FormClosed

        masSQLData = Nothing
        mcTrans = Nothing
        mclstListing = Nothing

        pFolder = Nothing
        pEarth = Nothing
        mnuPopup = Nothing

        meMode = DupePersonMode.ngDupePersonUndefined

    End Sub

    Private Sub lstListing_ItemDblClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, _
                                        Shift As Short) Handles lstListing.ItemDblClick

        ' Only a double-click with area type 5 and button 1 selects the row. Other areas and
        ' buttons are ignored.
        If AreaType = 5 Then
            If Button = 1 Then
                SelectItem()
            End If
        End If
    End Sub

    Private Sub lstListing_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) _
        Handles lstListing.MouseUp

        ' The popup opens only for button 2 when HitTest finds a row under the pointer. A negative
        ' result means empty space, so nothing happens.
        If Button = 2 Then
            If lstListing.HitTest(CInt(x), CInt(y)) < 0 Then
                Exit Sub
            End If
            ShowPopupMenu()
        End If
    End Sub


    Private Sub cmdOverride_Click(sender As Object, e As EventArgs) Handles cmdOverride.Click

        Dim lCurrentUser As Integer
        Dim lReturn As Integer

        With gcSecurity

            ' The supervisor user ID is read right after the override attempt, but it is only used
            ' when DupePersonOverrided is True.
            .OverrideCreateDupePerson()
            msOverrideDupePersonName = Nothing
            lCurrentUser = .SupervisorUserID

            If .DupePersonOverrided = True Then

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "user_mstr "
                    .Columns = "last_name, first_name, mi "
                    .Where = "where user_id = " & lCurrentUser & " "
                    .FormatCol(1) = CType(6, TransTypeFormat)
                End With

                ' This reuses masSQLData and mlNumRows, so the duplicate rows are overwritten.
                ' That is harmless only because the form closes straight afterwards.
                lReturn = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

                If mlNumRows = 1 Then
                    ' Takes the first selected column of the single matching user row. Zero rows
                    ' or several rows leave the name as Nothing.
                    msOverrideDupePersonName = masSQLData(1, 1)
                Else
                    msOverrideDupePersonName = Nothing
                End If

                cmdIgnore_Click(Nothing, Nothing)

            End If

        End With


    End Sub

    ''' <summary>
    ''' Closes with Status 3006, the same as Ignore. No person ID is set.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

End Class
