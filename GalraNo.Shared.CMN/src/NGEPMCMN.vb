' Dialog that records a CMN form for one encounter and one payer: a header (form, certification
' type and date, height, weight, maximum months, signature date, ordering provider) in
' encounter_payer_cmn and one answer per question in encounter_payer_cmn_qa. The caller sets
' EncID, PersonPayerID, PersonID and SelectedInsIndex before the form loads. Load checks the
' shared Common.modCommon objects, fills the pick lists through CSQL("SELECT"), and then shows
' either the saved record or a blank question grid for the chosen form. The grid sprCmnQuestions
' holds question number, question text, answer and a hidden answer-type code in columns 1 to 4,
' and the save, load and cell-validation code all branch on that code. The queries built in this
' class, apart from the one handed to MITAREXWhoWhen, share the mcTrans builder. The flags
' mbLoading, mbDirty and mbUpdate decide whether edits count, whether OK writes anything, and
' whether it inserts or deletes and rewrites.
#Region "Imported Namespaces"

Imports System.Text.RegularExpressions
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.MainApplication
Imports GalraNo.[Shared].ProviderLookup
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region

Public Class NGEPMCMN

#Region "Variable Delcarations"

    Public Shared datepattern As String = "yyyymmdd"

#Region "Class Level Declarations"

    Dim cmp As System.ComponentModel.IContainer
    Dim mcNgCmn1 As New Epm.Components.ListBox.MITAREXListBox
    Dim mcNgCmn2 As New Epm.Components.ListBox.MITAREXListBox
    ''' <summary>
    ''' Query builder shared by all database calls in this class except cmdWhoWhen_Click. Each use
    ''' begins with Init, so a method must read what it needs (mcTrans.Vars or mcTrans.Sql) before
    ''' another method reuses the builder.
    ''' </summary>
    Dim mcTrans As New Epm.Components.Odbc.MITAREXTransType
    Dim macTransTS() As Epm.Components.Odbc.MITAREXTransTSType
    Dim cell As Epm.Components.UI.MITAREXSpread
    ''' <summary>
    ''' Encounter key set by the caller. Together with msPersonPayerId and msPersonId it forms the
    ''' WHERE clause of every read and delete of saved CMN data here.
    ''' </summary>
    Private msEncId As String
    Dim msLocationId As String
    Dim msProviderId As String
    Dim mbFlag As Boolean
    Dim msPersonPayerId As String
    Dim msPersonId As String
    ''' <summary>
    ''' True while Load runs, and briefly while cboIns_Change restores a selection. The text and
    ''' date change handlers skip marking the form dirty while it is set, and
    ''' cboCMNFormnumber_ClickEvent takes its loading branch, which looks for a saved record instead
    ''' of asking to discard edits.
    ''' </summary>
    Dim mbLoading As Boolean
    ''' <summary>
    ''' cmn_id of the selected form, taken from the combo item's key. It is written to both tables
    ''' and decides which questions the grid shows.
    ''' </summary>
    Dim msCMNId As String
    ''' <summary>
    ''' Filled from the cmn_id column when CSQL reads a saved header, and from form_nbr in
    ''' CheckForExistingFormNumber.
    ''' </summary>
    Dim msCmnFormNbr As String
    Dim msSelectedInsIndex As Integer
    ''' <summary>
    ''' Index of the last accepted form selection. It puts the combo back when the user declines a
    ''' form change, and it is -1 until a form has been accepted.
    ''' </summary>
    Dim miCMNFormIndex As Short = -1
    ''' <summary>
    ''' Sim code of the selected form, taken from the third tab-separated part of the combo item
    ''' text and saved to sim_code.
    ''' </summary>
    Dim msCMNfromSIM As String
    Dim asSQLData(,) As String = Nothing
    Dim iNumCols As Short
    Dim lNumRows As Integer
    ''' <summary>
    ''' Set by edits once loading has ended. cmdOK_Click writes only when it is True, and CSQL sets
    ''' it after loading a saved record so that OK rewrites that record.
    ''' </summary>
    Dim mbDirty As Boolean
    ''' <summary>
    ''' True when a saved header was found at load. OK then deletes and reinserts through
    ''' CSQL("UPDATE") instead of inserting.
    ''' </summary>
    Dim mbUpdate As Boolean = False
    ''' <summary>
    ''' Control array for DBTransSingle. In CSQL("SELECT"), slots 1 to 7 hold the controls that
    ''' receive the saved header columns in order, and slot 0 is not filled. The UPDATE path sets
    ''' the array to Nothing after writing.
    ''' </summary>
    Dim moTrans(10) As Object
    Dim asTransTS() As Epm.Components.Odbc.MITAREXTransTSType
    Dim dTtoday As DateTime = DateTime.Now
    ''' <summary>
    ''' Computed once when the instance is created. CSQL compares it as yyyyMMdd text against
    ''' eff_date and exp_date; because the format is fixed-width with the year first, the text sorts
    ''' in the same order as the dates.
    ''' </summary>
    Dim sToday As String = dTtoday.ToString("yyyyMMdd")
    Dim miMode As Short
    Dim certtype(5) As String
    ''' <summary>
    ''' Index 0 is the empty default answer, and indexes 1 to 3 are the Yes, No and N/A choices
    ''' offered in the combo cells. Load fills the array before any grid is built.
    ''' </summary>
    Dim sMultipleAnswerOptions(6) As String
    Dim sGetAnswers(2) As String
    Private mabColumnPreferencesDirty(1) As Boolean
    Private Const ngNumAdjustableListboxes As Short = 1
    Private Const ngIDlCMN As Short = 0
    Private msQuestionNumber As String
    ''' <summary>
    ''' Form and payer keys of the record found at load. UPDATE and cmdClearForm delete by these
    ''' keys when they are set, so a record is removed under its old keys even after the user picks
    ''' another form or payer. An empty value falls back to the current key, because a VB string
    ''' compared with Nothing is equal when it is empty.
    ''' </summary>
    Private msOriginalCMNID As String
    Private msOriginalPersonPayerId As String
    Private mcSearch As MITAREXSearch = New MITAREXSearch(Common.modCommon.gcMisc, Common.modCommon.gcODBC)
#End Region

#End Region

    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '   FORM FUNCTIONS                                                                                                 //
    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////////

#Region "Form Level Functions"
    Public Property EncID() As String
        Get
            Return msEncId
        End Get
        Set(ByVal iEncId As String)
            msEncId = iEncId
        End Set
    End Property

    Public Property ProviderID() As String
        Get
            Return msProviderId
        End Get

        Set(Value As String)
            msProviderId = Value
        End Set
    End Property

    Public Property QuestionNumber() As String
        Get
            Return msQuestionNumber
        End Get

        Set(Value As String)
            msQuestionNumber = Value
        End Set
    End Property

    Public Property PersonPayerID() As String
        Get
            Return msPersonPayerId
        End Get
        Set(ByVal iPersonPayerID As String)
            msPersonPayerId = iPersonPayerID
        End Set
    End Property


    Public WriteOnly Property SelectedInsIndex() As Integer
        Set(ByVal iSelectedIndex As Integer)
            msSelectedInsIndex = iSelectedIndex
        End Set
    End Property

    Public Property PersonID() As String
        Get
            Return msPersonId
        End Get
        Set(ByVal iPersonID As String)
            msPersonId = iPersonID
        End Set
    End Property

    Public Property CMNID() As String
        Get
            Return msCMNId
        End Get
        Set(ByVal value As String)
            msCMNId = value
        End Set
    End Property


    ''' <summary>
    ''' A null value keeps the existing shared connection and creates one only if none exists. A
    ''' non-null value replaces Common.modCommon.gcODBC, which every query in this class and any
    ''' other reader of that global then uses.
    ''' </summary>
    Public WriteOnly Property MMODBC() As Epm.Components.Odbc.NGEPMCDB
        Set(ByVal odbc As Epm.Components.Odbc.NGEPMCDB)
            If odbc Is Nothing Then
                If Common.modCommon.gcODBC Is Nothing Then
                    Common.modCommon.gcODBC = New Epm.Components.Odbc.NGEPMCDB
                End If
            Else
                Common.modCommon.gcODBC = odbc
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rule as MMODBC, for the shared gcMisc: Nothing only fills an empty slot,
    ''' and a value replaces the current one.
    ''' </summary>
    Public WriteOnly Property MMMisc() As Epm.Components.Misc.MITAREXMisc
        Set(ByVal misc As Epm.Components.Misc.MITAREXMisc)
            If misc Is Nothing Then
                If Common.modCommon.gcMisc Is Nothing Then
                    Common.modCommon.gcMisc = New Epm.Components.Misc.MITAREXMisc
                End If
            Else
                Common.modCommon.gcMisc = misc
            End If
        End Set
    End Property

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Handles a pick from the CMN form list. Each item's text is form number, name and sim code
    ''' separated by tabs, and its key is the cmn_id. While loading, a saved record for this form
    ''' number is shown with its answers and its keys are kept as the originals; otherwise a blank
    ''' grid is built. After loading, unsaved edits must be confirmed before the grid is rebuilt.
    ''' </summary>
    Private Sub cboCMNFormnumber_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboCMNFormnumber.ClickEvent

        If cboCMNFormnumber.SelectedIndex >= 0 Then

            Dim key As String = cboCMNFormnumber.SelectedItems(0).Key
            Dim index As Short = cboCMNFormnumber.SelectedIndex
            ' Items built in CSQL split into three parts: form number, name and sim code. Part 0
            ' is matched against saved rows, and part 2 is saved as sim_code.
            Dim forms() As String = cboCMNFormnumber.SelectedItems(0).Text.Split(vbTab)
            Dim frmNum As String = Trim(forms(0))
            ' The previous values are kept so that a declined change can be rolled back without
            ' reloading anything.
            Dim sPrevSIM As String = msCMNfromSIM
            Dim sPrevCMNId As String = msCMNId
            msCMNfromSIM = Trim(forms(2))
            msCMNId = key

            If mbLoading Then
                If Not CheckForExistingFormNumber(frmNum) Then
                    GetNewCMDData()
                Else
                    ' Recording the keys here lets a later save or clear delete the rows loaded
                    ' now, even if the form or payer is changed afterwards.
                    msOriginalCMNID = msCMNId
                    msOriginalPersonPayerId = msPersonPayerId
                    GetExistingAnswers()
                End If
            Else
                If mbDirty Then
                    ' Declining restores the previous keys and selection. miCMNFormIndex is -1
                    ' when no form has been accepted yet, which leaves nothing selected.
                    If Common.modCommon.gcMisc.ShowMessageBox("If you change the CMN form, all data entered on the existing CMN form will be lost. Are you sure you want to change the CMN form?", vbYesNo Or vbExclamation, "") <> vbYes Then
                        msCMNfromSIM = sPrevSIM
                        msCMNId = sPrevCMNId
                        cboCMNFormnumber.SelectedIndex = miCMNFormIndex
                        Exit Sub
                    Else
                        mbDirty = False
                    End If
                End If
                GetNewCMDData()
            End If

            'When the drop down list is open the key value is not populated. The key value is populated only after control loses focus.
            'If lost focus when drop down list is open, then it initially populates both key and Text properties of cmn form number.
            'Hence the solution is to pad each tab in the cmn form number text with spaces.
            cboCMNFormnumber.CtlText = cboCMNFormnumber.CtlText.Replace(vbTab, vbTab & "     ")
            cboCMNFormnumber.SelectedIndex = index
            miCMNFormIndex = index

            ' The new grid holds no user edits yet, so the form starts clean. During load, CSQL
            ' sets mbDirty again after it selects a saved record.
            mbDirty = False

        End If

    End Sub

    ''' <summary>
    ''' Makes sure the shared misc, database and security objects exist, creating any that are
    ''' missing. It then logs in to security with the current user and practice. The result is True
    ''' only when the login succeeds. A failed login shows a message, and any runtime error is
    ''' reported through MMErrorMsg; both leave the result False, and Load then stops.
    ''' </summary>
    Private Function VerifyObjects() As Boolean
        On Error GoTo UI_ErrorHandler

        VerifyObjects = False

        If Common.modCommon.gcMisc Is Nothing Then
            Common.modCommon.gcMisc = New Epm.Components.Misc.MITAREXMisc
        End If
        If Common.modCommon.gcODBC Is Nothing Then
            Common.modCommon.gcODBC = New Epm.Components.Odbc.NGEPMCDB
        End If
        If Common.modCommon.gcSecurity Is Nothing Then
            Common.modCommon.gcSecurity = New Epm.Components.Security.MITAREXSecurity
        End If
        If Not Common.modCommon.gcSecurity.LoginByPass(CInt(Common.modCommon.gcMisc.User), Common.modCommon.gcMisc.PracticeID) Then
            Common.modCommon.gcMisc.ShowMessageBox("Internal coding error." & vbCrLf & "Unable to access security module.", vbExclamation, "")
            Exit Function
        End If

        Return True

UI_ErrorHandler:
        Common.modCommon.gcMisc.MMErrorMsg(Err, TypeName(Me), "VerifyObjects")
    End Function

    ''' <summary>
    ''' Rebuilds the question grid as a blank form for msCMNId and clears the header fields.
    ''' Questions come from cmn_mstr joined to cmn_qa_xref, in question_order. Results are read as
    ''' s(column, row): column 4 is the question number, 5 the text and 6 the answer type. Each
    ''' row's answer cell is set up by type, and the type is copied to hidden column 4, which the
    ''' save and validation code read later.
    ''' </summary>
    Private Sub GetNewCMDData()

        ' When there is no form id yet, the id is taken from the combo. If nothing or the first
        ' entry is selected, the method returns and leaves the grid as it was.
        If msCMNId Is Nothing Then
            If cboCMNFormnumber.SelectedIndex > 0 Then
                msCMNId = cboCMNFormnumber.SelectedItems(cboCMNFormnumber.SelectedIndex).Key
            Else
                Exit Sub
            End If
        End If

        Dim lrows As Long
        Dim lcols As Integer
        Dim s(,) As String = Nothing
        Dim irc As Short
        Dim lRowRC As Integer

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "cmn_mstr cmn left join cmn_qa_xref qa on qa.cmn_id = cmn.cmn_id"
            .Columns = "cmn.cmn_id, cmn.form_name, cmn.sim_code, qa.question_nbr, qa.description, qa.answer_type, qa.question_id "
            .Where = "Where cmn.cmn_id = '" & SqlText(msCMNId) & "'"
            .OrderBy = "ORDER BY qa.question_order ASC"

            irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s, lcols, lrows))

            With sprCmnQuestions
                .ClearRange(.Col = 1, .Row = 1, .MaxCol, .MaxRow, False)
            End With
            ' Formatting must follow the clear and come before the rows are typed, because the
            ' per-row cell types set below override the column-wide static format.
            Call FormatSpreadCmnQuestions()
            Call FormatSpreadCmnAnswers()

            For lRowRC = 1 To UBound(s, 2)
                sprCmnQuestions.SetText(1, lRowRC, s(4, lRowRC))
                sprCmnQuestions.SetText(2, lRowRC, s(5, lRowRC))
                With sprCmnQuestions

                    .Col = 3
                    .Row = lRowRC
                    ' Type codes: 0 is a locked header row, 1 a Yes/No combo, 2 a Yes/No/N/A
                    ' combo, 3 text up to 100 characters, 4 a date and 5 a percent. The date cell
                    ' starts with 11/11/1111 and the percent cell with a lone %. LeaveCell clears
                    ' these placeholders when the cell is entered, and CSQL saves them as empty.
                    ' Any other code leaves the cell static.
                    Select Case (s(6, lRowRC))
                        Case "0"    'Header Row, do not allow user to update cells
                            .Lock = True
                        Case "1"    'Y/N Drop down List
                            sprCmnQuestions.SetText(3, lRowRC, "")
                            sprCmnQuestions.SetText(3, lRowRC, sMultipleAnswerOptions(0))
                            .CellType = 8
                            .TypeComboBoxList = sMultipleAnswerOptions(1) & vbTab & sMultipleAnswerOptions(2)
                            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledBackground)
                            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledText)
                        Case "2"    'Y/N/N/A Drop down List
                            sprCmnQuestions.SetText(3, lRowRC, "")
                            sprCmnQuestions.SetText(3, lRowRC, sMultipleAnswerOptions(0))
                            .CellType = 8
                            .TypeComboBoxList = sMultipleAnswerOptions(1) & vbTab & sMultipleAnswerOptions(2) & vbTab & _
                                                sMultipleAnswerOptions(3)
                            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledBackground)
                            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledText)
                        Case "3"    'Free text
                            sprCmnQuestions.SetText(3, lRowRC, "")
                            .CellType = 1
                            .TypeMaxEditLen = 100
                            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledBackground)
                            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledText)
                        Case "4"    'Calendar Control
                            sprCmnQuestions.SetText(3, lRowRC, "")
                            .CellType = 0
                            .TypeDateCentury = True
                            .TypeDateFormat = Epm.Components.UI.MITAREXSpread.TypeDateFormatConstants.TypeDateFormatMMDDYY
                            .SetText(3, lRowRC, "11/11/1111") 'Default "mm/dd/yyyy"
                            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledBackground)
                            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledText)
                        Case "5"    'Percent
                            sprCmnQuestions.SetText(3, lRowRC, "")
                            .CellType = 1
                            .SetText(3, lRowRC, "%") 'Default Format "0%"
                            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledBackground)
                            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledText)
                        Case Else
                    End Select
                    .Col = 3
                    .Row = lRowRC
                    sprCmnQuestions.SetText(4, lRowRC, s(6, lRowRC))
                End With
            Next
        End With

        ' Switching forms also empties every header field, so values typed for the previous form
        ' are not carried over.
        cboCertificationTyoe.SelectedIndex = -1
        txtCertificationDate.Text = ""
        txtHeight.Clear()
        txtWeight.Clear()
        txtMaxMonths.Clear()
        cboOrderingProvider.SelectedIndex = -1
        txtSigDate.Text = ""


    End Sub

    ''' <summary>
    ''' Sets the grid's shape: 99 rows, four columns with the fourth hidden, no row headers, and
    ''' fixed column widths. Columns 1 and 2 are read-only static text in the disabled colours,
    ''' locked together as one block.
    ''' </summary>
    Private Sub FormatSpreadCmnQuestions()

        With sprCmnQuestions

            .MaxRows = 99
            .ScrollBars = Epm.Components.UI.MITAREXSpread.ScrollBarsConstants.ScrollBarsBoth

            .DisplayColHeaders = True
            .DisplayRowHeaders = False
            .ColHeadersShow = True
            .ColHeaderIsRow0 = True
            .UserResize = 1
            .UnitType = 2
            .UserResize = Epm.Components.UI.MITAREXSpread.UserResizeConstants.UserResizeNone

            .MaxCols = 4
            .ProcessTab = True

            .RowHeight(0) = 28

            ' The widths are 5, 75 and 20 percent of the control width less 21 for borders and
            ' scroll bar. A grid 421 wide gives 400, split as 20, 300 and 80.
            .ColWidth(1) = CInt((Me.sprCmnQuestions.Width - 21) * 0.05)
            .ColWidth(2) = CInt((Me.sprCmnQuestions.Width - 21) * 0.75)
            .ColWidth(3) = CInt((Me.sprCmnQuestions.Width - 21) * 0.2)

            .Col = 4
            .ColHidden = True

            .SetText(1, 0, "#")
            .SetText(2, 0, "Question")
            .SetText(3, 0, "Answer")

            .Col = 1
            .Row = -1
            .CellType = 5
            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmDisabledBackground)
            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmDisabledText)
            .TypeHAlign = 2

            .Col = 2
            .CellType = 5
            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmDisabledBackground)
            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmDisabledText)

            .Col = -1
            .Row = 0
            .TypeHAlign = 2

            .TypeIntegerMin = 0
            .TypeIntegerMax = 99

            .BlockMode = True
            .Col = 1
            .Row = -1
            .Col2 = 2
            .Row2 = -1
            .Lock = True
            .BlockMode = False

        End With

    End Sub

    ''' <summary>
    ''' Resets the answer column to read-only static text in the disabled colours. It relies on the
    ''' Row value left by FormatSpreadCmnQuestions, so it is called right after that method. Rows
    ''' that are later given an answer type override this format.
    ''' </summary>
    Private Sub FormatSpreadCmnAnswers()
        With sprCmnQuestions
            .Col = 3
            .CellType = 5
            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmDisabledBackground)
            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmDisabledText)
        End With

    End Sub

    ''' <summary>
    ''' The load order matters. mbLoading suppresses dirty marking, VerifyObjects must succeed
    ''' before anything else, the answer choices are filled before CSQL builds any grid, and
    ''' CSQL("SELECT") runs before ProcessFormMode so that the read-only state applies to the filled
    ''' form.
    ''' </summary>
    Private Sub NGEPMCMN_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor
        mbLoading = True

        If Not VerifyObjects() Then
            Exit Sub
        End If

        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False

        CenterForm(Me)

        With Common.modCommon.gcMisc

            Call Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")
            Call Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdReferringLookup, "FLASHLIGHT")

        End With

        sMultipleAnswerOptions(0) = ""
        sMultipleAnswerOptions(1) = "Yes"
        sMultipleAnswerOptions(2) = "No"
        sMultipleAnswerOptions(3) = "N/A"
        sMultipleAnswerOptions(4) = "Narrative"
        sMultipleAnswerOptions(5) = "Date"
        sMultipleAnswerOptions(6) = "Percent"

        Call FormatSpreadCmnQuestions()
        Call FormatSpreadCmnAnswers()

        mabColumnPreferencesDirty(ngIDlCMN) = True

        ' Fills the payer, provider, form and certification lists, then loads any saved record.
        ' That can select a form and mark the form dirty.
        Call CSQL("SELECT")
        txtMaxMonths.AcceptsTab = True

        ProcessFormMode()

        mbLoading = False
    End Sub

    ''' <summary>
    ''' Centres a form in Normal window state: over the MDI parent's client area when the form has
    ''' one, otherwise over the primary screen. Sizes are converted to twips, half the difference is
    ''' taken by integer division, and the result is converted back to pixels. Only X and Y are set,
    ''' so the size is unchanged. For a 1000-pixel area and a 600-pixel form, the offset is about
    ''' 200 pixels.
    ''' </summary>
    Public Sub CenterForm(ByRef frmIN As Form)
        Dim iLeft As Short
        Dim iTop As Short

        If frmIN.WindowState <> System.Windows.Forms.FormWindowState.Normal Then
            Exit Sub
        End If

        If Not frmIN.MdiParent Is Nothing Then
            iTop = (VB6.PixelsToTwipsY(Me.ParentForm.ClientRectangle.Height) - VB6.PixelsToTwipsY(frmIN.Height)) \ 2
            iLeft = (VB6.PixelsToTwipsX(Me.ParentForm.ClientRectangle.Width) - VB6.PixelsToTwipsX(frmIN.Width)) \ 2
        Else
            iTop = (VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(frmIN.Height)) \ 2
            iLeft = (VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(frmIN.Width)) \ 2
        End If

        frmIN.SetBounds(CInt(VB6.TwipsToPixelsX(iLeft)), CInt(VB6.TwipsToPixelsY(iTop)), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
    End Sub

    ''' <summary>
    ''' Converts an m/d/yyyy entry, with or without leading zeros, to the yyyymmdd text stored in
    ''' the database. Month and day are padded to two digits and reordered, so month 3 and day 7
    ''' become the year followed by 0307. Text that contains any underscore, and empty text, both
    ''' come back empty. The input must have exactly three slash-separated parts.
    ''' </summary>
    Private Sub FormatDate(ByRef myDate As String)
        If myDate.Contains("_") Or myDate = "" Then
            myDate = ""
            Exit Sub
        End If
        Dim dateArr() As String = myDate.Split("/")
        For d As Short = 0 To 2
            If dateArr(d).Length = 1 Then
                dateArr(d) = "0" & dateArr(d)
            End If
        Next
        myDate = String.Format("{0}{1}{2}", dateArr(2), dateArr(0), dateArr(1))
    End Sub

    ''' <summary>
    ''' Doubles single quotes so that a value can sit inside a quoted SQL literal; for example, a'b
    ''' becomes a''b. Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' The only check before saving is that a CMN form is chosen. Header fields and answers may be
    ''' empty.
    ''' </summary>
    Private Function ValidateData() As Boolean
        ValidateData = True
        If cboCMNFormnumber.SelectedIndex = -1 Then
            Common.modCommon.gcMisc.ShowMessageBox("Please select a CMN form.", vbOKOnly, "")
            ValidateData = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Writes only when something changed: an existing record is deleted and rewritten, and a new
    ''' one is inserted. The dialog closes either way, including when nothing was saved.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        If Not ValidateData() Then
            Exit Sub
        End If

        If mbDirty = True Then
            If mbUpdate = True Then
                Call CSQL("UPDATE")
            Else
                Call CSQL("INSERT")
            End If
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs one of three database jobs, chosen by Mode. INSERT writes a new header and one answer
    ''' row per grid row. UPDATE deletes the header and answers under the original keys and rewrites
    ''' them in one batch. SELECT fills the pick lists and loads any saved record. Runtime errors
    ''' jump to the handler and are reported through MMErrorMsg.
    ''' </summary>
    Private Sub CSQL(ByVal Mode As String)

        Dim atsTrans() As Epm.Components.Odbc.MITAREXTransTSType
        Dim iIndex As Int16
        Dim irc As Short
        Dim lRowRC As Integer
        Dim lrows As Long
        Dim lcols As Integer
        Dim s(,) As String = Nothing
        Dim sFormText As String
        Dim sAnswer As String = String.Empty
        On Error GoTo UI_ErrorHandler

        Dim sCertDate As String
        Dim sCertType As String
        Dim sPrvdrId As String
        Dim sSigDate As String
        Dim sQuestionNbr As String
        Dim sAnswerType As String
        Dim sText As String

        Select Case Mode
            Case "INSERT"
                ' Header dates go through FormatDate so they are stored as yyyymmdd. An empty
                ' combo selection is stored as an empty string.
                ReDim atsTrans(1)
                atsTrans(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType

                sCertDate = txtCertificationDate.Text
                Call FormatDate(sCertDate)

                sSigDate = txtSigDate.Text
                Call FormatDate(sSigDate)

                If cboCertificationTyoe.SelectedItems.Count = 0 Then
                    sCertType = ""
                Else
                    sCertType = cboCertificationTyoe.SelectedItems(0).Key.ToString
                End If

                If cboOrderingProvider.SelectedItems.Count = 0 Then
                    sPrvdrId = ""
                Else
                    sPrvdrId = cboOrderingProvider.SelectedItems(0).Key.ToString
                End If

                ' Part 0 of the trimmed, tab-split item text is the form number, which is saved in
                ' form_nbr.
                Dim sCMNFormNumber As String() = cboCMNFormnumber.SelectedItems(0).Text.Trim.Split(vbTab)

                With mcTrans
                    .Init()

                    .Trans = "INSERT"
                    .Table = "encounter_payer_cmn"

                    ' Vars are 1-based and follow VarColumns in order: 1 (form number) through 8
                    ' (signature date) are header values, 9 to 12 are the keys, and 13 is the
                    ' ordering provider.
                    .VarColumns = "form_nbr, sim_code, cert_type, cert_date, height, weight, max_months, sig_date, cmn_id, person_payer_id, person_id, enc_id, ordering_provider_id"
                    .Vars(1) = sCMNFormNumber(0)
                    .Vars(2) = msCMNfromSIM
                    .VarFormat(2) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                    .Vars(3) = sCertType
                    .VarFormat(3) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str

                    .Vars(4) = sCertDate
                    .VarFormat(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                    .Vars(5) = txtHeight.Text
                    .VarFormat(5) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                    .Vars(6) = txtWeight.Text
                    .VarFormat(6) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                    .Vars(7) = txtMaxMonths.Text
                    .VarFormat(7) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                    .Vars(8) = sSigDate
                    .VarFormat(8) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str

                    .Vars(9) = msCMNId
                    .Vars(10) = msPersonPayerId
                    .Vars(11) = msPersonId
                    .Vars(12) = msEncId
                    .Vars(13) = sPrvdrId
                    .VarFormat(13) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str

                    .Signature = -2
                End With

                ' The header is sent on its own before the answers are batched.
                irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBTransSingle(moTrans, mcTrans))


                With mcTrans

                    ' There is one slot per data row. Slot 0 is not filled, and DataRowCnt is read
                    ' again for the loop.
                    ReDim atsTrans(sprCmnQuestions.DataRowCnt())

                    For lRowRC = 1 To sprCmnQuestions.DataRowCnt()
                        atsTrans(lRowRC) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType

                        sQuestionNbr = String.Empty
                        sAnswerType = String.Empty
                        sprCmnQuestions.GetText(1, lRowRC, sQuestionNbr)

                        With mcTrans
                            .Init()
                            .Trans = "INSERT"
                            .Table = "encounter_payer_cmn_qa"
                            ' Each answer row fills only one of the first four columns (yes_no,
                            ' narrative, cmn_date or cmn_percent), chosen by the hidden type in
                            ' grid column 4; the others get empty strings. Vars 5 to 8 carry the
                            ' keys and the question number.
                            .VarColumns = "yes_no, narrative, cmn_date, cmn_percent, cmn_id, enc_id, person_payer_id, question_nbr "
                            .Vars(5) = msCMNId
                            .Vars(6) = msEncId
                            .Vars(7) = msPersonPayerId
                            .Vars(8) = sQuestionNbr
                            sprCmnQuestions.GetText(4, lRowRC, sAnswerType)


                            sprCmnQuestions.Row = lRowRC
                            sprCmnQuestions.Col = 3
                            Select Case sAnswerType
                                Case CStr(0)
                                    .Vars(1) = ""
                                    .VarFormat(1) = TransTypeFormat.Str
                                    .Vars(2) = ""
                                    .VarFormat(2) = TransTypeFormat.Str
                                    .Vars(3) = ""
                                    .VarFormat(3) = TransTypeFormat.Str
                                    .Vars(4) = ""
                                    .VarFormat(4) = TransTypeFormat.Str
                                Case CStr(1), CStr(2)
                                    sprCmnQuestions.GetText(3, lRowRC, sAnswer)
                                    ' Yes and No are stored as Y and N regardless of case. Any
                                    ' other text, including N/A and an empty cell, is stored as W,
                                    ' which GetExistingAnswers shows as N/A.
                                    If sAnswer.ToUpper = "YES" Then
                                        .Vars(1) = "Y"
                                    ElseIf sAnswer.ToUpper = "NO" Then
                                        .Vars(1) = "N"
                                    Else
                                        .Vars(1) = "W"
                                    End If
                                    .VarFormat(1) = TransTypeFormat.Str
                                    .Vars(2) = ""
                                    .VarFormat(2) = TransTypeFormat.Str
                                    .Vars(3) = ""
                                    .VarFormat(3) = TransTypeFormat.Str
                                    .Vars(4) = ""
                                    .VarFormat(4) = TransTypeFormat.Str
                                Case CStr(3)
                                    sprCmnQuestions.GetText(3, lRowRC, sAnswer)
                                    .Vars(1) = ""
                                    .VarFormat(1) = TransTypeFormat.Str
                                    .Vars(2) = sAnswer
                                    .VarFormat(2) = TransTypeFormat.Str
                                    .Vars(3) = ""
                                    .VarFormat(3) = TransTypeFormat.Str
                                    .Vars(4) = ""
                                    .VarFormat(4) = TransTypeFormat.Str
                                Case CStr(5)
                                    sprCmnQuestions.GetText(3, lRowRC, sAnswer)
                                    ' The last character is dropped when a percent sign is
                                    ' present, so that only the number is stored; 12.3% is saved
                                    ' as 12.3.
                                    If sAnswer.Contains("%") Then
                                        sAnswer = sAnswer.Substring(0, sAnswer.Length - 1)
                                    End If
                                    .Vars(1) = ""
                                    .VarFormat(1) = TransTypeFormat.Str
                                    .Vars(2) = ""
                                    .VarFormat(2) = TransTypeFormat.Str
                                    .Vars(3) = ""
                                    .VarFormat(3) = TransTypeFormat.Str
                                    .Vars(4) = sAnswer
                                    .VarFormat(4) = TransTypeFormat.Str
                                Case CStr(4)
                                    sprCmnQuestions.GetText(3, lRowRC, sAnswer)
                                    ' The 11/11/1111 placeholder means no date was entered, so it
                                    ' is saved as empty. Real dates become yyyymmdd.
                                    If sAnswer = "11/11/1111" Then sAnswer = ""
                                    Call FormatDate(sAnswer)
                                    .Vars(1) = ""
                                    .VarFormat(1) = TransTypeFormat.Str
                                    .Vars(2) = ""
                                    .VarFormat(2) = TransTypeFormat.Str
                                    .Vars(3) = sAnswer
                                    .VarFormat(3) = TransTypeFormat.Str
                                    .Vars(4) = ""
                                    .VarFormat(4) = TransTypeFormat.Str
                            End Select
                            .GenSQL = -1
                            .Signature = -2
                        End With
                        irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBTransSingle(moTrans, mcTrans))

                        ' The generated statement is read back from mcTrans and collected, so that
                        ' all the answers run together through DBExecManyTS.
                        atsTrans(lRowRC).Sql = mcTrans.Sql
                    Next
                    irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBExecManyTS(atsTrans))
                End With
            Case "UPDATE"

                If mbDirty = True Then
                    ' Slot 1 deletes the header, slot 2 reinserts it, slot 3 deletes the answers,
                    ' and slots 4 onward hold one insert per question row. The batch therefore
                    ' removes the old rows before writing new ones. Rows with an empty question
                    ' number keep a slot with no statement.
                    ReDim atsTrans(sprCmnQuestions.DataRowCnt() + 3)

                    atsTrans(1) = New Epm.Components.Odbc.MITAREXTransTSType
                    ' Keys fall back from the originals to the current form and payer. A record
                    ' moved to another form or payer is therefore removed under the keys it was
                    ' saved with.
                    atsTrans(1).Sql = String.Format("DELETE FROM encounter_payer_cmn WHERE cmn_id = '{0}' AND enc_id = '{1}' AND person_payer_id = '{2}' AND person_id = '{3}'",
                                                      SqlText(IIf(Not msOriginalCMNID = Nothing, msOriginalCMNID, msCMNId)), SqlText(msEncId), SqlText(IIf(Not msOriginalPersonPayerId = Nothing, msOriginalPersonPayerId, msPersonPayerId)), SqlText(msPersonId))

                    sCertDate = txtCertificationDate.Text
                    Call FormatDate(sCertDate)

                    sSigDate = txtSigDate.Text
                    Call FormatDate(sSigDate)

                    If cboCertificationTyoe.SelectedItems.Count = 0 Then
                        sCertType = ""
                    Else
                        sCertType = cboCertificationTyoe.SelectedItems(0).Key.ToString
                    End If

                    If cboOrderingProvider.SelectedItems.Count = 0 Then
                        sPrvdrId = ""
                    Else
                        sPrvdrId = cboOrderingProvider.SelectedItems(0).Key.ToString
                    End If

                    Dim sCMNFormNumber As String() = cboCMNFormnumber.SelectedItems(0).Text.Trim.Split(vbTab)

                    With mcTrans

                        .Init()

                        .Trans = "INSERT"
                        .Table = "encounter_payer_cmn"

                        .VarColumns = "form_nbr, sim_code, cert_type, cert_date, height, weight, max_months, sig_date, cmn_id, person_payer_id, person_id, enc_id, ordering_provider_id"
                        .Vars(1) = sCMNFormNumber(0)
                        .Vars(2) = msCMNfromSIM
                        .VarFormat(2) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                        .Vars(3) = sCertType
                        .VarFormat(3) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                        .Vars(4) = sCertDate
                        .VarFormat(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                        .Vars(5) = txtHeight.Text
                        .VarFormat(5) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                        .Vars(6) = txtWeight.Text
                        .VarFormat(6) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                        .Vars(7) = txtMaxMonths.Text
                        .VarFormat(7) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str
                        .Vars(8) = sSigDate
                        .VarFormat(8) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str

                        .Vars(9) = msCMNId
                        .Vars(10) = msPersonPayerId
                        .Vars(11) = msPersonId
                        .Vars(12) = msEncId
                        .Vars(13) = sPrvdrId
                        .VarFormat(13) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str

                        .Signature = -2
                        .GenSQL = -1
                    End With
                    ' The header statement produced here is queued in slot 2, so it runs in the
                    ' batch after the delete in slot 1.
                    irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBTransSingle(moTrans, mcTrans))

                    atsTrans(2) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                    atsTrans(2).Sql = (mcTrans.Sql)

                    With mcTrans
                        sAnswerType = String.Empty
                        atsTrans(3) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                        atsTrans(3).Sql = String.Format("DELETE FROM encounter_payer_cmn_qa WHERE cmn_id = '{0}' AND enc_id = '{1}' AND person_payer_id = '{2}'",
                                                          SqlText(IIf(Not msOriginalCMNID = Nothing, msOriginalCMNID, msCMNId)), SqlText(msEncId), SqlText(IIf(Not msOriginalPersonPayerId = Nothing, msOriginalPersonPayerId, msPersonPayerId)))

                        For lRowRC = 1 To sprCmnQuestions.DataRowCnt()
                            sQuestionNbr = String.Empty

                            sprCmnQuestions.GetText(1, lRowRC, sQuestionNbr)

                            atsTrans(lRowRC + 3) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                            If sQuestionNbr <> String.Empty Then

                                With mcTrans
                                    .Init()
                                    .Trans = "INSERT"
                                    .Table = "encounter_payer_cmn_qa"
                                    .VarColumns = "yes_no, narrative, cmn_date, cmn_percent, cmn_id, enc_id, person_payer_id, question_nbr "
                                    .Vars(5) = msCMNId
                                    .Vars(6) = msEncId
                                    .Vars(7) = msPersonPayerId
                                    .Vars(8) = sQuestionNbr

                                    sprCmnQuestions.GetText(4, lRowRC, sAnswerType)

                                    sprCmnQuestions.Row = lRowRC
                                    sprCmnQuestions.Col = 3
                                    Select Case sAnswerType
                                        Case CStr(0)
                                            .Vars(1) = ""
                                            .VarFormat(1) = TransTypeFormat.Str
                                            .Vars(2) = ""
                                            .VarFormat(2) = TransTypeFormat.Str
                                            .Vars(3) = ""
                                            .VarFormat(3) = TransTypeFormat.Str
                                            .Vars(4) = ""
                                            .VarFormat(4) = TransTypeFormat.Str
                                        Case CStr(1), CStr(2)
                                            sprCmnQuestions.GetText(3, lRowRC, sAnswer)
                                            If sAnswer.ToUpper = "YES" Then
                                                .Vars(1) = "Y"
                                            ElseIf sAnswer.ToUpper = "NO" Then
                                                .Vars(1) = "N"
                                            Else
                                                .Vars(1) = "W"
                                            End If
                                            .VarFormat(1) = TransTypeFormat.Str
                                            .Vars(2) = ""
                                            .VarFormat(2) = TransTypeFormat.Str
                                            .Vars(3) = ""
                                            .VarFormat(3) = TransTypeFormat.Str
                                            .Vars(4) = ""
                                            .VarFormat(4) = TransTypeFormat.Str
                                        Case CStr(3)
                                            sprCmnQuestions.GetText(3, lRowRC, sAnswer)
                                            .Vars(1) = ""
                                            .VarFormat(1) = TransTypeFormat.Str
                                            .Vars(2) = sAnswer
                                            .VarFormat(2) = TransTypeFormat.Str
                                            .Vars(3) = ""
                                            .VarFormat(3) = TransTypeFormat.Str
                                            .Vars(4) = ""
                                            .VarFormat(4) = TransTypeFormat.Str
                                        Case CStr(5)
                                            sprCmnQuestions.GetText(3, lRowRC, sAnswer)
                                            If sAnswer.Contains("%") Then
                                                sAnswer = sAnswer.Substring(0, sAnswer.Length - 1)
                                            End If
                                            .Vars(1) = ""
                                            .VarFormat(1) = TransTypeFormat.Str
                                            .Vars(2) = ""
                                            .VarFormat(2) = TransTypeFormat.Str
                                            .Vars(3) = ""
                                            .VarFormat(3) = TransTypeFormat.Str
                                            .Vars(4) = sAnswer
                                            .VarFormat(4) = TransTypeFormat.Str
                                        Case CStr(4)
                                            sprCmnQuestions.GetText(3, lRowRC, sAnswer)
                                            If sAnswer = "11/11/1111" Then sAnswer = ""
                                            Call FormatDate(sAnswer)
                                            .Vars(1) = ""
                                            .VarFormat(1) = TransTypeFormat.Str
                                            .Vars(2) = ""
                                            .VarFormat(2) = TransTypeFormat.Str
                                            .Vars(3) = sAnswer
                                            .VarFormat(3) = TransTypeFormat.Str
                                            .Vars(4) = ""
                                            .VarFormat(4) = TransTypeFormat.Str
                                    End Select
                                    .GenSQL = -1
                                    .Signature = -2
                                End With
                                irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBTransSingle(moTrans, mcTrans))

                                atsTrans(lRowRC + 3).Sql = mcTrans.Sql
                            End If
                        Next
                        irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBExecManyTS(atsTrans))
                    End With
                    moTrans = Nothing
                End If

            ' Fills the payer list for the encounter in cob order and selects SelectedInsIndex;
            ' the first row's first two name columns go to the demographics labels. Referring
            ' providers are those filed under the current practice and not flagged deleted. Forms
            ' are those that are effective today and not deleted.
            Case "SELECT"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "encounter_payer ep left join person p on ep.person_id = p.person_id left join person p1 on ep.insured_person_id = p1.person_id left join payer_mstr pa on ep.payer_id = pa.payer_id"
                    .Columns = "p.first_name, p.middle_name, p.last_name, " & " p1.first_name, p1.middle_name, p1.last_name, pa.payer_name, " & " pa.payer_id, " & " p.person_id, p1.person_id, ep.person_payer_id "
                    .Where = "Where ep.enc_id = '" & SqlText(msEncId) & "'"
                    .OrderBy = "ORDER BY ep.cob ASC"
                    .FormatCol(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str + GalraNo.Epm.Components.Odbc.TransTypeFormat.TrimCharsLeft
                    .FormatCol(2) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str + GalraNo.Epm.Components.Odbc.TransTypeFormat.TrimCharsLeft
                    irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s, lcols, lrows))

                    If lrows > 0 Then
                        _lblDemo_1.Text = s(1, 1)
                        _lblDemo_2.Text = s(2, 1)

                        For lRowRC = 1 To lrows
                            If Not ((Microsoft.VisualBasic.Trim(s(3, lRowRC))) Is Nothing) And Not ((Microsoft.VisualBasic.Trim(s(7, lRowRC))) Is Nothing) Then
                                cboIns.Items.Add((lRowRC - 1), (Microsoft.VisualBasic.Trim(s(7, lRowRC))), (Microsoft.VisualBasic.Trim(s(3, lRowRC))))
                            End If
                        Next
                        cboIns.SelectedIndex = msSelectedInsIndex
                    End If
                End With

                'Get referring providers

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "provider_mstr, practice_mstr_files pmf "
                    .Columns = "provider_id, description "
                    .Where = String.Format("WHERE pmf.practice_id = '{0}' AND pmf.mstr_file_type = 'PR' AND pmf.mstr_file_id = provider_mstr.provider_id " & _
                     "AND provider_type_referring_ind = 'Y' AND (ISNULL(delete_ind, 'N') <> 'Y')", _
                     SqlText(Common.modCommon.gcMisc.PracticeID))
                    .OrderBy = "ORDER BY description ASC"
                    irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s, lcols, lrows))
                    For lRowRC = 1 To lrows
                        If Not ((Microsoft.VisualBasic.Trim(s(2, lRowRC))) Is Nothing) And Not ((Microsoft.VisualBasic.Trim(s(1, lRowRC))) Is Nothing) Then
                            cboOrderingProvider.Items.Add((lRowRC - 1), (Microsoft.VisualBasic.Trim(s(1, lRowRC))), (Microsoft.VisualBasic.Trim(s(2, lRowRC))), Nothing, Nothing, 0, False, True, (Microsoft.VisualBasic.Trim(s(1, lRowRC))))
                        End If
                    Next
                End With

                'Get CMN form
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "cmn_mstr"
                    .Columns = "cmn_id, form_nbr, form_name, sim_code"
                    ' sToday is yyyyMMdd text, so a form is listed when eff_date <= today <
                    ' exp_date, compared as strings.
                    .Where = String.Format("Where exp_date > '{0}' and eff_date <= '{0}' AND delete_ind <> 'Y'", sToday)
                    .OrderBy = "ORDER BY form_nbr ASC"

                    irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s, lcols, lrows))

                    For lRowRC = 1 To lrows
                        If Not ((Microsoft.VisualBasic.Trim(s(2, lRowRC))) Is Nothing) And Not ((Microsoft.VisualBasic.Trim(s(1, lRowRC))) Is Nothing) Then
                            ' The item text is form number, name and sim code joined by tabs, and
                            ' the key is cmn_id. cboCMNFormnumber_ClickEvent and CSQL split this
                            ' text on tabs.
                            Dim val() As String = {(Microsoft.VisualBasic.Trim(s(2, lRowRC))), vbTab, s(3, lRowRC), vbTab, s(4, lRowRC)}
                            sFormText = String.Concat(val)
                            cboCMNFormnumber.Items.Add((lRowRC - 1), (Microsoft.VisualBasic.Trim(s(1, lRowRC))), sFormText)
                        End If
                    Next
                End With

                'Get certification
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "code_tables"
                    .Columns = "code, description "
                    .Where = "Where code_type = 'cmn_cert_type'"

                    irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s, lcols, lrows))

                    For lRowRC = 1 To lrows
                        If Not ((Microsoft.VisualBasic.Trim(s(2, lRowRC))) Is Nothing) And Not ((Microsoft.VisualBasic.Trim(s(1, lRowRC))) Is Nothing) Then
                            cboCertificationTyoe.Items.Add((lRowRC - 1), (Microsoft.VisualBasic.Trim(s(1, lRowRC))), (Microsoft.VisualBasic.Trim(s(2, lRowRC))), Nothing, Nothing, 0, False, True, (Microsoft.VisualBasic.Trim(s(1, lRowRC))))
                        End If
                    Next
                End With

                'Get existing CMN data
                With mcTrans
                    ' Reads the saved header for this encounter and payer. The Columns values go,
                    ' in the same order, into the controls placed in moTrans slots 1 to 7, with
                    ' dates formatted for display. The cmn_id named in VarColumns comes back in
                    ' mcTrans.Vars(1).
                    .Init()
                    .Trans = "select"
                    .Table = "encounter_payer_cmn"
                    .Columns = "ordering_provider_id, cert_type,  cert_date, height, weight, max_months, sig_date"
                    .VarColumns = "cmn_id"
                    .Where = "Where enc_id = '" & SqlText(msEncId) & "' and person_payer_id = '" & SqlText(msPersonPayerId) & "'"

                    moTrans(1) = cboOrderingProvider
                    moTrans(2) = cboCertificationTyoe
                    moTrans(3) = txtCertificationDate
                    .FormatCol(3) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str + GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDateBizDocsList
                    moTrans(4) = txtHeight
                    moTrans(5) = txtWeight
                    moTrans(6) = txtMaxMonths
                    moTrans(7) = txtSigDate
                    .FormatCol(7) = GalraNo.Epm.Components.Odbc.TransTypeFormat.Str + GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDateBizDocsList
                End With
                irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBTransSingle(moTrans, mcTrans))
                msCmnFormNbr = mcTrans.Vars(1)

                ' A result of -2 from Process is treated as no saved header. The record will then
                ' be inserted, and a blank grid is built for whatever form id is current.
                If irc = -2 Then
                    mbUpdate = False
                    Call GetNewCMDData()
                Else
                    ' The saved cmn_id is looked up among the combo keys. If it is not among the
                    ' currently effective forms, its cmn_mstr row is fetched and appended, so an
                    ' expired form can still be shown. Selecting the item hands over to
                    ' cboCMNFormnumber_ClickEvent, which runs in its loading branch to bring in
                    ' the saved answers.
                    If msCmnFormNbr <> Nothing Then

                        For iIndex = 0 To cboCMNFormnumber.ListCount - 1
                            sText = cboCMNFormnumber.Items(iIndex).Key
                            If msCmnFormNbr = sText Then
                                cboCMNFormnumber.SelectedIndex = iIndex

                                Exit For
                            ElseIf iIndex = (cboCMNFormnumber.ListCount - 1) Then

                                With mcTrans
                                    .Init()
                                    .Trans = "SELECT"
                                    .Table = "cmn_mstr"
                                    .Columns = "cmn_id, form_nbr, form_name, sim_code"
                                    .Where = "Where cmn_id = " & "'" & SqlText(msCmnFormNbr) & "'"
                                End With

                                irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s, lcols, lrows))

                                If Not ((Microsoft.VisualBasic.Trim(s(2, 1))) Is Nothing) And Not ((Microsoft.VisualBasic.Trim(s(1, 1))) Is Nothing) Then
                                    Dim val() As String = {(Microsoft.VisualBasic.Trim(s(2, 1))), vbTab, s(3, 1), vbTab, s(4, 1)}
                                    sFormText = String.Concat(val)
                                    cboCMNFormnumber.Items.Add((cboCMNFormnumber.ListCount), msCmnFormNbr, sFormText)
                                    cboCMNFormnumber.SelectedIndex = cboCMNFormnumber.ListCount - 1
                                End If

                            End If
                        Next

                        ' Marks the record as existing and dirty, so OK deletes and rewrites it
                        ' even when nothing was edited.
                        mbUpdate = True
                        mbDirty = True
                    End If
                End If
        End Select
        Exit Sub

UI_ErrorHandler:

        Common.modCommon.gcMisc.MMErrorMsg(Err, TypeName(Me), "CSQL")
    End Sub

    ''' <summary>
    ''' Rebuilds the grid for msCMNId from cmn_qa_xref, then fills it with the answers saved for
    ''' this encounter and payer. Unlike GetNewCMDData, it makes combo cells editable and centred
    ''' and leaves the header fields alone. The result columns here are 1 for question number, 2 for
    ''' text and 3 for answer type.
    ''' </summary>
    Private Sub GetExistingAnswers()

        Dim irc As Short
        Dim lRowRC As Short
        Dim lrows As Long              ' number of returned rows
        Dim lcols As Integer              ' number of returned columns
        Dim s(,) As String = Nothing           ' returned strings
        Dim s1(,) As String = Nothing
        Dim stemp As String = String.Empty
        Dim sAnswer As String = String.Empty

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "cmn_qa_xref"
            .Columns = "question_nbr, description, answer_type "
            .Where = "where cmn_id = '" & SqlText(msCMNId) & "'"
            .OrderBy = "order by question_order asc"
            irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s, lcols, lrows))

            'Clear and reformat spread question section
            With Me.sprCmnQuestions
                .ClearRange(.Col = 1, .Row = 1, .MaxCol, .MaxRow, False)
            End With
            Call FormatSpreadCmnQuestions()
            Call FormatSpreadCmnAnswers()

            For lRowRC = 1 To UBound(s, 2)
                Me.sprCmnQuestions.SetText(1, lRowRC, s(1, lRowRC)) 'qa.question_nbr
                Me.sprCmnQuestions.SetText(2, lRowRC, s(2, lRowRC)) ' qa.description
                With Me.sprCmnQuestions
                    .Col = 3
                    .Row = lRowRC
                    Select Case (s(3, lRowRC)) 'qa.answer_type
                        Case "0"    'Header Row, do not allow user to update cells
                            .Lock = True
                        Case "1"    'Y/N Drop down List
                            .CellType = 8
                            .TypeComboBoxList = sMultipleAnswerOptions(1) & vbTab & sMultipleAnswerOptions(2)
                            .TypeComboBoxEditable = True
                            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledBackground)
                            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledText)
                            .TypeHAlign = 2

                        Case "2"    'Y/N/N/A Drop down List
                            .CellType = 8
                            .TypeComboBoxList = sMultipleAnswerOptions(1) & vbTab & sMultipleAnswerOptions(2) & vbTab & _
                                                sMultipleAnswerOptions(3)
                            .TypeComboBoxEditable = True
                            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledBackground)
                            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledText)
                            .TypeHAlign = 2

                        Case "3"    'Free text
                            .CellType = 1
                            .TypeMaxEditLen = 100
                            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledBackground)
                            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledText)
                            .TypeHAlign = 2

                        Case "4"    'Calendar Control
                            .CellType = 0
                            .TypeDateCentury = True
                            .TypeDateFormat = Epm.Components.UI.MITAREXSpread.TypeDateFormatConstants.TypeDateFormatMMDDYY
                            .SetText(3, lRowRC, "11/11/1111") 'Default "mm/dd/yyyy"
                            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledBackground)
                            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledText)
                            .TypeHAlign = 2

                        Case "5"    'Percent
                            .CellType = 1
                            .SetText(3, lRowRC, "%") 'Default Format "0%"
                            .BackColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledBackground)
                            .ForeColor = Color.FromName(Common.modCommon.gcMisc.mmEnabledText)
                            .TypeHAlign = 2
                        Case Else
                    End Select
                    ' The type code is copied to hidden column 4 for every row, including unknown
                    ' codes, so the answer loop below and the save code can branch on it.
                    .SetText(4, lRowRC, s(3, lRowRC))
                End With
            Next lRowRC
        End With

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Columns = "qa.question_nbr, qa.yes_no, qa.narrative, qa.cmn_date, qa.cmn_percent"
            .Table = "encounter_payer_cmn_qa qa, cmn_qa_xref x"
            ' Saved answers are joined to cmn_qa_xref on form and question number and ordered like
            ' the grid. The columns are 1 question number, 2 yes_no, 3 narrative, 4 cmn_date and 5
            ' cmn_percent.
            .Where = String.Format("WHERE qa.cmn_id = '{0}' AND qa.enc_id = '{1}' AND qa.person_payer_id = '{2}' AND qa.question_nbr = x.question_nbr AND qa.cmn_id = x.cmn_id", SqlText(msCMNId), SqlText(msEncId), SqlText(msPersonPayerId))
            .OrderBy = "order by x.question_order asc"
        End With
        irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s1, lcols, lrows))

        Dim rowCount As Integer

        With Me.sprCmnQuestions
            ' Each saved answer is applied to the grid row with the same question number, and its
            ' type is read from that grid row's hidden column 4.
            For lRowRC = 1 To lrows
                rowCount = FindQuestionRow(s1(1, lRowRC))
                If rowCount = 0 Then Continue For
                .Col = 3
                .Row = rowCount
                Me.sprCmnQuestions.GetText(4, rowCount, stemp)
                Select Case stemp
                    Case "0"
                        .Lock = True
                    Case "1", "2"
                        ' Y, N and W map back to Yes, No and N/A. Any other stored value leaves
                        ' the cell as it was built.
                        sAnswer = s1(2, lRowRC)
                        If sAnswer.ToUpper = "Y" Then
                            .SetText(3, rowCount, sMultipleAnswerOptions(1))
                        ElseIf sAnswer.ToUpper = "N" Then
                            .SetText(3, rowCount, sMultipleAnswerOptions(2))
                        ElseIf sAnswer.ToUpper = "W" Then
                            .SetText(3, rowCount, sMultipleAnswerOptions(3))
                        End If
                    Case "3"
                        .SetText(3, rowCount, s1(3, lRowRC))
                    Case "4"
                        Dim cmndate As String = s1(4, lRowRC)
                        ' A stored yyyymmdd value is rearranged by position into mm/dd/yyyy. An
                        ' empty value keeps the placeholder set above.
                        If cmndate.Length > 0 Then .SetText(3, rowCount, String.Format("{0}/{1}/{2}", cmndate.Substring(4, 2), cmndate.Substring(6, 2), cmndate.Substring(0, 4)))
                    Case "5"
                        ' The stored number is shown with its percent sign added back, so 12.3
                        ' appears as 12.3%.
                        .SetText(3, rowCount, s1(5, lRowRC) & "%")
                End Select
            Next

            .SetActiveCell(3, 1)
        End With
    End Sub

    ''' <summary>
    ''' Returns the first grid row whose question number matches after trimming both sides, or 0
    ''' when none does. Grid data rows start at 1, so 0 never names a row.
    ''' </summary>
    Private Function FindQuestionRow(ByVal questionNbr As String) As Integer
        Dim sNbr As String
        For r As Integer = 1 To sprCmnQuestions.DataRowCnt()
            sNbr = String.Empty
            sprCmnQuestions.GetText(1, r, sNbr)
            If Trim(sNbr) = Trim(questionNbr) Then
                Return r
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Returns True when a header already exists for this encounter, payer and form number, and
    ''' keeps that row's form_nbr in msCmnFormNbr. With no rows it returns False.
    ''' </summary>
    Private Function CheckForExistingFormNumber(ByVal formNumber As String) As Boolean
        Dim lrows As Long              ' number of returned rows
        Dim lcols As Integer              ' number of returned columns
        Dim irc As Short
        Dim s(,) As String = Nothing           ' returned strings

        CheckForExistingFormNumber = False

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "encounter_payer_cmn cmn "
            .Columns = "cmn.cmn_id, cmn.form_nbr"
            .Where = "where cmn.person_payer_id = '" & SqlText(msPersonPayerId) & "' and " & _
                     "cmn.enc_id = '" & SqlText(msEncId) & "'" & " AND form_nbr = '" & SqlText(formNumber) & "'"
            irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s, lcols, lrows))

            If lrows > 0 Then
                msCmnFormNbr = s(2, 1)
                Return True
            End If
        End With
    End Function

    ''' <summary>
    ''' Shared handler for the two date fields and the certification type combo: any change made
    ''' after loading marks the form dirty.
    ''' </summary>
    Private Sub txtCertificationDate_Change(ByVal sender As Object, ByVal e As EventArgs) Handles txtCertificationDate.Change, txtSigDate.Change, cboCertificationTyoe.Click, cboCertificationTyoe.Change

        If mbLoading Then
            Exit Sub
        End If

        mbDirty = True
    End Sub

    ''' <summary>
    ''' A key press in the grid moves the grid's current row and column to the event cell and marks
    ''' the form dirty.
    ''' </summary>
    Private Sub sprCPT4_KeyDownEvent(eventSender As Object, eventArgs As Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprCmnQuestions.KeyDownEvent

        With sprCmnQuestions
            .Row = eventArgs.Row
            .Col = eventArgs.Col
        End With

        mbDirty = True
    End Sub

    ''' <summary>
    ''' Any edit in a grid cell marks the form dirty. Unlike the text handlers, this one does not
    ''' check mbLoading.
    ''' </summary>
    Private Sub sprCPT4_CellEditChange(ByVal col As Integer, ByVal row As Integer) Handles sprCmnQuestions.CellEditChange
        mbDirty = True
    End Sub

    Private Sub NGEPMCMN_FormClosing(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

    End Sub

    Private Sub GetProviderID(ByVal provider As String)
        Dim irc As Short
        Dim lrows As Long              ' number of returned rows
        Dim lcols As Integer              ' number of returned columns
        Dim s(,) As String = Nothing           ' returned strings

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "provider_mstr "
            .Columns = "provider_id, description "

            .Where = "where (delete_ind IS NULL or delete_ind <> 'Y') and provider_type_referring_ind = 'Y'and provider_id = '" & SqlText(provider) & "'"

            irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s, lcols, lrows))

        End With
    End Sub

    ''' <summary>
    ''' Passes MITAREXWhoWhen a transaction naming encounter_payer_cmn, with the WHERE clause for
    ''' this encounter and payer, and then calls Go.
    ''' </summary>
    Private Sub cmdWhoWhen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWhoWhen.Click
        Dim Trans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim myWhoWhen As New GalraNo.Epm.Components.WhoWhen.MITAREXWhoWhen(Common.modCommon.gcMisc, Common.modCommon.gcODBC)

        With Trans
            .Init()
            .Table = "encounter_payer_cmn"
            .Where = "where enc_id = '" & SqlText(msEncId) & "' and person_payer_id = '" & SqlText(msPersonPayerId) & "'"
        End With

        With myWhoWhen
            .TransObject = Trans
            .Go()
        End With

        Trans = Nothing
        myWhoWhen = Nothing
    End Sub

    ''' <summary>
    ''' Stores the selected provider's key in ProviderID and marks the form dirty. The Change
    ''' handler below forwards here, so typing and clicking behave alike.
    ''' </summary>
    Private Sub cboOrderingProvider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOrderingProvider.Click
        ' No selection clears ProviderID.
        If cboOrderingProvider.SelectedIndex >= 0 Then
            Dim sProviderId As String = cboOrderingProvider.SelectedItems(0).Key
            GetProviderID(sProviderId)
            mbDirty = True
            ProviderID = sProviderId
        Else
            ProviderID = Nothing
        End If

    End Sub

    Private Sub cboOrderingProvider_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOrderingProvider.Change
        Call cboOrderingProvider_Click(cboOrderingProvider, New System.EventArgs())
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Moving focus from max months into the question grid makes the grid the next stop after the
    ''' header fields.
    ''' </summary>
    Private Sub txtMaxMonths_Leave(sender As Object, e As EventArgs) Handles txtMaxMonths.Leave
        sprCmnQuestions.Focus()
    End Sub

    ''' <summary>
    ''' Runs when the grid's active cell changes, and any such move marks the form dirty. The cell
    ''' being left is normalised by its hidden type: a percent answer becomes a number up to 100
    ''' with at most one decimal and a % sign, and a date answer has its year kept between 1900 and
    ''' 2099. If the cell being entered is in the answer column, its placeholder is cleared; for
    ''' text and percent answers it is instead opened for editing with its text selected.
    ''' </summary>
    Private Sub sprCmnQuestions_LeaveCell(eventSender As Object, eventArgs As Epm.Components.UI.MITAREXSpread.SpreadLeaveCellArgs) Handles sprCmnQuestions.LeaveCell

        mbDirty = True

        Dim sQuestionType As String = String.Empty
        Dim sCurrentCellValue As String = String.Empty
        Dim sValueWithoutPercent As String = String.Empty

        'Move active cell to answer column only if user moves to left of answer column
        If (eventArgs.newCol < 3 And eventArgs.newCol > 0) Then
            sprCmnQuestions.SetActiveCell(3, eventArgs.newRow)
            eventArgs.newCol = 3
        End If

        Dim dates As String()
        Dim year As Integer

        With sprCmnQuestions

            'Ensure user tabs through Legal Values and entries are valid
            If (eventArgs.Col = 3) Then

                .GetText(4, eventArgs.Row, sQuestionType)

                If sQuestionType <> "" Then
                    .GetText(3, eventArgs.Row, sCurrentCellValue)

                    ' For example, 12.345% becomes 12.345, keeps its point, has two integer digits
                    ' and is cut to one decimal, giving 12.3%. The entry 150 becomes 150.0, and
                    ' its three integer digits reset it to 100.0%. The entry 5. has no decimals
                    ' and becomes 5.0%.
                    If CType(sQuestionType, Double) = 5 Then       'Percent only, no text.
                        ' keep only digits and periods
                        sCurrentCellValue = Regex.Replace(sCurrentCellValue, "[^0-9\.]", "")

                        If Not sCurrentCellValue.Contains(".") Then
                            sCurrentCellValue &= ".0"
                        End If

                        ' if value set large, reset to 100 and add percent sign
                        sValueWithoutPercent = sCurrentCellValue.Substring(0, sCurrentCellValue.IndexOf("."))
                        If sValueWithoutPercent.Length > 2 Then
                            .SetText(3, eventArgs.Row, "100.0%")
                        Else
                            'keeps if statement from falling out of bounds due to stringlengths
                            If sCurrentCellValue.IndexOf(".") <> sCurrentCellValue.LastIndexOf(".") Then
                                ' With more than one point, the text is cut just after the first
                                ' decimal digit, so 1.2.3 becomes 1.2.
                                sCurrentCellValue = sCurrentCellValue.Substring(0, sCurrentCellValue.IndexOf(".") + 2)
                            End If
                            'take decimal digits after period and limit data entry to one decimal place
                            sValueWithoutPercent = sCurrentCellValue.Substring(sCurrentCellValue.IndexOf(".") + 1, sCurrentCellValue.Length - sCurrentCellValue.IndexOf(".") - 1)
                            If sValueWithoutPercent.Length = 0 Then
                                sCurrentCellValue &= "0%"
                            ElseIf sValueWithoutPercent.Length > 1 Then
                                sValueWithoutPercent = sValueWithoutPercent.Substring(0, 1)
                                sCurrentCellValue = sCurrentCellValue.Substring(0, sCurrentCellValue.IndexOf(".") + 1) & sValueWithoutPercent
                            End If

                            If Not sCurrentCellValue.Contains("%") Then
                                sCurrentCellValue &= "%"
                            End If
                            .SetText(3, eventArgs.Row, sCurrentCellValue)
                        End If
                    ElseIf CType(sQuestionType, Double) = 4 Then   'Calendar date
                        dates = sCurrentCellValue.Split("/")
                        If dates.Length = 3 Then
                            ' A year below 1900 becomes 1900 and one above 2099 becomes 2099.
                            ' Month and day are kept as typed.
                            year = Convert.ToInt32(dates(2))
                            Select Case year
                                Case Is < 1900
                                    year = 1900
                                Case Is > 2099
                                    year = 2099
                            End Select
                            sCurrentCellValue = String.Format("{0}/{1}/{2}", dates(0), dates(1), year)
                            .SetText(3, eventArgs.Row, sCurrentCellValue)
                        End If
                    End If

                End If

            End If

            If eventArgs.newCol = 3 Then

                .GetText(4, eventArgs.newRow, sQuestionType)

                .GetText(3, eventArgs.newRow, sValueWithoutPercent)

                ' The 11/11/1111 and % placeholders from the grid builders, and empty text, are
                ' cleared so the user types into an empty cell.
                Select Case sValueWithoutPercent

                    Case "11/11/1111", "%", ""
                        .SetText(3, eventArgs.newRow, "")
                    Case Else
                        If CType(sQuestionType, Double) = 5 Or CType(sQuestionType, Double) = 3 Then
                            .SetActiveCell(3, eventArgs.newRow)
                            ' Enter opens the cell for editing, and Home then Shift+End selects
                            ' its whole text, so typing replaces the existing answer.
                            SendKeys.Send("{ENTER}")
                            SendKeys.Send("{HOME}+{END}")
                        End If
                End Select

            End If

        End With

    End Sub

    ''' <summary>
    ''' Opens the provider lookup in referring mode. When the lookup returns both an id and a name,
    ''' the matching entry in the ordering provider list is selected; otherwise nothing changes.
    ''' </summary>
    Private Sub cmdReferringLookup_Click(sender As Object, e As EventArgs) Handles cmdReferringLookup.Click

        Dim providerLookupForm As New ProviderLookupForm(Common.modCommon.gcMisc, Common.modCommon.gcODBC, Common.modCommon.gcPlayBook)

        providerLookupForm.Mode = ProviderLookupMode.Referring
        providerLookupForm.Go(False)


        If Not providerLookupForm.ProviderID = Nothing And Not providerLookupForm.ProviderName = Nothing Then
            Common.modCommon.gcMisc.ComboFindString(cboOrderingProvider, providerLookupForm.ProviderID)
        End If

    End Sub

    ''' <summary>
    ''' After a confirmation that defaults to Cancel, deletes the header and answer rows and closes
    ''' the dialog.
    ''' </summary>
    Private Sub cmdClearForm_Click(sender As Object, e As EventArgs) Handles cmdClearForm.Click

        Dim cmnid As Object
        Dim tsCount As Integer = 5                                          'total transaction statement count
        Dim i As Integer = 1                                                'transaction statement incrementer

        If Common.modCommon.gcMisc.ShowMessageBox("This will delete all data associated with this CMN form for this encounter and payer. Are you sure you want to delete this data?", vbOKCancel Or vbExclamation Or vbDefaultButton2, "") <> vbOK Then
            Exit Sub
        End If

        ' Uses the originally loaded form and payer when known, otherwise the current ones. Both
        ' tables are cleared for this encounter and payer, and the dialog closes even when there
        ' is nothing to delete.
        cmnid = IIf(Not msOriginalCMNID = Nothing, msOriginalCMNID, msCMNId)

        ' There is room for five statements; slots 1 and 2 are filled and slot 0 is not.
        ReDim asTransTS(tsCount)

        'Delete from encounter_payer_cmn
        If cmnid IsNot Nothing Then
            asTransTS(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            asTransTS(i).Sql = String.Format("DELETE FROM encounter_payer_cmn WHERE cmn_id = '{0}' AND person_payer_id = '{1}' AND person_id = '{2}' AND enc_id = '{3}'",
                                              SqlText(cmnid), SqlText(IIf(Not msOriginalPersonPayerId = Nothing, msOriginalPersonPayerId, msPersonPayerId)), SqlText(msPersonId), SqlText(msEncId))
            i += 1

            'Delete from encounter_payer_cmn_qa
            asTransTS(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            asTransTS(i).Sql = String.Format("DELETE FROM encounter_payer_cmn_qa WHERE cmn_id = '{0}' AND enc_id = '{1}' AND person_payer_id = '{2}'",
                                              SqlText(cmnid), SqlText(msEncId), SqlText(IIf(Not msOriginalPersonPayerId = Nothing, msOriginalPersonPayerId, msPersonPayerId)))
            i += 1

            'Execute SQLs
            Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBExecManyTS(asTransTS))
        End If


        Me.Close()


    End Sub


    ''' <summary>
    ''' Left-clicking a question text cell in a data row shows the full text in a tooltip at the
    ''' mouse position for 3 seconds, but only when the measured text is wider than the column.
    ''' </summary>
    Private Sub sprCmnQuestions_ClickEvent(eventSender As Object, eventArgs As Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprCmnQuestions.ClickEvent

        If eventArgs.Button <> 1 Then Exit Sub

        If eventArgs.Col = 2 And eventArgs.Row <= sprCmnQuestions.DataRowCnt Then
            'Create a graphics object.
            Dim myGraphics As System.Drawing.Graphics = Me.sprCmnQuestions.CreateGraphics()
            Dim size1 As System.Drawing.SizeF = myGraphics.MeasureString(sprCmnQuestions.Text, sprCmnQuestions.Font)

            'Get the length of text in spread cell and column width
            ' add extra space to width for scroll bar and borders because control width is overall control width not just cell
            If size1.Width > sprCmnQuestions.ColWidth(2) + 17 Then

                Dim calculatedPoint = Me.PointToClient(Control.MousePosition)
                With ToolTip1
                    .RemoveAll()
                    .InitialDelay = 0
                    .OwnerDraw = False
                    .IsBalloon = False
                    .Active = True
                    .UseFading = True
                    .UseAnimation = True
                    .SetToolTip(sprCmnQuestions, sprCmnQuestions.Text)
                    .Show(sprCmnQuestions.Text, Me, calculatedPoint.X, calculatedPoint.Y, 3000)
                End With

            End If

        End If
    End Sub


    ''' <summary>
    ''' Allows only numbers with decimal points in the text field where used
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtnumber_TextChanged(sender As Object, e As EventArgs) Handles txtHeight.TextChanged, txtWeight.TextChanged
        ' For example, 12.3.4a loses the letter and then its last point, giving 12.34. Setting
        ' Text can raise this handler again, and that second pass finds nothing to change. The
        ' caret is moved to the end, and any error is ignored, leaving the text as typed.
        Try
            If Not mbLoading Then mbDirty = True
            Dim txt As String = sender.Text
            ' keep only digits and periods
            txt = Regex.Replace(txt, "[^0-9\.]", "")
            ' if multiple periods, remove the last one
            If txt.LastIndexOf(".") <> txt.IndexOf(".") Then
                txt = txt.Remove(txt.LastIndexOf("."), 1)
            End If
            sender.Text = txt
            sender.SelectionStart = sender.Text.Length
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Allows only numbers in the text field where used
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtMaxMonths_TextChanged(sender As Object, e As EventArgs) Handles txtMaxMonths.TextChanged

        ' Removes every non-digit, so 12a becomes 12 and fractions cannot be entered. The caret
        ' moves to the end, and errors are ignored.
        Try
            If Not mbLoading Then mbDirty = True
            Dim val As String = sender.Text
            'Only allows whole numbers
            val = Regex.Replace(val, "[^0-9]", "")
            sender.Text = val
            sender.SelectionStart = sender.Text.Length
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Asks before switching payer. On OK, the new payer key and index are kept for later queries
    ''' and saves. On Cancel, the previous index is put back with mbLoading set, so the Change event
    ''' raised by that restore returns at once.
    ''' </summary>
    Private Sub cboIns_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboIns.Change

        If mbLoading Then
            Exit Sub
        End If

        If Me.cboIns.SelectedIndex = -1 Then
            Exit Sub
        End If

        If Common.modCommon.gcMisc.ShowMessageBox("This will delete all data associated with this CMN form for this encounter and payer. Are you sure you want to delete this data?", vbOKCancel Or vbExclamation Or vbDefaultButton2, "") = vbOK Then
            msPersonPayerId = cboIns.Items(cboIns.SelectedIndex).Key
            msSelectedInsIndex = cboIns.SelectedIndex
        Else
            mbLoading = True
            cboIns.SelectedIndex = msSelectedInsIndex
            mbLoading = False
        End If
    End Sub

    ''' <summary>
    ''' Reads the encounter's location for the current practice into msLocationId and returns True
    ''' when a row is found; the query is passed as raw SQL (GenSQL = 2). With no encounter id or no
    ''' row, it returns False and leaves msLocationId unchanged. Errors go to MMErrorMsg.
    ''' </summary>
    Private Function GetLocationId() As Boolean

        Dim sSQL As String = String.Empty

        Dim irc As Short
        Dim lrows As Integer              ' number of returned rows
        Dim lcols As Short              ' number of returned columns
        Dim s(,) As String = Nothing           ' returned strings

        On Error GoTo UI_ErrorHandler

        GetLocationId = False

        If msEncId <> Nothing Then
            sSQL = "Select location_id from patient_encounter where enc_id='" & SqlText(msEncId) & "' and practice_id='" & SqlText(Common.modCommon.gcMisc.PracticeID) & "'"

            With mcTrans
                .Init()
                .GenSQL = 2
                .Sql = sSQL
            End With
            irc = Common.modCommon.gcMisc.Process(Common.modCommon.gcODBC.DBLoadArray(mcTrans, s, lcols, lrows))

            If lrows > 0 Then
                Me.msLocationId = s(1, 1)
                Return True
            End If
        End If
        Exit Function

UI_ErrorHandler:
        Common.modCommon.gcMisc.MMErrorMsg(Err, TypeName(Me), "GetLocationId")
    End Function

    ''' <summary>
    ''' Makes the whole form read-only when the user lacks the update-encounter permission at the
    ''' encounter's location. If no location is found, the form stays editable. msLocationId is
    ''' cleared afterwards, so it serves only this check.
    ''' </summary>
    Private Sub ProcessFormMode()

        If Common.modCommon.gcSecurity IsNot Nothing Then
            Call GetLocationId()

            If Me.msLocationId <> Nothing Then
                If Not Common.modCommon.gcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.ngUpdatePatientEncounter, Me.msLocationId) Then
                    Call Common.modCommon.gcMisc.SetReadOnlyForm(Me)
                End If
            End If
        End If

        Me.msLocationId = String.Empty

    End Sub

#End Region

End Class
