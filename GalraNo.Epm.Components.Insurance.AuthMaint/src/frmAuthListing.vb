' Displays the authorizations or referrals a patient has on file for one payer coverage. The
' display is either a modal browsing list or, through SelectSingleCode, a picker restricted to
' given code IDs. Callers set the person, insured, payer and person-payer IDs, then call Go or
' SelectSingleCode. On load, the form reads the payer's alternate auth-reference setting, shapes
' the list columns, and calls SQL with the init action and then the select action. For each row,
' that fills in encounter and unit usage. The popup menu opens the maintenance form for new or
' existing codes, or deletes a code, and re-runs the select action whenever something changed.
Imports System.Windows.Forms
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing
Friend Class frmAuthListing
    Inherits NGEPMBaseForm
    ''' <summary>
    ''' The four ID fields below are all required by ValidParms, and all are cleared again in
    ''' FormClosed, so they must be set anew before each showing.
    ''' </summary>
    Dim msPersonID As String
    Dim msInsuredPersonID As String
    Dim msPayerID As String
    Dim msPersonPayerID As String
    ''' <summary>
    ''' The next two fields hold picker state: the flag switches the form to picker layout with OK
    ''' and Cancel, and the where-codes text is a parenthesised, quoted list of auth_code_id values
    ''' used as an IN filter.
    ''' </summary>
    Dim msAvailCodes() As String
    Dim mbSelectionMode As Boolean
    Dim msWhereCodes As String
    ''' <summary>
    ''' Result of picker mode, taken from list columns 3 and 0 of the chosen row in cmdOK_Click;
    ''' FormClosed does not clear them, so SelectSingleCode can still read them after ShowDialog
    ''' returns.
    ''' </summary>
    Dim msSingleCode As String
    Dim msSingleAuthCodeID As String
    ''' <summary>
    ''' Read in Load from a practice preference; it controls whether the two "Appts Pending" columns
    ''' show and whether pending appointments are subtracted in "Encs Left".
    ''' </summary>
    Dim mbCaseMgmtEnabled As Boolean
    Dim mbReferralFlag As Boolean
    Dim msEncounterID As String
    ''' <summary>
    ''' When set and the payer has an alternate auth-reference value, the select action leaves out
    ''' authorizations that have auth_cpt4 line items.
    ''' </summary>
    Dim mbMode As Boolean


    ' SQL Actions Constants
    Private Const mmSQLInit As Short = 1
    ''' <summary>
    ''' Action codes handed to SQL; init fills the header labels, select reloads the list, delete
    ''' removes the selected code.
    ''' </summary>
    Private Const mmSQLSelect As Short = 2
    Private Const mmSQLDelete As Short = 3
    Private Const mmEncounterMode As Short = 1
    ''' <summary>
    ''' Replaced by the designer's lstListing in MMSetupListBoxes, after which both names refer to
    ''' the same control.
    ''' </summary>
    Private mclstListing As ListBox.MITAREXListBox = New ListBox.MITAREXListBox()
    Dim pCheck As Image = New Bitmap(1, 1)
    ''' <summary>
    ''' "Y" when the payer's altclmSendAuthref column is non-blank and "N" when it is blank; if the
    ''' payer row is not found it keeps its default and matches neither. Column 5 ("Line Item") is
    ''' shown only for "Y".
    ''' </summary>
    Dim miLineItemAuthFlag As Char

    ''' <summary>
    ''' Releases the native icon handle created by Bitmap.GetHicon in MMFormUseObjects.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean


    ''' <summary>
    ''' The shared services are handed to the base form before anything can load, because Load and
    ''' every query go through mcMisc and mcODBC.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal oEventSettings As MITAREXEventSettings)
        MyBase.New()

        InitializeComponent()
        MyBase.mcMisc = oMisc
        MyBase.mcODBC = oODBC
        MyBase.mcPlaybook = oPlaybook
        MyBase.mcEventSettings = oEventSettings

    End Sub
    ''' <summary>
    ''' Shows the browsing list modally, but only when all required IDs have been set; otherwise
    ''' ValidParms reports the problem and nothing is shown.
    ''' </summary>
    Public Sub Go()
        If ValidParms() Then
            Me.ShowDialog()
        End If
    End Sub
    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    Public Property Referral_Flag() As Boolean
        Get
            Referral_Flag = mbReferralFlag
        End Get
        Set(ByVal Value As Boolean)
            mbReferralFlag = Value
        End Set
    End Property

    Public Property InsuredPersonID() As String
        Get
            InsuredPersonID = msInsuredPersonID
        End Get
        Set(ByVal Value As String)
            msInsuredPersonID = Value
        End Set
    End Property
    Public Property PayerID() As String
        Get
            PayerID = msPayerID
        End Get
        Set(ByVal Value As String)
            msPayerID = Value
        End Set
    End Property
    Public Property PersonPayerID() As String
        Get
            PersonPayerID = msPersonPayerID
        End Get
        Set(ByVal Value As String)
            msPersonPayerID = Value
        End Set
    End Property

    Public Property EncounterID() As String
        Get
            EncounterID = msEncounterID
        End Get
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property

    ''' <summary>
    ''' The backing field is Boolean, so a set converts the text (for example "True" or "False")
    ''' with normal VB conversion and a get returns "True" or "False"; text that cannot convert
    ''' raises an exception.
    ''' </summary>
    Public Property Mode() As String
        Get
            Mode = mbMode
        End Get
        Set(ByVal Value As String)
            mbMode = Value
        End Set
    End Property
    ''' <summary>
    ''' All four IDs must be non-empty; the encounter ID, the referral flag and the mode are
    ''' optional. A single message box covers any number of missing values.
    ''' </summary>
    Private Function ValidParms() As Boolean
        Dim bOk As Object
        bOk = True
        If msPersonID = vbNullString Then bOk = False
        If msInsuredPersonID = vbNullString Then bOk = False
        If msPayerID = vbNullString Then bOk = False
        If msPersonPayerID = vbNullString Then bOk = False
        If bOk = False Then
            Call mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
        End If
        ValidParms = bOk
    End Function

    ''' <summary>
    ''' Doubles embedded single quotes so a value can sit inside a quoted SQL literal; for example
    ''' AB'C becomes AB''C. Every string concatenated into SQL in this form passes through here.
    ''' </summary>
    Private Shared Function SqlQuote(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdDrill_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdDrill.Click
        Call CallMenu()
    End Sub
    ''' <summary>
    ''' With no row selected, the click does nothing and the form stays open, so the picker can only
    ''' be left with a choice or by Cancel/close.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click
        If (mclstListing.ListIndex > -1) Then
            msSingleCode = mclstListing.TextMatrix((mclstListing.ListIndex), 3, Nothing)
            msSingleAuthCodeID = mclstListing.TextMatrix((mclstListing.ListIndex), 0, Nothing)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The list handlers are detached and the list disposed when the form is disposed, not on
    ''' close, so the same instance can be shown again.
    ''' </summary>
    Private Sub frmAuthListing_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        RemoveHandler lstListing.ItemDblClick, AddressOf lstListing_ItemDblClick
        RemoveHandler lstListing.MouseUp, AddressOf lstListing_MouseUp
        lstListing.Dispose()
    End Sub
    ''' <summary>
    ''' The order matters here: the line-item flag must be known before MMSetupListBoxes sizes
    ''' column 5, and the init action must run before the select action.
    ''' </summary>
    Private Sub frmAuthListing_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load


        Dim iLineItemAuthFlag As Char
        Dim sSql As String
        Dim ReturnSettings As MITAREXTransType = Nothing
        Dim ra(,) As String
        Dim iRC As Short
        Dim lRecCt As Integer

        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Call SetTabOrder()
        ' The preference is cached for the life of this load; it is read by MMSetupListBoxes and
        ' again for every row in SQL.
        mbCaseMgmtEnabled = mcODBC.GetPracticePref(PreferenceKeyID.mmCaseMgmtEnabled, False)

        '****** Security Code Added ******
        Call MMFormUseObjects()
        '**********************************
        Dim retVal As Short
        Dim lALRecs As Integer

        ' This lookup does not filter on delete_ind, unlike AltClmSendAuthRefPayerSetup, so it can
        ' find a payer row that the other query would skip.
        ReturnSettings = New MITAREXTransType
        With ReturnSettings
            .Init()
            .Trans = "select"
            .Table = "payer_mstr pm"
            .Columns = "pm.altclmSendAuthref "
            .Where = " where pm.payer_id  = '" & SqlQuote(msPayerID) & "'"
        End With
        iRC = mcODBC.DBLoadArray(ReturnSettings, ra, 0, lALRecs, Nothing)

        ' ra is indexed as (column, row) starting at 1, so ra(1, 1) is altclmSendAuthref of the
        ' first returned row.
        If lALRecs > 0 Then
            If Trim(ra(1, 1)) <> vbNullString Then
                miLineItemAuthFlag = "Y"
            Else
                miLineItemAuthFlag = "N"
            End If
        End If

        Call MMSetupListBoxes()
        Call MMFormatForm()
        SQL(mmSQLInit)
        SQL(mmSQLSelect)
        ' The caption set here overrides both the one set by the init action and the one set by
        ' SelectSingleCode, because it runs after them.
        If mbReferralFlag Then
            Me.Text = "Referral Listing"
            lblSelectionNotice.Text = "Please select one of the valid referral numbers"
        Else
            Me.Text = "Authorization Listing"
            lblSelectionNotice.Text = "Please select one of the valid authorization numbers"
        End If
        Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub


    ''' <summary>
    ''' Clearing the IDs means a reused instance fails ValidParms until the caller sets them again;
    ''' the picker results are kept on purpose for SelectSingleCode.
    ''' </summary>
    Private Sub frmAuthListing_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed

        msPersonID = vbNullString
        msInsuredPersonID = vbNullString
        msPayerID = vbNullString
        msPersonPayerID = vbNullString

        mbSelectionMode = False
        msWhereCodes = vbNullString
        mclstListing = Nothing

    End Sub


    ''' <summary>
    ''' Each call moves the control to the front of the tab order, so lstListing, placed last, ends
    ''' up first and cmdClose second.
    ''' </summary>
    Private Sub SetTabOrder()
        SetToTopTabIndex(cmdClose)
        SetToTopTabIndex(lstListing)
    End Sub



    ''' <summary>
    ''' Picker mode shows OK and Cancel and hides Close and Menu; browsing mode does the reverse, so
    ''' exactly one pair of buttons is visible.
    ''' </summary>
    Private Sub MMFormUseObjects()

        MITAREXImages.SetupImage(imgAuth, "AUTHMAINT")

        If mbSelectionMode Then
            MITAREXImages.SetupCommandButton(cmdOK, "OK")
            MITAREXImages.SetupCommandButton(cmdCancel, "Cancel")
            cmdClose.Visible = False
            cmdDrill.Visible = False
        Else
            MITAREXImages.SetupCommandButton(cmdClose, "CLOSE")
            MITAREXImages.SetupCommandButton(cmdDrill, "Menu")
            cmdOK.Visible = False
            cmdCancel.Visible = False
        End If

        MITAREXImages.SetupImage(pCheck, "Check")

        mcMisc.SetFormDefaults(Me, True)



        ' Icon.FromHandle does not take ownership of the native handle, so the icon is cloned into
        ' a managed copy first, and only then is the handle released with DestroyIcon. Without the
        ' clone, the form would keep an icon whose handle had been destroyed.
        Dim hIcon As IntPtr = CType(imgAuth.Image, Bitmap).GetHicon()
        Using oIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(oIcon.Clone(), System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)

    End Sub


    ' Setup the listview bars
    Private Sub MMSetupListBoxes()

        ' Rebinding here restores the alias after FormClosed set it to Nothing, so a second
        ' showing still works.
        mclstListing = lstListing
        With mclstListing
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .Clear()
            ' The list's column indices match the select column list in SQL position for position:
            ' 0 auth_code_id, 1–2 dates, 3 code, 4 referral number, 5 line-item marker, 6
            ' encounters, 14 description. The empty slots 7–13 are filled per row.
            .Columns = 14
            .ColumnText(0) = "hidden auth code"
            .ColumnText(1) = "Eff Date"
            .ColumnText(2) = "Exp Date"
            If Not mbReferralFlag Then
                .ColumnText(3) = "Auth Code"
            Else
                .ColumnText(3) = "Referral Code"
            End If
            .ColumnText(4) = "Referral Nbr"
            .ColumnText(5) = "Line Item"
            .ColumnText(6) = "Encounters" '--qualified count
            .ColumnText(7) = "Encs Used"  '[utilized - not voided (bill review, b3, original charges)]
            .ColumnText(8) = "Appts Pending" 'count all pending encounters
            .ColumnText(9) = "Encs Left"  '[qualified - utilized]
            .ColumnText(10) = "Units"
            .ColumnText(11) = "Units Used"
            .ColumnText(12) = "Appts Pending"
            .ColumnText(13) = "Units Left"
            .ColumnText(14) = "Description"

            ' A width of zero hides a column while keeping its data, which is how the auth_code_id
            ' in column 0 and the referral number in column 4 stay readable through TextMatrix.
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 67
            .ColumnWidth(2) = 67
            .ColumnWidth(3) = 67
            .ColumnWidth(4) = 0
            ' Column 5 only matters for payers with an alternate auth-reference value; SQL may
            ' still change this width row by row.
            If miLineItemAuthFlag = "Y" Then
                .ColumnWidth(5) = 80
            Else
                .ColumnWidth(5) = 0
            End If

            .ColumnWidth(6) = 67
            .ColumnWidth(7) = 60
            If mbCaseMgmtEnabled Then
                .ColumnWidth(8) = 80
            Else
                .ColumnWidth(8) = 0
            End If
            .ColumnWidth(9) = 53
            .ColumnWidth(10) = 33
            .ColumnWidth(11) = 67
            If mbCaseMgmtEnabled Then
                .ColumnWidth(12) = 80
            Else
                .ColumnWidth(12) = 0
            End If
            .ColumnWidth(13) = 60
            .ColumnWidth(14) = 133


            .ColumnTextStyle(1) = 0
            .ColumnTextStyle(2) = 0
            .ColumnTextStyle(3) = 0
            .ColumnTextStyle(4) = 0
            .ColumnTextStyle(5) = 2
            .ColumnTextStyle(6) = 3
            .ColumnTextStyle(7) = 3
            .ColumnTextStyle(8) = 3
            .ColumnTextStyle(9) = 3
            .ColumnTextStyle(10) = 3
            .ColumnTextStyle(11) = 3
            .ColumnTextStyle(12) = 3
            .ColumnTextStyle(13) = 3
            .ColumnTextStyle(14) = 0
            .ColumnStyle(5) = 2L
            .ColumnStyle(6) = 3L
            .ColumnStyle(7) = 3L
            .ColumnStyle(8) = 3L
            .ColumnStyle(9) = 3L
            .ColumnStyle(10) = 3L
            .ColumnStyle(11) = 3L
            .ColumnStyle(12) = 3L
            .ColumnStyle(13) = 3L


            .SetHeader()

            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

    End Sub
    ' Process SQL statement
    Private Sub SQL(ByVal yAction As Byte)

        ' Declare local variables
        Dim liRetVal As Short
        Dim ra(,) As String
        Dim lRowCount As Integer
        Dim lAffCount As Integer
        ' Slots from index 1 receive the controls that DBTransSingle fills from the selected
        ' columns; slot 0 is not used.
        Dim lObjects(8) As Object
        Dim UnitSettings As MITAREXTransType
        Dim ReturnSettings As MITAREXTransType
        Dim lRecCt As Integer
        Dim iRC As Short
        Dim iCols As Short
        Dim i As Short
        Dim j As Short
        Dim iCount As Short
        Dim iCodeCount As Short
        Dim lCount As Integer
        Dim lCodeRecCt As Integer

        Dim sCodeID As String = String.Empty
        Dim sTableID As String = String.Empty
        Dim sRefInd As String = String.Empty
        Dim sWhere As String
        Dim sAltClmSendAuthRefPayerSetup As String = String.Empty
        Dim bOptOneSelected As Boolean
        Dim iUnitsUsed As Short
        Dim lUnitsUsed As Integer
        Dim iApptsPending As Integer
        Dim bEncounterChargesExist As Boolean

        On Error GoTo ErrHandler

        ra = Nothing
        ReturnSettings = New MITAREXTransType
        Select Case yAction
            Case mmSQLInit
                ' Initialize  stuff
                With ReturnSettings
                    .Trans = "select"
                    .Table = "person per, person_payer pp"
                    .Columns = "first_name, middle_name, last_name, payer_name"
                    ' The insured's name and the payer name come from the insured's person row
                    ' joined to the chosen person_payer row. Column 1 gets the last-first-middle
                    ' name format, and the payer label goes in slot 2.
                    .Where = "where per.person_id = '" & SqlQuote(msInsuredPersonID) & "' and per.person_id = pp.person_id and person_payer_id = '" & SqlQuote(msPersonPayerID) & "'"
                    lObjects(1) = lblInsured
                    .FormatCol(1) = TransTypeFormat.mmFormatFullNameLFM
                    lObjects(2) = lblPayerName
                End With
                liRetVal = mcMisc.Process(mcODBC.DBTransSingle(lObjects, ReturnSettings, Nothing))
                ' The title includes the payer name just loaded into lblPayerName, so it must
                ' follow the query above.
                Me.Text = "Valid Authorizations for Payer " & lblPayerName.Text
                With ReturnSettings
                    .Init()
                    .Trans = "select"
                    .Table = "person"
                    .Columns = "first_name, middle_name, last_name"
                    .Where = "where person_id = '" & SqlQuote(msPersonID) & "'"
                    .FormatCol(1) = TransTypeFormat.mmFormatFullNameLFM
                    lObjects(1) = lblPatient
                End With
                liRetVal = mcMisc.Process(mcODBC.DBTransSingle(lObjects, ReturnSettings, Nothing))

            Case mmSQLSelect

                ' The payer's alternate auth-reference value decides, further down, whether
                ' line-itemed codes are excluded, and it changes how usage is counted.
                If msPayerID <> vbNullString Then
                    sAltClmSendAuthRefPayerSetup = AltClmSendAuthRefPayerSetup(msPayerID)
                End If

                With ReturnSettings
                    .Init()
                    .Trans = "select"
                    .Table = "authorizations"

                    ' In picker mode only the codes passed to SelectSingleCode are listed, with no
                    ' practice, person or coverage filter; otherwise codes are limited to this
                    ' practice, patient and coverage, and to referrals or authorizations according
                    ' to the flag.
                    If mbSelectionMode Then
                        .Where = "where auth_code_id in " & msWhereCodes
                    Else
                        If Referral_Flag = False Then
                            .Where = "where practice_id = '" & SqlQuote(mcMisc.PracticeID) & "' and person_id = '" & SqlQuote(msPersonID) & "' and  person_payer_id = '" & _
                                        SqlQuote(msPersonPayerID) & "'" & " and referral_ind = 'N'"
                        Else
                            .Where = "where practice_id = '" & SqlQuote(mcMisc.PracticeID) & "' and person_id = '" & SqlQuote(msPersonID) & "' and  person_payer_id = '" & _
                                        SqlQuote(msPersonPayerID) & "'" & " and referral_ind = 'Y'"
                        End If

                    End If

                    If mbMode And Not String.IsNullOrEmpty(sAltClmSendAuthRefPayerSetup) Then
                        .Where = .Where & " and auth_code_id NOT IN (select auth_code_id from auth_cpt4)"
                    End If

                    ' The literal '' columns reserve list slots so that each position lines up
                    ' with the list column of the same index; FormCol(2) and (3) format the two
                    ' dates.
                    .Columns = "auth_code_id, start_date, end_date, auth_code, referral_nbr, '', encounters, '', '', '', '', '', '', '', description"
                    .FormatCol(2) = TransTypeFormat.mmFormatDate
                    .FormatCol(3) = TransTypeFormat.mmFormatDate
                    .FormatCol(6) = TransTypeFormat.mmFormatInt
                    .OrderBy = "order by start_date, end_date"
                End With


                ' lCodeRecCt receives the number of listed codes, and each code's usage is then
                ' computed row by row.
                liRetVal = mcMisc.Process(mcODBC.DBTransMulti(lstListing, ReturnSettings, iCols, lCodeRecCt))


                ' VB evaluates the For bound once, so reusing lCodeRecCt below for each code's
                ' line-item count does not change how many rows are visited.
                For i = 0 To lCodeRecCt - 1
                    With ReturnSettings
                        .Init()
                        .Trans = "select"
                        .Table = "auth_cpt4"
                        .Columns = "from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units"
                        .Where = "where auth_code_id = '" & SqlQuote(Trim(mclstListing.TextMatrix(i, 0, Nothing))) & "' and practice_id = '" & _
                                SqlQuote(mcMisc.PracticeID) & "'"
                        .OrderBy = "order by from_cpt4_code_id"
                    End With
                    ' A code with no auth_cpt4 rows is counted as a whole ("compiled into one
                    ' line"), which is what bOptOneSelected tells the usage functions. A code with
                    ' rows gets the check picture in column 5 when the payer uses line items.
                    liRetVal = mcODBC.DBLoadArray(ReturnSettings, ra, iCols, lCodeRecCt, Nothing)

                    ' Check for a no read condition
                    If lCodeRecCt = 0 Then
                        ' compile non-coded into one line - combine
                        bOptOneSelected = True
                        If miLineItemAuthFlag = "Y" Then
                            mclstListing.CellText(i, 5) = vbNullString
                        End If

                    Else
                        bOptOneSelected = False
                        If miLineItemAuthFlag = "Y" Then
                            lstListing.ColumnWidth(5) = 80
                            mclstListing.CellText((i), 5) = vbNullString
                            lstListing.CellPicture(i, 5, vbNullString) = pCheck
                        Else
                            lstListing.ColumnWidth(5) = 0
                            mclstListing.CellText((i), 5) = vbNullString
                            lstListing.CellPicture(i, 5, vbNullString) = Nothing
                        End If
                    End If

                    ' determine the number of encounters and units for no charge entries

                    ' ********************** Note *************************************
                    ' ** If CaseMgmt Then Encounters = (qualified encounters - appoint pending encounters)
                    ' else Encounters = qualified encounters - utilized encounters
                    ' *****************************************************************
                    If Trim(mclstListing.TextMatrix(i, 6, Nothing)) = "0" Then
                        ' With no encounters specified we should clear the counts
                        mclstListing.CellText(i, 6) = vbNullString
                        mclstListing.CellText(i, 7) = vbNullString
                        mclstListing.CellText(i, 8) = vbNullString
                        mclstListing.CellText(i, 9) = vbNullString
                        ' Note LineItem not being reset if "N"
                    Else
                        ' Charges are only looked up when an encounter ID was supplied; otherwise
                        ' the flag keeps its previous value, False on the first row.
                        If Not String.IsNullOrEmpty(EncounterID) Then
                            bEncounterChargesExist = MMEncounterChargesExist()
                        End If


                        ' Encounters used for this code, from the code text in column 3 and the ID
                        ' in column 0; it fills column 7.
                        lUnitsUsed = modAuthCode.GetNbrAuthCodeUsed(mcMisc, mcODBC, (Trim(mclstListing.TextMatrix(i, 3, Nothing))), Trim(mclstListing.TextMatrix(i, 0, Nothing)), Referral_Flag,
                                               "", bEncounterChargesExist, sAltClmSendAuthRefPayerSetup, bOptOneSelected,
                                               Trim(mclstListing.TextMatrix(i, 6, Nothing)), False)


                        iApptsPending = modAuthCode.GetNbrAuthCodePendingAppts(mcMisc, mcODBC, (Trim(mclstListing.TextMatrix(i, 0, Nothing))), Referral_Flag)

                        ' Case management also subtracts pending appointments. For example, 10
                        ' authorized encounters with 3 used and 2 pending leave 5; without case
                        ' management they leave 7. The result can go below zero.
                        If mbCaseMgmtEnabled Then
                            iCount = CInt(Trim(mclstListing.TextMatrix(i, 6, Nothing))) _
                                     - (modAuthCode.GetNbrAuthCodeUsed(mcMisc, mcODBC, (Trim(mclstListing.TextMatrix(i, 3, Nothing))), Trim(mclstListing.TextMatrix(i, 0, Nothing)), Referral_Flag,
                                               "", bEncounterChargesExist, sAltClmSendAuthRefPayerSetup, bOptOneSelected,
                                               Trim(mclstListing.TextMatrix(i, 6, Nothing)), False)) _
                                     - iApptsPending

                        Else
                            iCount = CInt(Trim(mclstListing.TextMatrix(i, 6, Nothing))) _
                                     - (modAuthCode.GetNbrAuthCodeUsed(mcMisc, mcODBC, (Trim(mclstListing.TextMatrix(i, 3, Nothing))), Trim(mclstListing.TextMatrix(i, 0, Nothing)), Referral_Flag,
                                               "", bEncounterChargesExist, sAltClmSendAuthRefPayerSetup, bOptOneSelected,
                                               Trim(mclstListing.TextMatrix(i, 6, Nothing)), False))

                        End If

                        ' Str puts a leading space before non-negative numbers, so these cells
                        ' read, for example, " 3".
                        mclstListing.CellText(i, 7) = Str(lUnitsUsed)
                        mclstListing.CellText(i, 8) = Str(iApptsPending)
                        mclstListing.CellText(i, 9) = Str(iCount)
                    End If

                    ' units count
                    UnitSettings = New MITAREXTransType
                    With UnitSettings
                        .Init()
                        .Trans = "select"
                        .Table = "auth_cpt4"
                        .Columns = "from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units "
                        .Where = "where auth_code_id = '" & SqlQuote(Trim(mclstListing.TextMatrix(i, 0, Nothing))) & "' and practice_id = '" & _
                                SqlQuote(mcMisc.PracticeID) & "'"
                        .OrderBy = "order by from_cpt4_code_id"
                    End With

                    ' Only the first auth_cpt4 row (lowest from_cpt4_code_id) is used for the unit
                    ' columns. ra(1..4, 1) are from code, to code, rendering ID and number of
                    ' units.
                    liRetVal = mcODBC.DBLoadArray(UnitSettings, ra, j, lRecCt, Nothing)


                    If lRecCt > 0 Then
                        ' Units of zero or blank clear the unit columns; otherwise "Units Left" is
                        ' units minus units used. For example, 20 units with 6 used shows 14.
                        If Trim(ra(4, 1)) <> "0" And Trim(ra(4, 1)) <> vbNullString Then
                            mclstListing.CellText(i, 10) = CInt(Trim(ra(4, 1)))
                            ' The two calls differ only in whether the auth code ID from column 0
                            ' is trimmed before being passed.
                            If sAltClmSendAuthRefPayerSetup = vbNullString Then

                                lUnitsUsed = modAuthCode.GetNbrUnitsUsed(mcMisc, mcODBC, (Trim(ra(1, 1))), Trim(ra(2, 1)), Trim(ra(3, 1)),
                    CInt(Trim(ra(4, 1))), mclstListing.TextMatrix(i, 3, Nothing), "", mclstListing.TextMatrix(i, 0, Nothing), Referral_Flag, False)

                            Else

                                lUnitsUsed = modAuthCode.GetNbrUnitsUsed(mcMisc, mcODBC, (Trim(ra(1, 1))), Trim(ra(2, 1)), Trim(ra(3, 1)),
                  CInt(Trim(ra(4, 1))), mclstListing.TextMatrix(i, 3, Nothing), "", Trim(mclstListing.TextMatrix(i, 0, Nothing)), Referral_Flag, False)

                            End If

                            mclstListing.CellText(i, 11) = CStr(lUnitsUsed)


                            mclstListing.CellText(i, 12) = CStr(modAuthCode.GetNbrAuthCodePendingAppts(mcMisc, mcODBC, (Trim(mclstListing.TextMatrix(i, 0, Nothing))), Referral_Flag))

                            mclstListing.CellText(i, 13) = CStr(CInt(Trim(ra(4, 1))) - lUnitsUsed)
                        Else
                            mclstListing.CellText(i, 10) = vbNullString
                            mclstListing.CellText(i, 11) = vbNullString
                            mclstListing.CellText(i, 12) = vbNullString
                        End If

                    End If

                Next i


            ' Works on the currently selected row, so CallMenu only offers Delete when a row is
            ' selected. The caller has already asked for confirmation; a second prompt appears
            ' only when the code has been used.
            Case mmSQLDelete

                sCodeID = mclstListing.TextMatrix(mclstListing.ListIndex, 0, Nothing)
                sRefInd = mclstListing.TextMatrix(mclstListing.ListIndex, 3, Nothing)
                sWhere = String.Empty


                ReturnSettings = New MITAREXTransType

                ' When the payer has an alternate auth-reference value, usage is counted with the
                ' coverage, the module-level charges flag and the line-item state. When it has
                ' none, only the code is used.
                If Not String.IsNullOrEmpty(msPayerID) Then
                    sWhere = AltClmSendAuthRefPayerSetup(msPayerID)
                End If

                With ReturnSettings
                    .Init()
                    .Trans = "select"
                    .Table = "auth_cpt4"
                    .Columns = "from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units"
                    .Where = "where auth_code_id = '" & SqlQuote(sCodeID) & "' and practice_id = '" & _
                            SqlQuote(mcMisc.PracticeID) & "'"
                    .OrderBy = "order by from_cpt4_code_id"
                End With
                liRetVal = mcODBC.DBLoadArray(ReturnSettings, ra, iCols, lCodeRecCt, Nothing)
                ' determine whether this record should be compiled into one line
                If lCodeRecCt = 0 Then
                    bOptOneSelected = True
                Else
                    bOptOneSelected = False
                End If


                If String.IsNullOrEmpty(sWhere) Then
                    iUnitsUsed = modAuthCode.GetNbrAuthCodeUsed(mcMisc, mcODBC, sRefInd, sCodeID, Referral_Flag, "", False, "", False, 0, False)
                Else
                    iUnitsUsed = modAuthCode.GetNbrAuthCodeUsed(mcMisc, mcODBC, sRefInd, sCodeID, Referral_Flag, msPersonPayerID, modAuthCode.gbEncounterChargesExist, sWhere, bOptOneSelected, 0, False)
                End If


                If iUnitsUsed > 0 Then
                    If Not Referral_Flag Then
                        sTableID = "Authorization"

                    Else
                        sTableID = "Referral"
                    End If

                    ' For a used code, DeleteAuthCodeIDfromEP runs before DeleteAuthCode; an
                    ' unused code goes straight to DeleteAuthCode.
                    If mcMisc.ShowMessageBox(sTableID & " code " & mclstListing.TextMatrix(mclstListing.ListIndex, 3, Nothing) & " has been utilized. Do you still want to delete ?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "") = MsgBoxResult.Ok Then
                        Call DeleteAuthCodeIDfromEP(mcMisc, mcODBC, mcPlaybook, sCodeID, Me, msPersonID, msInsuredPersonID, msPayerID, msPersonPayerID)
                        Call DeleteAuthCode(mcMisc, mcODBC, mcPlaybook, sCodeID, Me, msPersonID, msInsuredPersonID, msPayerID, msPersonPayerID)
                    End If
                Else
                    Call DeleteAuthCode(mcMisc, mcODBC, mcPlaybook, sCodeID, Me, msPersonID, msInsuredPersonID, msPayerID, msPersonPayerID)
                End If


        End Select


' Reached both on normal completion and after an error, so the settings objects are released
' either way.
ExitHandler:
        ReturnSettings = Nothing
        UnitSettings = Nothing
        Exit Sub

ErrHandler:
        Call mcMisc.MMErrorMsg(Err(), "frmAuthListing", "SQL")
        GoTo ExitHandler
    End Sub
    ''' <summary>
    ''' Acts only for area type 5 with button 1 and a selected row. In picker mode a double-click
    ''' works like OK; in browsing mode it opens the maintenance form.
    ''' </summary>
    Private Sub lstListing_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemDblClick


        If AreaType = 5 Then
            If Button = 1 Then
                If mclstListing.ListIndex > -1 Then
                    If mbSelectionMode Then
                        cmdOK_Click(cmdOK, New System.EventArgs())
                    Else
                        Call OpenMaintenance()
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Button 2 over an actual row opens the same popup menu as the Menu button, but never in
    ''' picker mode, where that menu is hidden.
    ''' </summary>
    Private Sub lstListing_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstListing.MouseUp

        If Button = 2 Then
            If lstListing.HitTest(CInt(x), CInt(y)) >= 0 Then
                If Not mbSelectionMode Then
                    Call CallMenu()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Menu items are numbered from 1 in the order added: New, Open, Delete. Open and Delete need a
    ''' selected row, and the returned choice uses the same numbering.
    ''' </summary>
    Private Sub CallMenu()

        Dim vChoice As Short
        Dim l As New MITAREXPopupMenuList
        Dim frm As frmAuthMaint
        With l
            .AddItem("&New...", 0, True, True, False)
            .AddItem("&Open...", 0, True, True, False)
            .AddItem("&Delete", 0, True, True, False)

            .Item(2).Enabled = False
            .Item(3).Enabled = False
            If mclstListing.ListIndex > -1 Then
                .Item(2).Enabled = True
                .Item(3).Enabled = True
            End If

            ' When the Menu button has focus, the popup is anchored to it; otherwise it appears
            ' without an anchor control.
            If Me.ActiveControl.Name = "cmdDrill" Then
                vChoice = .PopupMenu(2, Me.cmdDrill)
            Else
                vChoice = .PopupMenu(2, Nothing)
            End If
            Select Case vChoice
                Case 1
                    ' New...
                    frm = New frmAuthMaint(mcMisc, mcODBC, mcPlaybook, mcEventSettings)

                    ' A new code is entered with empty code and key and AuthMode 1. The listing is
                    ' re-queried only when the maintenance form reports action 3011.
                    Using frm
                        With frm
                            .ReferralFlag = Referral_Flag
                            .PersonID = msPersonID
                            .InsuredPersonID = msInsuredPersonID
                            .PayerID = msPayerID
                            .PersonPayerID = msPersonPayerID
                            .AuthCode = String.Empty
                            .AuthKey = String.Empty
                            .AuthMode = 1
                            .EncounterID = msEncounterID
                            .Go()
                            If .Action = 3011 Then
                                SQL(mmSQLSelect)
                            End If
                        End With
                    End Using


                Case 2
                    ' Open...
                    Call OpenMaintenance()

                Case 3
                    ' Delete
                    If Not Referral_Flag Then
                        If mcMisc.ShowMessageBox("Confirm delete of the authorization code " & mclstListing.TextMatrix(mclstListing.ListIndex, 3, Nothing) & "?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "") = MsgBoxResult.Ok Then
                            SQL(mmSQLDelete)
                            ' something was deleted so reload
                            SQL(mmSQLSelect)
                        End If
                    Else
                        If mcMisc.ShowMessageBox("Confirm delete of the referral code " & mclstListing.TextMatrix(mclstListing.ListIndex, 3, Nothing) & "?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "") = MsgBoxResult.Ok Then
                            SQL(mmSQLDelete)
                            ' something was deleted so reload
                            SQL(mmSQLSelect)
                        End If

                    End If
            End Select
        End With
        l = Nothing
    End Sub

    ''' <summary>
    ''' Forces the hidden auth_code_id column back to zero width if it has been resized.
    ''' </summary>
    Private Sub lstListing_ColumnSize()

        With mclstListing
            If .ColumnWidth(0) <> 0 Then
                .ColumnWidth(0) = 0
            End If
        End With

    End Sub
    ''' <summary>
    ''' Opens the selected code by its auth_code_id from column 0 and reloads the list when the
    ''' maintenance form reports action 3011. The using block disposes the maintenance form
    ''' afterwards.
    ''' </summary>
    Private Sub OpenMaintenance()


        ' Open the selected authorization
        Using frm As New frmAuthMaint(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
            With frm
                .ReferralFlag = Referral_Flag
                .PersonID = msPersonID
                .InsuredPersonID = msInsuredPersonID
                .PayerID = msPayerID
                .PersonPayerID = msPersonPayerID
                .EncounterID = msEncounterID
                .AuthKey = mclstListing.TextMatrix(mclstListing.ListIndex, 0, Nothing)
                .Go()
                If .Action = 3011 Then
                    SQL(mmSQLSelect)
                End If
            End With
        End Using

    End Sub

    ''' <summary>
    ''' Shows the list as a picker limited to the code IDs in row 2 of asCodes, from index 1 up. It
    ''' returns the chosen code text and sets sAuthCodeId, or leaves both empty on cancel or invalid
    ''' parameters. For example, IDs A1 and B2 give the filter ('A1', 'B2').
    ''' </summary>
    Public Function SelectSingleCode(ByRef asCodes As String(,), ByRef sAuthCodeId As String) As String
        ' Select one code from a list of codes.
        Dim i As Short
        Dim j As Short

        On Error GoTo ErrHandler

        msSingleCode = String.Empty
        msSingleAuthCodeID = String.Empty

        If ValidParms() Then
            ' The flag has to be set before ShowDialog, because Load reads it to choose the
            ' buttons, the layout and the query. FormClosed resets it afterwards.
            mbSelectionMode = True
            msWhereCodes = "("
            For i = 1 To UBound(asCodes, 2) Step 1
                If i = 1 Then
                    msWhereCodes = msWhereCodes & "'" & SqlQuote(asCodes(2, i)) & "'"
                Else
                    msWhereCodes = msWhereCodes & ", '" & SqlQuote(asCodes(2, i)) & "'"
                End If
            Next i
            msWhereCodes = msWhereCodes & ")"
            Me.Text = "Authorization Code Tracking Listing"
            Me.ShowDialog()
            ' ShowDialog returns only after the form closes; the results set by cmdOK_Click are
            ' still held because FormClosed leaves them untouched.
            sAuthCodeId = msSingleAuthCodeID
            SelectSingleCode = msSingleCode
        Else
            SelectSingleCode = String.Empty
        End If


ExitHandler:
        Exit Function

ErrHandler:
        Call mcMisc.MMErrorMsg(Err(), "frmAuthListing", "SelectSingleCode")
        GoTo ExitHandler

    End Function
    ''' <summary>
    ''' Picker layout widens the list by 300 twips and lowers it by 500, then places the notice
    ''' label 210 twips above it. At 96 DPI, 15 twips make one pixel, so the list grows by 20
    ''' pixels.
    ''' </summary>
    Private Sub MMFormatForm()


        If mbSelectionMode Then

            lstListing.Left = VB6.TwipsToPixelsX(200)
            lstListing.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(lstListing.Width) + 300)
            lstListing.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lstListing.Top) + 500)

            lblSelectionNotice.Left = lstListing.Left
            lblSelectionNotice.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lstListing.Top) - 210)

            pnlPanel.Visible = False
        Else
            lblSelectionNotice.Visible = False
            pnlPanel.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Returns the payer's AltClmSendAuthRef for a payer that is not marked deleted, or Nothing
    ''' when no such payer row exists or the query fails. Callers treat an empty result as "no
    ''' alternate setup".
    ''' </summary>
    Public Function AltClmSendAuthRefPayerSetup(ByVal sPayerID As String) As String

        Dim ra(,) As String
        Dim lRecCt As Short
        Dim iRC As Short
        Dim ReturnSettings As MITAREXTransType

        On Error GoTo ErrHandler

        AltClmSendAuthRefPayerSetup = Nothing
        ra = Nothing
        ReturnSettings = New MITAREXTransType
        With ReturnSettings
            .Init()
            ' The statement is supplied whole through .Sql instead of being assembled from the
            ' Trans, Table, Columns and Where parts.
            .GenSQL = 2
            .Sql = "select AltClmSendAuthRef from payer_mstr where delete_ind = 'N' and payer_id = '" & SqlQuote(sPayerID) & "'"
        End With
        iRC = mcMisc.Process(mcODBC.DBLoadArray(ReturnSettings, ra, 0, lRecCt, Nothing))


        If lRecCt > 0 Then

            AltClmSendAuthRefPayerSetup = ra(1, 1)
        End If

ExitHandler:

        ReturnSettings = Nothing

        Exit Function

ErrHandler:

        Call mcMisc.MMErrorMsg(Err(), "frmAuthListing", "AltClmSendAuthRefPayerSetup")
        GoTo ExitHandler

    End Function


    ''' <summary>
    ''' Reports whether any charges for the current encounter have source type 'V' in this practice.
    ''' It returns False when no encounter ID is set, when the count is 0 and when the query fails.
    ''' </summary>
    Public Function MMEncounterChargesExist() As Boolean
        Dim iRC As Short
        Dim lRecCt As Integer
        Dim ra(,) As String
        Dim ReturnSettings As MITAREXTransType

        On Error GoTo ErrHandler

        ra = Nothing
        If String.IsNullOrEmpty(EncounterID) Then Exit Function
        ReturnSettings = New MITAREXTransType
        With ReturnSettings
            .Init()
            .Trans = "select"
            .Table = "charges"
            .Columns = "count(*)"
            .Where = "where practice_id = '" & SqlQuote(mcMisc.PracticeID) & "' and source_id = '" & SqlQuote(EncounterID) & "' and  source_type = 'V'"
        End With
        iRC = mcMisc.Process(mcODBC.DBLoadArray(ReturnSettings, ra, 0, lRecCt, Nothing))
        MMEncounterChargesExist = False
        If lRecCt > 0 Then
            ' count(*) always returns one row, so the test is on its value, and "0" means no
            ' charges.
            If Trim(ra(1, 1)) <> "0" Then
                MMEncounterChargesExist = True
            End If
        End If

ExitHandler:

        ra = Nothing

        ReturnSettings = Nothing
        Exit Function

ErrHandler:

        Call mcMisc.MMErrorMsg(Err(), "MMCAuthMaint", "MMEncounterChargesExist")
        GoTo ExitHandler


    End Function
End Class
