<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmApptHistory
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            Me.Location = New Point(-9999, -9999)
            'Added to CleanUp Memory used by the Form
            GalraNo.[Shared].MemClean.Statics.Clean(GetType(MITAREXSchedulingMisc), Me)
            If Disposing AndAlso Not components Is Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lstApptHistory As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents imgForm As System.Windows.Forms.PictureBox
    Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	' NOTE: The following procedure is required by the Windows Form Designer
	' It can be modified using the Windows Form Designer.
	' Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstApptHistory = New GalraNo.Epm.Components.ListBox.MITAREXListBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.imgForm = New System.Windows.Forms.PictureBox
        Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.pnlHelpNote = New GalraNo.Epm.Components.UI.TALBETRAHelp
        CType(Me.lstApptHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstApptHistory
        '
        Me.lstApptHistory.AutoKeySearch = False
        Me.lstApptHistory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstApptHistory.IgnoreSearchEvents = False
        Me.lstApptHistory.Location = New System.Drawing.Point(8, 8)
        Me.lstApptHistory.Name = "lstApptHistory"
        Me.lstApptHistory.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.Left
        Me.lstApptHistory.Size = New System.Drawing.Size(716, 266)
        Me.lstApptHistory.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(685, 282)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'imgForm
        '
        Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgForm.Location = New System.Drawing.Point(730, 8)
        Me.imgForm.Name = "imgForm"
        Me.imgForm.Size = New System.Drawing.Size(32, 32)
        Me.imgForm.TabIndex = 3
        Me.imgForm.TabStop = False
        '
        'pnlHelpNote
        '
        Me.pnlHelpNote.HelpText = Nothing
        Me.pnlHelpNote.Location = New System.Drawing.Point(10, 282)
        Me.pnlHelpNote.Mode = GalraNo.Epm.Components.UI.TALBETRAHelp.HelpMode.ngTitleDisabled
        Me.pnlHelpNote.Name = "pnlHelpNote"
        Me.pnlHelpNote.Size = New System.Drawing.Size(458, 80)
        Me.pnlHelpNote.TabIndex = 4
        Me.pnlHelpNote.TitleText = Nothing
        '
        'frmApptHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(768, 372)
        Me.Controls.Add(Me.pnlHelpNote)
        Me.Controls.Add(Me.lstApptHistory)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.imgForm)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmApptHistory"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Appointment History"
        CType(Me.lstApptHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHelpNote As GalraNo.Epm.Components.UI.TALBETRAHelp
#End Region
End Class
