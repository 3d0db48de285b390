<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NGCustomMessageBox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdButton3 = New System.Windows.Forms.Button()
        Me.cmdButton2 = New System.Windows.Forms.Button()
        Me.cmdButton1 = New System.Windows.Forms.Button()
        Me.lblCustomMessageBox = New System.Windows.Forms.Label()
        Me.PicPicture = New GalraNo.Epm.Components.UI.ImageHoverButton()
        Me.PnlCustomMessageBox = New System.Windows.Forms.Panel()
        CType(Me.PicPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdButton3
        '
        Me.cmdButton3.Location = New System.Drawing.Point(116, 86)
        Me.cmdButton3.Name = "cmdButton3"
        Me.cmdButton3.Size = New System.Drawing.Size(75, 23)
        Me.cmdButton3.TabIndex = 0
        Me.cmdButton3.UseVisualStyleBackColor = True
        '
        'cmdButton2
        '
        Me.cmdButton2.Location = New System.Drawing.Point(200, 86)
        Me.cmdButton2.Name = "cmdButton2"
        Me.cmdButton2.Size = New System.Drawing.Size(75, 23)
        Me.cmdButton2.TabIndex = 1
        Me.cmdButton2.UseVisualStyleBackColor = True
        '
        'cmdButton1
        '
        Me.cmdButton1.Location = New System.Drawing.Point(284, 86)
        Me.cmdButton1.Name = "cmdButton1"
        Me.cmdButton1.Size = New System.Drawing.Size(75, 23)
        Me.cmdButton1.TabIndex = 2
        Me.cmdButton1.UseVisualStyleBackColor = True
        '
        'lblCustomMessageBox
        '
        Me.lblCustomMessageBox.AutoSize = True
        Me.lblCustomMessageBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomMessageBox.Location = New System.Drawing.Point(60, 20)
        Me.lblCustomMessageBox.Name = "lblCustomMessageBox"
        Me.lblCustomMessageBox.Size = New System.Drawing.Size(0, 15)
        Me.lblCustomMessageBox.TabIndex = 3
        '
        'PicPicture
        '
        Me.PicPicture.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PicPicture.Image = Nothing
        Me.PicPicture.ImageForeground = Nothing
        Me.PicPicture.ImageHover = Nothing
        Me.PicPicture.ImageReg = Nothing
        Me.PicPicture.Location = New System.Drawing.Point(21, 17)
        Me.PicPicture.Name = "PicPicture"
        Me.PicPicture.OffsetX = -1
        Me.PicPicture.OffsetY = 2
        Me.PicPicture.Size = New System.Drawing.Size(73, 62)
        Me.PicPicture.TabIndex = 4
        Me.PicPicture.TabStop = False
        '
        'PnlCustomMessageBox
        '
        Me.PnlCustomMessageBox.BackColor = System.Drawing.Color.White
        Me.PnlCustomMessageBox.Location = New System.Drawing.Point(0, 0)
        Me.PnlCustomMessageBox.Name = "PnlCustomMessageBox"
        Me.PnlCustomMessageBox.Size = New System.Drawing.Size(362, 79)
        Me.PnlCustomMessageBox.TabIndex = 5
        '
        'NGCustomMessageBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(361, 114)
        Me.Controls.Add(Me.PnlCustomMessageBox)
        Me.Controls.Add(Me.PicPicture)
        Me.Controls.Add(Me.lblCustomMessageBox)
        Me.Controls.Add(Me.cmdButton1)
        Me.Controls.Add(Me.cmdButton2)
        Me.Controls.Add(Me.cmdButton3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NGCustomMessageBox"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.PicPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdButton3 As System.Windows.Forms.Button
    Friend WithEvents cmdButton2 As System.Windows.Forms.Button
    Friend WithEvents cmdButton1 As System.Windows.Forms.Button
    Friend WithEvents lblCustomMessageBox As System.Windows.Forms.Label
    Friend WithEvents PicPicture As GalraNo.Epm.Components.UI.ImageHoverButton
    Friend WithEvents PnlCustomMessageBox As System.Windows.Forms.Panel

End Class
