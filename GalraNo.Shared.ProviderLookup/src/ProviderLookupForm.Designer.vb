<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProviderLookupForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtMiddle = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboProvSubGroup2 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.imgLookup = New System.Windows.Forms.PictureBox()
        Me.cboState = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboProvType = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.cboProvSubGroup1 = New GalraNo.Epm.Components.UI.MITAREXComboEx()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNPI = New System.Windows.Forms.TextBox()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.txtFirst = New System.Windows.Forms.TextBox()
        Me.txtLast = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lstResults = New GalraNo.Epm.Components.ListBox.MITAREXListBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdFind = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.cboProvSubGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboProvType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboProvSubGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.lstResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.txtMiddle)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.cboProvSubGroup2)
        Me.GroupBox1.Controls.Add(Me.imgLookup)
        Me.GroupBox1.Controls.Add(Me.cboState)
        Me.GroupBox1.Controls.Add(Me.cboProvType)
        Me.GroupBox1.Controls.Add(Me.cboProvSubGroup1)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtNPI)
        Me.GroupBox1.Controls.Add(Me.txtZip)
        Me.GroupBox1.Controls.Add(Me.txtCity)
        Me.GroupBox1.Controls.Add(Me.txtFirst)
        Me.GroupBox1.Controls.Add(Me.txtLast)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(688, 116)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Search Criteria"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(216, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 13)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "Middle"
        '
        'txtMiddle
        '
        Me.txtMiddle.Location = New System.Drawing.Point(219, 33)
        Me.txtMiddle.Name = "txtMiddle"
        Me.txtMiddle.Size = New System.Drawing.Size(76, 20)
        Me.txtMiddle.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(459, 66)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 13)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Provider Sub-group 2"
        '
        'cboProvSubGroup2
        '
        Me.cboProvSubGroup2.AddSelectedItemTextToCombo = True
        Me.cboProvSubGroup2.AutoKeySearch = True
        Me.cboProvSubGroup2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboProvSubGroup2.BulkUpdate = False
        Me.cboProvSubGroup2.CalledFromTasking = False
        Me.cboProvSubGroup2.CheckList = False
        Me.cboProvSubGroup2.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me.cboProvSubGroup2.GrandeItemList = False
        Me.cboProvSubGroup2.Indented = False
        Me.cboProvSubGroup2.Location = New System.Drawing.Point(462, 83)
        Me.cboProvSubGroup2.MaxDropDownLines = 8
        Me.cboProvSubGroup2.MaxListItems = Integer.MaxValue
        Me.cboProvSubGroup2.MultiSelect = False
        Me.cboProvSubGroup2.Name = "cboProvSubGroup2"
        Me.cboProvSubGroup2.Separator = ";"
        Me.cboProvSubGroup2.Size = New System.Drawing.Size(220, 23)
        Me.cboProvSubGroup2.TabIndex = 9
        '
        'imgLookup
        '
        Me.imgLookup.Location = New System.Drawing.Point(650, 16)
        Me.imgLookup.Name = "imgLookup"
        Me.imgLookup.Size = New System.Drawing.Size(32, 32)
        Me.imgLookup.TabIndex = 14
        Me.imgLookup.TabStop = False
        '
        'cboState
        '
        Me.cboState.AddSelectedItemTextToCombo = True
        Me.cboState.AutoKeySearch = True
        Me.cboState.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboState.BulkUpdate = False
        Me.cboState.CalledFromTasking = False
        Me.cboState.CheckList = False
        Me.cboState.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me.cboState.GrandeItemList = False
        Me.cboState.Indented = False
        Me.cboState.Location = New System.Drawing.Point(384, 33)
        Me.cboState.MaxDropDownLines = 8
        Me.cboState.MaxListItems = Integer.MaxValue
        Me.cboState.MultiSelect = False
        Me.cboState.Name = "cboState"
        Me.cboState.Separator = ";"
        Me.cboState.Size = New System.Drawing.Size(60, 23)
        Me.cboState.TabIndex = 4
        '
        'cboProvType
        '
        Me.cboProvType.AddSelectedItemTextToCombo = True
        Me.cboProvType.AutoKeySearch = True
        Me.cboProvType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboProvType.BulkUpdate = False
        Me.cboProvType.CalledFromTasking = False
        Me.cboProvType.CheckList = False
        Me.cboProvType.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me.cboProvType.GrandeItemList = False
        Me.cboProvType.Indented = False
        Me.cboProvType.Location = New System.Drawing.Point(6, 83)
        Me.cboProvType.MaxDropDownLines = 8
        Me.cboProvType.MaxListItems = Integer.MaxValue
        Me.cboProvType.MultiSelect = False
        Me.cboProvType.Name = "cboProvType"
        Me.cboProvType.Separator = ";"
        Me.cboProvType.Size = New System.Drawing.Size(225, 23)
        Me.cboProvType.TabIndex = 7
        '
        'cboProvSubGroup1
        '
        Me.cboProvSubGroup1.AddSelectedItemTextToCombo = True
        Me.cboProvSubGroup1.AutoKeySearch = True
        Me.cboProvSubGroup1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboProvSubGroup1.BulkUpdate = False
        Me.cboProvSubGroup1.CalledFromTasking = False
        Me.cboProvSubGroup1.CheckList = False
        Me.cboProvSubGroup1.ComboStyle = CType(2, GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle)
        Me.cboProvSubGroup1.GrandeItemList = False
        Me.cboProvSubGroup1.Indented = False
        Me.cboProvSubGroup1.Location = New System.Drawing.Point(237, 83)
        Me.cboProvSubGroup1.MaxDropDownLines = 8
        Me.cboProvSubGroup1.MaxListItems = Integer.MaxValue
        Me.cboProvSubGroup1.MultiSelect = False
        Me.cboProvSubGroup1.Name = "cboProvSubGroup1"
        Me.cboProvSubGroup1.Separator = ";"
        Me.cboProvSubGroup1.Size = New System.Drawing.Size(220, 23)
        Me.cboProvSubGroup1.TabIndex = 8
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(508, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(102, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "National Provider ID"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(234, 67)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(107, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Provider Sub-group 1"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Provider Type"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(447, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Zip"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(381, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "State"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(299, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "City"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(111, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "First"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Last"
        '
        'txtNPI
        '
        Me.txtNPI.Location = New System.Drawing.Point(511, 33)
        Me.txtNPI.Name = "txtNPI"
        Me.txtNPI.Size = New System.Drawing.Size(120, 20)
        Me.txtNPI.TabIndex = 6
        '
        'txtZip
        '
        Me.txtZip.Location = New System.Drawing.Point(450, 33)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(55, 20)
        Me.txtZip.TabIndex = 5
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(302, 33)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(76, 20)
        Me.txtCity.TabIndex = 3
        '
        'txtFirst
        '
        Me.txtFirst.Location = New System.Drawing.Point(114, 33)
        Me.txtFirst.Name = "txtFirst"
        Me.txtFirst.Size = New System.Drawing.Size(99, 20)
        Me.txtFirst.TabIndex = 1
        '
        'txtLast
        '
        Me.txtLast.Location = New System.Drawing.Point(9, 33)
        Me.txtLast.Name = "txtLast"
        Me.txtLast.Size = New System.Drawing.Size(99, 20)
        Me.txtLast.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblCount)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.lstResults)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 135)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(688, 252)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Matching Records"
        Me.GroupBox2.Visible = False
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(657, 231)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(25, 13)
        Me.lblCount.TabIndex = 15
        Me.lblCount.Text = "999"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(568, 231)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(83, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Records Found:"
        '
        'lstResults
        '
        Me.lstResults.AutoIndexResetTopDown = True
        Me.lstResults.AutoKeySearch = False
        Me.lstResults.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstResults.CellEditLimit = -1
        Me.lstResults.CharMode = CType(2, GalraNo.Epm.Components.ListBox.MITAREXListBox.CharModes)
        Me.lstResults.HotTracking = False
        Me.lstResults.IgnoreSearchEvents = False
        Me.lstResults.IsSizing = False
        Me.lstResults.Location = New System.Drawing.Point(9, 19)
        Me.lstResults.Name = "lstResults"
        Me.lstResults.Parent = Me.GroupBox2
        Me.lstResults.RowColTextStyle = CType(0, GalraNo.Epm.Components.ListBox.AlignConstants)
        Me.lstResults.ScrollTips = False
        Me.lstResults.Size = New System.Drawing.Size(673, 209)
        Me.lstResults.TabIndex = 14
        Me.lstResults.UseManualScrolls = False
        Me.lstResults.Visible = False
        '
        'cmdClear
        '
        Me.cmdClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.cmdClear.Location = New System.Drawing.Point(12, 138)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(75, 27)
        Me.cmdClear.TabIndex = 2
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = False
        '
        'cmdFind
        '
        Me.cmdFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.cmdFind.Location = New System.Drawing.Point(93, 138)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(75, 27)
        Me.cmdFind.TabIndex = 1
        Me.cmdFind.Text = "Find"
        Me.cmdFind.UseVisualStyleBackColor = False
        '
        'cmdOk
        '
        Me.cmdOk.Enabled = False
        Me.cmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.cmdOk.Location = New System.Drawing.Point(544, 138)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 27)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.cmdClose.Location = New System.Drawing.Point(625, 138)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 27)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'ProviderLookupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(712, 172)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(194, 345)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProviderLookupForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Provider Lookup"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.cboProvSubGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboProvType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboProvSubGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.lstResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents cmdFind As System.Windows.Forms.Button
    Public WithEvents cmdOk As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cboState As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents cboProvType As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNPI As System.Windows.Forms.TextBox
    Friend WithEvents txtZip As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents txtFirst As System.Windows.Forms.TextBox
    Friend WithEvents txtLast As System.Windows.Forms.TextBox
    Friend WithEvents cboProvSubGroup1 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents lstResults As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Friend WithEvents imgLookup As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents cboProvSubGroup2 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtMiddle As System.Windows.Forms.TextBox

End Class
