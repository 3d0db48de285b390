<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultiEncAddInsurance
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lstEncounters As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents cmdAddIns As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents txtDate As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents cboAgency As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboCredit As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboBadDebtStatus As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents imgForm As System.Windows.Forms.PictureBox
	Public WithEvents lblRecordsFound As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstEncounters = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.cmdAddIns = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.lblRecordsFound = New System.Windows.Forms.Label
        Me.imgForm = New System.Windows.Forms.PictureBox
        Me.lblPatName = New System.Windows.Forms.Label
        Me.ctlMulti = New GalraNo.Epm.Components.UI.TALBETRAHelp
        CType(Me.lstEncounters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstEncounters
        '
        Me.lstEncounters.AutoKeySearch = False
        Me.lstEncounters.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstEncounters.HotTracking = False
        Me.lstEncounters.IgnoreSearchEvents = False
        Me.lstEncounters.IsSizing = False
        Me.lstEncounters.Location = New System.Drawing.Point(8, 24)
        Me.lstEncounters.Name = "lstEncounters"
        Me.lstEncounters.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstEncounters.Size = New System.Drawing.Size(706, 274)
        Me.lstEncounters.TabIndex = 22
        Me.lstEncounters.UseManualScrolls = False
        '
        'cmdAddIns
        '
        Me.cmdAddIns.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddIns.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddIns.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddIns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddIns.Location = New System.Drawing.Point(558, 324)
        Me.cmdAddIns.Name = "cmdAddIns"
        Me.cmdAddIns.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddIns.Size = New System.Drawing.Size(75, 27)
        Me.cmdAddIns.TabIndex = 21
        Me.cmdAddIns.Text = "Add Ins"
        Me.cmdAddIns.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(639, 324)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 20
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'lblRecordsFound
        '
        Me.lblRecordsFound.BackColor = System.Drawing.SystemColors.Control
        Me.lblRecordsFound.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRecordsFound.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRecordsFound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecordsFound.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRecordsFound.Location = New System.Drawing.Point(620, 306)
        Me.lblRecordsFound.Name = "lblRecordsFound"
        Me.lblRecordsFound.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRecordsFound.Size = New System.Drawing.Size(109, 13)
        Me.lblRecordsFound.TabIndex = 19
        Me.lblRecordsFound.Text = "Records Found: 12345"
        '
        'imgForm
        '
        Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgForm.Location = New System.Drawing.Point(720, 24)
        Me.imgForm.Name = "imgForm"
        Me.imgForm.Size = New System.Drawing.Size(32, 32)
        Me.imgForm.TabIndex = 23
        Me.imgForm.TabStop = False
        '
        'lblPatName
        '
        Me.lblPatName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPatName.Location = New System.Drawing.Point(8, 8)
        Me.lblPatName.Name = "lblPatName"
        Me.lblPatName.Size = New System.Drawing.Size(441, 13)
        Me.lblPatName.TabIndex = 24
        Me.lblPatName.Text = "Patient Name:"
        '
        'ctlMulti
        '
        Me.ctlMulti.HelpText = Nothing
        Me.ctlMulti.Location = New System.Drawing.Point(8, 306)
        Me.ctlMulti.Mode = 0
        Me.ctlMulti.Name = "ctlMulti"
        Me.ctlMulti.Size = New System.Drawing.Size(347, 91)
        Me.ctlMulti.TabIndex = 25
        Me.ctlMulti.TitleText = ""
        '
        'MultiEncAddInsurance
        '
        Me.ClientSize = New System.Drawing.Size(759, 406)
        Me.Controls.Add(Me.ctlMulti)
        Me.Controls.Add(Me.lblPatName)
        Me.Controls.Add(Me.imgForm)
        Me.Controls.Add(Me.lstEncounters)
        Me.Controls.Add(Me.cmdAddIns)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblRecordsFound)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MultiEncAddInsurance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Encounter Insurance"
        CType(Me.lstEncounters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctlHelp As GalraNo.Epm.Components.UI.TALBETRAHelp
    Friend WithEvents lblPatName As System.Windows.Forms.Label
    Friend WithEvents ctlMulti As GalraNo.Epm.Components.UI.TALBETRAHelp
#End Region
End Class
