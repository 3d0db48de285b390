<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomChartDetail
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
	Public WithEvents txtCriteria As System.Windows.Forms.TextBox
    Public WithEvents txtCustomChart As System.Windows.Forms.TextBox
    Public WithEvents chkSigned As System.Windows.Forms.CheckBox
    Public WithEvents chkUnsigned As System.Windows.Forms.CheckBox
    Public WithEvents chkLastEncounter As System.Windows.Forms.CheckBox
    Public WithEvents chkActivePatient As System.Windows.Forms.CheckBox
    Public WithEvents fraAdditionalCriteria As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdPersonLookup As UI.MITAREXFpBtn
    Public WithEvents lblCriteriaDetail As System.Windows.Forms.Label
    Public WithEvents lblCriteria As System.Windows.Forms.Label
    Public WithEvents lblCustomChart As System.Windows.Forms.Label
    Public WithEvents imgForm As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomChartDetail))
        Me.txtCriteria = New System.Windows.Forms.TextBox
        Me.txtCustomChart = New System.Windows.Forms.TextBox
        Me.fraAdditionalCriteria = New System.Windows.Forms.GroupBox
        Me.chkSigned = New System.Windows.Forms.CheckBox
        Me.chkUnsigned = New System.Windows.Forms.CheckBox
        Me.chkLastEncounter = New System.Windows.Forms.CheckBox
        Me.chkActivePatient = New System.Windows.Forms.CheckBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdPersonLookup = New UI.MITAREXFpBtn
        Me.lblCriteriaDetail = New System.Windows.Forms.Label
        Me.lblCriteria = New System.Windows.Forms.Label
        Me.lblCustomChart = New System.Windows.Forms.Label
        Me.imgForm = New System.Windows.Forms.PictureBox
        Me.fraAdditionalCriteria.SuspendLayout()
        CType(Me.cmdPersonLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtCriteria
        '
        Me.txtCriteria.AcceptsReturn = True
        Me.txtCriteria.BackColor = System.Drawing.SystemColors.Window
        Me.txtCriteria.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCriteria.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCriteria.Location = New System.Drawing.Point(8, 62)
        Me.txtCriteria.MaxLength = 0
        Me.txtCriteria.Multiline = True
        Me.txtCriteria.Name = "txtCriteria"
        Me.txtCriteria.ReadOnly = True
        Me.txtCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCriteria.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCriteria.Size = New System.Drawing.Size(339, 149)
        Me.txtCriteria.TabIndex = 11
        '
        'txtCustomChart
        '
        Me.txtCustomChart.AcceptsReturn = True
        Me.txtCustomChart.BackColor = System.Drawing.SystemColors.Window
        Me.txtCustomChart.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCustomChart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustomChart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCustomChart.Location = New System.Drawing.Point(8, 22)
        Me.txtCustomChart.MaxLength = 0
        Me.txtCustomChart.Name = "txtCustomChart"
        Me.txtCustomChart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCustomChart.Size = New System.Drawing.Size(267, 20)
        Me.txtCustomChart.TabIndex = 4
        '
        'fraAdditionalCriteria
        '
        Me.fraAdditionalCriteria.BackColor = System.Drawing.SystemColors.Control
        Me.fraAdditionalCriteria.Controls.Add(Me.chkSigned)
        Me.fraAdditionalCriteria.Controls.Add(Me.chkUnsigned)
        Me.fraAdditionalCriteria.Controls.Add(Me.chkLastEncounter)
        Me.fraAdditionalCriteria.Controls.Add(Me.chkActivePatient)
        Me.fraAdditionalCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAdditionalCriteria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAdditionalCriteria.Location = New System.Drawing.Point(360, 48)
        Me.fraAdditionalCriteria.Name = "fraAdditionalCriteria"
        Me.fraAdditionalCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAdditionalCriteria.Size = New System.Drawing.Size(255, 97)
        Me.fraAdditionalCriteria.TabIndex = 2
        Me.fraAdditionalCriteria.TabStop = False
        Me.fraAdditionalCriteria.Text = "Patient Filter Criteria"
        '
        'chkSigned
        '
        Me.chkSigned.BackColor = System.Drawing.SystemColors.Control
        Me.chkSigned.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSigned.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSigned.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSigned.Location = New System.Drawing.Point(10, 53)
        Me.chkSigned.Name = "chkSigned"
        Me.chkSigned.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSigned.Size = New System.Drawing.Size(171, 18)
        Me.chkSigned.TabIndex = 10
        Me.chkSigned.Text = "Show signed documents only"
        Me.chkSigned.UseVisualStyleBackColor = False
        '
        'chkUnsigned
        '
        Me.chkUnsigned.BackColor = System.Drawing.SystemColors.Control
        Me.chkUnsigned.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUnsigned.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnsigned.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUnsigned.Location = New System.Drawing.Point(10, 71)
        Me.chkUnsigned.Name = "chkUnsigned"
        Me.chkUnsigned.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUnsigned.Size = New System.Drawing.Size(200, 19)
        Me.chkUnsigned.TabIndex = 9
        Me.chkUnsigned.Text = "Show un-signed documents only"
        Me.chkUnsigned.UseVisualStyleBackColor = False
        '
        'chkLastEncounter
        '
        Me.chkLastEncounter.BackColor = System.Drawing.SystemColors.Control
        Me.chkLastEncounter.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLastEncounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLastEncounter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLastEncounter.Location = New System.Drawing.Point(10, 35)
        Me.chkLastEncounter.Name = "chkLastEncounter"
        Me.chkLastEncounter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLastEncounter.Size = New System.Drawing.Size(241, 18)
        Me.chkLastEncounter.TabIndex = 8
        Me.chkLastEncounter.Text = "Only include documents since last encounter"
        Me.chkLastEncounter.UseVisualStyleBackColor = False
        '
        'chkActivePatient
        '
        Me.chkActivePatient.BackColor = System.Drawing.SystemColors.Control
        Me.chkActivePatient.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkActivePatient.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkActivePatient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkActivePatient.Location = New System.Drawing.Point(10, 17)
        Me.chkActivePatient.Name = "chkActivePatient"
        Me.chkActivePatient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkActivePatient.Size = New System.Drawing.Size(139, 18)
        Me.chkActivePatient.TabIndex = 3
        Me.chkActivePatient.Text = "Filter by active patient"
        Me.chkActivePatient.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(460, 196)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(540, 196)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdPersonLookup
        '
        Me.cmdPersonLookup.Image = CType(resources.GetObject("cmdPersonLookup.Image"), System.Drawing.Image)
        Me.cmdPersonLookup.Location = New System.Drawing.Point(296, 8)
        Me.cmdPersonLookup.Name = "cmdPersonLookup"
        Me.cmdPersonLookup.Size = New System.Drawing.Size(20, 20)
        Me.cmdPersonLookup.TabIndex = 7
        Me.cmdPersonLookup.ToolTipText = ""
        '
        'lblCriteriaDetail
        '
        Me.lblCriteriaDetail.BackColor = System.Drawing.Color.Transparent
        Me.lblCriteriaDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCriteriaDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCriteriaDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCriteriaDetail.Location = New System.Drawing.Point(5, 48)
        Me.lblCriteriaDetail.Name = "lblCriteriaDetail"
        Me.lblCriteriaDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCriteriaDetail.Size = New System.Drawing.Size(133, 18)
        Me.lblCriteriaDetail.TabIndex = 12
        Me.lblCriteriaDetail.Text = "Custom Chart Criteria"
        '
        'lblCriteria
        '
        Me.lblCriteria.BackColor = System.Drawing.Color.Transparent
        Me.lblCriteria.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCriteria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCriteria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCriteria.Location = New System.Drawing.Point(317, 8)
        Me.lblCriteria.Name = "lblCriteria"
        Me.lblCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCriteria.Size = New System.Drawing.Size(133, 18)
        Me.lblCriteria.TabIndex = 6
        Me.lblCriteria.Text = "Configure Search Criteria"
        '
        'lblCustomChart
        '
        Me.lblCustomChart.BackColor = System.Drawing.Color.Transparent
        Me.lblCustomChart.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCustomChart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomChart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustomChart.Location = New System.Drawing.Point(5, 8)
        Me.lblCustomChart.Name = "lblCustomChart"
        Me.lblCustomChart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCustomChart.Size = New System.Drawing.Size(133, 18)
        Me.lblCustomChart.TabIndex = 5
        Me.lblCustomChart.Text = "Custom Chart Name"
        '
        'imgForm
        '
        Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgForm.Location = New System.Drawing.Point(583, 8)
        Me.imgForm.Name = "imgForm"
        Me.imgForm.Size = New System.Drawing.Size(32, 32)
        Me.imgForm.TabIndex = 13
        Me.imgForm.TabStop = False
        '
        'frmCustomChartDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(623, 231)
        Me.Controls.Add(Me.txtCriteria)
        Me.Controls.Add(Me.txtCustomChart)
        Me.Controls.Add(Me.fraAdditionalCriteria)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdPersonLookup)
        Me.Controls.Add(Me.lblCriteriaDetail)
        Me.Controls.Add(Me.lblCriteria)
        Me.Controls.Add(Me.lblCustomChart)
        Me.Controls.Add(Me.imgForm)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomChartDetail"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Custom Chart Detail"
        Me.fraAdditionalCriteria.ResumeLayout(False)
        CType(Me.cmdPersonLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
