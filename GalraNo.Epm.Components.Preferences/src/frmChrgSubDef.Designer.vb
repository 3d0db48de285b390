<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChrgSubDef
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
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents imgIcon As System.Windows.Forms.PictureBox
    Public WithEvents lblHelpText As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents linHelpNote As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.imgIcon = New System.Windows.Forms.PictureBox
        Me.lblHelpText = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
        Me.linHelpNote = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(components)
        Me.lblExtSys = New System.Windows.Forms.Label
        Me.lblChrgSubMethod = New System.Windows.Forms.Label
        Me.cboExtSystem = New GalraNo.Epm.Components.UI.MITAREXComboEx
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cboChrgSubMethod = New GalraNo.Epm.Components.UI.MITAREXComboEx
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboExtSystem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboChrgSubMethod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(242, 121)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(161, 121)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(75, 27)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'imgIcon
        '
        Me.imgIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgIcon.Location = New System.Drawing.Point(282, 12)
        Me.imgIcon.Name = "imgIcon"
        Me.imgIcon.Size = New System.Drawing.Size(32, 32)
        Me.imgIcon.TabIndex = 16
        Me.imgIcon.TabStop = False
        '
        'lblExtSys
        '
        Me.lblExtSys.AutoSize = True
        Me.lblExtSys.BackColor = System.Drawing.SystemColors.Control
        Me.lblExtSys.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExtSys.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtSys.ForeColor = System.Drawing.Color.Black
        Me.lblExtSys.Location = New System.Drawing.Point(12, 9)
        Me.lblExtSys.Name = "lblExtSys"
        Me.lblExtSys.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExtSys.Size = New System.Drawing.Size(82, 13)
        Me.lblExtSys.TabIndex = 17
        Me.lblExtSys.Text = "External System"
        '
        'lblChrgSubMethod
        '
        Me.lblChrgSubMethod.AutoSize = True
        Me.lblChrgSubMethod.BackColor = System.Drawing.SystemColors.Control
        Me.lblChrgSubMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblChrgSubMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChrgSubMethod.ForeColor = System.Drawing.Color.Black
        Me.lblChrgSubMethod.Location = New System.Drawing.Point(12, 57)
        Me.lblChrgSubMethod.Name = "lblChrgSubMethod"
        Me.lblChrgSubMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblChrgSubMethod.Size = New System.Drawing.Size(136, 13)
        Me.lblChrgSubMethod.TabIndex = 19
        Me.lblChrgSubMethod.Text = "Charge Submission Method"
        '
        'cboExtSystem
        '
        Me.cboExtSystem.AddSelectedItemTextToCombo = True
        Me.cboExtSystem.AutoKeySearch = True
        Me.cboExtSystem.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboExtSystem.BulkUpdate = False
        Me.cboExtSystem.CalledFromTasking = False
        Me.cboExtSystem.CheckList = False
        Me.cboExtSystem.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.NGComboBoxDropDownList
        Me.cboExtSystem.GrandeItemList = False
        Me.cboExtSystem.Indented = False
        Me.cboExtSystem.Location = New System.Drawing.Point(15, 25)
        Me.cboExtSystem.MaxDropDownLines = 8
        Me.cboExtSystem.MaxListItems = 2147483647
        Me.cboExtSystem.MultiSelect = False
        Me.cboExtSystem.Name = "cboExtSystem"
        Me.cboExtSystem.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboExtSystem.Separator = ";"
        Me.cboExtSystem.Size = New System.Drawing.Size(224, 26)
        Me.cboExtSystem.TabIndex = 18
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(80, 121)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(75, 27)
        Me.cmdNext.TabIndex = 20
        Me.cmdNext.Text = "Next"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'cboChrgSubMethod
        '
        Me.cboChrgSubMethod.AddSelectedItemTextToCombo = True
        Me.cboChrgSubMethod.AutoKeySearch = True
        Me.cboChrgSubMethod.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboChrgSubMethod.BulkUpdate = False
        Me.cboChrgSubMethod.CalledFromTasking = False
        Me.cboChrgSubMethod.CheckList = False
        Me.cboChrgSubMethod.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.NGComboBoxDropDownList
        Me.cboChrgSubMethod.GrandeItemList = False
        Me.cboChrgSubMethod.Indented = False
        Me.cboChrgSubMethod.Location = New System.Drawing.Point(15, 73)
        Me.cboChrgSubMethod.MaxDropDownLines = 8
        Me.cboChrgSubMethod.MaxListItems = 2147483647
        Me.cboChrgSubMethod.MultiSelect = False
        Me.cboChrgSubMethod.Name = "cboChrgSubMethod"
        Me.cboChrgSubMethod.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboChrgSubMethod.Separator = ";"
        Me.cboChrgSubMethod.Size = New System.Drawing.Size(224, 26)
        Me.cboChrgSubMethod.TabIndex = 21
        '
        'frmChrgSubDef
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(326, 158)
        Me.Controls.Add(Me.cboChrgSubMethod)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblChrgSubMethod)
        Me.Controls.Add(Me.cboExtSystem)
        Me.Controls.Add(Me.lblExtSys)
        Me.Controls.Add(Me.imgIcon)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(4, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChrgSubDef"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Charge Submission Default"
        CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboExtSystem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboChrgSubMethod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lblExtSys As System.Windows.Forms.Label
    Public WithEvents lblChrgSubMethod As System.Windows.Forms.Label
    Public WithEvents cboExtSystem As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cmdNext As System.Windows.Forms.Button
    Public WithEvents cboChrgSubMethod As GalraNo.Epm.Components.UI.MITAREXComboEx
#End Region
End Class
