' Holds the authorization maintenance form's code-range lists and the logic that edits them.
' CallMenu shows a New/Open/Delete popup for the list picked by its index (0 for ICD9, 1 for
' CPT4). New and Open go to MMAMCode in mode 1 or 2, and Delete asks for confirmation and then
' removes the selected row. MMAMCode fills the shared mfrmAMCodeRange dialog, shows it, and when
' its Action is "3011" writes the result back into the list; the CPT4 path also runs a payer
' lookup and an overlap check first. Both routines set mbDirty whenever a list changes, and the
' Dirty property exposes that flag.
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Base


Partial Friend Class frmAuthMaint
    Inherits NGEPMBaseForm

    Public WithEvents txtRefNbr As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents lblRefNbr As System.Windows.Forms.Label
    Public WithEvents txtPending As GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx
    Public WithEvents txtUsed As GalraNo.Epm.Components.UI.MITAREXMaskedNumericBoxEx
    Public WithEvents lblUsed As System.Windows.Forms.Label
    Public WithEvents lblPending As System.Windows.Forms.Label
    Public WithEvents lstApptsPending As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lblApptPend As System.Windows.Forms.Label
    Public WithEvents cmdWhoWhen As GalraNo.Epm.Components.UI.MITAREXFpBtn
    ''' <summary>
    ''' Its text goes to the range dialog and to the units-used count when a CPT4 row is opened.
    ''' </summary>
    Public WithEvents txtAuthCode As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx

    ''' <summary>
    ''' Rows are tab-separated: column 0 holds the thru code, 1 the from code and 2 the thru code
    ''' again; CPT4 rows continue with rendering name, units, units left and rendering ID.
    ''' </summary>
    Private mclstCPT4 As New MITAREXListBox
    Private mclstICD9 As New MITAREXListBox
    Private mclstEncounters As New MITAREXListBox
    Private mclstApptsPending As New MITAREXListBox
    ''' <summary>
    ''' One-pixel image placed in CPT4 column 7 when the payer's line-item auth flag is Y.
    ''' </summary>
    Private pCheck As Image = New Bitmap(1, 1)

    '' Whether we are in authorization from the referrals mode
    Public Property AuthorizationMode() As enumAuthMode
        Get
            Return menumAuthMode
        End Get
        Set(ByVal Value As enumAuthMode)
            menumAuthMode = Value
        End Set
    End Property
    ''' <summary>
    ''' CallMenu and MMAMCode set this to True whenever a code row is added, replaced or removed;
    ''' nothing shown here resets it.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Return mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property
    Public Property EncounterID() As String
        Get
            Return msEncounterID
        End Get
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores the shared services after InitializeComponent; mcMisc shows every message box and
    ''' mcODBC runs the payer query, and neither is checked for Nothing before use.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc,
                   ByVal oODBC As NGEPMCDB,
                   ByVal oPlaybook As MITAREXPlayBook,
                   ByVal oEventSettings As MITAREXEventSettings)
        MyBase.New()
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
    End Sub

    ''' <summary>
    ''' iIndex selects the list, 0 for ICD9 and 1 for CPT4; the number returned by the popup then
    ''' picks New, Open or Delete.
    ''' </summary>
    Private Sub CallMenu(ByRef iIndex As Short)
        '--- This routine is obsolete as we're no longer going to be editing in place.
        Dim lAction As Short
        Dim oMP As MITAREXPopupMenuList
        Dim sType As String = String.Empty
        oMP = New MITAREXPopupMenuList
        With oMP
            ' The Select on lAction below treats 1, 2 and 3 as these three items in the order they
            ' are added, and Item(2) and Item(3) are Open and Delete.
            .AddItem("&New...", 0, True, True, False)
            .AddItem("&Open...", 0, True, True, False)
            .AddItem("&Delete", 0, True, True, False)
            ' Open and Delete stay disabled until a row is selected.
            .Item(2).Enabled = False
            .Item(3).Enabled = False
            Select Case iIndex
                Case 0
                    If mclstICD9.ListIndex > -1 Then
                        .Item(2).Enabled = True
                    End If
                    If mclstICD9.ListIndex > -1 Then
                        .Item(3).Enabled = True
                    End If
                Case 1
                    If mclstCPT4.ListIndex > -1 Then
                        .Item(2).Enabled = True
                    End If
                    If mclstCPT4.ListIndex > -1 Then
                        .Item(3).Enabled = True
                    End If
            End Select
            ' When a drill button has focus, the menu is anchored to the button for the chosen
            ' list; for any other index lAction stays 0.
            If Me.ActiveControl.Name.IndexOf("cmdDrill") > -1 Then
                Select Case iIndex
                    Case 0
                        lAction = .PopupMenu(2, cmdDrillICD9)
                    Case 1
                        lAction = .PopupMenu(2, cmdDrillCPT4)
                End Select
            Else
                lAction = .PopupMenu(2, Nothing)
            End If
            ' Any value other than 1, 2 or 3, including 0, falls through and changes nothing.
            Select Case lAction
                Case 1
                    ' When mAuthMode is set, VerifyAuthEdit receives the action number, and a
                    ' False result ends the routine before the range dialog opens.
                    If Not String.IsNullOrEmpty(mAuthMode) Then
                        If Not VerifyAuthEdit(1) Then Exit Sub
                    End If
                    MMAMCode(1, iIndex)
                Case 2
                    If Not String.IsNullOrEmpty(mAuthMode) Then
                        If Not VerifyAuthEdit(2) Then Exit Sub
                    End If
                    MMAMCode(2, iIndex)
                Case 3
                    Select Case iIndex
                        Case 0
                            sType = "ICD"
                        Case 1
                            If Not String.IsNullOrEmpty(mAuthMode) Then
                                If Not VerifyAuthEdit(3) Then Exit Sub
                            End If
                            sType = "CPT4"
                        ' For an index other than 0 or 1 this message appears and sType stays
                        ' empty; the confirm prompt still follows, but no Case below matches, so
                        ' no row is removed.
                        Case Else
                            lAction = mcMisc.ShowMessageBox("This screen has received incorrect parameters!  Index = " & iIndex _
                                                            , MsgBoxStyle.Exclamation _
                                                            , "")
                    End Select
                    ' A result of 1 is the OK button, so choosing Cancel leaves the list as it
                    ' was.
                    If mcMisc.ShowMessageBox("Confirm delete of this " & sType _
                                             , MsgBoxStyle.OkCancel Or MsgBoxStyle.Question _
                                             , "") = 1 Then
                        Select Case iIndex
                            Case 0
                                If mclstICD9.ListIndex > -1 Then
                                    ' The selected row is removed, and mbDirty is set only when a
                                    ' row was actually selected.
                                    mclstICD9.RemoveItem(mclstICD9.ListIndex, Nothing, False)
                                    mbDirty = True
                                End If
                            Case 1
                                If mclstCPT4.ListIndex > -1 Then
                                    mclstCPT4.RemoveItem(mclstCPT4.ListIndex, Nothing, False)
                                    mbDirty = True
                                End If
                        End Select
                    End If
            End Select
        End With
        oMP = Nothing
    End Sub
    ''' <summary>
    ''' yMode 1 adds a row and 2 replaces the selected one; iCode 0 works on ICD9 and 1 on CPT4. The
    ''' dialog is filled, shown with Go, then read back.
    ''' </summary>
    Private Sub MMAMCode(ByRef yMode As Byte, ByRef iCode As Short)
        Dim bDup As Boolean = False
        Dim oRs As String(,) = Nothing
        Dim sFromCode As String
        Dim sThruCode As String
        Dim sRenderingID As String
        Dim oODBCT As New MITAREXTransType
        Dim lErrReply As Short
        Dim lRet As Integer
        Dim lRow As Integer
        Dim iRow As Short
        Dim lReturn As Short
        With mfrmAMCodeRange
            Select Case iCode
                Case 0
                    ' CodeType 1 is used for the ICD9 list. Mode 1 clears both codes so the dialog
                    ' opens empty, and mode 2 loads the from code from column 1 and the thru code
                    ' from column 0.
                    .CodeType = 1
                    Select Case yMode
                        Case 1
                            .FromCode = Nothing
                            .ThruCode = Nothing
                        Case 2
                            .FromCode = mclstICD9.TextMatrix(mclstICD9.ListIndex, 1, Nothing)
                            .ThruCode = mclstICD9.TextMatrix(mclstICD9.ListIndex, 0, Nothing)
                    End Select
                    .Go()
                    If .Action = "3011" Then
                        Select Case yMode
                            Case 1
                                mclstICD9.AddItem(.ThruCode & vbTab & .FromCode & vbTab & .ThruCode _
                                                  , -333 _
                                                 )
                            Case 2
                                ' The old row is removed and the new one inserted at the same
                                ' index, so the row keeps its place; this list has no overlap
                                ' check.
                                iRow = mclstICD9.ListIndex
                                mclstICD9.RemoveItem(iRow, Nothing, False)
                                mclstICD9.AddItem(.ThruCode & vbTab & .FromCode & vbTab & .ThruCode _
                                                  , iRow _
                                                 )
                        End Select
                        mbDirty = True
                    End If
                Case 1
                    '--- Save for Clocking procedure in SetupMode
                    If optUnitsMode.Checked Then
                        ' AuthMode 2 follows optUnitsMode; the overlap test below also reads
                        ' optUnitsMode to decide whether the rendering ID matters.
                        .AuthMode = 2
                    Else
                        .AuthMode = 1
                    End If
                    .CodeType = 2
                    Select Case yMode
                        Case 1
                            .FromCode = Nothing
                            .ThruCode = Nothing
                            .RenderingID = Nothing
                            .RenderingName = Nothing
                            .NoOfUnits = Nothing
                        Case 2
                            .FromCode = mclstCPT4.TextMatrix(mclstCPT4.ListIndex, 1, Nothing)
                            .ThruCode = mclstCPT4.TextMatrix(mclstCPT4.ListIndex, 0, Nothing)
                            .RenderingName = mclstCPT4.TextMatrix(mclstCPT4.ListIndex, 3, Nothing)
                            .NoOfUnits = mclstCPT4.TextMatrix(mclstCPT4.ListIndex, 4, Nothing)
                            .RenderingID = mclstCPT4.TextMatrix(mclstCPT4.ListIndex, 6, Nothing)
                            .AuthCode = txtAuthCode.Text
                            .AuthCodeID = msAuthKey
                            ' Units left is the row's unit count minus GetNbrUnitsUsed, so 10
                            ' units with 3 used gives 7. Without a payer setup an empty payer ID
                            ' and msAuthKey are passed; otherwise msPersonPayerID and AuthCodeID,
                            ' which was just set to msAuthKey.
                            If Trim(.NoOfUnits) <> Nothing Then
                                If mPayerSetup = Nothing Then
                                    .UnitsLeft = CShort(Trim(.NoOfUnits)) - GetNbrUnitsUsed(mcMisc, mcODBC, Trim(.FromCode), Trim(.ThruCode), Trim(.RenderingID), CShort(Trim(.NoOfUnits)), txtAuthCode.Text, "", msAuthKey, ReferralFlag, False)
                                Else
                                    .UnitsLeft = CShort(Trim(.NoOfUnits)) - GetNbrUnitsUsed(mcMisc, mcODBC, Trim(.FromCode), Trim(.ThruCode), Trim(.RenderingID), CShort(Trim(.NoOfUnits)), txtAuthCode.Text, msPersonPayerID, .AuthCodeID, ReferralFlag, False)
                                End If
                            End If

                    End Select
                    .Go()
                    If .Action = "3011" Then
                        ' Looks up altclmSendAuthref for the form's payer; a non-blank first value
                        ' sets miLineItemAuthFlag to Y and a blank one to N, and with no rows
                        ' returned the flag keeps its earlier value.
                        With oODBCT
                            .Init()
                            .Trans = "select"
                            .Table = "payer_mstr pm"
                            .Columns = "pm.altclmSendAuthref "
                            .Where = " where pm.payer_id  = '" & Replace(msPayerID, "'", "''") & "'"
                        End With
                        lReturn = mcODBC.DBLoadArray(oODBCT, oRs, lErrReply, lRet, Nothing)
                        If lRet > 0 Then
                            If Trim(oRs(1, 1)) <> Nothing Then
                                miLineItemAuthFlag = "Y"
                            Else
                                miLineItemAuthFlag = "N"
                            End If
                        End If
                        'If this was a single code add, then set the ThruCode
                        'to be the same as the from code.
                        If String.IsNullOrEmpty(.ThruCode) Then
                            .ThruCode = .FromCode
                        End If

                        sFromCode = String.Empty
                        sThruCode = String.Empty
                        sRenderingID = String.Empty

                        ' Every row except the one being edited is compared with the dialog's
                        ' range, using string comparisons on trimmed text.
                        For lRow = 0 To mclstCPT4.ListCount - 1
                            'Make sure we're not checking the row we are editing.
                            If (yMode = 2 And lRow <> mclstCPT4.ListIndex) Or yMode = 1 Then
                                'Get the beginning code, the ending code, and the rendering ID for each enty in the list.
                                sFromCode = Trim(mclstCPT4.TextMatrix(lRow, 1, Nothing))
                                ' A row with a blank thru column counts as a single code, so its
                                ' thru code equals its from code.
                                sThruCode = CStr(IIf(Trim(mclstCPT4.TextMatrix(lRow, 0, Nothing)) = Nothing _
                                                     , Trim(mclstCPT4.TextMatrix(lRow, 1, Nothing)) _
                                                     , Trim(mclstCPT4.TextMatrix(lRow, 0, Nothing)) _
                                                    ))
                                ' Example: against a row of 99203 through 99210, a new range of
                                ' 99201 through 99205 overlaps because its thru code 99205 lies
                                ' inside that row.
                                sRenderingID = Trim(mclstCPT4.TextMatrix(lRow, 6, Nothing))
                                ' If the begin code and end code are the same, or beginning code is between the two
                                ' codes in our list, or the end code id between the two codes in our list then we have overlap.
                                If (.FromCode <= sFromCode And .ThruCode >= sFromCode) And _
                                        (.FromCode <= sThruCode And .ThruCode >= sThruCode) _
                                      Or (.FromCode >= sFromCode And .ThruCode <= sThruCode) _
                                      Or (.ThruCode <= sThruCode And .ThruCode >= sFromCode) _
                                      Or (.FromCode >= sFromCode And .FromCode <= sThruCode) Then

                                    ' To allow the same code range to be added to different rendering providers.
                                    If optUnitsMode.Checked Then
                                        ' In units mode an overlap counts as a duplicate only when
                                        ' the rendering ID also matches.
                                        If sRenderingID = .RenderingID Then
                                            bDup = True
                                            Exit For
                                        End If
                                    Else
                                        ' Outside units mode any overlap is a duplicate, whatever
                                        ' the provider.
                                        bDup = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                        ' On a duplicate the dialog's values are dropped and mbDirty is left
                        ' unchanged.
                        If bDup = True Then
                            mcMisc.ShowMessageBox("The authorization code already exists in the CPT4 code range.  Please enter a different CPT4 code." _
                                                  , MsgBoxStyle.Exclamation _
                                                  , "")
                            Exit Sub
                        End If
                        Select Case yMode
                            Case 1
                                ' The row is written as thru, from, thru, rendering name, units,
                                ' units left and rendering ID; column 7 takes the check picture.
                                mclstCPT4.AddItem(.ThruCode & vbTab & .FromCode & vbTab & .ThruCode & vbTab & _
                                                  .RenderingName & vbTab & .NoOfUnits & vbTab & .UnitsLeft & vbTab & .RenderingID _
                                                  , -333 _
                                                 )
                                ' The new row is taken to be the last row, ListCount - 1.
                                iRow = CShort(mclstCPT4.ListCount - 1)
                                If miLineItemAuthFlag = "Y" Then
                                    ' Column 7 is widened to 120 or collapsed to 0 for the whole
                                    ' list on each add, so the latest payer lookup decides whether
                                    ' the column shows.
                                    mclstCPT4.ColumnWidth(7) = 120
                                    mclstCPT4.CellPicture(iRow, 7, Nothing) = pCheck
                                Else
                                    mclstCPT4.ColumnWidth(7) = 0
                                    mclstCPT4.CellPicture(iRow, 7, Nothing) = Nothing
                                End If
                            Case 2
                                ' Remove and re-insert at the same index keeps the edited row in
                                ' place, as in the ICD9 branch.
                                iRow = mclstCPT4.ListIndex
                                mclstCPT4.RemoveItem(iRow, Nothing, False)
                                mclstCPT4.AddItem(.ThruCode & vbTab & .FromCode & vbTab & .ThruCode & vbTab & _
                                                  .RenderingName & vbTab & .NoOfUnits & vbTab & .UnitsLeft & vbTab & .RenderingID _
                                                  , iRow)
                                If miLineItemAuthFlag = "Y" Then
                                    mclstCPT4.ColumnWidth(7) = 120
                                    mclstCPT4.CellPicture(iRow, 7, Nothing) = pCheck
                                Else
                                    mclstCPT4.ColumnWidth(7) = 0
                                    mclstCPT4.CellPicture(iRow, 7, Nothing) = Nothing
                                End If
                        End Select
                        mbDirty = True
                    End If
            End Select
        End With
    End Sub


End Class
