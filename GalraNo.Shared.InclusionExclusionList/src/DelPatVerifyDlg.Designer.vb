<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DelPatVerifyDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblInstructions = New System.Windows.Forms.Label()
        Me.grpAction = New System.Windows.Forms.GroupBox()
        Me.chkApplyToAll = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.radDeleteFromInclusionListOnly = New System.Windows.Forms.RadioButton()
        Me.radDeleteFromExclusionListOnly = New System.Windows.Forms.RadioButton()
        Me.radDeleteFromBothLists = New System.Windows.Forms.RadioButton()
        Me.grpAction.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInstructions
        '
        Me.lblInstructions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInstructions.Location = New System.Drawing.Point(12, 9)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.Size = New System.Drawing.Size(244, 50)
        Me.lblInstructions.TabIndex = 0
        Me.lblInstructions.Text = "The selected patient exists both in Inclusion and Exclusion Lists.  Please select" & _
    " the way you want to delete it."
        Me.lblInstructions.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpAction
        '
        Me.grpAction.Controls.Add(Me.radDeleteFromBothLists)
        Me.grpAction.Controls.Add(Me.radDeleteFromExclusionListOnly)
        Me.grpAction.Controls.Add(Me.radDeleteFromInclusionListOnly)
        Me.grpAction.Location = New System.Drawing.Point(12, 62)
        Me.grpAction.Name = "grpAction"
        Me.grpAction.Size = New System.Drawing.Size(244, 89)
        Me.grpAction.TabIndex = 1
        Me.grpAction.TabStop = False
        Me.grpAction.Text = "Do you want to ... "
        '
        'chkApplyToAll
        '
        Me.chkApplyToAll.AutoSize = True
        Me.chkApplyToAll.Location = New System.Drawing.Point(280, 137)
        Me.chkApplyToAll.Name = "chkApplyToAll"
        Me.chkApplyToAll.Size = New System.Drawing.Size(77, 17)
        Me.chkApplyToAll.TabIndex = 2
        Me.chkApplyToAll.Text = "Apply to all"
        Me.chkApplyToAll.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(280, 9)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(280, 38)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'radDeleteFromInclusionListOnly
        '
        Me.radDeleteFromInclusionListOnly.AutoSize = True
        Me.radDeleteFromInclusionListOnly.Location = New System.Drawing.Point(9, 19)
        Me.radDeleteFromInclusionListOnly.Name = "radDeleteFromInclusionListOnly"
        Me.radDeleteFromInclusionListOnly.Size = New System.Drawing.Size(165, 17)
        Me.radDeleteFromInclusionListOnly.TabIndex = 0
        Me.radDeleteFromInclusionListOnly.TabStop = True
        Me.radDeleteFromInclusionListOnly.Text = "Delete from Inclusion List only"
        Me.radDeleteFromInclusionListOnly.UseVisualStyleBackColor = True
        '
        'radDeleteFromExclusionListOnly
        '
        Me.radDeleteFromExclusionListOnly.AutoSize = True
        Me.radDeleteFromExclusionListOnly.Location = New System.Drawing.Point(9, 42)
        Me.radDeleteFromExclusionListOnly.Name = "radDeleteFromExclusionListOnly"
        Me.radDeleteFromExclusionListOnly.Size = New System.Drawing.Size(168, 17)
        Me.radDeleteFromExclusionListOnly.TabIndex = 1
        Me.radDeleteFromExclusionListOnly.TabStop = True
        Me.radDeleteFromExclusionListOnly.Text = "Delete from Exclusion List only"
        Me.radDeleteFromExclusionListOnly.UseVisualStyleBackColor = True
        '
        'radDeleteFromBothLists
        '
        Me.radDeleteFromBothLists.AutoSize = True
        Me.radDeleteFromBothLists.Location = New System.Drawing.Point(9, 65)
        Me.radDeleteFromBothLists.Name = "radDeleteFromBothLists"
        Me.radDeleteFromBothLists.Size = New System.Drawing.Size(123, 17)
        Me.radDeleteFromBothLists.TabIndex = 2
        Me.radDeleteFromBothLists.TabStop = True
        Me.radDeleteFromBothLists.Text = "Delete from both lists"
        Me.radDeleteFromBothLists.UseVisualStyleBackColor = True
        '
        'DelPatVerifyDlg
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(367, 163)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkApplyToAll)
        Me.Controls.Add(Me.grpAction)
        Me.Controls.Add(Me.lblInstructions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DelPatVerifyDlg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Delete Patient"
        Me.grpAction.ResumeLayout(False)
        Me.grpAction.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInstructions As System.Windows.Forms.Label
    Friend WithEvents grpAction As System.Windows.Forms.GroupBox
    Friend WithEvents radDeleteFromInclusionListOnly As System.Windows.Forms.RadioButton
    Friend WithEvents chkApplyToAll As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents radDeleteFromBothLists As System.Windows.Forms.RadioButton
    Friend WithEvents radDeleteFromExclusionListOnly As System.Windows.Forms.RadioButton
End Class
