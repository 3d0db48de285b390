' Holds the start-up, data hand-off and teardown logic of a paged wizard form that shows up to 18
' criteria per page for a caller-supplied rules array. A caller passes the collaborators to the
' constructor, supplies rules through SetRulesArray, and then calls Go. Go sets up the controls,
' counts the pages and picks the navigation buttons, then either shows the form modally or runs
' the OK handler directly without showing it. The caller reads results back through MMGetValues,
' MMIsWizardComplete and the rules accessors, and finally calls MMDestroy, which clears the shared
' arrays and closes the form.
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Base
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmRulesWizard
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ' Local Variables
    Private mcMisc As MITAREXMisc
    ''' <summary>
    ''' These collaborators are set only by the constructor; of the four, mcMisc is the one used
    ''' here, to report errors from MMInitialSetControls.
    ''' </summary>
    Private mcODBC As NGEPMCDB

    Private mcPlaybook As MITAREXPlayBook
    Private mcSigEvents As MITAREXSigEvents

    ''' <summary>
    ''' Indices 0 to 200 give 201 slots; MMGetValues hands out a CopyArray result of this array and
    ''' MMDestroy clears it.
    ''' </summary>
    Private masValues(0 To 200) As String 'Keep this setup on one dimension even
    'though the form was set up as index base  (just in case we have to modify
    'this to account for all the fields used.  This should accomadate 18 criteria
    'for a total of 3 pages.
    Private mbFrmResize As Boolean
    Private mbPutValueRecursive As Boolean
    Private mbSkipSearchAtLastPage As Boolean
    ''' <summary>
    ''' The collaborators are stored before InitializeComponent, so they are already set when the
    ''' designer code runs.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oOdbc As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal oSigEvents As MITAREXSigEvents)
        MyBase.New()
        mcMisc = oMisc
        mcODBC = oOdbc
        mcPlaybook = oPlaybook
        mcSigEvents = oSigEvents
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' MMInitialSetControls reads UBound(maoRules), so SetRulesArray must be called before Go.
    ''' mbWizardComplete is reset on each call, so a second run starts out incomplete.
    ''' </summary>
    Public Sub Go()
        Me.Visible = False
        MMFormUseObjects()
        mbWizardComplete = False
        MMInitialSetControls()
        MMSetPage()
        cmdPrevious.Text = "&Previous"
        If Not mbShowWizard Then
            ' When the wizard is not to be shown, the OK handler runs as if cmdOK had been
            ' clicked, and ShowDialog is never called.
            cmdOk_Click(cmdOK, New EventArgs())
        Else
            ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' The field keeps the result of CopyArray rather than the reference the caller passed in.
    ''' </summary>
    Public Sub SetRulesArray(ByRef asTemp() As NGEPMCHL)
        maoRules = Compatibility.VB6.CopyArray(asTemp)
    End Sub
    Public Function MMGetValues() As String()
        Return Compatibility.VB6.CopyArray(masValues)
    End Function
    Public Function MMIsWizardComplete() As Boolean
        Return mbWizardComplete
    End Function
    ''' <summary>
    ''' Array.Clear sets every slot to Nothing but keeps all 201 slots, so a later MMGetValues still
    ''' returns an array of that length.
    ''' </summary>
    Public Sub MMDestroy()
        maoRules = Nothing
        System.Array.Clear(masValues, 0, masValues.Length)
        maoFieldValues = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' MMCheckDirty runs before Close so that it sees the form's state before the form goes away.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdClose.Click
        MMCheckDirty()
        Me.Close()
    End Sub
    Public ReadOnly Property RulesArray() As NGEPMCHL()
        Get
            ' The property and GetRulesArray return the same thing, a CopyArray result of
            ' maoRules.
            Return Compatibility.VB6.CopyArray(maoRules)
        End Get
    End Property
    Public Function GetRulesArray() As NGEPMCHL()
        Return Compatibility.VB6.CopyArray(maoRules)
    End Function
    ''' <summary>
    ''' Binds the designer controls into indexed collections 0 to 17 for text, combo, both dc boxes
    ''' and labels. Because of On Error Resume Next, a failed binding does not stop the ones after
    ''' it.
    ''' </summary>
    Private Sub InitControls()
        On Error Resume Next

        txtBox.SetIndex(_txtBox_0, 0)
        txtBox.SetIndex(_txtBox_1, 1)
        txtBox.SetIndex(_txtBox_2, 2)
        txtBox.SetIndex(_txtBox_3, 3)
        txtBox.SetIndex(_txtBox_4, 4)
        txtBox.SetIndex(_txtBox_5, 5)
        txtBox.SetIndex(_txtBox_6, 6)
        txtBox.SetIndex(_txtBox_7, 7)
        txtBox.SetIndex(_txtBox_8, 8)
        txtBox.SetIndex(_txtBox_9, 9)
        txtBox.SetIndex(_txtBox_10, 10)
        txtBox.SetIndex(_txtBox_11, 11)
        txtBox.SetIndex(_txtBox_12, 12)
        txtBox.SetIndex(_txtBox_13, 13)
        txtBox.SetIndex(_txtBox_14, 14)
        txtBox.SetIndex(_txtBox_15, 15)
        txtBox.SetIndex(_txtBox_16, 16)
        txtBox.SetIndex(_txtBox_17, 17)

        cbBox.SetIndex(_cbBox_0, 0)
        cbBox.SetIndex(_cbBox_1, 1)
        cbBox.SetIndex(_cbBox_2, 2)
        cbBox.SetIndex(_cbBox_3, 3)
        cbBox.SetIndex(_cbBox_4, 4)
        cbBox.SetIndex(_cbBox_5, 5)
        cbBox.SetIndex(_cbBox_6, 6)
        cbBox.SetIndex(_cbBox_7, 7)
        cbBox.SetIndex(_cbBox_8, 8)
        cbBox.SetIndex(_cbBox_9, 9)
        cbBox.SetIndex(_cbBox_9, 9)
        cbBox.SetIndex(_cbBox_10, 10)
        cbBox.SetIndex(_cbBox_11, 11)
        cbBox.SetIndex(_cbBox_12, 12)
        cbBox.SetIndex(_cbBox_13, 13)
        cbBox.SetIndex(_cbBox_14, 14)
        cbBox.SetIndex(_cbBox_15, 15)
        cbBox.SetIndex(_cbBox_16, 16)
        cbBox.SetIndex(_cbBox_17, 17)

        dcBox1.SetIndex(_dcBox1_0, 0)
        dcBox1.SetIndex(_dcBox1_1, 1)
        dcBox1.SetIndex(_dcBox1_2, 2)
        dcBox1.SetIndex(_dcBox1_3, 3)
        dcBox1.SetIndex(_dcBox1_4, 4)
        dcBox1.SetIndex(_dcBox1_5, 5)
        dcBox1.SetIndex(_dcBox1_6, 6)
        dcBox1.SetIndex(_dcBox1_7, 7)
        dcBox1.SetIndex(_dcBox1_8, 8)
        dcBox1.SetIndex(_dcBox1_9, 9)
        dcBox1.SetIndex(_dcBox1_9, 9)
        dcBox1.SetIndex(_dcBox1_10, 10)
        dcBox1.SetIndex(_dcBox1_11, 11)
        dcBox1.SetIndex(_dcBox1_12, 12)
        dcBox1.SetIndex(_dcBox1_13, 13)
        dcBox1.SetIndex(_dcBox1_14, 14)
        dcBox1.SetIndex(_dcBox1_15, 15)
        dcBox1.SetIndex(_dcBox1_16, 16)
        dcBox1.SetIndex(_dcBox1_17, 17)

        dcBox2.SetIndex(_dcBox2_0, 0)
        dcBox2.SetIndex(_dcBox2_1, 1)
        dcBox2.SetIndex(_dcBox2_2, 2)
        dcBox2.SetIndex(_dcBox2_3, 3)
        dcBox2.SetIndex(_dcBox2_4, 4)
        dcBox2.SetIndex(_dcBox2_5, 5)
        dcBox2.SetIndex(_dcBox2_6, 6)
        dcBox2.SetIndex(_dcBox2_7, 7)
        dcBox2.SetIndex(_dcBox2_8, 8)
        dcBox2.SetIndex(_dcBox2_9, 9)
        dcBox2.SetIndex(_dcBox2_9, 9)
        dcBox2.SetIndex(_dcBox2_10, 10)
        dcBox2.SetIndex(_dcBox2_11, 11)
        dcBox2.SetIndex(_dcBox2_12, 12)
        dcBox2.SetIndex(_dcBox2_13, 13)
        dcBox2.SetIndex(_dcBox2_14, 14)
        dcBox2.SetIndex(_dcBox2_15, 15)
        dcBox2.SetIndex(_dcBox2_16, 16)
        dcBox2.SetIndex(_dcBox2_17, 17)

        lbl.SetIndex(_lbl_0, CType(0, Short))
        lbl.SetIndex(_lbl_1, CType(1, Short))
        lbl.SetIndex(_lbl_2, CType(2, Short))
        lbl.SetIndex(_lbl_3, CType(3, Short))
        lbl.SetIndex(_lbl_4, CType(4, Short))
        lbl.SetIndex(_lbl_5, CType(5, Short))
        lbl.SetIndex(_lbl_6, CType(6, Short))
        lbl.SetIndex(_lbl_7, CType(7, Short))
        lbl.SetIndex(_lbl_8, CType(8, Short))
        lbl.SetIndex(_lbl_9, CType(9, Short))
        lbl.SetIndex(_lbl_9, CType(9, Short))
        lbl.SetIndex(_lbl_10, CType(10, Short))
        lbl.SetIndex(_lbl_11, CType(11, Short))
        lbl.SetIndex(_lbl_12, CType(12, Short))
        lbl.SetIndex(_lbl_13, CType(13, Short))
        lbl.SetIndex(_lbl_14, CType(14, Short))
        lbl.SetIndex(_lbl_15, CType(15, Short))
        lbl.SetIndex(_lbl_16, CType(16, Short))
        lbl.SetIndex(_lbl_17, CType(17, Short))

    End Sub
    Private Sub MMInitialSetControls()
        On Error GoTo L1


        InitControls()


        ' One field-value slot per rule, with the same upper bound as maoRules.
        ReDim maoFieldValues(0 To UBound(maoRules))


        Dim iLoop As Short

        ' Clear the labels and make sure the input controls aren't visible
        For iLoop = 0 To 17
            lbl(iLoop).Text = vbNullString

            txtBox.Item(iLoop).Visible = False
            cbBox.Item(iLoop).Visible = False
            dcBox1(iLoop).Visible = False
            dcBox2(iLoop).Visible = False
        Next iLoop

        ' Sizes are given in twips and converted to pixels. This sets a collapsed layout, with
        ' every button at 1530 twips and the form at 5325 by 2600.
        fMain.Height = VB6.TwipsToPixelsY(600)
        cmdClose.Top = VB6.TwipsToPixelsY(1530)
        cmdNext.Top = VB6.TwipsToPixelsY(1530)
        cmdOK.Top = VB6.TwipsToPixelsY(1530)
        cmdPrevious.Top = VB6.TwipsToPixelsY(1530)


        Me.Width = VB6.TwipsToPixelsX(5325)
        Me.Height = VB6.TwipsToPixelsY(2600)

        miCurrentPage = 1
        ' Each page holds 18 rules. For example, UBound 17 (18 rules) gives Int(0.94)+1 = 1 page,
        ' UBound 18 gives Int(1)+1 = 2 pages, and UBound 35 gives Int(1.94)+1 = 2 pages.
        miPagesCount = CShort(Int(UBound(maoRules) / 18) + 1)
        Dim msValue() As Object
        ReDim msValue(UBound(maoRules))

        cmdPrevious.Enabled = False
        ' There are three cases. With UBound above 17, Next is enabled. With UBound below 10, the
        ' form is a half page, OK is enabled and both navigation buttons are hidden. With UBound
        ' from 10 to 17, Next is disabled and OK is enabled.
        If UBound(maoRules) > 17 Then
            cmdNext.Enabled = True
            cmdPrevious.Enabled = False
        Else
            If UBound(maoRules) < 10 Then
                mbHalfPage = True
                cmdOK.Enabled = True
                cmdNext.Visible = False
                cmdPrevious.Visible = False
            Else
                cmdNext.Enabled = False
                cmdOK.Enabled = True
            End If
        End If


        Exit Sub
L1:

        ' Reports the error with the form's type name and the method name, then exits, so controls
        ' set before the failure stay as they were.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMInitialSetControls")
        Exit Sub
    End Sub
    ''' <summary>
    ''' Runs the same label and visibility reset as the loop in MMInitialSetControls, but leaves the
    ''' layout and the paging state untouched.
    ''' </summary>
    Private Sub MMClearControls()
        Dim iLoop As Short
        For iLoop = 0 To 17
            lbl(iLoop).Text = vbNullString

            txtBox.Item(iLoop).Visible = False
            cbBox.Item(iLoop).Visible = False
            dcBox1(iLoop).Visible = False
            dcBox2(iLoop).Visible = False
        Next iLoop
    End Sub

    ''' <summary>
    ''' Declared WithEvents so that event handlers with a Handles clause can attach to these panels.
    ''' </summary>
    Public WithEvents pnlButtons As MITAREXPanel
    Public WithEvents pnlText As MITAREXPanel
    Public WithEvents pnlMain As MITAREXPanel
End Class
