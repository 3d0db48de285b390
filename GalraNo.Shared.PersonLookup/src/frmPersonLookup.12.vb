' Sizes and centers the lookup form on the screen's working area and sets up the multi-column
' results listing. CenterForm works in twips: it derives the height from the Clear button's bottom
' edge, adds room for source application 6, then centers the form. SetupListBoxes binds the
' listing wrapper to lstListing and declares 77 columns. It then sets each column's width, header
' and style, and much of this depends on geSource, meSearchMode, mbNextMDEnabled, mbEntChartInd
' and practice preference 1799. Only then does it build the header and set listing options. Those
' flags and the gcMisc and gcODBC globals must be set before it runs.
Imports System.Drawing.Drawing2D
Imports GalraNo.Epm.Base
Imports System.ComponentModel
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Core
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Shared.Consent
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Data
Imports GalraNo.NextMD.UI
Imports GalraNo.Shared.Insurance
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Shared.ProviderLookup
Imports GalraNo.Epm.Components.UI
Imports Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Friend Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Implements IMessageFilter

    ''' <summary>
    ''' Listing columns read by number elsewhere in the form. The search puts
    ''' ec.enterprise_chart_ind just before med_rec_nbr (42), in the "Ent Chart" column (41).
    ''' No select of the lookup fills a share type or inclusion/exclusion ID: those two get the
    ''' hidden columns 75 and 76 past the others, so their cells read empty.
    ''' </summary>
    Private Enum eColumns
        miDEF_ENT_CHART_IND = 41
        miPATIENT_SHARE_TYPE = 75
        miINCL_EXCL_ID = 76
    End Enum

    ''' <summary>
    ''' Converts pixel values to twips, adds fixed twip offsets, and converts the result back to
    ''' pixels. Height must be set before the centering math because that math reads it.
    ''' </summary>
    Private Sub CenterForm()

        ' The form ends 525 twips below the Clear button. For example, if the button's top plus
        ' height is 7000 twips, the height becomes 7525 twips, converted back to pixels.
        Height = CInt(TwipsToPixelsY(PixelsToTwipsY(cmdClear.Top) + PixelsToTwipsY(cmdClear.Height) + 525))
        'also, the add new and find buttons will be shifting, so I'll have to readjust
        If geSource = CType(6, SourceApplication) Then
            ' Reads the Height just set on the line above, so this must come after it. It adds
            ' 5600 twips only for source application 6, for example going from 7525 to 13125
            ' twips.
            Height = CInt(TwipsToPixelsY(PixelsToTwipsY(CDbl(Height)) + 5600))
        End If

        Dim iTop As Integer
        ' Half of the spare vertical space, using integer division. For example, a 12000-twip
        ' working area and an 8000-twip form give 2000.
        iTop = CInt((CDbl(PixelsToTwipsY(My.Computer.Screen.WorkingArea.Height)) - PixelsToTwipsY(CDbl(Height))) \ 2)
        ' A form taller than the working area gives a negative result. It is clamped to 0 so the
        ' top edge stays inside the working area.
        If iTop < 0 Then iTop = 0
        Dim iLeft As Short
        ' Computed like iTop but held in a Short and not clamped, so a form wider than the working
        ' area gets a negative left edge.
        iLeft = CShort((CDbl(PixelsToTwipsX(My.Computer.Screen.WorkingArea.Width)) - PixelsToTwipsX(CDbl(Width))) \ 2)

        ' The width and height arguments of 0 are ignored because only X and Y are specified, so
        ' the size set above is kept.
        SetBounds(CInt(TwipsToPixelsX(iLeft)), CInt(TwipsToPixelsY(iTop)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
    End Sub

    ''' <summary>
    ''' Order matters: the column count comes first, then per-column width, text and style, then
    ''' SetHeader, then the listing options. Many hidden columns get width 0 together with
    ''' ColumnStyle 256.
    ''' </summary>
    Private Sub SetupListBoxes()
        ' mclstListing wraps the lstListing control; SetDefault binds the wrapper to that control
        ' before any column is configured.
        mclstListing = lstListing
        With mclstListing
            .SetDefault(lstListing)
            ' Gives the listing the shared misc and ODBC helper objects before any column work.
            .MMMisc = gcMisc
            .MMODBC = gcODBC

            ' Every column index used below must stay within 0–76. Adding a column past 76 means
            ' raising this count first.
            .Columns = 77

            ' Set only for column 42, which is headed "Med Rec" below.
            .ColumnCounter(42) = 2

            ' Column 0 is sized to the list picture width. Its header is blank and it gets style
            ' 256 further down.
            .ColumnWidth(0) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnWidth(1) = 0
            .ColumnWidth(2) = 0
            .ColumnWidth(3) = 0
            .ColumnWidth(4) = 120
            .ColumnWidth(7) = 67
            .ColumnWidth(6) = 67
            ' Patient Portal (column 5) is shown only when NextMD is enabled. Its style 32768 is
            ' set later whatever this flag is.
            If mbNextMDEnabled = True Then
                .ColumnWidth(5) = 130
            Else
                .ColumnWidth(5) = 0
            End If
            .ColumnWidth(8) = 130
            .ColumnWidth(9) = 51
            .ColumnWidth(10) = 63
            .ColumnWidth(11) = 0
            .ColumnWidth(12) = 67
            .ColumnWidth(13) = 67
            .ColumnWidth(16) = 0
            .ColumnWidth(17) = 0
            .ColumnWidth(18) = 0
            .ColumnWidth(37) = 0
            .ColumnWidth(38) = 0
            .ColumnWidth(20) = 67
            .ColumnWidth(14) = 0
            .ColumnWidth(15) = 0
            ' The "%" column 39 is visible only in external MPI search mode.
            If meSearchMode = SearchMode.ngSearchExternalMPI Then
                .ColumnWidth(39) = 40
            Else
                .ColumnWidth(39) = 0
            End If
            ' Preference 1799 drives the Person Nbr column 19. "M" hides it and "P" shows it at
            ' width 40. Any other non-blank value leaves the width unset here. When the preference
            ' is blank, the column shows unless the source is application 2.
            If Len(Trim(CStr(gcODBC.GetPracticePref(CType(1799, PreferenceKeyID), False)))) > 0 Then
                If gcODBC.GetPracticePref(CType(1799, PreferenceKeyID), False) = "M" Then .ColumnWidth(19) = 0
                If gcODBC.GetPracticePref(CType(1799, PreferenceKeyID), False) = "P" Then .ColumnWidth(19) = 40
            ElseIf geSource <> CType(2, SourceApplication) Then 'not using the practice preference
                .ColumnWidth(19) = 40
            Else
                .ColumnWidth(19) = 0
            End If


            ' The order columns 22–24 are visible only for source application 4. Their headers and
            ' style 3 are set for every source.
            If geSource = CType(4, SourceApplication) Then
                .ColumnWidth(22) = 40
                .ColumnWidth(23) = 40
                .ColumnWidth(24) = 40
            Else
                .ColumnWidth(22) = 0
                .ColumnWidth(23) = 0
                .ColumnWidth(24) = 0
            End If
            .ColumnWidth(42) = 67
            .ColumnWidth(21) = 0
            .ColumnWidth(36) = 0
            .ColumnWidth(43) = 0
            .ColumnStyle(43) = 256

            ' The Ent Chart column 41 is visible only when mbEntChartInd is set.
            If mbEntChartInd Then
                .ColumnWidth(41) = 67
            Else
                .ColumnWidth(41) = 0
            End If

            .ColumnText(0) = vbNullString
            .ColumnText(4) = "Name"
            .ColumnText(5) = "Patient Portal"
            .ColumnText(6) = "Nickname"
            .ColumnText(7) = "Maiden Name"
            .ColumnText(8) = "Address"
            .ColumnText(9) = "Sex"
            .ColumnText(10) = "Birth Dt"
            .ColumnText(12) = "SS Nbr"
            .ColumnText(13) = "Home Phone"
            .ColumnText(14) = vbNullString
            .ColumnText(17) = "Provider"
            .ColumnText(18) = "Specialty"
            .ColumnText(19) = "Person Nbr"
            .ColumnText(20) = "Other ID Nbr"
            .ColumnText(42) = "Med Rec"
            .ColumnText(21) = "Enr Sts"
            .ColumnText(36) = "UPF Person ID"
            'If this is Ordering, then specify the columns
            .ColumnText(22) = "Ord Dt"
            .ColumnText(23) = "Ord Nbr"
            .ColumnText(24) = "Ord Remake"
            .ColumnText(39) = "%"
            .ColumnText(41) = "Ent Chart"

            .ColumnStyle(0) = 256
            .ColumnStyle(1) = 256
            .ColumnStyle(2) = 256
            .ColumnStyle(3) = 256
            .ColumnStyle(16) = 256
            .ColumnStyle(11) = 256
            .ColumnStyle(15) = 256
            .ColumnStyle(36) = 256

            .ColumnStyle(37) = 256
            .ColumnStyle(38) = 256
            .ColumnStyle(5) = 32768

            .ColumnTextStyle(4) = HeaderStyles.Center

            .ColumnTextStyle(7) = HeaderStyles.Center

            .ColumnTextStyle(8) = HeaderStyles.Center
            .ColumnTextStyle(9) = HeaderStyles.Center
            .ColumnTextStyle(10) = HeaderStyles.Center
            .ColumnTextStyle(14) = HeaderStyles.Center
            .ColumnTextStyle(12) = HeaderStyles.Center
            .ColumnTextStyle(17) = HeaderStyles.Center
            .ColumnTextStyle(18) = HeaderStyles.Center
            .ColumnTextStyle(19) = HeaderStyles.Center
            ' Style 3 is given to the Person Nbr column and to the three order columns 22–24.
            .ColumnStyle(19) = 3
            .ColumnTextStyle(42) = HeaderStyles.Center

            .ColumnStyle(22) = 3
            .ColumnTextStyle(22) = HeaderStyles.Center

            .ColumnStyle(23) = 3
            .ColumnTextStyle(23) = HeaderStyles.Center

            .ColumnStyle(24) = 3
            .ColumnTextStyle(24) = HeaderStyles.Center

            .ColumnTextStyle(39) = HeaderStyles.Center

            ' For source application 6, the document columns 25–27, 32 and 34 are shown at width
            ' 40. Otherwise they are hidden. In the hidden case, 25–27 and 32 also get style 256,
            ' while 34 gets only zero width.
            If geSource = CType(6, SourceApplication) Then
                .ColumnWidth(25) = 40 'Category
                .ColumnText(25) = "Category"
                .ColumnTextStyle(25) = HeaderStyles.Center

                .ColumnWidth(26) = 40 'Doc Type
                .ColumnText(26) = "Doc Type"
                .ColumnTextStyle(26) = HeaderStyles.Center

                .ColumnWidth(27) = 40 'Index Value
                .ColumnText(27) = "Index Value"
                .ColumnTextStyle(27) = HeaderStyles.Center

                .ColumnWidth(32) = 40 'DocFieldId
                .ColumnText(32) = "Doc Field"
                .ColumnTextStyle(32) = HeaderStyles.Center

                .ColumnWidth(34) = 40 'DocumentId
                .ColumnText(34) = "Doc #"
                .ColumnTextStyle(34) = HeaderStyles.Center

                .ColumnWidth(35) = 0
                .ColumnStyle(35) = 256

            Else
                .ColumnWidth(25) = 0 'Category
                .ColumnText(25) = "Category"
                .ColumnTextStyle(25) = HeaderStyles.Center
                .ColumnStyle(25) = 256

                .ColumnWidth(26) = 0 'Doc Type
                .ColumnText(26) = "Doc Type"
                .ColumnTextStyle(26) = HeaderStyles.Center
                .ColumnStyle(26) = 256

                .ColumnWidth(27) = 0 'Index Value
                .ColumnText(27) = "Index Value"
                .ColumnTextStyle(27) = HeaderStyles.Center
                .ColumnStyle(27) = 256

                .ColumnWidth(32) = 0 'DocFieldId
                .ColumnText(32) = "Doc Field"
                .ColumnTextStyle(32) = HeaderStyles.Center
                .ColumnStyle(32) = 256

                .ColumnWidth(34) = 0 'DocumentId
                .ColumnText(34) = "Doc #"
                .ColumnTextStyle(34) = HeaderStyles.Center

                .ColumnWidth(35) = 0
                .ColumnStyle(35) = 256
            End If

            ' The ID columns that go with the document columns (28–31 and 33) stay hidden for
            ' every source.
            .ColumnWidth(29) = 0  'Category
            .ColumnText(29) = "CategoryID"
            .ColumnTextStyle(29) = HeaderStyles.Center
            .ColumnStyle(29) = 256

            .ColumnWidth(30) = 0  'Doc Type
            .ColumnText(30) = "DocTypeID"
            .ColumnTextStyle(30) = HeaderStyles.Center
            .ColumnStyle(30) = 256

            .ColumnWidth(31) = 0  'Index Value
            .ColumnText(31) = "IndexID"
            .ColumnTextStyle(31) = HeaderStyles.Center
            .ColumnStyle(31) = 256

            .ColumnWidth(28) = 0  'DocFieldId
            .ColumnText(28) = "DocFieldId"
            .ColumnTextStyle(28) = HeaderStyles.Center
            .ColumnStyle(28) = 256

            .ColumnWidth(33) = 0  'DocumentID
            .ColumnText(33) = "DocumentID"
            .ColumnTextStyle(33) = HeaderStyles.Center
            .ColumnStyle(33) = 256

            .ColumnWidth(43) = 0
            .ColumnStyle(43) = 256

            ' Columns 40 and 43–74 are hidden for every source, each with width 0 and style 256.
            .ColumnWidth(44) = 0  'Emailbounced
            .ColumnStyle(44) = 256


            .ColumnWidth(40) = 0  'PatientClinicMRNumber
            .ColumnStyle(40) = 256

            .ColumnWidth(45) = 0  'ProviderID
            .ColumnStyle(45) = 256

            .ColumnWidth(46) = 0  'PracticeID
            .ColumnStyle(46) = 256

            .ColumnWidth(47) = 0  'PracticeName
            .ColumnStyle(47) = 256

            .ColumnWidth(48) = 0  'PlaceOfServiceId
            .ColumnStyle(48) = 256

            .ColumnWidth(49) = 0  'PlaceOfServiceName
            .ColumnStyle(49) = 256

            .ColumnWidth(50) = 0  'AuthorizationNumber
            .ColumnStyle(50) = 256

            .ColumnWidth(51) = 0  'AuthorizationApplyFrom
            .ColumnStyle(51) = 256

            .ColumnWidth(52) = 0  'AuthorizationApplyTo
            .ColumnStyle(52) = 256

            .ColumnWidth(53) = 0  'AuthorizationStatus
            .ColumnStyle(53) = 256

            .ColumnWidth(54) = 0  'AuthorizationStatusDescription
            .ColumnStyle(54) = 256

            .ColumnWidth(55) = 0  'ActionCode
            .ColumnStyle(55) = 256

            .ColumnWidth(56) = 0  'ActionCodeDescription
            .ColumnStyle(56) = 256

            .ColumnWidth(57) = 0  'CategoryCode
            .ColumnStyle(57) = 256

            .ColumnWidth(58) = 0  'CategoryCodeDescription
            .ColumnStyle(58) = 256

            .ColumnWidth(59) = 0  'AIL_UMR
            .ColumnStyle(59) = 256

            .ColumnWidth(60) = 0  'AIL_DiffChoice
            .ColumnStyle(60) = 256

            .ColumnWidth(61) = 0  'AIL_Attending
            .ColumnStyle(61) = 256

            .ColumnWidth(62) = 0  'AIL_Consulting
            .ColumnStyle(62) = 256

            .ColumnWidth(63) = 0  'AIL_Referring
            .ColumnStyle(63) = 256

            .ColumnWidth(64) = 0  'AIL_Ordering
            .ColumnStyle(64) = 256

            .ColumnWidth(65) = 0  'AuthorizationRequestorFirstName
            .ColumnStyle(65) = 256

            .ColumnWidth(66) = 0  'AuthorizationRequestorLastName
            .ColumnStyle(66) = 256

            .ColumnWidth(67) = 0  'AuthorizationRequestorType
            .ColumnStyle(67) = 256

            .ColumnWidth(68) = 0  'AuthorizationReviewerFirstName
            .ColumnStyle(68) = 256

            .ColumnWidth(69) = 0  'AuthorizationReviewerLastName
            .ColumnStyle(69) = 256

            .ColumnWidth(70) = 0  'AIL_InNetwork
            .ColumnStyle(70) = 256

            .ColumnWidth(71) = 0  'AIL_Reviewed
            .ColumnStyle(71) = 256

            .ColumnWidth(72) = 0  'AuthorizationEnteredInError
            .ColumnStyle(72) = 256

            .ColumnWidth(73) = 0  'Registration Status
            .ColumnStyle(73) = 256
            .ColumnWidth(74) = 0  'Eligibility Status
            .ColumnStyle(74) = 256
            ' Columns 75 and 76 are set through eColumns, so they match the code that reads them
            ' by the same enum names.
            .ColumnWidth(eColumns.miPATIENT_SHARE_TYPE) = 0
            .ColumnStyle(eColumns.miPATIENT_SHARE_TYPE) = 256
            .ColumnWidth(eColumns.miINCL_EXCL_ID) = 0
            .ColumnStyle(eColumns.miINCL_EXCL_ID) = 256

            ' Must follow all ColumnText and ColumnTextStyle assignments so the header reflects
            ' them.
            .SetHeader()
            ' In patient sync mode the shared ConvertImage is set to picConvert only if it is
            ' still Nothing, so an image already set is kept. Column 0 then becomes a checkbox
            ' column.
            If meSearchMode = SearchMode.ngSearchPatientSync Then
                If gcMisc.ConvertImage Is Nothing Then
                    gcMisc.ConvertImage = picConvert
                End If
                .UseCheckBox(0)    'So we can Single Convert and Mass Convert
            End If
            ' Recalculated after all widths and the header are final, so the scroll extent matches
            ' the visible columns.
            .RecalcHorizontalExtent()
            .AutoRespond = False
            .ProductID = CStr(gcSecurity.ProductID)
            ' Reordering is keyed by the form's Name and runs after the columns are defined, so it
            ' applies to the final layout.
            .CustomReorderColumns(Me.Name)
            .MultiBand = True

        End With
        ' The latest selectable birth date is today's date from the database server, not the
        ' workstation clock. It is fetched as MM/DD/YYYY text and parsed with CDate.
        txtBirthDate.MaxDate = CDate(gcODBC.DBGetDateTime("MM/DD/YYYY"))
    End Sub

End Class
