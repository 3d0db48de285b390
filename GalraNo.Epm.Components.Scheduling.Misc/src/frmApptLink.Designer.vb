<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmApptLink
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            Me.Location = New Point(-9999, -9999)
            Call GalraNo.[Shared].MemClean.Statics.Clean(GetType(MITAREXSchedulingMisc), Me)
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lstListing As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lblDisplay_0 As System.Windows.Forms.Label
    Public WithEvents _lblDisplay_1 As System.Windows.Forms.Label
    Public WithEvents _lblDisplay_2 As System.Windows.Forms.Label
    Public WithEvents fraHeader As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents imgForm As System.Windows.Forms.PictureBox
	Public WithEvents lblDisplay As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmApptLink))
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.lstListing = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.fraHeader = New System.Windows.Forms.GroupBox
        Me._lblDisplay_0 = New System.Windows.Forms.Label
        Me._lblDisplay_1 = New System.Windows.Forms.Label
        Me._lblDisplay_2 = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.imgForm = New System.Windows.Forms.PictureBox
        Me.lblDisplay = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
        Me.fraHeader.SuspendLayout()
        Me.SuspendLayout()
        Me.ToolTip1.Active = True
        CType(Me.lblDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Appointment Link Selection"
        Me.ClientSize = New System.Drawing.Size(493, 316)
        Me.Location = New System.Drawing.Point(73, 196)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmApptLink"
        Me.lstListing.Size = New System.Drawing.Size(440, 180)
        Me.lstListing.Location = New System.Drawing.Point(8, 96)
        Me.lstListing.TabIndex = 2
        Me.lstListing.Name = "lstListing"
        Me.fraHeader.Size = New System.Drawing.Size(441, 81)
        Me.fraHeader.Location = New System.Drawing.Point(8, 8)
        Me.fraHeader.TabIndex = 3
        Me.fraHeader.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHeader.BackColor = System.Drawing.SystemColors.Control
        Me.fraHeader.Enabled = True
        Me.fraHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHeader.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraHeader.Visible = True
        Me.fraHeader.Name = "fraHeader"
        Me._lblDisplay_0.Text = "lblDisplay(0)"
        Me._lblDisplay_0.Size = New System.Drawing.Size(424, 17)
        Me._lblDisplay_0.Location = New System.Drawing.Point(8, 16)
        Me._lblDisplay_0.TabIndex = 6
        Me._lblDisplay_0.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDisplay_0.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._lblDisplay_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblDisplay_0.Enabled = True
        Me._lblDisplay_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblDisplay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDisplay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDisplay_0.UseMnemonic = True
        Me._lblDisplay_0.Visible = True
        Me._lblDisplay_0.AutoSize = False
        Me._lblDisplay_0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._lblDisplay_0.Name = "_lblDisplay_0"
        Me._lblDisplay_1.Text = "lblDisplay(1)"
        Me._lblDisplay_1.Size = New System.Drawing.Size(423, 17)
        Me._lblDisplay_1.Location = New System.Drawing.Point(8, 32)
        Me._lblDisplay_1.TabIndex = 5
        Me._lblDisplay_1.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDisplay_1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._lblDisplay_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblDisplay_1.Enabled = True
        Me._lblDisplay_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblDisplay_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDisplay_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDisplay_1.UseMnemonic = True
        Me._lblDisplay_1.Visible = True
        Me._lblDisplay_1.AutoSize = False
        Me._lblDisplay_1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._lblDisplay_1.Name = "_lblDisplay_1"
        Me._lblDisplay_2.Text = "lblDisplay(2)"
        Me._lblDisplay_2.Size = New System.Drawing.Size(424, 17)
        Me._lblDisplay_2.Location = New System.Drawing.Point(8, 56)
        Me._lblDisplay_2.TabIndex = 4
        Me._lblDisplay_2.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDisplay_2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me._lblDisplay_2.BackColor = System.Drawing.SystemColors.Control
        Me._lblDisplay_2.Enabled = True
        Me._lblDisplay_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblDisplay_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDisplay_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDisplay_2.UseMnemonic = True
        Me._lblDisplay_2.Visible = True
        Me._lblDisplay_2.AutoSize = False
        Me._lblDisplay_2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._lblDisplay_2.Name = "_lblDisplay_2"
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.Location = New System.Drawing.Point(330, 285)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.CausesValidation = True
        Me.cmdOK.Enabled = True
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.TabStop = True
        Me.cmdOK.Name = "cmdOK"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.Location = New System.Drawing.Point(411, 285)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Font = New System.Drawing.Font("MS Sans Sarif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Name = "cmdCancel"
        Me.imgForm.Size = New System.Drawing.Size(32, 32)
        Me.imgForm.Location = New System.Drawing.Point(456, 8)
        Me.imgForm.Enabled = True
        Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgForm.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Me.imgForm.Visible = True
        Me.imgForm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.imgForm.Name = "imgForm"
        Me.Controls.Add(lstListing)
        Me.Controls.Add(fraHeader)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(imgForm)
        Me.fraHeader.Controls.Add(_lblDisplay_0)
        Me.fraHeader.Controls.Add(_lblDisplay_1)
        Me.fraHeader.Controls.Add(_lblDisplay_2)
        Me.lblDisplay.SetIndex(_lblDisplay_0, CType(0, Short))
        Me.lblDisplay.SetIndex(_lblDisplay_1, CType(1, Short))
        Me.lblDisplay.SetIndex(_lblDisplay_2, CType(2, Short))
        CType(Me.lblDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraHeader.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region
End Class
