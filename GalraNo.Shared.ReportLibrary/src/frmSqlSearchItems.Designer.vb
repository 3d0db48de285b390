<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSqlSearchItems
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lstSqlItems As System.Windows.Forms.ListBox
	Public WithEvents cmdAddItem As System.Windows.Forms.Button
	Public WithEvents cmdRemoveSearch As System.Windows.Forms.Button
	Public WithEvents txtInput As System.Windows.Forms.TextBox
	Public WithEvents mnuRemoveItem As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuRemove As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lstSqlItems = New System.Windows.Forms.ListBox()
        Me.cmdAddItem = New System.Windows.Forms.Button()
        Me.cmdRemoveSearch = New System.Windows.Forms.Button()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(134, 224)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(57, 31)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(196, 224)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(57, 31)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'lstSqlItems
        '
        Me.lstSqlItems.BackColor = System.Drawing.SystemColors.Window
        Me.lstSqlItems.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstSqlItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSqlItems.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstSqlItems.ItemHeight = 14
        Me.lstSqlItems.Location = New System.Drawing.Point(18, 42)
        Me.lstSqlItems.Name = "lstSqlItems"
        Me.lstSqlItems.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstSqlItems.Size = New System.Drawing.Size(165, 158)
        Me.lstSqlItems.TabIndex = 3
        '
        'cmdAddItem
        '
        Me.cmdAddItem.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddItem.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddItem.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddItem.Location = New System.Drawing.Point(194, 42)
        Me.cmdAddItem.Name = "cmdAddItem"
        Me.cmdAddItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddItem.Size = New System.Drawing.Size(57, 31)
        Me.cmdAddItem.TabIndex = 2
        Me.cmdAddItem.Text = "&Add"
        Me.cmdAddItem.UseVisualStyleBackColor = False
        '
        'cmdRemoveSearch
        '
        Me.cmdRemoveSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemoveSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemoveSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemoveSearch.Location = New System.Drawing.Point(194, 76)
        Me.cmdRemoveSearch.Name = "cmdRemoveSearch"
        Me.cmdRemoveSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemoveSearch.Size = New System.Drawing.Size(57, 31)
        Me.cmdRemoveSearch.TabIndex = 1
        Me.cmdRemoveSearch.Text = "&Remove"
        Me.cmdRemoveSearch.UseVisualStyleBackColor = False
        '
        'txtInput
        '
        Me.txtInput.AcceptsReturn = True
        Me.txtInput.BackColor = System.Drawing.SystemColors.Window
        Me.txtInput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInput.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInput.Location = New System.Drawing.Point(20, 6)
        Me.txtInput.MaxLength = 0
        Me.txtInput.Name = "txtInput"
        Me.txtInput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInput.Size = New System.Drawing.Size(229, 21)
        Me.txtInput.TabIndex = 0
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRemove})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(269, 24)
        Me.MainMenu1.TabIndex = 6
        '
        'mnuRemove
        '
        Me.mnuRemove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRemoveItem})
        Me.mnuRemove.Name = "mnuRemove"
        Me.mnuRemove.Size = New System.Drawing.Size(66, 20)
        Me.mnuRemove.Text = "Remove"
        Me.mnuRemove.Visible = False
        '
        'mnuRemoveItem
        '
        Me.mnuRemoveItem.Name = "mnuRemoveItem"
        Me.mnuRemoveItem.Size = New System.Drawing.Size(165, 22)
        Me.mnuRemoveItem.Text = "Remove Item"
        '
        'frmSqlSearchItems
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(269, 285)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lstSqlItems)
        Me.Controls.Add(Me.cmdAddItem)
        Me.Controls.Add(Me.cmdRemoveSearch)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(10, 36)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSqlSearchItems"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "SQL Search Items"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
