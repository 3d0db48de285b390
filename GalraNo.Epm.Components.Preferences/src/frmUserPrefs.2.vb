' Partial form class that builds and tears down the controls of a user preferences form. The
' constructor creates the designer controls and then groups the individually named controls into
' indexed arrays, so later code can reach them by index. Dispose first moves the form off its
' visible position and frees the spreadsheet controls it names. It then clears static references
' for this instance and disposes the component container. The base form's cleanup always runs
' last.
Partial Friend Class frmUserPrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Both fields are created along with the form. In VB, Dim moTrans(83) gives indices 0 through
    ''' 83, which is 84 slots.
    ''' </summary>
    Private mcTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
    Dim moTrans(83) As Object

    ''' <summary>
    ''' These three list boxes are created with the form. Friend lets other code in the same
    ''' assembly fill and read them.
    ''' </summary>
    Friend mclstCustomCharts As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend mclstTableLeft As New GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend mclstTableRight As New GalraNo.Epm.Components.ListBox.MITAREXListBox

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		' InitializeComponent must run before SetControlArrays. Every SetIndex call passes an
		' underscored control that InitializeComponent creates, so reversing the order would
		' register Nothing.
		MyBase.New()
		InitializeComponent()
		SetControlArrays()
	End Sub
	
	''' <summary>
	''' Ties each underscored control to a slot in its named array, so spnLimit(3) returns
	''' _spnLimit_3. Indices need not be contiguous: lblLabel uses only 71 and 72, and lblLogon
	''' skips 4 and 13.
	''' </summary>
	Private Sub SetControlArrays()

		' With this in force, a SetIndex call that throws is skipped and registration carries on
		' with the next line.
		On Error Resume Next ' Turn error checking off.
        ' Some arrays are indexed with CType(..., Short) and others with plain Integer literals.
        ' Each call keeps the form its array already uses.
        chkAdvisor.SetIndex(_chkAdvisor_1, CType(1, Short))
        chkAdvisor.SetIndex(_chkAdvisor_0, CType(0, Short))
        chkSecure.SetIndex(_chkSecure_1, CType(1, Short))
        chkSecure.SetIndex(_chkSecure_0, CType(0, Short))
        cmdCustomChartDemote.SetIndex(_cmdCustomChartDemote_0, 0)
		cmdCustomChartDemote.SetIndex(_cmdCustomChartDemote_1, 1)
		cmdCustomChartPromote.SetIndex(_cmdCustomChartPromote_0, 0)
		cmdCustomChartPromote.SetIndex(_cmdCustomChartPromote_1, 1)
		cmdDemote.SetIndex(_cmdDemote_0, 0)
		cmdDemote.SetIndex(_cmdDemote_1, 1)
		cmdPromote.SetIndex(_cmdPromote_0, 0)
		cmdPromote.SetIndex(_cmdPromote_1, 1)
        lblAssColor.SetIndex(_lblAssColor_1, CType(1, Short))
        lblAssColor.SetIndex(_lblAssColor_0, CType(0, Short))
        lblLabel.SetIndex(_lblLabel_71, CType(71, Short))
        lblLabel.SetIndex(_lblLabel_72, CType(72, Short))
        lblLogon.SetIndex(_lblLogon_1, CType(1, Short))
        lblLogon.SetIndex(_lblLogon_0, CType(0, Short))
        lblLogon.SetIndex(_lblLogon_3, CType(3, Short))
        lblLogon.SetIndex(_lblLogon_2, CType(2, Short))
        lblLogon.SetIndex(_lblLogon_14, CType(14, Short))
        lblLogon.SetIndex(_lblLogon_12, CType(12, Short))
        lblLogon.SetIndex(_lblLogon_11, CType(11, Short))
        lblLogon.SetIndex(_lblLogon_10, CType(10, Short))
        lblLogon.SetIndex(_lblLogon_9, CType(9, Short))
        lblLogon.SetIndex(_lblLogon_8, CType(8, Short))
        lblLogon.SetIndex(_lblLogon_7, CType(7, Short))
        lblLogon.SetIndex(_lblLogon_6, CType(6, Short))
        lblLogon.SetIndex(_lblLogon_5, CType(5, Short))
        linHorizontal.SetIndex(_linHorizontal_2, CType(2, Short))
        linHorizontal.SetIndex(_linHorizontal_17, CType(17, Short))
        linHorizontal.SetIndex(_linHorizontal_16, CType(16, Short))
        linHorizontal.SetIndex(_linHorizontal_5, CType(5, Short))
        linHorizontal.SetIndex(_linHorizontal_4, CType(4, Short))
        linHorizontal.SetIndex(_linHorizontal_0, CType(0, Short))
        linHorizontal.SetIndex(_linHorizontal_1, CType(1, Short))
        optDefaultMail.SetIndex(_optDefaultMail_1, CType(1, Short))
        optDefaultMail.SetIndex(_optDefaultMail_0, CType(0, Short))
        optTasksSortOrder.SetIndex(_optTasksSortOrder_1, CType(1, Short))
        optTasksSortOrder.SetIndex(_optTasksSortOrder_0, CType(0, Short))
        ' spnLimit and vseUserPrefs each register eleven controls, at indices 0 through 10.
        spnLimit.SetIndex(_spnLimit_0, 0)
        spnLimit.SetIndex(_spnLimit_1, 1)
        spnLimit.SetIndex(_spnLimit_2, 2)
        spnLimit.SetIndex(_spnLimit_3, 3)
        spnLimit.SetIndex(_spnLimit_4, 4)
        spnLimit.SetIndex(_spnLimit_5, 5)
        spnLimit.SetIndex(_spnLimit_6, 6)
        spnLimit.SetIndex(_spnLimit_7, 7)
        spnLimit.SetIndex(_spnLimit_8, 8)
        spnLimit.SetIndex(_spnLimit_9, 9)
        spnLimit.SetIndex(_spnLimit_10, 10)
        sprAutoFlow.SetIndex(_sprAutoFlow_0, 0)
        sprAutoFlow.SetIndex(_sprAutoFlow_1, 1)
        vseUserPrefs.SetIndex(_vseUserPrefs_0, 0)
        vseUserPrefs.SetIndex(_vseUserPrefs_1, 1)
        vseUserPrefs.SetIndex(_vseUserPrefs_2, 2)
        vseUserPrefs.SetIndex(_vseUserPrefs_3, 3)
        vseUserPrefs.SetIndex(_vseUserPrefs_4, 4)
        vseUserPrefs.SetIndex(_vseUserPrefs_5, 5)
        vseUserPrefs.SetIndex(_vseUserPrefs_6, 6)
        vseUserPrefs.SetIndex(_vseUserPrefs_7, 7)
        vseUserPrefs.SetIndex(_vseUserPrefs_8, 8)
        vseUserPrefs.SetIndex(_vseUserPrefs_9, 9)
        vseUserPrefs.SetIndex(_vseUserPrefs_10, 10)

	End Sub
		
	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
			' Moves the form to coordinates far outside the usual screen area before any child
			' control is disposed.
			Me.Location = New Point(-9999, -9999)
			' These calls index the control array built in SetControlArrays. They dispose both
			' sprAutoFlow entries and sprWLMgrColumnDisplay explicitly, before the components
			' container.
			sprAutoFlow(0).Dispose()
			sprAutoFlow(1).Dispose()
			sprWLMgrColumnDisplay.Dispose()
			End If
			' Clears static references tied to MITAREXPreferences for this form instance.
			GalraNo.Shared.MemClean.Statics.Clean(GetType(MITAREXPreferences), Me)
			If Disposing Then
				' components stays Nothing when the designer added no container-managed
				' components, so it is disposed only if it exists.
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			' In the Finally block, the base form's disposal still runs if any earlier step
			' throws.
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	
	''' <summary>
	''' WithEvents lets Handles clauses attach event handlers to these controls. The underscored
	''' fields are the individual members that SetControlArrays places into arrays.
	''' </summary>
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents chkSuspendEPMEMRSync As System.Windows.Forms.CheckBox
	Public WithEvents chkRedactNormal As System.Windows.Forms.CheckBox
	Public WithEvents _chkSecure_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkSecure_0 As System.Windows.Forms.CheckBox
	Public WithEvents _optDefaultMail_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optDefaultMail_0 As System.Windows.Forms.RadioButton
	Public WithEvents chkMAPILogon As System.Windows.Forms.CheckBox
	Public WithEvents chkShowAlerts As System.Windows.Forms.CheckBox
	Public WithEvents chkToolbarToolTips As System.Windows.Forms.CheckBox
	Public WithEvents chkToolbarCaptions As System.Windows.Forms.CheckBox
	Public WithEvents chkSessionSetting As System.Windows.Forms.CheckBox
	''' <summary>
	''' The _linHorizontal_ fields declared here are all MITAREXLine controls and are registered
	''' under indices 0, 1, 2, 4, 5, 16 and 17.
	''' </summary>
	Public WithEvents _linHorizontal_2 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents lblBatchPosting As System.Windows.Forms.Label
	Public WithEvents lblDefaultMail As System.Windows.Forms.Label
	Public WithEvents _linHorizontal_17 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _linHorizontal_16 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents lblMailOptions As System.Windows.Forms.Label
	Public WithEvents _lblLogon_1 As System.Windows.Forms.Label
	Public WithEvents _linHorizontal_5 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _linHorizontal_4 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _linHorizontal_0 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _linHorizontal_1 As GalraNo.Epm.Components.UI.MITAREXLine
	Public WithEvents _lblLogon_0 As System.Windows.Forms.Label
	''' <summary>
	''' _vseUserPrefs_0 and _vseUserPrefs_1 are tab pages and become vseUserPrefs(0) and
	''' vseUserPrefs(1).
	''' </summary>
	Public WithEvents _vseUserPrefs_0 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents cboEditor As GalraNo.Epm.Components.UI.MITAREXComboEx
	''' <summary>
	''' optByVID and optByVDate are separate radio buttons outside any control array, so each is
	''' handled by its own name.
	''' </summary>
	Public WithEvents optByVID As System.Windows.Forms.RadioButton
	Public WithEvents optByVDate As System.Windows.Forms.RadioButton
	Public WithEvents lblChart As System.Windows.Forms.Label
	Public WithEvents lblEditor As System.Windows.Forms.Label
	Public WithEvents _vseUserPrefs_1 As GalraNo.Epm.Components.UI.MITAREXTabPage
	Public WithEvents chkFeeTicketPreview As System.Windows.Forms.CheckBox
#End Region 
End Class
