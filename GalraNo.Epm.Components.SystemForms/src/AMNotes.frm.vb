' Runs a modal note dialog whose behaviour is chosen by meMode: chart, encounter, account, alert,
' history, charge and the ICS document or page note kinds. The public entry functions reset or
' check some identifier fields, show the form modally and return whatever miReturn holds when it
' closes. MMFormUseObjects styles the buttons and picks the chart image and window icon by mode,
' ValidateData checks the subject and note boxes, and the quick-note combo copies text into the
' subject or note. cmdPrint_Click looks up a heading in the database by mode, cuts the note into
' pages with GetPages and sends each page as its own print job. During printing msHeaderText is
' extended and then put back.
#Region "Imports"

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.UI
Imports TextBox = System.Windows.Forms.TextBox
Imports VB = Microsoft.VisualBasic
#End Region

Partial Friend Class frmAMNotes
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Member Variables"

    'Note: The doc_id and signature variables were added for WC 65654

#End Region

#Region "Component Members"

    ''' <summary>
    ''' Declared WithEvents so handlers can bind to it; SetTabOrder includes it in the tab sequence.
    ''' </summary>
    Public WithEvents chkSeal As System.Windows.Forms.CheckBox

#End Region

#Region "Private Functions & Procedures"

    ''' <summary>
    ''' Sets up the command buttons, then the chart image by mode, and builds the window icon from
    ''' that image.
    ''' </summary>
    Private Sub MMFormUseObjects()
        ' implement IMM Standards.
        ' Check to see if the module is using the control.
        ' VB Controls
        MITAREXImages.SetupCommandButton(cmdOK, "")
        ' An empty second argument is passed for the plain buttons, while the two text-insert
        ' buttons get "LEFT".
        MITAREXImages.SetupCommandButton(cmdDelete, "")
        MITAREXImages.SetupCommandButton(cmdCancel, "")
        MITAREXImages.SetupCommandButton(cmdPutTextHere0, "LEFT")
        MITAREXImages.SetupCommandButton(cmdPutTextHere1, "LEFT")
        ' Alert modes (open or new) share one image and history has its own; every other mode,
        ' including charge and ICS notes, falls to the notes image.
        Select Case meMode
            Case SystemFormsNoteMode.ngSysFormOpenAlert, _
                 SystemFormsNoteMode.ngSysFormNewAlert
                MITAREXImages.SetupImage(imgChart, "ALERT")
            Case SystemFormsNoteMode.ngSysFormHistory
                MITAREXImages.SetupImage(imgChart, "HISTORY")
            Case Else
                MITAREXImages.SetupImage(imgChart, "NOTES")
        End Select
        ' Lets the quick-note list show up to 20 entries before it scrolls.
        cboUserNote.MaxDropDownLines = 20

        ' The image set just above must be a Bitmap or DirectCast throws. GetHicon creates an
        ' unmanaged icon handle that the caller owns.
        Dim hIcon As IntPtr = DirectCast(imgChart.Image, Bitmap).GetHicon
        Using oTempIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            ' Icon.FromHandle does not take ownership of the handle, so the icon is cloned before
            ' the handle is destroyed below; without the clone the form would hold an icon over a
            ' freed handle.
            Me.Icon = DirectCast(oTempIcon.Clone(), System.Drawing.Icon)
        End Using
        ' Frees the handle from GetHicon; skipping this leaks one GDI icon each time the form is
        ' set up.
        DestroyIcon(hIcon)
    End Sub

    ''' <summary>
    ''' Win32 call that releases an icon handle, used only to free the handle made by GetHicon.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Returns True when any security group joined to the user has the name "administrators",
    ''' compared without regard to case. Zero rows or no match leaves the function at its Boolean
    ''' default of False.
    ''' </summary>
    Private Function checkIfAdminUser(ByVal userId As String) As Boolean
        Dim MsRS As MITAREXTransType = New MITAREXTransType
        Dim asData(,) As String
        Dim rows, iCount As Integer
        Dim IRetCode As Short
        Dim ISRecCount As Short

        'Populate a client object
        With MsRS

            .Init()
            .Trans = "select"
            .Table = "user_group_xref ug inner join security_groups sg"
            .Table = .Table & " on ug.group_id=sg.group_id"
            .Columns = "user_id,group_name"
            ' Single quotes in the id are doubled so the value stays inside the quoted literal.
            .Where = "where ug.user_id='" & Replace(userId, "'", "''") & "' "

            'Save the number
            IRetCode = mcMisc.Process(mcODBC.DBLoadArray(MsRS, asData, ISRecCount, rows, Nothing))

            ' asData is read with the column first and the row second, both counted from 1, so
            ' asData(2, iCount) is group_name for row iCount.
            If rows > 0 Then
                For iCount = 1 To rows
                    If asData(2, iCount).ToLower = "administrators" Then
                        checkIfAdminUser = True
                        ' Leaves as soon as a match is found; the rest of the rows are not read.
                        MsRS = Nothing
                        Exit Function
                    End If
                Next
                checkIfAdminUser = False
            End If
        End With

        'Empty the memory
        MsRS = Nothing
    End Function


    ''' <summary>
    ''' Returns True straight away for charge notes without calling ValidateForm, so bFlag is left
    ''' as the caller passed it in that mode.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        ' The arrays are read from index 1, so element 0 stays empty; each control sits at the
        ' same index as its label.
        Dim vDataControls(2) As Object
        Dim vLabels(2) As Object

        If meMode = SystemFormsNoteMode.ngSysFormChargeNote Then
            'This is working because invert_bit has been set to 1
            'so that it is processed as a True
            Return True
        End If
        'Load up the array of object names
        vDataControls(1) = txtSubjectBox
        ' Alert modes do not put the note box in slot 2, but its label is still placed in
        ' vLabels(2).
        If meMode <> SystemFormsNoteMode.ngSysFormOpenAlert _
                AndAlso meMode <> SystemFormsNoteMode.ngSysFormNewAlert Then vDataControls(2) = txtNoteEntry

        'Load up the array of label names
        vLabels(1) = lblInfo12
        ' Both labels are always loaded, whatever the mode.
        vLabels(2) = lblInfo13

        'Issue the call to validate
        ValidateData = mcMisc.ValidateForm(vDataControls, vLabels, bFlag)
        ' Clears the arrays after the result is taken so they no longer point at the form's
        ' controls.
        System.Array.Clear(vDataControls, 0, vDataControls.Length)
        System.Array.Clear(vLabels, 0, vLabels.Length)
    End Function

    ''' <summary>
    ''' Picking a quick note shows the two buttons that copy it into the subject or the note body.
    ''' </summary>
    Private Sub cboUserNote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboUserNote.ClickEvent
        mcEventSettings.UseObject(cboUserNote, EventAction.ngEAClickCombo, Nothing)
        cmdPutTextHere0.Visible = True
        cmdPutTextHere1.Visible = True

    End Sub
    ''' <summary>
    ''' A change to the text is handled the same way as a click, so typed text also shows the insert
    ''' buttons.
    ''' </summary>
    Private Sub cboUserNote_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboUserNote.Change
        cboUserNote_ClickEvent(cboUserNote, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' On focus every list item is unselected, so each visit starts with nothing picked.
    ''' </summary>
    Private Sub cboUserNote_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboUserNote.Enter

        Dim i As Short

        For i = 0 To cboUserNote.ListCount - 1
            cboUserNote.ListItems.Item(i).Selected = False
        Next

    End Sub
    ''' <summary>
    ''' iIndex 0 puts the chosen quick note in the subject; any other value adds it to the note
    ''' body. With no text in the combo nothing changes.
    ''' </summary>
    Private Sub FillUserNoteText(ByVal iIndex As Short)


        Dim sSubject As String = String.Empty

        'Check to see if there has been a selection
        If Not String.IsNullOrEmpty(cboUserNote.Text) Then
            'Extract the subject
            'WC30292 (Used maxcharacter property of subject box)
            sSubject = Mid(cboUserNote.Text, 1, txtSubjectBox.MaxCharacters)

            'Determine which button was pressed
            If iIndex = 0 Then
                ' Cut to txtSubjectBox.MaxCharacters characters, so a 60-character quick note with
                ' a 50-character limit keeps its first 50.
                txtSubjectBox.Text = sSubject
            Else
                'See if there is any text in the notes box
                If Not String.IsNullOrEmpty(txtNoteEntry.Text) Then
                    'Add an extra CR/LF if needed
                    txtNoteEntry.Text = txtNoteEntry.Text + vbCrLf + cboUserNote.Text
                Else
                    'Just add the text
                    If Not String.IsNullOrEmpty(cboUserNote.Text) Then txtNoteEntry.Text = cboUserNote.Text
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Cuts the trimmed note into pages at line breaks, starting a new page after 35 breaks or once
    ''' a page passes 4500 characters. A note with no CR/LF, including an empty one, gives one page
    ''' holding all of it.
    ''' </summary>
    Private Function GetPages(ByVal text As String) As List(Of String)
        Dim oListOfPages As New List(Of String)
        Dim sList As String = ""
        Dim iPageCount As Integer = 0
        Dim iPosition As Integer = 0

        'trim the text (added for TFS #3735)
        text = text.Trim

        ' IndexOf returns -1 when no CR/LF is found, so the whole text becomes a single page.
        If text.IndexOf(vbCrLf) < 0 Then
            oListOfPages.Add(text)
        Else
            While (text.IndexOf(vbCrLf) >= 0)
                ' The cut falls just after the CR, so the LF begins the rest of the text. For "a"
                ' CR LF "b": the index is 1, the cut is at 2, sList is "a" CR and text is LF "b".
                ' Joined again, the pieces give back the original characters.
                iPosition = text.IndexOf(vbCrLf) + 1
                sList = sList & text.Substring(0, iPosition)
                text = text.Substring(iPosition, text.Length - iPosition)
                ' Counts line breaks taken into the current page.
                iPageCount += 1

                'jira ngpm-2783.  This has to be changed
                'because if we have a large space between quicknotes (e.g. signature or a partial line then
                'page breaks automatically
                If sList.Length > 4500 Then
                    ' Going over 4500 characters forces the count to the 35 limit, so the page is
                    ' flushed below no matter how many lines it holds.
                    iPageCount = 35
                End If

                ' Flushes the page and resets the buffer and the counter for the next one.
                If iPageCount = 35 Then
                    oListOfPages.Add(sList)
                    sList = ""
                    iPageCount = 0
                End If

            End While

            ' Appends what is left in the buffer plus the text after the last break as the final
            ' page; ICS modes always add this page.
            If iPageCount <> 0 OrElse text.Length > 0 OrElse (meMode = SystemFormsNoteMode.ngSysFormNewICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormNewICSPageNote) OrElse (meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormOpenICSPageNote) Then oListOfPages.Add(sList + text)
        End If

        ' Every path adds at least one page, so callers get a list that is not empty.
        Return oListOfPages
    End Function

    ''' <summary>
    ''' Prints the note with a mode-dependent heading, a table of author, date and subject details,
    ''' and the body. Each page from GetPages is started, printed and discarded as a separate
    ''' document.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click

        Dim sDataControl, sDataLabel As String
        Dim lIndex As Integer
        Dim MsRS As MITAREXTransType = New MITAREXTransType
        Dim asData(,) As String
        Dim rows As Integer
        Dim iReturn As Short
        Dim oDoc As New PrintDocument()
        Dim sChar, sSubject, lSubject, sLastUse, sLastUseDate As String
        Dim ISRecCount, linetoprint As Short
        Dim sHeader As String = ""
        Dim oListOfPages As List(Of String)

        'TFS 13568 - Save the header text before the user-defined text is appended
        Dim sSectionHeaderText As String = String.Empty

        'Populate section header text variable 
        sSectionHeaderText = msHeaderText

        'TFS 17885
        Cursor.Current = Cursors.WaitCursor

        'WC 65654
        asData = Nothing

        ' Used as the row separator in the header table, set apart from the "|" that divides
        ' cells.
        sChar = Chr(230)

        sSubject = txtSubjectBox.Text
        ' Takes the first 10 characters of lblInfo4 as a date, formats it as a long date and adds
        ' the time from lblInfo5.
        sLastUseDate = CStr(VB6.Format(VB.Left(lblInfo4.Text, 10), "LONG DATE") & VB.Space(1) & VB6.Format(lblInfo5.Text, "h:nn AM/PM"))
        sDataControl = lblInfo9.Text
        sDataLabel = CStr(VB6.Format(VB.Left(lblInfo10.Text, 10), "LONG DATE") & VB.Space(1) & VB6.Format(lblInfo11.Text, "h:nn AM/PM"))
        sLastUse = lblInfo3.Text
        lSubject = txtNoteEntry.Text

        ' For account notes the guarantor is looked up first, and the query is then rebuilt for a
        ' person or an employer name according to guar_type.
        If meMode = SystemFormsNoteMode.ngSysFormOpenAccountNote Or meMode = SystemFormsNoteMode.ngSysFormNewAccountNote Then
            With MsRS
                .Init()
                .Trans = "select"
                .Table = "accounts"
                .Columns = "guar_id, guar_type"
                .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and acct_id = '" & Replace(msSourceID, "'", "''") & "'"
            End With

            ' This first load only reads the guarantor id and type; the name query is run later.
            iReturn = mcMisc.Process(mcODBC.DBLoadArray(MsRS, asData, ISRecCount, rows, Nothing))

            ' If no account row comes back, MsRS still holds the accounts query, and the later
            ' load runs it again.
            If rows > 0 Then
                ' Type "P" reads last and first name from person; any other type reads the single
                ' name column from employer_mstr.
                If asData(2, 1) = "P" Then
                    'Clear MSRS
                    With MsRS
                        .Init()
                        .Trans = "select"
                        .Table = "person"
                        .Columns = "last_name, first_name"
                        .Where = "where person_id = '" & Replace(asData(1, 1), "'", "''") & "'"
                    End With
                Else
                    'Clear MSRS
                    With MsRS
                        .Init()
                        .Trans = "select"
                        .Table = "employer_mstr"
                        .Columns = "name"
                        .Where = "where employer_id = '" & Replace(asData(1, 1), "'", "''") & "'"
                    End With
                End If
            End If
        ElseIf meMode = SystemFormsNoteMode.ngSysFormOpenEncounterNote OrElse meMode = SystemFormsNoteMode.ngSysFormNewEncounterNote Then
            ' Reads patient name and encounter number in one query; the comma join is limited by
            ' the matching person_id.
            With MsRS
                .Init()
                .Trans = "select"
                .Table = "person p, patient_encounter pe"
                .Columns = "p.last_name, p.first_name, pe.enc_nbr"
                .Where = "where p.person_id = '" & Replace(msPersonID, "'", "''") & "' and p.person_id = pe.person_id and pe.enc_id = '" & Replace(msEncounterID, "'", "''") & "'"
            End With
        Else

            ' ICS modes build no query, so asData stays Nothing and rows keeps its starting value
            ' of 0.
            If (meMode = SystemFormsNoteMode.ngSysFormNewICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormNewICSPageNote) OrElse (meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormOpenICSPageNote) Then
                'Do nothing
            Else
                'Clear MSRS
                With MsRS
                    ' All other modes, chart notes among them, read the patient's last and first
                    ' name.
                    .Init()
                    .Trans = "select"
                    .Table = "person"
                    .Columns = "last_name, first_name"
                    .Where = "where person_id = '" & Replace(msPersonID, "'", "''") & "'"
                End With
            End If
        End If

        ' ICS modes skip the database load here; every other mode runs the query MsRS was given
        ' above.
        If meMode = SystemFormsNoteMode.ngSysFormNewICSDocNote Or meMode = SystemFormsNoteMode.ngSysFormNewICSPageNote Or meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote Or meMode = SystemFormsNoteMode.ngSysFormOpenICSPageNote Then
            'We already did this
        Else
            ' rows and ISRecCount from this load decide which heading is printed.
            iReturn = mcMisc.Process(mcODBC.DBLoadArray(MsRS, asData, ISRecCount, rows, Nothing))
        End If

        'TFS 10149
        If meMode <> SystemFormsNoteMode.ngSysFormOpenICSDocNote And meMode <> SystemFormsNoteMode.ngSysFormOpenICSPageNote Then 'Printing Progress Control
            'Initiate the printing manager.
            ActivePrinter.SetupDocumentForPrinter(0, ActivePrinter.StandardDocumentGuid)

            'TFS 16087
            oDoc = ActivePrinter.ActivePrintDocument
        End If
        ' The print settings below are copied from oDoc. For open ICS notes oDoc is still the new
        ' PrintDocument, so the default printer's settings apply.
        With vsPrinter
            .AbortCaption = "Printing " + mcMisc.MessageBoxTitle + " Report"
            .Orientation = GalraNo.Epm.Components.Printer.MITAREXPrintControl.OrientationSettings.orPortrait
            .Device = oDoc.DefaultPageSettings.PrinterSettings.PrinterName
            .PaperBin = oDoc.DefaultPageSettings.PaperSource.RawKind

            ' A copy count of 0 is raised to 1 before it is passed to the print control.
            If oDoc.DefaultPageSettings.PrinterSettings.Copies = 0 Then
                oDoc.DefaultPageSettings.PrinterSettings.Copies = 1
            End If
            .Copies = oDoc.DefaultPageSettings.PrinterSettings.Copies
            'TFS 11895-Add multi page to handle iex as well.
            oListOfPages = GetPages(lSubject)

            ' Each page starts its own document with the same margins and fonts, and each is
            ' printed and killed before the next.
            For lIndex = 0 To oListOfPages.Count - 1
                .StartDoc()
                .MarginTop = 110
                .MarginLeft = 110
                ' Sets the bottom and right margins as distances from the top and left edges,
                ' keeping a 110-unit border all round.
                .MarginBottom = .PageHeight - .MarginTop
                .MarginRight = .PageWidth - .MarginLeft
                .Font = VB6.FontChangeBold(.Font, True)
                .Font = VB6.FontChangeName(.Font, "MS Sans Serif")
                .Font = VB6.FontChangeSize(.Font, 13)
                .CurrentX = 67
                .Font = VB6.FontChangeSize(.Font, 10)
                .CurrentY = 107
                .TableBorder = GalraNo.Epm.Components.Printer.MITAREXPrintControl.TableBorderSettings.tbNone
                .TableSep = "|" + sChar
                .TextWrap = True
                'TFS 10389
                If rows = 1 Then
                    Select Case meMode
                        Case SystemFormsNoteMode.ngSysFormOpenChartNote, SystemFormsNoteMode.ngSysFormNewChartNote
                            .Text = "Chart Note for " + Trim(asData(1, 1)) + ", " + Trim(asData(2, 1)) + vbCrLf
                            'TFS 17884
                        Case SystemFormsNoteMode.ngSysFormOpenEncounterNote, SystemFormsNoteMode.ngSysFormNewEncounterNote
                            .Text = "Patient Note for " + Trim(asData(1, 1)) + ", " + Trim(asData(2, 1)) + " (Encounter: " + Trim(asData(3, 1)) + ")" + vbCrLf + vbCrLf
                        Case SystemFormsNoteMode.ngSysFormOpenAccountNote, SystemFormsNoteMode.ngSysFormNewAccountNote
                            ' ISRecCount 2 goes with the two-column person lookup and 1 with the
                            ' one-column employer name; any other value prints no heading.
                            If ISRecCount = 2 Then
                                .Text = "Account Note for " + Trim(asData(1, 1)) + ", " + Trim(asData(2, 1)) + vbCrLf
                            ElseIf ISRecCount = 1 Then
                                .Text = "Account Note for " + Trim(asData(1, 1)) + vbCrLf
                            Else
                                .Text = String.Empty
                            End If
                    End Select
                ElseIf (meMode = SystemFormsNoteMode.ngSysFormNewICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormNewICSPageNote) OrElse (meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormOpenICSPageNote) Then
                    ' User-defined text is appended to msHeaderText once, on the first page, and
                    ' the later pages reuse the extended header.
                    If lIndex = 0 Then
                        msHeaderText += msUserDefinedText
                    End If
                    .Text = msHeaderText
                Else
                    .Text = "Quicknote" + vbCrLf
                End If


                ' Non-ICS notes print the details table only on the first page; ICS notes repeat
                ' it on every page.
                If lIndex = 0 OrElse (meMode = SystemFormsNoteMode.ngSysFormNewICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormNewICSPageNote) OrElse (meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormOpenICSPageNote) Then
                    ' Builds the table as a column-format prefix followed by five label/value
                    ' rows, with cells split by "|" and rows ended by sChar.
                    sHeader = "<" + CStr(136.66666666666666) + "|<" + CStr(CDbl(500)) + sChar + "Modified By:|" + sDataControl + sChar + "Modified Date:|" + sDataLabel + sChar + "Created By: |" + sLastUse + sChar + "Created Date:|" + sLastUseDate + sChar + "Subject:|" + sSubject + sChar
                    .Font = VB6.FontChangeBold(.Font, False)
                    .CurrentX = 113
                    'TFS 17244 - One more adjustment to TFS 13568 - this wasn't the proper way to handle this.
                    If (meMode = SystemFormsNoteMode.ngSysFormNewICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormNewICSPageNote) OrElse (meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormOpenICSPageNote) Then
                        ' For ICS headers the cursor moves down one line per piece after the
                        ' first: a header split into 4 pieces moves it 3 × (font height + 2).
                        linetoprint = CShort(msHeaderText.Split(vbCrLf).Length - 1)
                        .CurrentY = (.CurrentY + ((.Font.Height + 2) * linetoprint))
                    Else
                        .CurrentY = (.CurrentY + Me.Font.Height + 2)
                    End If
                    .Table = sHeader
                End If

                .PenWidth = 3
                .PenColor = Color.Black
                .PenStyle = 3
                ' Draws a vertical rule at x 63 from the heading's top down to the current print
                ' position.
                .DrawLine(63, 107, 63, .CurrentY)

                .CurrentX = 113
                .CurrentY = (.CurrentY + Me.Font.Height + 2)

                .IndentLeft = .MarginLeft
                .IndentRight = .MarginLeft


                ' ICS document notes add the user-defined text to every page after a blank line;
                ' ICS page notes print the page text only.
                If meMode = SystemFormsNoteMode.ngSysFormNewICSDocNote OrElse meMode = SystemFormsNoteMode.ngSysFormOpenICSDocNote Then
                    'The quicknotes don't get listed as part of the doc
                    'jira ngpm-2771, removed extra line between usertext and quicknotes
                    .Paragraph = oListOfPages.Item(lIndex) + vbCrLf + vbCrLf + msUserDefinedText

                Else
                    .Paragraph = oListOfPages.Item(lIndex)

                End If
                .EndDoc()
                .PrintDoc(False, 0, 0)
                .KillDoc()
            Next
        End With
        ' Restores the header saved at the start, so the text added for printing does not build up
        ' over repeated prints.
        msHeaderText = sSectionHeaderText
        MsRS = Nothing

        'TFS 17885
        Cursor.Current = Cursors.Default

    End Sub
    ''' <summary>
    ''' Each call passes a control to SetToTopTabIndex. If each call moves its control to the front,
    ''' the final order is the reverse of these calls and begins with txtSubjectBox.
    ''' </summary>
    Private Sub SetTabOrder()

        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cmdPrint)
        SetToTopTabIndex(cmdDelete)
        SetToTopTabIndex(cboPractices)
        SetToTopTabIndex(chkSeal)
        SetToTopTabIndex(cmdPutTextHere1)
        SetToTopTabIndex(txtNoteEntry)
        SetToTopTabIndex(cmdPutTextHere0)
        SetToTopTabIndex(cboUserNote)
        SetToTopTabIndex(mmdtExpirationDate)
        SetToTopTabIndex(txtSubjectBox)

    End Sub

#End Region

#Region "Public Functions & Procedures"

    ''' <summary>
    ''' Only stores the value in msSigEvent; this form reads it back nowhere outside other members.
    ''' </summary>
    Public WriteOnly Property SigEvent() As String
        Set(ByVal value As String)
            msSigEvent = value
        End Set
    End Property
    ''' <summary>
    ''' Only stores the value in msSigEventID.
    ''' </summary>
    Public WriteOnly Property SigEventID() As String
        Set(ByVal value As String)
            msSigEventID = value
        End Set
    End Property

    ''' <summary>
    ''' Clears the creation date, folder and note id so the dialog starts a blank note. The dialog
    ''' is owned by the form active at call time, and the result is miReturn once the dialog closes.
    ''' </summary>
    Public Function NewEncounterNote() As Short


        msCreateDate = String.Empty '1-26-05 - Set Value
        msFolder = String.Empty
        msNoteID = String.Empty

        'defect 73656
        Me.ShowDialog(Form.ActiveForm)

        NewEncounterNote = miReturn

    End Function

    ''' <summary>
    ''' Clears note id and folder but keeps msCreateDate, then shows the dialog modally.
    ''' </summary>
    Public Function OpenEncounterNote() As Short

        msNoteID = String.Empty
        msFolder = String.Empty
        Me.ShowDialog()
        OpenEncounterNote = miReturn

    End Function

    ''' <summary>
    ''' Clears only the creation date before showing the dialog.
    ''' </summary>
    Public Function NewAlert() As Short

        msCreateDate = String.Empty
        Me.ShowDialog()
        NewAlert = miReturn

    End Function

    Public Function NewAccountNote() As Short

        msCreateDate = String.Empty
        Me.ShowDialog()
        NewAccountNote = miReturn

    End Function

    ''' <summary>
    ''' Shows the dialog with whatever identifiers the caller has already set.
    ''' </summary>
    Public Function OpenAlert() As Short

        Me.ShowDialog()
        OpenAlert = miReturn

    End Function

    Public Function OpenAccountNote() As Short

        Me.ShowDialog()
        OpenAccountNote = miReturn

    End Function

    ''' <summary>
    ''' The result starts as 3000 + 6 = 3006 and is returned as-is whenever the parameter check
    ''' fails and the dialog is not shown.
    ''' </summary>
    Public Function NewChartQuickNote() As Short
        Const CNGOERROR_OFFSET As Short = 3000

        NewChartQuickNote = CNGOERROR_OFFSET + 6
        msCreateDate = String.Empty
        msNoteID = String.Empty

        ' With a security object, only the ICS product is checked, needing a document id and
        ' folder; other products pass unchecked. With no security object, a person id and folder
        ' are needed.
        If mcSecurity IsNot Nothing Then
            If mcSecurity.ProductID = GalraNo.Shared.Licensing.License.Product.ngICS Then
                If String.IsNullOrEmpty(msDocID) OrElse String.IsNullOrEmpty(msFolder) Then
                    mcMisc.ShowMessageBox("Cannot create new note.  Invalid parameters were received." + vbCrLf + mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            End If
        Else
            If String.IsNullOrEmpty(msPersonID) OrElse String.IsNullOrEmpty(msFolder) Then
                mcMisc.ShowMessageBox("Cannot create new note.  Invalid parameters were received." + vbCrLf + mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
        End If

        'defect 73656
        Me.ShowDialog()

        NewChartQuickNote = miReturn

    End Function

    ''' <summary>
    ''' Same checks as NewChartQuickNote except that, with no security object, a note id is also
    ''' needed; on failure 3006 is returned.
    ''' </summary>
    Public Function OpenChartQuickNote() As Short

        Const CNGOERROR_OFFSET As Short = 3000

        OpenChartQuickNote = CNGOERROR_OFFSET + 6
        '01/11/04 Changed to support other products
        If mcSecurity IsNot Nothing Then
            If mcSecurity.ProductID = GalraNo.Shared.Licensing.License.Product.ngICS Then
                ' With VB string "=", Nothing and "" compare equal, so both an empty and an unset
                ' value fail this check.
                If msDocID = vbNullString Or msFolder = vbNullString Then
                    mcMisc.ShowMessageBox("Cannot display note.  Invalid parameters were received." + vbCrLf + mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                    Exit Function
                End If
            End If
        Else
            'TFS 8393 - check only person id, folder and note id hane been passed
            If msPersonID = vbNullString Or msFolder = vbNullString Or msNoteID = vbNullString Then
                mcMisc.ShowMessageBox("Cannot display note.  Invalid parameters were received." + vbCrLf + mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                Exit Function
            End If
        End If

        'defect 73656
        Me.ShowDialog()

        OpenChartQuickNote = miReturn

    End Function

    ''' <summary>
    ''' Needs person id, folder and note id whatever the product; if any is empty it shows a message
    ''' and returns 3006 without showing the dialog.
    ''' </summary>
    Public Function OpenMCSNote() As Short

        Const CNGOERROR_OFFSET As Short = 3000

        OpenMCSNote = CNGOERROR_OFFSET + 6

        If msPersonID = vbNullString Or msFolder = vbNullString Or msNoteID = vbNullString Then
            mcMisc.ShowMessageBox("Cannot display note.  Invalid parameters were received." + vbCrLf + mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
        Else
            Me.ShowDialog()
            OpenMCSNote = miReturn
        End If
    End Function
#End Region

End Class
