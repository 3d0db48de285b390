' Shows, for the encounter id given to the constructor, one row per payer on that encounter
' together with any linked CMN form, and opens a modal detail dialog when a row is double-clicked.
' On load the form centres itself, defines the list columns, fills the list from a joined query,
' and then applies a location-based permission check. After a dialog closes, the same centre,
' reload and permission steps run again. The transaction object is shared by the list query and
' the location lookup, and each of them resets it with Init before use. The location id lives only
' between GetLocationId and the end of ProcessFormMode.
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.MainApplication.Common
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class frmCMNINfo

    ''' <summary>
    ''' The encounter id is stored before Load fires, and both queries filter on it.
    ''' </summary>
    Public Sub New(ByVal EncId As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        msEncId = EncId
    End Sub

    'Listbox declarations
    Dim mcNgCmn1 As New MITAREXListBox
    Dim mcTrans As New MITAREXTransType
    ''' <summary>
    ''' This instance is replaced by the form's own list box in MMSetupListboxes, so later reads of
    ''' ListIndex see the user's selection.
    ''' </summary>
    Dim mclstSelect As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    'String Handling declarations
    Dim msEncId As String
    ''' <summary>
    ''' GetLocationId fills this, ProcessFormMode reads it, and ProcessFormMode then clears it.
    ''' </summary>
    Dim msLocationId As String


    ''' <summary>
    ''' The columns must exist before Sql fills the list, and the permission check runs last so it
    ''' acts on the loaded list.
    ''' </summary>
    Private Sub frmCMNINfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterForm(Me)
        MMSetupListboxes()
        Sql()
        ProcessFormMode()
    End Sub
    Private Sub MMSetupListboxes()
        'Set controls to what is active
        Me.mclstSelect = Me.ListboxCMN
        With mclstSelect
            .SetDefault(Me.ListboxCMN)

            .MMMisc = gcMisc
            .MMODBC = gcODBC

            .Clear()
            'add in the columns
            .MMMisc = gcMisc
            .MMODBC = gcODBC

            ' The six columns match, in order, the six columns selected in Sql.
            .Columns = 6
            .ColumnText(0) = "person_payer_id"
            .ColumnText(1) = "person_id"
            .ColumnText(2) = "Insurance"
            .ColumnText(3) = "CMN Form"
            .ColumnText(4) = "CMN Form Name"
            .ColumnText(5) = "CMN SIM"

            'Hide the first columns
            .ColumnWidth(0) = 0
            ' Columns 0 and 1 have zero width, so the ids ride along unseen; the double-click
            ' handlers read them by index.
            .ColumnStyle(0) = 256
            .ColumnWidth(1) = 0
            .ColumnStyle(1) = 256

        End With
    End Sub

    Private Sub Sql()

        Dim eSys As Short
        Dim nLvl As Short
        Dim nR As Integer

        With mcTrans
            .Init()
            .Trans = "Select" 'nre

            ' The left outer joins keep payers that have no CMN row, and those rows show blank
            ' form columns. Matching on enc_id as well keeps CMN rows from other encounters out.
            .Table = "encounter_payer ep" & _
                        " INNER JOIN payer_mstr p" & _
                        " ON ep.payer_id = p.payer_id" & _
                        " LEFT OUTER JOIN encounter_payer_cmn epc" & _
                        " on epc.person_payer_id = ep.person_payer_id" & _
                        " AND  ep.enc_id = epc.enc_id" & _
                        " LEFT OUTER JOIN cmn_mstr cmn on epc.cmn_id = cmn.cmn_id "  'nre

            .Columns = "ep.person_payer_id, ep.person_id, p.payer_name, epc.form_nbr, cmn.form_name, " & _
                        " epc.sim_code "  'nre

            ' Single quotes are doubled, so an id such as A'1 becomes 'A''1' inside the literal.
            .Where = "where ep.enc_id = '" & Replace(msEncId, "'", "''") & "'"


            ' Payers are listed in ascending cob order.
            .OrderBy = "ORDER BY ep.cob ASC"

        End With

        ' The result rows go straight into ListboxCMN, and gcMisc.Process handles the returned
        ' status.
        eSys = gcMisc.Process(gcODBC.DBTransMulti(ListboxCMN, mcTrans, nLvl, nR))

    End Sub

#Region "CMN Doubleclick"

    Private Sub ListboxCMN_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListboxCMN.MouseDoubleClick

        Dim sSeqReq As String
        Dim sPersonID As String


        With mclstSelect
            ' These read the hidden person_payer_id and person_id of the selected row.
            sSeqReq = Trim(.TextMatrix(.ListIndex, 0, Nothing))
            sPersonID = Trim(.TextMatrix(.ListIndex, 1, Nothing))

        End With

    End Sub
    Private Sub cmnform(ByVal sEncID As String, ByVal sPersonPayerID As String, _
                        ByVal sPersonID As String, ByVal selectedIndex As Integer)
        Dim frmCmn As New NGEPMCMN
        ' All three ids must be non-empty; otherwise a message is shown, but the refresh below
        ' still runs.
        If sEncID <> vbNullString And sPersonPayerID <> vbNullString And sPersonID <> vbNullString Then
            frmCmn.PersonPayerID = sPersonPayerID
            frmCmn.EncID = sEncID
            frmCmn.PersonID = sPersonID
            ' A value of -1 means nothing is selected, so the dialog gets index 0 instead.
            If selectedIndex = -1 Then
                frmCmn.SelectedInsIndex = 0
            Else
                frmCmn.SelectedInsIndex = selectedIndex
            End If

            ' The dialog is modal, so the reload below waits until it closes and then shows any
            ' changes made in it.
            frmCmn.ShowDialog()
        Else
            gcMisc.ShowMessageBox("Not enough information supplied.", MsgBoxStyle.OkOnly, "")
        End If

        frmCmn = Nothing
        CenterForm(Me)
        ListboxCMN.Clear()
        Sql()
        ProcessFormMode()
    End Sub
    Private Sub ListboxCMN_DoubleClick_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListboxCMN.DoubleClick

        Dim sSeqReq As String
        Dim sPersonID As String


        With mclstSelect
            sSeqReq = Trim(.TextMatrix(.ListIndex, 0, Nothing))
            sPersonID = Trim(.TextMatrix(.ListIndex, 1, Nothing))

        End With
        ' The first selected index is passed so the dialog can preselect the matching insurance.
        cmnform(msEncId, sSeqReq, sPersonID, Me.ListboxCMN.ListSelection(0))
    End Sub
    ''' <summary>
    ''' The form is centred by working in twips and converting back to pixels. For example, at 15
    ''' twips per pixel, a 1920 px screen and an 800 px form give (28800-12000)\2 = 8400 twips,
    ''' which is 560 px left.
    ''' </summary>
    Sub CenterForm(ByRef frmIN As Form)
        Dim sngNewLeft As Short
        Dim sngNewTop As Short

        ' --- Nothing to do if the window is not in its normal state
        If frmIN.WindowState <> FormWindowState.Normal Then Exit Sub

        ' --- What type of window are we centering
        ' --- this to?
        If Not (frmIN.MdiParent Is Nothing) Then
            ' An MDI child is centred in the parent form's client area instead of on the screen.
            sngNewTop = (VB6.PixelsToTwipsY(ParentForm.ClientRectangle.Height) - VB6.PixelsToTwipsY(frmIN.Height)) \ 2
            sngNewLeft = (VB6.PixelsToTwipsX(ParentForm.ClientRectangle.Width) - VB6.PixelsToTwipsX(frmIN.Width)) \ 2
        Else
            sngNewTop = (VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(frmIN.Height)) \ 2
            sngNewLeft = (VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(frmIN.Width)) \ 2
        End If

        ' --- Center the Form
        frmIN.SetBounds(VB6.TwipsToPixelsX(sngNewLeft), VB6.TwipsToPixelsY(sngNewTop), 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
    End Sub

#End Region

    ' *******************************************************************************
    ' * Procedure: GetLocationId
    ' * Purpose: To get the provider's location id for the encounter.
    ' * Called From:
    ' * Calls to:
    ' * Referenced: True
    ' * DB Access: Select
    ' * DB Tables: patient_encounter
    ' * Calling Arguments:
    ' *
    ' * Input Arguments Type Pass Req
    ' * Returns(Boolean) True -
    ' * -----------------------------------------------------------------------------------------------
    ' * Issues: Those things that bother you.
    ' * Modification History:
    ' * Rev Date Tkt Who Contact Reason
    ' * --- -------- ---- ---- --------------- -------------------------------------------------
    ' *
    ' *******************************************************************************
    Private Function GetLocationId() As Boolean

        Dim sSQL As String = String.Empty
        Dim nNoOfRows As Integer
        Dim nNoOfCols As Short
        Dim eSys As Short
        Dim aData(,) As String = Nothing


        On Error GoTo ErrHandler

        ' The result stays False unless a row is found.
        GetLocationId = False

        ' An empty encounter id skips the query, so msLocationId keeps its previous value.
        If msEncId <> vbNullString Then
            ' The lookup is restricted to the current practice, with quotes doubled in both
            ' values.
            sSQL = "Select location_id from patient_encounter" & " where enc_id='" & Replace(msEncId, "'", "''") & "' and practice_id='" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            With mcTrans
                .Init()
                .GenSQL = 2
                .Sql = sSQL
            End With
            eSys = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, aData, nNoOfCols, nNoOfRows, Nothing))
            If nNoOfRows > 0 Then
                ' aData is read from index 1, so (1, 1) is the first column of the first row.
                msLocationId = aData(1, 1)
                GetLocationId = True
            End If
        End If
        Exit Function
ErrHandler:
        ' On error the failure is reported through MMErrorMsg and the function returns False.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetLocationId")

    End Function
    ' *******************************************************************************
    ' * Procedure: ProcessFormMode
    ' * Purpose: To process regarding a user 's enableness.
    ' * Called From:
    ' * Calls to:
    ' * Referenced: True
    ' * DB Access: None
    ' * DB Tables: None
    ' * Calling Arguments:
    ' *
    ' * Input Arguments Type Pass Req
    ' * Return Value
    ' * -----------------------------------------------------------------------------------------------
    ' * Issues: Those things that bother you.
    ' * Modification History:
    ' * Rev Date Tkt Who Contact Reason
    ' *
    ' *******************************************************************************
    Private Sub ProcessFormMode()

        ' Without a security object no restriction is applied.
        If gcSecurity IsNot Nothing Then

            GetLocationId()

            ' If no location is found, the form stays editable.
            If msLocationId <> vbNullString Then

                ' When operation 889 is denied for the location, the form becomes read-only and
                ' the list is disabled, so double-click cannot open the dialog.
                If Not gcSecurity.CheckOperation(CType(889, PermPosOperation), msLocationId) Then
                    gcMisc.SetReadOnlyForm(Me)
                    Me.ListboxCMN.Enabled = False
                End If
            End If
        End If
        ' The id is cleared so that the next call, such as the one after a dialog closes, looks it
        ' up again.
        msLocationId = String.Empty

    End Sub
End Class
