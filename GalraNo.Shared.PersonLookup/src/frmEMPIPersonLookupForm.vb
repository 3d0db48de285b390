' Shows a modal list of candidate person matches returned by the external master person index and
' records which one the user picks. On load the form sizes and centres itself, defines the 54 list
' columns and loads its images. It then asks the shared gcEMPI object for matches and copies each
' result into a row. Clicking a header sorts the rows. Double-clicking a row, or pressing and
' releasing Enter on it, selects that match, and the buttons close the form with other outcomes
' that Status reports. When TrustedLinkInd is "P", load closes the form and FindItems skips the
' search.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.ListBox
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ListBox.MITAREXListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.[Shared].PersonLookup.modPersonLookup

''' <summary>
''' The search results, the chosen index and the chosen external ID live in gcEMPI; this form adds
''' only the outcome code in miStatus.
''' </summary>
Friend Class frmEMPIPersonLookupForm


    ''' <summary>
    ''' Column positions 0 to 53 in the listing. SetupListBoxes sizes the list to 54 columns, so a
    ''' new column needs a new index here and a larger count there. A width of 0 hides a column;
    ''' hidden columns carry raw values used for sorting and selection.
    ''' </summary>
    Private Const ngColImage As Short = 0
    Private Const ngColPersonID As Short = 1
    Private Const ngColPracticeID As Short = 2
    Private Const ngColEnterpriseID As Short = 3
    Private Const ngColFullName As Short = 4
    Private Const ngColNickname As Short = 5
    Private Const ngColAddress As Short = 6
    Private Const ngColSex As Short = 7
    Private Const ngColBirthDate As Short = 8
    ''' <summary>
    ''' Holds the raw birth date from gcEMPI. A click on the formatted Birth Dt header sorts on this
    ''' column instead, because the displayed text has been through DBFormat.
    ''' </summary>
    Private Const ngColBirthDateUnformatted As Short = 9
    Private Const ngColSSN As Short = 10
    Private Const ngColPhoneNumber As Short = 11
    Private Const ngColPatientID As Short = 12
    Private Const ngColProvider As Short = 13
    Private Const ngColViewByOptional As Short = 14
    Private Const ngColPersonNbr As Short = 15
    Private Const ngColOtherIDNbr As Short = 16
    Private Const ngColEnrollStatus As Short = 17
    Private Const ngColOpkOrdDate As Short = 18
    Private Const ngColOpkOrdNbr As Short = 19
    ''' <summary>
    ''' PersonNbrSort and MedRecSort (next line) are the hidden keys used when sorting Person Nbr
    ''' and Med Rec. ListExternalMPIResults fills only MedRecSort.
    ''' </summary>
    Private Const ngColOpkOrdRemake As Short = 20
    Private Const ngColICSCategory As Short = 21
    Private Const ngColICSDocType As Short = 22
    Private Const ngColICSIndexValue As Short = 23
    Private Const ngColICSDocFieldID As Short = 24
    Private Const ngColICSCategoryID As Short = 25
    Private Const ngColICSDocTypeID As Short = 26
    Private Const ngColICSIndexID As Short = 27
    Private Const ngColICSDocField As Short = 28
    Private Const ngColICSDocumentId As Short = 29
    Private Const ngColICSDocNbr As Short = 30
    Private Const ngColICSDocNbrSorted As Short = 31
    Private Const ngColUserPersonFilterPersonID As Short = 32
    ''' <summary>
    ''' Gets the same 1-based result position as ngOriginalIndex.
    ''' </summary>
    Private Const ngColEMPIIndex As Short = 33
    Private Const ngColExternalID As Short = 34
    Private Const ngColEMPIConfidence As Short = 35
    Private Const ngColMedRec As Short = 36
    Private Const ngColPersonNbrSort As Short = 37
    Private Const ngColMedRecSort As Short = 38
    Private Const ngColNextMDEnrollment As Short = 39
    Private Const ngColEntChart As Short = 40
    Private Const ngColFirstName As Short = 41
    Private Const ngColLastName As Short = 42
    Private Const ngColMiddleName As Short = 43
    Private Const ngColAddress1 As Short = 44
    Private Const ngColAddress2 As Short = 45
    Private Const ngColCity As Short = 46
    Private Const ngColState As Short = 47
    Private Const ngColZip As Short = 48
    Private Const ngWorkPhone As Short = 49
    ''' <summary>
    ''' Gets the same external ID as ngColExternalID; SelectItem reads this copy.
    ''' </summary>
    Private Const ngExternalId As Short = 50
    Private Const ngHomePhone As Short = 51
    Private Const ngWorkPhoneExt As Short = 52
    ''' <summary>
    ''' 1-based position of the row's result in gcEMPI. It moves with the row when the list is
    ''' re-sorted.
    ''' </summary>
    Private Const ngOriginalIndex As Short = 53

    Private mcTrans As New MITAREXTransType
    Private moTrans(1) As Object
    ''' <summary>
    ''' Number of results, copied from gcEMPI.Count. It feeds both the record-count label and the
    ''' no-records message.
    ''' </summary>
    Private mlNumRows As Long
    ''' <summary>
    ''' Column whose header currently shows a sort picture. It starts at 0, the image column, so the
    ''' first sort clears that header's picture.
    ''' </summary>
    Private miSortCol As Integer

    Private mbLoading As Boolean
    ''' <summary>
    ''' Outcome code read through Status: 0 Cancel, 1 row selected, 2 No Matches, 3 Ignore.
    ''' </summary>
    Private miStatus As Integer
    ''' <summary>
    ''' True only between an Enter key-down on the list and the key-up that follows it.
    ''' </summary>
    Private mbKeyDown As Boolean
    Private meSearchMode As SearchMode 

    ''' <summary>
    ''' SetupListBoxes replaces this with the designer's lstListing. Until then it is a separate
    ''' instance that is not on the form.
    ''' </summary>
    Private mclstListing As New MITAREXListBox
    Private mfrmAdvancedSearch As frmAdvancedSearch

    ''' <summary>
    ''' These start as 1-by-1 bitmaps so the fields are not Nothing. FormUseObjects passes pSortAsc,
    ''' pSortDesc and pFolder to the image setup. The two sort pictures mark the sorted header and
    ''' tell ItemClick the current sort direction.
    ''' </summary>
    Private pSortAsc As System.Drawing.Image = New Bitmap(1, 1)
    Private pSortDesc As System.Drawing.Image = New Bitmap(1, 1)
    Private pPractice As System.Drawing.Image = New Bitmap(1, 1)
    Private pEarth As System.Drawing.Image = New Bitmap(1, 1)
    Private pFolder As System.Drawing.Image = New Bitmap(1, 1)
    Private pEntChart As System.Drawing.Image = New Bitmap(1, 1)

    ''' <summary>
    ''' Frees the icon handle that Bitmap.GetHicon creates in FormUseObjects.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Records the highlighted row as the chosen match. The external ID and the result index come
    ''' from hidden columns rather than from the row position, because header sorts reorder rows.
    ''' For example, if the third result was sorted to the top, row 0's OriginalIndex still holds 3,
    ''' so gcEMPI.Index points at the right entry. Status becomes 1.
    ''' </summary>
    Private Sub SelectItem()
        Dim lIndex As Integer

        lIndex = mclstListing.ListIndex

        gcEMPI.ExternalID = Trim(mclstListing.TextMatrix(lIndex, ngExternalId, Nothing))

        Me.Close()

        ' CInt raises an error if this cell is blank. No handler in this routine catches it.
        gcEMPI.Index = CInt(Trim(mclstListing.TextMatrix(lIndex, ngOriginalIndex, Nothing)))

        ' Only the "Y" trusted-link setting pushes demographics from the chosen record. Any other
        ' value just records the choice.
        If gcEMPI.TrustedLinkInd = "Y" Then gcEMPI.UpdateDemographics()
        miStatus = 1

    End Sub

    ''' <summary>
    ''' Runs the search and fills the list. gcEMPI.FindPerson receives an empty attribute array
    ''' unless TrustedLinkInd is "P"; in that mode, whatever gcEMPI already holds is counted and
    ''' listed. A zero count is logged and leaves the list uncleared, and the user sees a message
    ''' unless in "P" mode. The first row is then selected.
    ''' </summary>
    Private Sub FindItems()

        Dim sEMPIAttributes() As String = Nothing

        ' Errors here are reported, then control jumps to L0, which restores the cursor.
        On Error GoTo L1

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor


        'Get rows for passed in info
        If gcEMPI.TrustedLinkInd <> "P" Then
            gcEMPI.FindPerson(sEMPIAttributes)
        End If


        ' Both the count label and the no-records check below read this copy of the count.
        mlNumRows = gcEMPI.Count

        If gcEMPI.Count > 0 Then
            gcEMPI.LogEvent(TypeName(Me), "FindItems", "FindPerson returned " & gcEMPI.Count & " results.")
            Call ListExternalMPIResults()
        Else
            gcEMPI.LogEvent(TypeName(Me), "FindItems", "FindPerson returned zero results.")
        End If

        'Turn off Busy-buttin
        System.Windows.Forms.Cursor.Current = Cursors.Default


        'Update list box
        mclstListing.RecalcHorizontalExtent()

        'Display number of Recs
        lblNumRecs.Text = CStr(mlNumRows)

        ' In "P" mode no search ran, so an empty result is not reported to the user.
        If mlNumRows < 1 And gcEMPI.TrustedLinkInd <> "P" Then
            Call gcMisc.ShowMessageBox("No records were found in the External MPI!", MsgBoxStyle.Information, "")
        End If
        ' Unless in patient-sync mode, this focuses the list and highlights row 0.
        LoadPictures()


        'Default select the first element
        mclstListing.ListIndex = 0
        ' Row 0 is selected so that a selection exists before the user clicks anything.
        mclstListing.Selected(0) = True

' Both normal completion and the error path arrive here, so the wait cursor is reset either way.
L0:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub

L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "FindItems")
        ' Resume L0 clears the error state and continues at the cursor reset.
        Resume L0
    End Sub
    ''' <summary>
    ''' Does nothing in patient-sync mode. Otherwise, when rows exist, it focuses the list if it is
    ''' visible and moves the highlight to row 0. With no rows, nothing changes.
    ''' </summary>
    Private Sub LoadPictures()

        Dim lElement As Integer

        If meSearchMode = SearchMode.ngSearchPatientSync Then
            Exit Sub
        End If

        With mclstListing
            lElement = .ListCount - 1
            If .ListCount > 0 Then
                If lstListing.Visible = True Then
                    lstListing.Focus()
                End If
                .ListIndex = 0
            End If
        End With


    End Sub

    ''' <summary>
    ''' Sizes the form to end 600 twips below the Cancel button and centres it on the primary
    ''' screen. Pixel values are converted to twips for the arithmetic and back to pixels for
    ''' SetBounds. Example at 96 DPI (15 twips per pixel): with Cancel at top 300 and height 25, the
    ''' height is 4500 + 375 + 600 = 5475 twips, a 365-pixel form. On a 1080-pixel screen (16200
    ''' twips), Y is (16200 − 5475) \ 2 = 5362 twips, about 357 pixels.
    ''' </summary>
    Private Sub CenterForm()
        Dim X As Short
        Dim Y As Integer

        Me.Height = CInt(Support.TwipsToPixelsY(Support.PixelsToTwipsY(CDbl(cmdCancel.Top)) + Support.PixelsToTwipsY(CDbl(cmdCancel.Height)) + 600))

        ' Source application 6 gets an extra 5600 twips of height. SetupListBoxes also shows the
        ' extra document columns for that source.
        If geSource = CType(6, SourceApplication) Then Me.Height = CInt(Support.TwipsToPixelsY(Support.PixelsToTwipsY(Me.Height) + 5600))

        Y = CInt((Support.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - Support.PixelsToTwipsY(Me.Height)) \ 2)

        ' A form taller than the screen is pinned to the top edge rather than given a negative
        ' offset. X has no such clamp.
        If Y < 0 Then Y = 0

        X = CShort((Support.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - Support.PixelsToTwipsX(Me.Width)) \ 2)

        ' Only X and Y are applied. The zero width and height are ignored because BoundsSpecified
        ' leaves them out.
        Call Me.SetBounds(CInt(Support.TwipsToPixelsX(X)), CInt(Support.TwipsToPixelsY(Y)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

    End Sub


    ''' <summary>
    ''' Points mclstListing at the designer list and defines all 54 columns: width (0 hides), header
    ''' text, header style and cell style. Which optional columns show depends on the search mode,
    ''' practice preference 1799 and geSource. In the load sequence this runs before FindItems,
    ''' which writes rows by these column indexes.
    ''' </summary>
    Private Sub SetupListBoxes()


        mclstListing = lstListing
        With mclstListing
            .SetDefault(mclstListing)
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            ' This count must cover the highest index constant, ngOriginalIndex (53).
            .Columns = 54

            .ColumnCounter(ngColMedRec) = 2

            .ColumnWidth(ngColImage) = 0
            .ColumnWidth(ngColPersonID) = 0
            .ColumnWidth(ngColPracticeID) = 0
            .ColumnWidth(ngColEnterpriseID) = 0
            .ColumnWidth(ngColFullName) = 120
            .ColumnWidth(ngColNickname) = 67
            .ColumnWidth(ngColAddress) = 130
            .ColumnWidth(ngColSex) = 51
            .ColumnWidth(ngColBirthDate) = 63
            .ColumnWidth(ngColBirthDateUnformatted) = 0
            .ColumnWidth(ngColSSN) = 67
            .ColumnWidth(ngColPhoneNumber) = 67
            .ColumnWidth(ngColPatientID) = 0
            .ColumnWidth(ngColProvider) = 0
            .ColumnWidth(ngColViewByOptional) = 0
            .ColumnWidth(ngColEMPIIndex) = 0
            .ColumnWidth(ngColExternalID) = 0
            .ColumnWidth(ngColOtherIDNbr) = 67

            ' The match-percentage column is visible only in external-MPI search mode.
            If meSearchMode = SearchMode.ngSearchExternalMPI Then
                .ColumnWidth(ngColEMPIConfidence) = 40
            Else
                .ColumnWidth(ngColEMPIConfidence) = 0
            End If

            ' Preference 1799 decides the Person Nbr column: "M" hides it and "P" shows it at
            ' width 40. Any other non-blank value leaves the width unset here. With no preference
            ' set, the column shows except for source application 2.
            If Len(Trim(CStr(gcODBC.GetPracticePref(CType(1799, PreferenceKeyID), False)))) > 0 Then
                If gcODBC.GetPracticePref(CType(1799, PreferenceKeyID), False) = "M" Then
                    .ColumnWidth(ngColPersonNbr) = 0
                End If
                If gcODBC.GetPracticePref(CType(1799, PreferenceKeyID), False) = "P" Then
                    .ColumnWidth(ngColPersonNbr) = 40
                End If
            Else
                If geSource <> CType(2, SourceApplication) Then
                    .ColumnWidth(ngColPersonNbr) = 40
                Else
                    .ColumnWidth(ngColPersonNbr) = 0
                End If
            End If

            'UPK ENHANCEMENT 3

            If geSource = CType(4, SourceApplication) Then
                ' Source application 4 shows the three order columns; every other source hides
                ' them.
                .ColumnWidth(ngColOpkOrdDate) = 40
                .ColumnWidth(ngColOpkOrdNbr) = 40
                .ColumnWidth(ngColOpkOrdRemake) = 40
            Else
                .ColumnWidth(ngColOpkOrdDate) = 0
                .ColumnWidth(ngColOpkOrdNbr) = 0
                .ColumnWidth(ngColOpkOrdRemake) = 0
            End If
            .ColumnWidth(ngColMedRec) = 7
            .ColumnWidth(ngColEnrollStatus) = 0
            .ColumnWidth(ngColUserPersonFilterPersonID) = 0
            .ColumnWidth(ngColPersonNbrSort) = 0
            .ColumnStyle(ngColPersonNbrSort) = 256

            .ColumnText(ngColImage) = Nothing
            .ColumnText(ngColFullName) = "Name"
            .ColumnText(ngColNickname) = "Nickname"
            .ColumnText(ngColAddress) = "Address"
            .ColumnText(ngColSex) = "Sex"
            .ColumnText(ngColBirthDate) = "Birth Dt"
            .ColumnText(ngColSSN) = "SS Nbr"
            .ColumnText(ngColPhoneNumber) = "Home Phone"
            .ColumnText(ngColProvider) = "Provider"
            .ColumnText(ngColViewByOptional) = "Specialty"
            .ColumnText(ngColPersonNbr) = "Person Nbr"
            .ColumnText(ngColOtherIDNbr) = "Other ID Nbr"
            .ColumnText(ngColMedRec) = "Med Rec"
            .ColumnText(ngColEnrollStatus) = "Enr Sts"
            .ColumnText(ngColUserPersonFilterPersonID) = "UPF Person ID"

            'UPK ENHANCEMENT 3
            .ColumnText(ngColOpkOrdDate) = "Ord Dt"
            .ColumnText(ngColOpkOrdNbr) = "Ord Nbr"
            .ColumnText(ngColOpkOrdRemake) = "Ord Remake"
            .ColumnText(ngColEMPIConfidence) = "%"


            .ColumnStyle(ngColImage) = 256
            .ColumnStyle(ngColPersonID) = 256
            .ColumnStyle(ngColPracticeID) = 256
            .ColumnStyle(ngColEnterpriseID) = 256
            .ColumnStyle(ngColPatientID) = 256

            .ColumnStyle(ngColBirthDateUnformatted) = 256
            .ColumnStyle(ngColUserPersonFilterPersonID) = 256
            .ColumnStyle(ngColEMPIIndex) = 256
            .ColumnStyle(ngColExternalID) = 256

            .ColumnTextStyle(ngColFullName) = 1
            .ColumnTextStyle(ngColAddress) = 1
            .ColumnTextStyle(ngColSex) = 1
            .ColumnTextStyle(ngColBirthDate) = 1
            .ColumnTextStyle(ngColSSN) = 1
            .ColumnTextStyle(ngColProvider) = 1
            .ColumnTextStyle(ngColViewByOptional) = 1
            .ColumnTextStyle(ngColPersonNbr) = 1

            .ColumnStyle(ngColPersonNbr) = 3

            .ColumnTextStyle(ngColMedRec) = 1

            'UPK ENHANCEMENT 3
            .ColumnStyle(ngColOpkOrdDate) = 3
            .ColumnTextStyle(ngColOpkOrdDate) = 1
            .ColumnStyle(ngColOpkOrdNbr) = 3
            .ColumnTextStyle(ngColOpkOrdNbr) = 1
            .ColumnStyle(ngColOpkOrdRemake) = 3
            .ColumnTextStyle(ngColOpkOrdRemake) = 1


            .ColumnTextStyle(ngColEMPIConfidence) = 1


            ' Source application 6 shows five document columns at width 40. Every other source
            ' hides them and gives four of them style 256. The Doc # sort key stays hidden either
            ' way.
            If geSource = CType(6, SourceApplication) Then
                .ColumnWidth(ngColICSCategory) = 40
                .ColumnText(ngColICSCategory) = "Category"
                .ColumnTextStyle(ngColICSCategory) = 1
                .ColumnWidth(ngColICSDocType) = 40
                .ColumnText(ngColICSDocType) = "Doc Type"
                .ColumnTextStyle(ngColICSDocType) = 1
                .ColumnWidth(ngColICSIndexValue) = 40
                .ColumnText(ngColICSIndexValue) = "Index Value"
                .ColumnTextStyle(ngColICSIndexValue) = 1
                .ColumnWidth(ngColICSDocField) = 40
                .ColumnText(ngColICSDocField) = "Doc Field"
                .ColumnTextStyle(ngColICSDocField) = 1
                .ColumnWidth(ngColICSDocNbr) = 40
                .ColumnText(ngColICSDocNbr) = "Doc #"
                .ColumnTextStyle(ngColICSDocNbr) = 1
                .ColumnWidth(ngColICSDocNbrSorted) = 0
                .ColumnTextStyle(ngColICSDocNbrSorted) = 1
            Else
                .ColumnWidth(ngColICSCategory) = 0
                .ColumnText(ngColICSCategory) = "Category"
                .ColumnTextStyle(ngColICSCategory) = 1
                .ColumnStyle(ngColICSCategory) = 256

                .ColumnWidth(ngColICSDocType) = 0
                .ColumnText(ngColICSDocType) = "Doc Type"
                .ColumnTextStyle(ngColICSDocType) = 1
                .ColumnStyle(ngColICSDocType) = 256

                .ColumnWidth(ngColICSIndexValue) = 0
                .ColumnText(ngColICSIndexValue) = "Index Value"
                .ColumnTextStyle(ngColICSIndexValue) = 1
                .ColumnStyle(ngColICSIndexValue) = 256

                .ColumnWidth(ngColICSDocField) = 0
                .ColumnText(ngColICSDocField) = "Doc Field"
                .ColumnTextStyle(ngColICSDocField) = 1
                .ColumnStyle(ngColICSDocField) = 256

                .ColumnWidth(ngColICSDocNbr) = 0
                .ColumnText(ngColICSDocNbr) = "Doc #"
                .ColumnTextStyle(ngColICSDocNbr) = 1

                .ColumnWidth(ngColICSDocNbrSorted) = 0
                .ColumnStyle(ngColICSDocNbrSorted) = 256
            End If

            ' INTERNET HISTORY
            .ColumnWidth(ngColICSCategoryID) = 0
            ' This ID column and the four that follow stay hidden for every source.
            .ColumnText(ngColICSCategoryID) = "CategoryID"
            .ColumnTextStyle(ngColICSCategoryID) = 1
            .ColumnStyle(ngColICSCategoryID) = 256

            ' INTERNET HISTORY
            .ColumnWidth(ngColICSDocTypeID) = 0
            .ColumnText(ngColICSDocTypeID) = "DocTypeID"
            .ColumnTextStyle(ngColICSDocTypeID) = 1
            .ColumnStyle(ngColICSDocTypeID) = 256

            ' INTERNET HISTORY
            .ColumnWidth(ngColICSIndexID) = 0
            .ColumnText(ngColICSIndexID) = "IndexID"
            .ColumnTextStyle(ngColICSIndexID) = 1
            .ColumnStyle(ngColICSIndexID) = 256

            ' INTERNET HISTORY
            .ColumnWidth(ngColICSDocFieldID) = 0
            .ColumnText(ngColICSDocFieldID) = "DocFieldId"
            .ColumnTextStyle(ngColICSDocFieldID) = 1
            .ColumnStyle(ngColICSDocFieldID) = 256

            ' INTERNET HISTORY
            .ColumnWidth(ngColICSDocumentId) = 0
            .ColumnText(ngColICSDocumentId) = "DocumentID"
            .ColumnTextStyle(ngColICSDocumentId) = 1
            .ColumnStyle(ngColICSDocumentId) = 256

            .ColumnWidth(ngColPersonNbrSort) = 0
            .ColumnStyle(ngColPersonNbrSort) = 256
            .ColumnWidth(ngColMedRecSort) = 0
            .ColumnStyle(ngColMedRecSort) = 256

            .ColumnWidth(ngColNextMDEnrollment) = 0
            .ColumnStyle(ngColNextMDEnrollment) = 256


            ' Hidden per-field copies of the name, address and phones. ListExternalMPIResults
            ' fills them alongside the combined display columns.
            .ColumnWidth(ngColFirstName) = 0
            .ColumnStyle(ngColFirstName) = 256
            .ColumnWidth(ngColLastName) = 0
            .ColumnStyle(ngColLastName) = 256
            .ColumnWidth(ngColMiddleName) = 0
            .ColumnStyle(ngColMiddleName) = 256
            .ColumnWidth(ngColAddress1) = 0
            .ColumnStyle(ngColAddress1) = 256
            .ColumnWidth(ngColAddress2) = 0
            .ColumnStyle(ngColAddress2) = 256
            .ColumnWidth(ngColCity) = 0
            .ColumnStyle(ngColCity) = 256
            .ColumnWidth(ngColState) = 0
            .ColumnStyle(ngColState) = 256
            .ColumnWidth(ngColZip) = 0
            .ColumnStyle(ngColZip) = 256
            .ColumnWidth(ngWorkPhone) = 0
            .ColumnStyle(ngWorkPhone) = 256
            .ColumnWidth(ngExternalId) = 0
            .ColumnStyle(ngExternalId) = 256
            .ColumnWidth(ngHomePhone) = 0
            .ColumnStyle(ngHomePhone) = 256
            .ColumnWidth(ngWorkPhoneExt) = 0
            .ColumnStyle(ngWorkPhoneExt) = 256
            .ColumnWidth(ngOriginalIndex) = 0
            .ColumnStyle(ngOriginalIndex) = 256

            ' The header text is set, but width 0 keeps the column out of view.
            .ColumnWidth(ngColEntChart) = 0
            .ColumnText(ngColEntChart) = "enterprise_chart_ind"
            .ColumnStyle(ngColEntChart) = 256


            ' The header and horizontal extent are rebuilt only after every column setting is in
            ' place.
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
            .ProductID = CStr(gcSecurity.ProductID)

            ' Passes the form's Name to apply the user's column order. It runs last, so it works
            ' on the finished column set.
            .CustomReorderColumns(Name) 'Phase 3 Optional columns for patient lists by user

        End With

        ' Help banner that explains the choices offered by the buttons.
        With ctlHelpResolve
            .Mode = 1
            .HelpText = "Please select a match from the following list. Click 'No Matches' if there is not a match. Click 'Ignore' if you wish to continue to the next screen without performing a match. "
            .Go()
        End With
        Return

    End Sub
    ''' <summary>
    ''' Loads images for the header picture, the sort pictures, the folder picture and the three
    ''' buttons, then builds the window icon from the lookup image. If an error occurs, it is
    ''' reported and the rest of the routine is skipped.
    ''' </summary>
    Private Sub FormUseObjects()

        On Error GoTo L1

        With gcMisc

            Call Images.MITAREXImages.SetupImage(imgLookup, "INTERFACES")

            Call Images.MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
            Call Images.MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")
            Call Images.MITAREXImages.SetupImage(pFolder, "LISTINTERNETSENT")


            Call Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
            Call Images.MITAREXImages.SetupCommandButton(cmdNoMatch, "")
            Call Images.MITAREXImages.SetupCommandButton(cmdIgnore, "")
        End With

        ' Icon.FromHandle does not take ownership of the unmanaged handle that GetHicon creates.
        ' The clone is an independent icon, so the handle can be destroyed right away without
        ' invalidating Me.Icon.
        Dim hIcon As IntPtr = CType(imgLookup.Image, Bitmap).GetHicon
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

L0:
        Exit Sub
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "FormUseObjects")
        Resume L0
    End Sub

    ''' <summary>
    ''' Shows the form modally and returns once it closes; Status then holds the outcome. Closing
    ''' through the window's close box leaves Status at its initial 0, the same as Cancel.
    ''' </summary>
    Public Sub Go()

        On Error GoTo L1

        Me.ShowDialog()
L0:
        Exit Sub
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GoExit")
        Resume L0
    End Sub


    Private Sub SetTabOrder()

        cmdCancel.TabIndex = 0

        cmdIgnore.TabIndex = 0
        cmdNoMatch.TabIndex = 0

        lstListing.TabIndex = 0

    End Sub


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        miStatus = 0
        Me.Close()
    End Sub

    ''' <summary>
    ''' Gives Status 3, the same outcome as Ignore. It has no Handles clause, so it runs only when
    ''' called.
    ''' </summary>
    Private Sub cmdDoNothing_Click()
        miStatus = 3
        Me.Close()
    End Sub

    ''' <summary>
    ''' Load sequence: form defaults, tab order, centring, columns, images, then the search.
    ''' FindItems writes rows into the columns that SetupListBoxes defines, and CenterForm reads the
    ''' Cancel button's position.
    ''' </summary>
    Private Sub frmEMPIPersonLookup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo L1
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        gcMisc.SetFormDefaults(Me, True)

        ' In "P" trusted-link mode the form is asked to close, but the rest of this handler still
        ' runs. FindItems skips the search in that mode.
        If gcEMPI.TrustedLinkInd = "P" Then
            Me.Close()
        End If

        Call SetTabOrder()

        ' mbLoading covers the load steps and is cleared after FindItems.
        mbLoading = True

        Call CenterForm()

        Call SetupListBoxes()

        Call FormUseObjects()

        'TFS 3735
        Call FindItems()

        mbLoading = False

        System.Windows.Forms.Cursor.Current = Cursors.Default

L0:
        Exit Sub
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "FormLoad")
        Resume L0
    End Sub

    ''' <summary>
    ''' Drops references to the list, images and transaction objects, and closes the advanced search
    ''' form if it is loaded.
    ''' </summary>
    Private Sub frmEMPIPersonLookup_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        moTrans = Nothing
        mclstListing = Nothing

        If FormLoaded("frmAdvancedSearch") Then mfrmAdvancedSearch.Close()

        pSortAsc = Nothing
        pSortDesc = Nothing
        pPractice = Nothing
        pEarth = Nothing
        pFolder = Nothing
        pEntChart = Nothing

        mcTrans = Nothing

    End Sub

    ''' <summary>
    ''' Handles header and cell clicks. Outside patient-sync mode only area type 6 continues, and
    ''' only the left button (1) acts. If a sortable header's picture is pSortAsc, the list is
    ''' sorted with flag 1 and the header shows pSortDesc. Otherwise the previously sorted header's
    ''' picture is cleared, the list is sorted with flag 0, and the header shows pSortAsc. For
    ''' example, clicking Name three times sorts it with flags 0, 1, 0.
    ''' </summary>
    Private Sub lstListing_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemClick
        If mclstListing.ListCount = 0 Then Exit Sub

        If meSearchMode <> SearchMode.ngSearchPatientSync Then
            If AreaType <> 6 Then
                GoTo L0
            End If
        End If

        If Button <> 1 Then GoTo L0

        Select Case ColNum

            ' The check toggle needs area type 5. Outside patient-sync mode only area 6 reaches
            ' this point, so the toggle never fires there.
            Case ngColImage

                If AreaType = 5 And Button = 1 Then
                    mclstListing.Checked(Index) = Not mclstListing.Checked(Index)
                End If

            ' Birth date sorts on the hidden raw-date column, so the formatted text does not
            ' decide the order.
            Case ngColBirthDate

                With mclstListing
                    If .ColumnPicture(ColNum) IsNot Nothing AndAlso .ColumnPicture(ColNum).Equals(pSortAsc) = True Then
                        If ColNum <> ngColBirthDate Then
                            .SortDependents(-1, ColNum, 1, False, "")
                        Else
                            .SortDependents(-1, ngColBirthDateUnformatted, 1, False, "")
                        End If
                        .ColumnPicture(ColNum) = pSortDesc
                    Else
                        .ColumnPicture(miSortCol) = Nothing
                        If ColNum <> ngColBirthDate Then
                            .SortDependents(-1, ColNum, 0, False, "")
                        Else
                            .SortDependents(-1, ngColBirthDateUnformatted, 0, False, "")
                        End If
                        .ColumnPicture(ColNum) = pSortAsc
                        miSortCol = ColNum
                    End If
                End With

            ' Doc # sorts on its hidden sorted copy.
            Case ngColICSDocNbr

                With mclstListing
                    If .ColumnPicture(ColNum) IsNot Nothing AndAlso .ColumnPicture(ColNum).Equals(pSortAsc) = True Then
                        If ColNum <> ngColICSDocNbr Then
                            .SortDependents(-1, ColNum, 1, False, "")
                        Else
                            .SortDependents(-1, ngColICSDocNbrSorted, 1, False, "")
                        End If
                        .ColumnPicture(ColNum) = pSortDesc
                    Else
                        .ColumnPicture(miSortCol) = Nothing
                        If ColNum <> ngColICSDocNbr Then
                            .SortDependents(-1, ColNum, 0, False, "")
                        Else
                            .SortDependents(-1, ngColICSDocNbrSorted, 0, False, "")
                        End If
                        .ColumnPicture(ColNum) = pSortAsc
                        miSortCol = ColNum
                    End If
                End With

            ' These two columns sort on their hidden sort-key columns.
            Case ngColPersonNbr, ngColMedRec

                With mclstListing
                    If .ColumnPicture(ColNum) IsNot Nothing AndAlso .ColumnPicture(ColNum).Equals(pSortAsc) = True Then
                        Select Case ColNum
                            Case ngColPersonNbr
                                .SortDependents(-1, ngColPersonNbrSort, 1, False, "")
                            Case ngColMedRec
                                .SortDependents(-1, ngColMedRecSort, 1, False, "")
                        End Select
                        .ColumnPicture(ColNum) = pSortDesc
                    Else
                        .ColumnPicture(miSortCol) = Nothing
                        Select Case ColNum
                            Case ngColPersonNbr
                                .SortDependents(-1, ngColPersonNbrSort, 0, False, "")
                            Case ngColMedRec
                                .SortDependents(-1, ngColMedRecSort, 0, False, "")
                        End Select
                        .ColumnPicture(ColNum) = pSortAsc
                    End If
                End With
                miSortCol = ColNum

            ' Cases are tested in order, so Birth Dt, Doc #, Person Nbr and Med Rec are caught
            ' above. Any other column from Name (4) upward sorts on itself, and columns 1 to 3 do
            ' nothing.
            Case Is >= ngColFullName

                With mclstListing
                    If .ColumnPicture(ColNum) IsNot Nothing AndAlso .ColumnPicture(ColNum).Equals(pSortAsc) = True Then
                        .SortDependents(-1, ColNum, 1, False, "")
                        .ColumnPicture(ColNum) = pSortDesc
                    Else
                        .ColumnPicture(miSortCol) = Nothing
                        .SortDependents(-1, ColNum, 0, False, "")
                        .ColumnPicture(ColNum) = pSortAsc
                    End If
                    miSortCol = ColNum
                End With

        End Select
L0:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Only a left double-click in area type 5 selects the row.
    ''' </summary>
    Private Sub lstListing_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemDblClick
        If AreaType <> 5 Then Exit Sub

        If Button <> 1 Then GoTo L0

        SelectItem()
L0:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Enter's key code is set to 0 before control returns to the list, and the press is remembered
    ''' for KeyUp.
    ''' </summary>
    Private Sub lstListing_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstListing.KeyDownEvent
        If KeyCode = System.Windows.Forms.Keys.Enter Then
            KeyCode = 0
            mbKeyDown = True
        Else
            mbKeyDown = False
        End If
    End Sub

    ''' <summary>
    ''' Selects only when the Enter release follows an Enter press seen on this list, so a stray
    ''' release is ignored. The flag resets after every key-up.
    ''' </summary>
    Private Sub lstListing_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstListing.KeyUpEvent
        If KeyCode = System.Windows.Forms.Keys.Enter And mbKeyDown = True Then
            SelectItem()
        End If
        mbKeyDown = False
    End Sub


    ''' <summary>
    ''' Clears the list and adds one row per gcEMPI result, from 1 to Count, each keyed by its row
    ''' position. The name reads "Last, First Middle", e.g. "Smith, Ann M". The routine also stores
    ''' the raw birth date, the MRN sort key, the external ID twice, and the 1-based result index in
    ''' two hidden columns. If an error occurs, the loop stops, the error is reported, and rows
    ''' already added stay in the list.
    ''' </summary>
    Private Sub ListExternalMPIResults()
        On Error GoTo L1
        Dim lElement As Long

        Dim i As Integer
        mclstListing.Clear()

        With gcEMPI
            For i = 1 To .Count
                lElement = lstListing.ListCount
                lstListing.AddTreeItem(CStr(lElement), 0, 0)

                ' Every row gets the current gcPerson's ID, not a value taken from the result.
                lstListing.List(lElement, ngColPersonID) = gcPerson.PersonID

                'Full name
                lstListing.List(lElement, ngColFullName) = .ReturnLastName(CShort(i)) & ", " & .ReturnFirstName(CShort(i)) & " " & .ReturnMiddleName(CShort(i))

                'Full address
                lstListing.List(lElement, ngColAddress) = .ReturnAddress1(CShort(i)) & " " & .ReturnAddress2(CShort(i)) & " " & .ReturnCity(CShort(i)) & ", " & .ReturnState(CShort(i)) & " " & .ReturnZip(CShort(i))

                lstListing.List(lElement, ngColSex) = .ReturnGender(CShort(i))
                ' The displayed date uses DBFormat format 13. The next column keeps the raw value
                ' that birth-date sorting uses.
                lstListing.List(lElement, ngColBirthDate) = gcODBC.DBFormat(.ReturnDOB(CShort(i)), CType(13, TransTypeFormat), True)
                lstListing.List(lElement, ngColBirthDateUnformatted) = .ReturnDOB(CShort(i))
                lstListing.List(lElement, ngColSSN) = .ReturnSSN(CShort(i))
                lstListing.List(lElement, ngColPhoneNumber) = .ReturnHomePhone(CShort(i))
                lstListing.List(lElement, ngColMedRec) = .ReturnMRN(CShort(i))
                ' The MRN is copied into its hidden sort column as well.
                lstListing.List(lElement, ngColMedRecSort) = .ReturnMRN(CShort(i))
                lstListing.List(lElement, ngColExternalID) = .ReturnExternalID(CShort(i))
                lstListing.List(lElement, ngColEMPIIndex) = i

                lstListing.List(lElement, ngColEMPIConfidence) = .ReturnConfidence(CShort(i))
                lstListing.List(lElement, ngColFirstName) = .ReturnFirstName(CShort(i))
                lstListing.List(lElement, ngColLastName) = .ReturnLastName(CShort(i))
                lstListing.List(lElement, ngColMiddleName) = .ReturnMiddleName(CShort(i))
                lstListing.List(lElement, ngColAddress1) = .ReturnAddress1(CShort(i))
                lstListing.List(lElement, ngColAddress2) = .ReturnAddress2(CShort(i))
                lstListing.List(lElement, ngColCity) = .ReturnCity(CShort(i))
                lstListing.List(lElement, ngColState) = .ReturnState(CShort(i))
                lstListing.List(lElement, ngColZip) = .ReturnZip(CShort(i))
                lstListing.List(lElement, ngWorkPhone) = .ReturnWorkPhoneExt(CShort(i))
                lstListing.List(lElement, ngExternalId) = .ReturnExternalID(CShort(i))
                lstListing.List(lElement, ngHomePhone) = .ReturnHomePhone(CShort(i))
                ' This overwrites the extension written to this column a few lines above, so
                ' ngWorkPhone ends up holding the work phone.
                lstListing.List(lElement, ngWorkPhone) = .ReturnWorkPhone(CShort(i))
                lstListing.List(lElement, ngWorkPhoneExt) = .ReturnWorkPhoneExt(CShort(i))
                ' The 1-based gcEMPI position. SelectItem reads it back, and it stays correct
                ' after any sort because it moves with the row.
                lstListing.List(lElement, ngOriginalIndex) = i
            Next i
        End With
L0:
        Exit Sub
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ListExternalMPIResults")
        Resume L0
    End Sub

    Private Sub cmdIgnore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIgnore.Click
        miStatus = 3
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns the integer outcome as a string through implicit conversion under Option Strict Off,
    ''' e.g. "1" after a selection.
    ''' </summary>
    Public ReadOnly Property Status() As String
        Get
            Return miStatus
        End Get
    End Property

    ''' <summary>
    ''' Gives Status 2, meaning none of the listed candidates matched.
    ''' </summary>
    Private Sub cmdNoMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNoMatch.Click
        miStatus = 2
        Me.Close()


    End Sub


End Class
