<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraph
#Region "Windows Form Designer generated code "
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
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents _lblHelpText_0 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_0 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_1 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_2 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_3 As System.Windows.Forms.Label
    Public WithEvents _linHelpNote_2 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_5 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_7 As System.Windows.Forms.Label
    Public WithEvents _lblHelpText_8 As System.Windows.Forms.Label
    Public WithEvents _pnlHelpNote_0 As System.Windows.Forms.Panel
    Public WithEvents imgForm As System.Windows.Forms.PictureBox
    Public WithEvents recHelpShadow As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me._pnlHelpNote_0 = New System.Windows.Forms.Panel()
        Me._lblHelpText_0 = New System.Windows.Forms.Label()
        Me._linHelpNote_0 = New System.Windows.Forms.Label()
        Me._linHelpNote_1 = New System.Windows.Forms.Label()
        Me._lblHelpText_2 = New System.Windows.Forms.Label()
        Me._linHelpNote_3 = New System.Windows.Forms.Label()
        Me._linHelpNote_2 = New System.Windows.Forms.Label()
        Me._lblHelpText_5 = New System.Windows.Forms.Label()
        Me._lblHelpText_7 = New System.Windows.Forms.Label()
        Me._lblHelpText_8 = New System.Windows.Forms.Label()
        Me.imgForm = New System.Windows.Forms.PictureBox()
        Me.recHelpShadow = New System.Windows.Forms.Label()
        Me.lblHelpText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
        Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
        Me.pnlHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.PanelArray(components)
        Me.chartClinicData = New GalraNo.Epm.Components.UI.NGEPMPieChart()
        Me._pnlHelpNote_0.SuspendLayout()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(509, 233)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        '_pnlHelpNote_0
        '
        Me._pnlHelpNote_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me._pnlHelpNote_0.Controls.Add(Me._lblHelpText_0)
        Me._pnlHelpNote_0.Controls.Add(Me._linHelpNote_0)
        Me._pnlHelpNote_0.Controls.Add(Me._linHelpNote_1)
        Me._pnlHelpNote_0.Controls.Add(Me._lblHelpText_2)
        Me._pnlHelpNote_0.Controls.Add(Me._linHelpNote_3)
        Me._pnlHelpNote_0.Controls.Add(Me._linHelpNote_2)
        Me._pnlHelpNote_0.Controls.Add(Me._lblHelpText_5)
        Me._pnlHelpNote_0.Controls.Add(Me._lblHelpText_7)
        Me._pnlHelpNote_0.Controls.Add(Me._lblHelpText_8)
        Me.pnlHelpNote.SetIndex(Me._pnlHelpNote_0, CType(0, Short))
        Me._pnlHelpNote_0.Location = New System.Drawing.Point(8, 193)
        Me._pnlHelpNote_0.Name = "_pnlHelpNote_0"
        Me._pnlHelpNote_0.Size = New System.Drawing.Size(415, 63)
        Me._pnlHelpNote_0.TabIndex = 1
        '
        '_lblHelpText_0
        '
        Me._lblHelpText_0.AutoSize = True
        Me._lblHelpText_0.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_0.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_0, CType(0, Short))
        Me._lblHelpText_0.Location = New System.Drawing.Point(26, 4)
        Me._lblHelpText_0.Name = "_lblHelpText_0"
        Me._lblHelpText_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_0.Size = New System.Drawing.Size(96, 18)
        Me._lblHelpText_0.TabIndex = 6
        Me._lblHelpText_0.Text = "Graphing Tips:"
        '
        '_linHelpNote_0
        '
        Me._linHelpNote_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_0, CType(0, Short))
        Me._linHelpNote_0.Location = New System.Drawing.Point(0, 22)
        Me._linHelpNote_0.Name = "_linHelpNote_0"
        Me._linHelpNote_0.Size = New System.Drawing.Size(408, 1)
        Me._linHelpNote_0.TabIndex = 7
        '
        '_linHelpNote_1
        '
        Me._linHelpNote_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_1, CType(1, Short))
        Me._linHelpNote_1.Location = New System.Drawing.Point(0, 38)
        Me._linHelpNote_1.Name = "_linHelpNote_1"
        Me._linHelpNote_1.Size = New System.Drawing.Size(408, 1)
        Me._linHelpNote_1.TabIndex = 8
        '
        '_lblHelpText_2
        '
        Me._lblHelpText_2.AutoSize = True
        Me._lblHelpText_2.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_2.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_2, CType(2, Short))
        Me._lblHelpText_2.Location = New System.Drawing.Point(26, 24)
        Me._lblHelpText_2.Name = "_lblHelpText_2"
        Me._lblHelpText_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_2.Size = New System.Drawing.Size(391, 15)
        Me._lblHelpText_2.TabIndex = 5
        Me._lblHelpText_2.Text = "Additional graphing methods are available when right clicking on the graph."
        '
        '_linHelpNote_3
        '
        Me._linHelpNote_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_3, CType(3, Short))
        Me._linHelpNote_3.Location = New System.Drawing.Point(20, 0)
        Me._linHelpNote_3.Name = "_linHelpNote_3"
        Me._linHelpNote_3.Size = New System.Drawing.Size(1, 82)
        Me._linHelpNote_3.TabIndex = 9
        '
        '_linHelpNote_2
        '
        Me._linHelpNote_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.linHelpNote.SetIndex(Me._linHelpNote_2, CType(2, Short))
        Me._linHelpNote_2.Location = New System.Drawing.Point(0, 54)
        Me._linHelpNote_2.Name = "_linHelpNote_2"
        Me._linHelpNote_2.Size = New System.Drawing.Size(408, 1)
        Me._linHelpNote_2.TabIndex = 10
        '
        '_lblHelpText_5
        '
        Me._lblHelpText_5.AutoSize = True
        Me._lblHelpText_5.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_5.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_5, CType(5, Short))
        Me._lblHelpText_5.Location = New System.Drawing.Point(26, 40)
        Me._lblHelpText_5.Name = "_lblHelpText_5"
        Me._lblHelpText_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_5.Size = New System.Drawing.Size(350, 15)
        Me._lblHelpText_5.TabIndex = 4
        Me._lblHelpText_5.Text = "Only data that has a valid numerical value will show up in the graph."
        '
        '_lblHelpText_7
        '
        Me._lblHelpText_7.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_7.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_7, CType(7, Short))
        Me._lblHelpText_7.Location = New System.Drawing.Point(6, 24)
        Me._lblHelpText_7.Name = "_lblHelpText_7"
        Me._lblHelpText_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_7.Size = New System.Drawing.Size(13, 15)
        Me._lblHelpText_7.TabIndex = 3
        Me._lblHelpText_7.Text = "1."
        Me._lblHelpText_7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_lblHelpText_8
        '
        Me._lblHelpText_8.BackColor = System.Drawing.Color.Transparent
        Me._lblHelpText_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblHelpText_8.Font = New System.Drawing.Font("Comic Sans MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblHelpText_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHelpText.SetIndex(Me._lblHelpText_8, CType(8, Short))
        Me._lblHelpText_8.Location = New System.Drawing.Point(6, 40)
        Me._lblHelpText_8.Name = "_lblHelpText_8"
        Me._lblHelpText_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblHelpText_8.Size = New System.Drawing.Size(13, 15)
        Me._lblHelpText_8.TabIndex = 2
        Me._lblHelpText_8.Text = "2."
        Me._lblHelpText_8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'imgForm
        '
        Me.imgForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgForm.Location = New System.Drawing.Point(552, 8)
        Me.imgForm.Name = "imgForm"
        Me.imgForm.Size = New System.Drawing.Size(32, 32)
        Me.imgForm.TabIndex = 8
        Me.imgForm.TabStop = False
        '
        'recHelpShadow
        '
        Me.recHelpShadow.BackColor = System.Drawing.Color.Black
        Me.recHelpShadow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.recHelpShadow.Location = New System.Drawing.Point(10, 195)
        Me.recHelpShadow.Name = "recHelpShadow"
        Me.recHelpShadow.Size = New System.Drawing.Size(417, 65)
        Me.recHelpShadow.TabIndex = 9
        '
        'chartClinicData
        '
        Me.chartClinicData.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.chartClinicData.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.chartClinicData.Location = New System.Drawing.Point(8, 8)
        Me.chartClinicData.Margin = New System.Windows.Forms.Padding(0)
        Me.chartClinicData.Name = "chartClinicData"
        Me.chartClinicData.Size = New System.Drawing.Size(538, 180)
        Me.chartClinicData.TabIndex = 10
        '
        'frmGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(598, 274)
        Me.Controls.Add(Me.chartClinicData)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me._pnlHelpNote_0)
        Me.Controls.Add(Me.imgForm)
        Me.Controls.Add(Me.recHelpShadow)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(270, 247)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGraph"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form1"
        Me._pnlHelpNote_0.ResumeLayout(False)
        Me._pnlHelpNote_0.PerformLayout()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblHelpText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents pnlHelpNote As Microsoft.VisualBasic.Compatibility.VB6.PanelArray
    Friend WithEvents chartClinicData As GalraNo.Epm.Components.UI.NGEPMPieChart
#End Region
End Class
