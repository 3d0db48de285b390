' Implements a modal provider search dialog: the caller passes in shared misc, database and
' playbook objects, sets Mode, then calls Go, which may lock the provider-type filter and blocks
' in ShowDialog until the user picks a row or closes the form. Search turns the filled-in text
' boxes and combos into a SQL query against provider_mstr, joined to a practice table when a
' provider type is chosen, and loads up to 1000 rows into lstResults. A double-click or OK copies
' the hidden ID and description cells of the chosen row into fields that the caller reads through
' ProviderID and ProviderName after Go returns. The mbLoading flag suppresses the Enter-key and
' button handlers while Load rebuilds the combos.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Search.Parse
Public Class ProviderLookupForm
    Inherits Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' The shared objects are stored before anything else because SetupDropdowns, run at the end of
    ''' the constructor, queries through gcODBC and reports errors through gcMisc.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook)

        MyBase.New()

        'Set all pointers to global objects
        gcMisc = oMisc
        gcODBC = oODBC
        gcPlaybook = oPlaybook

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Do any other initialization here
        SetupDropdowns()

    End Sub

#Region " Data Layer "

    'Public pointers to our objects created by Form1
    Public gcODBC As NGEPMCDB
    ''' <summary>
    ''' Assigned only by the constructor, which takes the same three objects; Search reads
    ''' PracticeID from gcMisc and the anesthesia preference from gcODBC.
    ''' </summary>
    Public gcMisc As MITAREXMisc
    Public gcPlaybook As MITAREXPlayBook

    'ODBC variables
    Private mcTrans As MITAREXTransType
    ''' <summary>
    ''' Slot-for-slot partner of mcTrans in SetupDropdowns: the control in moTrans(n) is filled from
    ''' CodeListFile(n), and slot 0 is never assigned.
    ''' </summary>
    Private moTrans As Object()
    Private asSQLData As String(,)
    Private iRC As Integer

    'Query counters
    Private numCols As Integer
    ''' <summary>
    ''' Read after DBTransMulti runs: zero or less means no matches, and 1000 or more means the
    ''' TOP(1000) cap was reached.
    ''' </summary>
    Private numRows As Integer

#End Region

#Region " Result Grid Constants "
    ''' <summary>
    ''' These indexes follow the order of the SELECT list built in Search, so column 1 is the empty
    ''' '' literal, 0 holds provider_id and 12 holds description; reordering either side breaks
    ''' SelectProvider and the grid setup.
    ''' </summary>
    Private Const ngColProviderID As Short = 0
    Private Const ngColBlank As Short = 1
    Private Const ngColLastName As Short = 2
    Private Const ngColFirstName As Short = 3
    Private Const ngColMiddleName As Short = 4
    Private Const ngColAddress As Short = 5
    Private Const ngColCity As Short = 6
    Private Const ngColState As Short = 7
    Private Const ngColZip As Short = 8
    Private Const ngColNPI As Short = 9
    Private Const ngColSubGroup1 As Short = 10
    Private Const ngColSubGroup2 As Short = 11
    Private Const ngColDescription As Short = 12
#End Region

    'Sort arrow pictures - set to blank image so implicit equal passes for first comparison
    Private pSortAsc As Image = New Bitmap(1, 1)
    ''' <summary>
    ''' Both start as distinct 1x1 bitmaps, so the reference tests in lstResults_ItemClick can tell
    ''' the ascending and descending arrows apart from the first header click.
    ''' </summary>
    Private pSortDesc As Image = New Bitmap(1, 1)

    'The provider lookup mode
    Private meMode As ProviderLookupMode = ProviderLookupMode.None

    'Track whether we're loading our combos...these will fire SelectChanged events
    'and if the Find routine is hit in the SC event, results will be drawn duplicated
    'once for the combo load and once for the actual search.
    Private mbLoading As Boolean = False

    'Set these to minimize code change for the user (was originally set up as two separate
    Private msProviderID As String
    ''' <summary>
    ''' Filled only by SelectProvider and exposed read-only, so they stay Nothing if the dialog
    ''' closes without a single selected row.
    ''' </summary>
    Private msProviderName As String

    'PC provider?
    Private mbPCProvider As Boolean


    ''' <summary>
    ''' Must run after Mode is set, because the Select Case reads meMode to choose the locked
    ''' provider type; the index values match the item order added in SetupDropdowns.
    ''' </summary>
    Public Sub Go(Optional ByVal bPCProvider As Boolean = False)
        On Error GoTo L1

        'Lock the type dropdown if called from somewhere specific as it
        'these should only be searching for providers designated with the
        'appropriate ind in the provider_practice table
        Select Case meMode
            Case ProviderLookupMode.Admitting
                cboProvType.SelectedIndex = 1
                cboProvType.Enabled = False
            Case ProviderLookupMode.FirstConsulting
                cboProvType.SelectedIndex = 2
                cboProvType.Enabled = False
            Case ProviderLookupMode.SecondConsulting
                cboProvType.SelectedIndex = 3
                cboProvType.Enabled = False
            Case ProviderLookupMode.PrimaryCarePhys
                cboProvType.SelectedIndex = 4
                cboProvType.Enabled = False
            Case ProviderLookupMode.Referring
                cboProvType.SelectedIndex = 5
                cboProvType.Enabled = False
            Case ProviderLookupMode.Rendering
                cboProvType.SelectedIndex = 6
                cboProvType.Enabled = False
            Case ProviderLookupMode.Supervising
                cboProvType.SelectedIndex = 7
                cboProvType.Enabled = False
            Case ProviderLookupMode.MedicalDirector
                cboProvType.SelectedIndex = 8
                cboProvType.Enabled = False
            Case ProviderLookupMode.AnesthesiaProvider
                ' Items 8 and 9 exist only when this preference is set, so index 9 is selected
                ' only then; in this branch the combo is never disabled, so the user can still
                ' change the type.
                If Not gcODBC.GetPracticePref(PreferenceKeyID.AnesthesiaSpecialtyCodeList, False) = Nothing Then
                    cboProvType.SelectedIndex = 9
                End If

                'May want to do something appropriate here but it may allow for a different type of search in future
            Case Else
                ' Reached for None and any unlisted mode; it unlocks the combo as well, which
                ' undoes a lock left from an earlier Go on the same instance.
                cboProvType.SelectedIndex = 0
                cboProvType.Enabled = True
        End Select

        mbPCProvider = bPCProvider
        ' ShowDialog raises Load, which rebuilds the combos; SetupDropdowns keeps the index chosen
        ' above, so the selection survives that rebuild.
        Me.ShowDialog()

L0:     Me.ResumeLayout()
        Exit Sub
L1:     gcMisc.MMErrorMsg(Err(), TypeName(Me), "GoExit") : Resume L0

    End Sub

    ''' <summary>
    ''' Called from both the constructor and Load, so it clears each combo before refilling it so
    ''' that items are never doubled.
    ''' </summary>
    Private Sub SetupDropdowns()
        On Error GoTo L1

        'Initialize our data objects
        ReDim moTrans(2)
        cboState.Items.Clear()
        mcTrans = New MITAREXTransType
        With mcTrans
            .Init()
            .CodeListFile(1) = "ct_state"
            .FormatCol(1) = TransTypeFormat.StatesLookup
        End With
        moTrans(1) = cboState
        ' gcMisc.Process receives the return value of DBSetMaxLengths, which is given the control
        ' array and the code list names together.
        iRC = gcMisc.Process(gcODBC.DBSetMaxLengths(moTrans, mcTrans, Nothing))

        'init top lists
        cboProvSubGroup1.Items.Clear()
        cboProvSubGroup2.Items.Clear()
        With mcTrans
            .Init()
            .CodeListFile(1) = "ml_provider_subgrouping"
            .CodeListFile(2) = "ml_provider_subgrouping"
        End With
        ' Slot 1 is reused here for the first subgroup combo, replacing cboState from the previous
        ' call, and both subgroup combos read the same code list.
        moTrans(1) = cboProvSubGroup1
        moTrans(2) = cboProvSubGroup2
        iRC = gcMisc.Process(gcODBC.DBSetMaxLengths(moTrans, mcTrans, Nothing))

        'Set the type dropdown
        Dim iProvType As Integer = cboProvType.SelectedIndex
        cboProvType.Items.Clear()
        cboProvType.Items.Add(0, Nothing, "<none>", Nothing, Nothing, 0, True, True, Nothing, Nothing)
        cboProvType.Items.Add(1, Nothing, "Admitting", Nothing, Nothing, 0, False, True, "provider_type_admitting_ind", Nothing)
        cboProvType.Items.Add(2, Nothing, "First Consulting", Nothing, Nothing, 0, False, True, "provider_type_1_consulting_ind", Nothing)
        cboProvType.Items.Add(3, Nothing, "Second Consulting", Nothing, Nothing, 0, False, True, "provider_type_2_consulting_ind", Nothing)
        cboProvType.Items.Add(4, Nothing, "Primary Care Phys", Nothing, Nothing, 0, False, True, "provider_type_pcp_ind", Nothing)
        cboProvType.Items.Add(5, Nothing, "Referring", Nothing, Nothing, 0, False, True, "provider_type_referring_ind", Nothing)
        ' Rendering and Supervising, at indexes 6 and 7, name flags that Search tests on
        ' provider_practice_mstr, while indexes 1 to 5 name flags tested on provider_mstr.
        cboProvType.Items.Add(6, Nothing, "Rendering", Nothing, Nothing, 0, False, True, "attending_ind", Nothing)
        cboProvType.Items.Add(7, Nothing, "Supervising", Nothing, Nothing, 0, False, True, "provider_type_supervising_ind", Nothing)

        'add these for anes users
        If Not gcODBC.GetPracticePref(PreferenceKeyID.AnesthesiaSpecialtyCodeList, False) = Nothing Then
            cboProvType.Items.Add(8, Nothing, "MD Anesthesia", Nothing, Nothing, 0, False, True, "provider_type_medical_director_ind", Nothing)
            cboProvType.Items.Add(9, Nothing, "Anesthesia Provider", Nothing, Nothing, 0, False, True, "provider_type_anesthesia_provider_ind", Nothing)
        End If
        ' Only a positive index is restored; 0 or -1 leaves the freshly built combo at its
        ' default.
        If iProvType > 0 Then cboProvType.SelectedIndex = iProvType

L0:     Me.ResumeLayout()
        Exit Sub
L1:     gcMisc.MMErrorMsg(Err(), TypeName(Me), "SetupDropdownsExit") : Resume L0

    End Sub

    ''' <summary>
    ''' Run both on Load and before each search, so every results display starts with the Last Name
    ''' arrow in ascending state, matching the ORDER BY last_name used by Search.
    ''' </summary>
    Private Sub SetupResultGrid()
        On Error GoTo L1

        'Clear column image
        ClearResultGridSortImages()

        'Hide column cols
        lstResults.ColumnWidth(ngColProviderID) = 0
        ' Width 0 hides the ID, description and blank columns while keeping their cells readable
        ' by SelectProvider.
        lstResults.ColumnWidth(ngColDescription) = 0
        lstResults.ColumnWidth(ngColBlank) = 0

        'Setup columns
        lstResults.ColumnText(ngColFirstName) = "First Name"
        lstResults.ColumnWidth(ngColFirstName) = 100
        lstResults.ColumnText(ngColLastName) = "Last Name"
        lstResults.ColumnWidth(ngColLastName) = 100
        lstResults.ColumnText(ngColMiddleName) = "Middle Name"
        lstResults.ColumnWidth(ngColMiddleName) = 100
        lstResults.ColumnText(ngColAddress) = "Address"
        lstResults.ColumnWidth(ngColAddress) = 150
        lstResults.ColumnText(ngColCity) = "City"
        lstResults.ColumnWidth(ngColCity) = 100
        lstResults.ColumnText(ngColState) = "State"
        lstResults.ColumnWidth(ngColState) = 75
        lstResults.ColumnText(ngColZip) = "Zip"
        lstResults.ColumnWidth(ngColZip) = 75
        lstResults.ColumnText(ngColNPI) = "NPI"
        lstResults.ColumnWidth(ngColNPI) = 100
        lstResults.ColumnText(ngColSubGroup1) = "Sub-group 1"
        lstResults.ColumnWidth(ngColSubGroup1) = 150
        lstResults.ColumnText(ngColSubGroup2) = "Sub-group 2"
        lstResults.ColumnWidth(ngColSubGroup2) = 150

        'Set the Last Name column 2 sort images
        lstResults.ColumnPicture(ngColLastName) = pSortAsc
        ' The arrow is set after the clear step above, so Last Name is the only column showing a
        ' sort picture.
        lstResults.ColumnPictureAlign(ngColLastName) = 1

L0:     Me.ResumeLayout()
        Exit Sub
L1:     gcMisc.MMErrorMsg(Err(), TypeName(Me), "SetupResultGridExit") : Resume L0

    End Sub

    ''' <summary>
    ''' Windows API call used to release the unmanaged icon handle created by GetHicon.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Runs from Load after the grid setup; it loads the lookup image and the two arrow pictures,
    ''' then builds the window icon from the lookup image.
    ''' </summary>
    Private Sub SetupFormImages()

        'Turn lookup on
        MITAREXImages.SetupImage(imgLookup, "Rolodex")

        'Swap the sort arrow...these look better
        MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
        MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")

        'Set the form icon
        Dim hIcon As IntPtr = CType(imgLookup.Image, Bitmap).GetHicon
        ' Icon.FromHandle does not take ownership of the handle, so a clone is kept as the form
        ' icon and the original handle is destroyed on the next line.
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

    End Sub

    ''' <summary>
    ''' Skips zero-width columns, so the hidden ID, blank and description columns keep whatever
    ''' picture they had; the visible arrow is the one that matters for the toggle logic.
    ''' </summary>
    Private Sub ClearResultGridSortImages()

        Dim iX As Integer

        'First turn off all columns
        For iX = 0 To lstResults.Columns - 1
            If lstResults.ColumnWidth(iX) <> 0 Then lstResults.ColumnPicture(iX) = Nothing
        Next iX

    End Sub

    ''' <summary>
    ''' Returns True for a blank or checksum-valid NPI of 10 or 15 digits after removing one space
    ''' or dash; for example 1234567893 gives pair sums of 46, plus 24 is 70, which is divisible by
    ''' 10, so it passes.
    ''' </summary>
    Private Function IsValidNPI(ByVal sNPI As String) As Boolean

        Dim lSum As Short       'Sum of the digits
        Dim pX As Short         'Counter
        Dim sTemp As String     'Temp value for evaluating sum >9
        ' Starts empty so that a value with no delimiter after its first character skips the
        ' removal step.
        Dim sDelim As String = String.Empty 'NPI Delimiter to remove
        Dim sLeftNPI As String  'Left side of the string
        Dim sRightNPI As String 'Right side of the string
        Dim sNewNPI As String   'the reconstituted string

        On Error GoTo L0

        '#####Allow blank NPI
        If Trim(sNPI) = Nothing Then Return True

        '#####Strip out delimiters
        If InStr(1, sNPI, " ") > 1 Then
            sDelim = " "
        ElseIf InStr(1, sNPI, "-") > 1 Then
            sDelim = "-"
        End If

        'Remove the delimiter if there is one
        If InStr(1, sNPI, sDelim) > 1 Then
            sLeftNPI = Strings.Left(sNPI, InStr(1, sNPI, sDelim) - 1)
            sRightNPI = Strings.Right(sNPI, Len(sNPI) - InStr(1, sNPI, sDelim))
            sNewNPI = sLeftNPI & sRightNPI
            sNPI = sNewNPI
        End If

        '#####Check length
        If Len(sNPI) <> 10 And Len(sNPI) <> 15 Then Return False

        '#####Begin the algorithm
        If IsNumeric(sNPI) Then

            '#####Algorithm begin
            For pX = Len(sNPI) To 2 Step -2
                lSum = lSum + CShort(Mid(sNPI, pX, 1))

                ' The doubled value is held as text so that Left and Right pick out its tens and
                ' units digits; a one-character result such as 6 adds only once.
                sTemp = CDbl(Mid(sNPI, pX - 1, 1)) * 2
                lSum = lSum + CShort(Strings.Left(sTemp, 1))
                If Len(sTemp) > 1 Then lSum = lSum + CShort(Strings.Right(sTemp, 1))
            Next pX

            '#####Add in the higher value (odd place)
            If Len(sNPI) Mod 2 = 1 Then
                lSum = lSum + CShort(Strings.Left(sNPI, 1))
            End If

            '#####Add the constant to the sum for 10 digit NPIs
            If Len(sNPI) = 10 Then
                lSum = lSum + 24
            End If

            '#####Find out if the number is evenly divisible
            If lSum Mod 10 = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If


' Reached only through On Error, since every other path returns first; after the message the
' function ends and yields the Boolean default, False.
L0:     gcMisc.MMErrorMsg(Err(), TypeName(Me), "IsValidNPI")

    End Function

    ''' <summary>
    ''' Builds a fresh mcTrans each time, so none of the lookup settings from SetupDropdowns carry
    ''' over into the query.
    ''' </summary>
    Private Sub Search()

        'Init parse and data
        Dim mcParse As MITAREXSearchParse = New MITAREXSearchParse
        Dim dProviderSubGroup1 As String
        Dim dProviderSubGroup2 As String

        'Init data engine
        mcTrans = New MITAREXTransType

        On Error GoTo L2

        'Check for at least one search criteria value
        If txtFirst.Text.Trim = Nothing And _
           txtLast.Text.Trim = Nothing And _
           txtMiddle.Text.Trim = Nothing And _
           txtCity.Text.Trim = Nothing And _
           txtZip.Text.Trim = Nothing And _
           txtNPI.Text.Trim = Nothing And _
           cboState.SelectedIndex <= 0 And _
           cboProvType.SelectedIndex <= 0 And _
           cboProvSubGroup1.SelectedIndex <= 0 And _
           cboProvSubGroup2.SelectedIndex <= 0 _
        Then
            gcMisc.ShowMessageBox("A minimum of one search criteria value must be specified before conducting a search.", MsgBoxStyle.Information, Me.Text)
            Exit Sub
        Else
            'Parse out search values if present
            'Build transaction
            With mcTrans
                .Init()
                .Trans = "Select "
                ' TOP(1000) caps the result set; the empty literal after provider_id fills grid
                ' column 1, which is hidden.
                .Columns = "TOP(1000) pm.provider_id, '', pm.last_name, pm.first_name, pm.middle_name, pm.address_line_1 + ' ' + pm.address_line_2 as [address], pm.city, pm.state, pm.zip, pm.national_provider_id, "
                ' Each subgroup description comes from a correlated subquery that ignores deleted
                ' list items and falls back to an empty string, so providers without a subgroup
                ' still appear.
                .Columns = .Columns & "isnull((select mstr_list_item_desc from mstr_lists where pm.provider_subgrouping1_id = mstr_list_item_id and mstr_list_type = 'provider_subgrouping' and delete_ind <> 'Y'),'')," 'sub group 1
                .Columns = .Columns & "isnull((select mstr_list_item_desc from mstr_lists where pm.provider_subgrouping2_id = mstr_list_item_id and mstr_list_type = 'provider_subgrouping' and delete_ind <> 'Y'),'')," 'sub group 2
                .Columns = .Columns & "pm.description"
                .Table = "provider_mstr pm "

                ' Set by Go from its optional argument; when True, every search is limited to
                ' providers flagged as primary care on provider_mstr.
                If mbPCProvider Then
                    .Where = "where pm.delete_ind <> 'Y' and provider_type_pcp_ind = 'Y'"
                Else
                    .Where = "where pm.delete_ind <> 'Y'"
                End If
                .OrderBy = "order by pm.last_name, pm.first_name"

                'Parse
                If txtFirst.Text.Trim <> Nothing Then
                    ' Any asterisk in the box, wherever it sits, replaces the typed value with
                    ' LIKE '%', which matches every row where the column is not null.
                    If txtFirst.Text.Contains("*") Then
                        .Where &= " and pm.first_name like '%'"
                    Else
                        .Where = .Where & " and " & mcParse.MMParse(txtFirst.Text.Trim, "pm.first_name")
                    End If
                End If
                If txtLast.Text.Trim <> Nothing Then
                    If txtLast.Text.Contains("*") Then
                        .Where &= " and pm.last_name like '%'"
                    Else
                        .Where = .Where & " and " & mcParse.MMParse(txtLast.Text.Trim, "pm.last_name")
                    End If
                End If
                If txtMiddle.Text.Trim <> Nothing Then
                    If txtMiddle.Text.Contains("*") Then
                        .Where &= " and pm.middle_name like '%'"
                    Else
                        .Where = .Where & " and " & mcParse.MMParse(txtMiddle.Text.Trim, "pm.middle_name")
                    End If
                End If
                If txtCity.Text.Trim <> Nothing Then
                    If txtCity.Text.Contains("*") Then
                        .Where &= " and pm.city like '%'"
                    Else
                        .Where = .Where & " and " & mcParse.MMParse(txtCity.Text.Trim, "pm.city")
                    End If
                End If
                If cboState.SelectedIndex > 0 Then
                    ' The state code comes from column 0 of the selected combo row rather than
                    ' from the displayed text.
                    .Where = .Where & " and pm.state = '" & gcMisc.MMGetCurrentComboValue(cboState, 0, cboState.SelectedIndex) & "'"
                End If
                If txtZip.Text.Trim <> Nothing Then
                    If txtZip.Text.Contains("*") Then
                        .Where &= " and pm.zip like '%'"
                    Else
                        .Where = .Where & " and " & mcParse.MMParse(txtZip.Text.Trim, "pm.zip")
                    End If
                End If

                'Validate NPI number if acquired
                If IsValidNPI(txtNPI.Text) = False Then
                    gcMisc.ShowMessageBox("You have entered an invalid NPI number.", MsgBoxStyle.Exclamation, "")
                    Exit Sub
                Else
                    If txtNPI.Text <> Nothing Then
                        ' Spaces and dashes are removed before comparing, matching the digits-only
                        ' form that IsValidNPI checks.
                        .Where = .Where & " and pm.national_provider_id = '" & Replace(Replace(txtNPI.Text, " ", ""), "-", "") & "'"
                    End If
                End If

                'Sub group
                If cboProvSubGroup1.SelectedIndex > 0 Then
                    ' The subgroup combos store the list item ID in TagVariant, which is matched
                    ' against the provider's subgrouping ID column.
                    dProviderSubGroup1 = CStr(cboProvSubGroup1.SelectedItems(0).TagVariant)
                    .Where = .Where & " and pm.provider_subgrouping1_id = '" & dProviderSubGroup1 & "'"
                End If
                If cboProvSubGroup2.SelectedIndex > 0 Then
                    dProviderSubGroup2 = CStr(cboProvSubGroup2.SelectedItems(0).TagVariant)
                    .Where = .Where & " and pm.provider_subgrouping2_id = '" & dProviderSubGroup2 & "'"
                End If

                'Finally parse the provider type
                If cboProvType.SelectedIndex > 0 Then
                    Select Case cboProvType.SelectedIndex
                        ' Flags for types 1 to 5 are read from provider_mstr, and
                        ' practice_mstr_files limits the result to the current practice.
                        Case 1, 2, 3, 4, 5
                            .Table = .Table & " inner join practice_mstr_files pmf on pm.provider_id = pmf.mstr_file_id "
                            .Where = .Where & " and pm." & cboProvType.SelectedItems(0).TagVariant & " = 'Y' and pmf.practice_id = '" & gcMisc.PracticeID & "' "
                        ' Rendering and Supervising flags live on provider_practice_mstr, so the
                        ' flag column is prefixed with ppm instead of pm.
                        Case 6, 7
                            .Table = .Table & " inner join provider_practice_mstr ppm on pm.provider_id = ppm.provider_id "
                            .Where = .Where & " and ppm." & cboProvType.SelectedItems(0).TagVariant & " = 'Y' and ppm.practice_id = '" & gcMisc.PracticeID & "'"
                        Case 8
                            .Table = .Table & " inner join provider_practice_mstr ppm on pm.provider_id = ppm.provider_id "
                            ' MD Anesthesia filters by specialty codes stored in the audit library
                            ' named by the anesthesia preference, using only detail rows whose
                            ' parm_type is '1'.
                            .Where = .Where & "and ppm.specialty_code IN (select parm_value from ac_audit_lib_detail where parm_type = '1' and ac_audit_lib_id = '" & gcODBC.GetPracticePref(PreferenceKeyID.AnesthesiaSpecialtyCodeList, False) & "') " & " and ppm.practice_id = '" & gcMisc.PracticeID & "'"
                        Case 9
                            .Table = .Table & " inner join provider_practice_mstr ppm on pm.provider_id = ppm.provider_id "
                            .Where = .Where & " and ppm.practice_id = '" & gcMisc.PracticeID & "' "
                            ' Anesthesia Provider applies the specialty filter only when the
                            ' preference is set and, unlike case 8, without the parm_type
                            ' condition; without it, only the practice join applies.
                            If Not gcODBC.GetPracticePref(PreferenceKeyID.AnesthesiaSpecialtyCodeList, False) = Nothing Then
                                .Where = .Where & " AND " & "ppm.specialty_code IN (select parm_value from ac_audit_lib_detail where ac_audit_lib_id = '" & gcODBC.GetPracticePref(PreferenceKeyID.AnesthesiaSpecialtyCodeList, False) & "')"
                            End If
                    End Select
                End If

            End With

            'Launch query
            iRC = gcMisc.Process(gcODBC.DBTransMulti(lstResults, mcTrans, numCols, numRows))
            If numRows <= 0 Then
                gcMisc.ShowMessageBox("No records were found!", MsgBoxStyle.Information, Me.Text)
            Else

                'Check for >= 1000
                If numRows >= 1000 Then
                    gcMisc.ShowMessageBox("This query has been trunctaed to 1000." & vbCrLf & vbCrLf & "Please be more specific in your search.", MsgBoxStyle.Information, Me.Text)
                End If

                'Setup the result grid
                Call SetupButtons()
                SetupResultGrid()

                'Setup counters
                lblCount.Text = numRows.ToString

                'Show grid
                GroupBox2.Visible = True
                lstResults.Visible = True
                ' OK becomes available only after a search returns rows; cmdClear turns it off
                ' again.
                cmdOk.Enabled = True
            End If
        End If

L1:     Me.ResumeLayout()
        Exit Sub
L2:     gcMisc.MMErrorMsg(Err(), TypeName(Me), "SearchExit") : Resume L1

    End Sub

    ''' <summary>
    ''' Index is supplied by the double-click handler; the OK button passes nothing, so the selected
    ''' row is located by scanning.
    ''' </summary>
    Private Sub SelectProvider(Optional ByVal index As Integer = -1)
        On Error GoTo L1

        Dim X As Integer

        'Only allow for a single selected item
        If lstResults.SelectCount = 1 Then

            'Find the selected item...if one was not passed
            If index = -1 Then
                For X = 0 To lstResults.Items.Count() - 0
                    If lstResults.Selected(X) Then
                        index = X
                        Exit For
                    End If
                Next X
            End If

            'Set info
            msProviderID = lstResults.CellText(index, ngColProviderID)
            ' The provider name returned to the caller is the hidden description column, not the
            ' separate name columns.
            msProviderName = lstResults.CellText(index, ngColDescription)

        End If

L0:     Me.ResumeLayout()
        Exit Sub
L1:     gcMisc.MMErrorMsg(Err(), TypeName(Me), "SelectProviderExit") : Resume L0

    End Sub

    Private Sub SetupButtons()
        ' A Y position of 138 marks the compact layout; after the first shift of 255 pixels the
        ' test fails, so the buttons and form grow only once per dialog.
        If cmdClear.Location.Y = 138 Then
            cmdClear.Location = New System.Drawing.Point(cmdClear.Location.X, cmdClear.Location.Y + 255)
            cmdOk.Location = New System.Drawing.Point(cmdOk.Location.X, cmdOk.Location.Y + 255)
            cmdClose.Location = New System.Drawing.Point(cmdClose.Location.X, cmdClose.Location.Y + 255)
            cmdFind.Location = New System.Drawing.Point(cmdFind.Location.X, cmdFind.Location.Y + 255)
            Me.Size = New System.Drawing.Size(Me.Size.Width, Me.Size.Height + 255)

        End If
    End Sub

    Private Sub frmProviderLookup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The flag is raised before the combos are rebuilt, so Enter-key and button handlers do
        ' nothing during this setup.
        mbLoading = True

        SetupDropdowns()
        SetupResultGrid()
        SetupFormImages()

        ' The title changes only for this mode; every other mode keeps the designer title.
        If meMode = ProviderLookupMode.AnesthesiaProvider Then Me.Text = "Anesthesia Provider Lookup"

        mbLoading = False

    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        If Not mbLoading Then
            txtFirst.Text = ""
            txtLast.Text = ""
            txtCity.Text = ""
            txtNPI.Text = ""
            txtZip.Text = ""
            txtMiddle.Text = ""
            cboProvSubGroup1.SelectedIndex = 0
            cboProvSubGroup2.SelectedIndex = 0
            'set provider type to search if form was not visited from anywhere specific
            If meMode = ProviderLookupMode.None Then cboProvType.SelectedIndex = 0
            cboState.SelectedIndex = 0
            lstResults.Items.Clear()
            lblCount.Text = "0"
            cmdOk.Enabled = False
        End If
    End Sub

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        If Not mbLoading Then
            ' The grid is reset before searching, so the arrows return to the Last Name default
            ' even when the search finds nothing.
            SetupResultGrid()
            Search()
        End If
    End Sub

    Private Sub frmProviderLookup_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFirst.KeyPress, txtLast.KeyPress, txtNPI.KeyPress, txtCity.KeyPress, txtMiddle.KeyPress, txtZip.KeyPress
        ' Enter in any search text box runs the same search as the Find button, but without
        ' resetting the grid first.
        If e.KeyChar = Chr(13) And Not mbLoading Then
            Call Search()
        End If
    End Sub

    Private Sub cboState_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboState.KeyPressEvent, cboProvType.KeyPressEvent, cboProvSubGroup1.KeyPressEvent, cboProvSubGroup2.KeyPressEvent
        If eventArgs.KeyValue = 13 And Not mbLoading Then
            Call Search()
        End If
    End Sub

    ''' <summary>
    ''' Only warns when focus leaves the box; the invalid text stays and Search blocks the query on
    ''' its own check.
    ''' </summary>
    Private Sub txtNPI_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNPI.Leave

        'Validate NPI number if acquired
        If IsValidNPI(txtNPI.Text) = False Then
            gcMisc.ShowMessageBox("You have entered an invalid NPI number.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

    End Sub

    Private Sub lstResults_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstResults.ItemClick

        'From the click event...only sort the header
        If Index = -1 And AreaType = 6 And Button = 1 Then
            With lstResults
                ' The Is test compares references, so this matches only when the column holds the
                ' very pSortAsc or pSortDesc object. Any other picture takes the Else branch and
                ' starts ascending.
                If .ColumnPicture(ColNum) Is pSortDesc Then
                    .SortDependents(-1, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.ngLBAscending, False, "")
                    lstResults.ColumnPictureAlign(ColNum) = 1
                    .ColumnPicture(ColNum) = pSortAsc
                ElseIf .ColumnPicture(ColNum) Is pSortAsc Then
                    .SortDependents(-1, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.ngLBDescending, False, "")
                    lstResults.ColumnPictureAlign(ColNum) = 1
                    .ColumnPicture(ColNum) = pSortDesc
                Else
                    ' Moving to a new column clears every visible arrow first, so only the sorted
                    ' column shows one, and it always starts ascending.
                    ClearResultGridSortImages()
                    .SortDependents(-1, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.ngLBAscending, False, "")
                    lstResults.ColumnPictureAlign(ColNum) = 1
                    .ColumnPicture(ColNum) = pSortAsc
                End If

            End With
        End If

    End Sub

    Private Sub lstResults_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstResults.ItemDblClick
        'Look for a dblclick event on cell area
        If AreaType = 5 And Button = 1 And Index >= 0 Then
            SelectProvider(Index)
            Me.Close()
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' Closes even when no single row is selected, leaving the stored provider unchanged.
        SelectProvider()
        Me.Close()
    End Sub

#Region " Properties "
    ''' <summary>
    ''' Write-only and read by Go and Load, so it must be set before Go is called for the type lock
    ''' and title to take effect.
    ''' </summary>
    Public WriteOnly Property Mode() As ProviderLookupMode
        Set(ByVal Value As ProviderLookupMode)
            meMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Valid only after the dialog closes with exactly one selected row; otherwise it holds the
    ''' previous value or Nothing.
    ''' </summary>
    Public ReadOnly Property ProviderID() As String
        Get
            Return msProviderID
        End Get
    End Property

    Public ReadOnly Property ProviderName() As String
        Get
            Return msProviderName
        End Get
    End Property

#End Region

End Class
