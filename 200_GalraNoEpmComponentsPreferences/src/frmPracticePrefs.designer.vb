Partial Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        mcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType()
        masTransSpreadOptions = New String(2, 3) {}
        msDeleteID = Nothing
        msServiceCodes = String.Empty
        invalidMinStmtDollarAmount = False
        invalidMinStmtPercentAmount = False
        percentAmountTooLarge = False
        mclstAutoFlow = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstHolidays = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstRptSvrRpts = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstTestsListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstChrgSubDef = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstDefaultReports = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstChgSeq = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstOMVacFavorites = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstOMLabPerfEnt = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstOMRadPerfEnt = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstOMCDCSchedule = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclsMN = New Galrano.Shared.MedNecAPI.MMCS_MN()
        mclstMultipleRHIOs = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        pCheck = New System.Drawing.Bitmap(1, 1)
        pHide = New System.Drawing.Bitmap(1, 1)
        mpHide = New System.Drawing.Bitmap(1, 1)
        mdsResourcesHistory = Nothing
        mbSortedAscending = True
        mclstListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        mclstview = New GalraNo.Controls.Grids.NGListView()
        mgExternal_id = ""
        mgEMPIUrl = ""
        mtmrLstClick = New System.Windows.Forms.Timer()
        _SurpassedMaximumText = False
        mbLoading = True
        InitializeComponent()
        SetControlArrays()
        Dim oItem As GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboExItem = Nothing
        oItem = cboBudgetTypeDefault.Items.Add("N")
        oItem.Text = "Non-Perpetual"
        oItem = cboBudgetTypeDefault.Items.Add("P")
        oItem.Text = "Perpetual"
    End Sub

    Private Sub SetControlArrays()
        On Error Resume Next
        cboBadDebt.SetIndex(_cboBadDebt_0, 0)
        cboBadDebt.SetIndex(_cboBadDebt_1, 1)
        cboExport.SetIndex(_cboExport_0, 0)
        cboExport.SetIndex(_cboExport_1, 1)
        cboFeeTicketUser.SetIndex(_cboFeeTicketUser_2, 2)
        cboFeeTicketUser.SetIndex(_cboFeeTicketUser_1, 1)
        cboFeeTicketUser.SetIndex(_cboFeeTicketUser_0, 0)
        cboWriteOffBal.SetIndex(_cboWriteOffBal_0, 0)
        cboWriteOffBal.SetIndex(_cboWriteOffBal_1, 1)
        cmdContractEditDemote.SetIndex(_cmdContractEditDemote_0, 0)
        cmdContractEditDemote.SetIndex(_cmdContractEditDemote_1, 1)
        cmdContractEditPromote.SetIndex(_cmdContractEditPromote_0, 0)
        cmdContractEditPromote.SetIndex(_cmdContractEditPromote_1, 1)
        spnData.SetIndex(_spnData_15, 15)
        spnData.SetIndex(_spnData_0, 0)
        spnData.SetIndex(_spnData_14, 14)
        spnData.SetIndex(_spnData_1, 1)
        spnData.SetIndex(_spnData_12, 12)
        spnData.SetIndex(_spnData_13, 13)
        spnData.SetIndex(_spnData_17, 17)
        spnData.SetIndex(_spnData_2, 2)
        spnData.SetIndex(_spnData_3, 3)
        spnData.SetIndex(_spnData_16, 16)
        spnData.SetIndex(_spnData_18, 18)
        spnData.SetIndex(_spnData_4, 4)
        spnData.SetIndex(_spnData_5, 5)
        spnData.SetIndex(_spnData_6, 6)
        spnData.SetIndex(_spnData_7, 7)
        spnData.SetIndex(_spnData_8, 8)
        spnData.SetIndex(_spnData_9, 9)
        spnData.SetIndex(_spnData_10, 10)
        spnData.SetIndex(_spnData_11, 11)
        spnData.SetIndex(_spnData_19, 19)
        sprAutoFlow.SetIndex(_sprAutoFlow_0, 0)
        sprAutoFlow.SetIndex(_sprAutoFlow_1, 1)
        cmbInput.SetIndex(_cboInput_0, 0)
        cmbInput.SetIndex(_cboInput_1, 1)
        cmbInput.SetIndex(_cboInput_2, 2)
        cmbInput.SetIndex(_cboInput_3, 3)
        cmbInput.SetIndex(_cboInput_4, 4)
        cboInput.SetIndex(_cmbo_0, 0)
        cboInput.SetIndex(_cmbo_1, 1)
        cboInput.SetIndex(_cmbo_2, 2)
        cboInput.SetIndex(_cmbo_3, 3)
        cboInput.SetIndex(_cmbo_4, 4)
        txtChartsUD.SetIndex(_txtChartsUD_4, 4)
        txtChartsUD.SetIndex(_txtChartsUD_3, 3)
        txtChartsUD.SetIndex(_txtChartsUD_2, 2)
        txtChartsUD.SetIndex(_txtChartsUD_1, 1)
        txtChartsUD.SetIndex(_txtChartsUD_8, 8)
        txtChartsUD.SetIndex(_txtChartsUD_7, 7)
        txtChartsUD.SetIndex(_txtChartsUD_6, 6)
        txtChartsUD.SetIndex(_txtChartsUD_5, 5)
        vsePracPref.SetIndex(_vsePracPref_23, 23)
        vsePracPref.SetIndex(_vsePracPref_18, 18)
        vsePracPref.SetIndex(_vsePracPref_17, 17)
        vsePracPref.SetIndex(_vsePracPref_16, 16)
        vsePracPref.SetIndex(_vsePracPref_15, 15)
        vsePracPref.SetIndex(_vsePracPref_14, 14)
        vsePracPref.SetIndex(_vsePracPref_13, 13)
        vsePracPref.SetIndex(_vsePracPref_0, 0)
        vsePracPref.SetIndex(_vsePracPref_1, 1)
        vsePracPref.SetIndex(_vsePracPref_2, 2)
        vsePracPref.SetIndex(_vsePracPref_3, 3)
        vsePracPref.SetIndex(_vsePracPref_8, 8)
        vsePracPref.SetIndex(_vsePracPref_6, 6)
        vsePracPref.SetIndex(_vsePracPref_5, 5)
        vsePracPref.SetIndex(_vsePracPref_4, 4)
        vsePracPref.SetIndex(_vsePracPref_7, 7)
        vsePracPref.SetIndex(_vsePracPref_9, 9)
        vsePracPref.SetIndex(_vsePracPref_10, 10)
        vsePracPref.SetIndex(_vsePracPref_11, 11)
        vsePracPref.SetIndex(_vsePracPref_12, 12)
        vsePracPref.SetIndex(_vsePracPref_19, 19)
        vsePracPref.SetIndex(_vsePracPref_20, 20)
        vsePracPref.SetIndex(_vsePracPref_21, 21)
        vsePracPref.SetIndex(_vsePracPref_22, 22)
        vsePracPref.SetIndex(_vsePracPref_24, 24)
        vsePracPref.SetIndex(_vsePracPref_25, 25)
        vsePracPref.SetIndex(_vsePracPref_26, 26)
        vsePracPref.SetIndex(_vsePracPref_27, 27)
        vsePracPref.SetIndex(_vsePracPref_28, 28)
        vsePracPref.SetIndex(_vsePracPref_29, 29)
        vsePracPref.SetIndex(_vsePracPref_30, 30)
        vsePracPref.SetIndex(_vsePracPref_31, 31)
        vsePracPref.SetIndex(_vsePracPref_32, 32)
        vsePracPref.SetIndex(_vsePracPref_33, 33)
        vsePracPref.SetIndex(_vsePracPref_34, 34)
        vsePracPref.SetIndex(_vsePracPref_35, 35)
        vsePracPref.SetIndex(_vsePracPref_36, 36)
        vsePracPref.SetIndex(_vsePracPref_37, 37)
        vsePracPref.SetIndex(_vsePracPref_38, 38)
    End Sub

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            Me.Location = New System.Drawing.Point(- 9999, - 9999)
            GalraNo.Shared.MemClean.Statics.Clean(GetType(MITAREXPreferences), Me)
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    Public WithEvents chkWaitlistProcessing As System.Windows.Forms.CheckBox
    Public WithEvents _spnData_15 As GalraNo.Epm.Components.UI.MITAREXSpinner
    Public WithEvents cboWLInterimApptCancelReason As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _lblWaitlist_2 As System.Windows.Forms.Label
    Public WithEvents _lblWaitlist_0 As System.Windows.Forms.Label
    Public WithEvents _vsePracPref_23 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents chkSimFields As System.Windows.Forms.CheckBox
    Public WithEvents fralSIMMaint As System.Windows.Forms.GroupBox

End Class
