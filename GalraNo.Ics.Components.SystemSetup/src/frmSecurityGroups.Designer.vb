<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSecurityGroups
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Static fIsFormClosing As Boolean
		If Disposing Then
            If Not fIsFormClosing Then            'MM-464
                Form_Terminate_Renamed()
                fIsFormClosing = True             'MM-464
            End If
            If Not components Is Nothing Then
                components.Dispose()
            End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

    Public WithEvents lstGroups As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lstDocTypes As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents txtGroupName As System.Windows.Forms.TextBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdDrill As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents lblGroupName As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSecurityGroups))
        Me.txtGroupName = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblGroupName = New System.Windows.Forms.Label()
        Me.lstGroups = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.lstDocTypes = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.cmdDrill = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
        CType(Me.lstGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lstDocTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtGroupName
        '
        Me.txtGroupName.AcceptsReturn = True
        Me.txtGroupName.BackColor = System.Drawing.SystemColors.Window
        Me.txtGroupName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGroupName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGroupName.Location = New System.Drawing.Point(260, 18)
        Me.txtGroupName.MaxLength = 0
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGroupName.Size = New System.Drawing.Size(187, 20)
        Me.txtGroupName.TabIndex = 5
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(631, 336)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'lblGroupName
        '
        Me.lblGroupName.BackColor = System.Drawing.SystemColors.Control
        Me.lblGroupName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroupName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblGroupName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroupName.Location = New System.Drawing.Point(260, 4)
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroupName.Size = New System.Drawing.Size(89, 13)
        Me.lblGroupName.TabIndex = 4
        Me.lblGroupName.Text = "Group Name"
        '
        'lstGroups
        '
        Me.lstGroups.AutoKeySearch = False
        Me.lstGroups.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstGroups.IgnoreSearchEvents = False
        Me.lstGroups.IsSizing = False
        Me.lstGroups.Location = New System.Drawing.Point(8, 8)
        Me.lstGroups.Name = "lstGroups"
        Me.lstGroups.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
        Me.lstGroups.Size = New System.Drawing.Size(246, 321)
        Me.lstGroups.TabIndex = 1
        Me.lstGroups.UseManualScrolls = False
        '
        'lstDocTypes
        '
        Me.lstDocTypes.AutoKeySearch = False
        Me.lstDocTypes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstDocTypes.IgnoreSearchEvents = False
        Me.lstDocTypes.IsSizing = False
        Me.lstDocTypes.Location = New System.Drawing.Point(286, 44)
        Me.lstDocTypes.Name = "lstDocTypes"
        Me.lstDocTypes.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.LeftTop
        Me.lstDocTypes.Size = New System.Drawing.Size(420, 285)
        Me.lstDocTypes.TabIndex = 2
        Me.lstDocTypes.UseManualScrolls = False
        '
        'cmdDrill
        '
        Me.cmdDrill.Image = CType(resources.GetObject("cmdDrill.Image"), System.Drawing.Image)
        Me.cmdDrill.Location = New System.Drawing.Point(260, 40)
        Me.cmdDrill.Name = "cmdDrill"
        Me.cmdDrill.Size = New System.Drawing.Size(20, 20)
        Me.cmdDrill.TabIndex = 3
        Me.cmdDrill.ToolTipText = ""
        '
        'frmSecurityGroups
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(713, 367)
        Me.Controls.Add(Me.lstGroups)
        Me.Controls.Add(Me.lstDocTypes)
        Me.Controls.Add(Me.txtGroupName)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdDrill)
        Me.Controls.Add(Me.lblGroupName)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 24)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSecurityGroups"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form1"
        CType(Me.lstGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lstDocTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
