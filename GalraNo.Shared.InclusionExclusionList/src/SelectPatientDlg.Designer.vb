<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectPatientDlg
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectPatientDlg))
        Me.lblLastName = New System.Windows.Forms.Label
        Me.txtLastName = New System.Windows.Forms.TextBox
        Me.txtFirstName = New System.Windows.Forms.TextBox
        Me.lblFirstName = New System.Windows.Forms.Label
        Me.txtMiddleName = New System.Windows.Forms.TextBox
        Me.lblMiddleName = New System.Windows.Forms.Label
        Me.btnPerform = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.txtL4DSSN = New System.Windows.Forms.TextBox
        Me.lblL4DSSN = New System.Windows.Forms.Label
        Me.txtMedRecNumber = New System.Windows.Forms.TextBox
        Me.lblMedRecNumber = New System.Windows.Forms.Label
        Me.txtPersonNumber = New System.Windows.Forms.TextBox
        Me.lblPersonNumber = New System.Windows.Forms.Label
        Me.chkSelectAll = New System.Windows.Forms.CheckBox
        Me.lvwPatients = New System.Windows.Forms.ListView
        Me.ColumnHeaderPatientName = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderPersonNumber = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderMedRecNumber = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeaderPersonID = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.imlPatListImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'lblLastName
        '
        Me.lblLastName.AutoSize = True
        Me.lblLastName.Location = New System.Drawing.Point(9, 9)
        Me.lblLastName.Name = "lblLastName"
        Me.lblLastName.Size = New System.Drawing.Size(58, 13)
        Me.lblLastName.TabIndex = 0
        Me.lblLastName.Text = "Last Name"
        '
        'txtLastName
        '
        Me.txtLastName.Location = New System.Drawing.Point(12, 25)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(135, 20)
        Me.txtLastName.TabIndex = 1
        '
        'txtFirstName
        '
        Me.txtFirstName.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtFirstName.Enabled = False
        Me.txtFirstName.Location = New System.Drawing.Point(153, 25)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(94, 20)
        Me.txtFirstName.TabIndex = 3
        '
        'lblFirstName
        '
        Me.lblFirstName.AutoSize = True
        Me.lblFirstName.Location = New System.Drawing.Point(150, 9)
        Me.lblFirstName.Name = "lblFirstName"
        Me.lblFirstName.Size = New System.Drawing.Size(57, 13)
        Me.lblFirstName.TabIndex = 2
        Me.lblFirstName.Text = "First Name"
        '
        'txtMiddleName
        '
        Me.txtMiddleName.BackColor = System.Drawing.SystemColors.ControlLight
        Me.txtMiddleName.Enabled = False
        Me.txtMiddleName.Location = New System.Drawing.Point(253, 25)
        Me.txtMiddleName.Name = "txtMiddleName"
        Me.txtMiddleName.Size = New System.Drawing.Size(69, 20)
        Me.txtMiddleName.TabIndex = 5
        '
        'lblMiddleName
        '
        Me.lblMiddleName.AutoSize = True
        Me.lblMiddleName.Location = New System.Drawing.Point(250, 9)
        Me.lblMiddleName.Name = "lblMiddleName"
        Me.lblMiddleName.Size = New System.Drawing.Size(69, 13)
        Me.lblMiddleName.TabIndex = 4
        Me.lblMiddleName.Text = "Middle Name"
        '
        'btnPerform
        '
        Me.btnPerform.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPerform.Location = New System.Drawing.Point(341, 9)
        Me.btnPerform.Name = "btnPerform"
        Me.btnPerform.Size = New System.Drawing.Size(75, 23)
        Me.btnPerform.TabIndex = 14
        Me.btnPerform.Text = "&Search"
        Me.btnPerform.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Location = New System.Drawing.Point(341, 38)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.TabIndex = 15
        Me.btnClear.Text = "&Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(341, 67)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 16
        Me.btnClose.Text = "Cl&ose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtL4DSSN
        '
        Me.txtL4DSSN.Location = New System.Drawing.Point(253, 69)
        Me.txtL4DSSN.Name = "txtL4DSSN"
        Me.txtL4DSSN.Size = New System.Drawing.Size(69, 20)
        Me.txtL4DSSN.TabIndex = 11
        '
        'lblL4DSSN
        '
        Me.lblL4DSSN.AutoSize = True
        Me.lblL4DSSN.Location = New System.Drawing.Point(250, 53)
        Me.lblL4DSSN.Name = "lblL4DSSN"
        Me.lblL4DSSN.Size = New System.Drawing.Size(49, 13)
        Me.lblL4DSSN.TabIndex = 10
        Me.lblL4DSSN.Text = "L4DSSN"
        '
        'txtMedRecNumber
        '
        Me.txtMedRecNumber.Location = New System.Drawing.Point(153, 69)
        Me.txtMedRecNumber.Name = "txtMedRecNumber"
        Me.txtMedRecNumber.Size = New System.Drawing.Size(94, 20)
        Me.txtMedRecNumber.TabIndex = 9
        '
        'lblMedRecNumber
        '
        Me.lblMedRecNumber.AutoSize = True
        Me.lblMedRecNumber.Location = New System.Drawing.Point(150, 53)
        Me.lblMedRecNumber.Name = "lblMedRecNumber"
        Me.lblMedRecNumber.Size = New System.Drawing.Size(61, 13)
        Me.lblMedRecNumber.TabIndex = 8
        Me.lblMedRecNumber.Text = "Med Rec #"
        '
        'txtPersonNumber
        '
        Me.txtPersonNumber.Location = New System.Drawing.Point(12, 69)
        Me.txtPersonNumber.Name = "txtPersonNumber"
        Me.txtPersonNumber.Size = New System.Drawing.Size(135, 20)
        Me.txtPersonNumber.TabIndex = 7
        '
        'lblPersonNumber
        '
        Me.lblPersonNumber.AutoSize = True
        Me.lblPersonNumber.Location = New System.Drawing.Point(9, 53)
        Me.lblPersonNumber.Name = "lblPersonNumber"
        Me.lblPersonNumber.Size = New System.Drawing.Size(50, 13)
        Me.lblPersonNumber.TabIndex = 6
        Me.lblPersonNumber.Text = "Person #"
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.Location = New System.Drawing.Point(12, 278)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.chkSelectAll.TabIndex = 13
        Me.chkSelectAll.Text = "Select &All"
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'lvwPatients
        '
        Me.lvwPatients.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwPatients.BackColor = System.Drawing.SystemColors.Window
        Me.lvwPatients.CheckBoxes = True
        Me.lvwPatients.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderPatientName, Me.ColumnHeaderPersonNumber, Me.ColumnHeaderMedRecNumber, Me.ColumnHeaderPersonID})
        Me.lvwPatients.FullRowSelect = True
        Me.lvwPatients.GridLines = True
        Me.lvwPatients.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwPatients.Location = New System.Drawing.Point(12, 96)
        Me.lvwPatients.Name = "lvwPatients"
        Me.lvwPatients.Size = New System.Drawing.Size(404, 176)
        Me.lvwPatients.SmallImageList = Me.imlPatListImageList
        Me.lvwPatients.TabIndex = 12
        Me.lvwPatients.UseCompatibleStateImageBehavior = False
        Me.lvwPatients.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderPatientName
        '
        Me.ColumnHeaderPatientName.Text = "Patient Name"
        Me.ColumnHeaderPatientName.Width = 200
        '
        'ColumnHeaderPersonNumber
        '
        Me.ColumnHeaderPersonNumber.Text = "Person #"
        Me.ColumnHeaderPersonNumber.Width = 100
        '
        'ColumnHeaderMedRecNumber
        '
        Me.ColumnHeaderMedRecNumber.Text = "Med Rec #"
        Me.ColumnHeaderMedRecNumber.Width = 100
        '
        'ColumnHeaderPersonID
        '
        Me.ColumnHeaderPersonID.Text = "Person ID"
        Me.ColumnHeaderPersonID.Width = 250
        '
        'imlPatListImageList
        '
        Me.imlPatListImageList.ImageStream = CType(resources.GetObject("imlPatListImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlPatListImageList.TransparentColor = System.Drawing.Color.Fuchsia
        Me.imlPatListImageList.Images.SetKeyName(0, "InclListOnly")
        Me.imlPatListImageList.Images.SetKeyName(1, "ExclListOnly")
        Me.imlPatListImageList.Images.SetKeyName(2, "BothLists")
        '
        'SelectPatientDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(428, 307)
        Me.Controls.Add(Me.lvwPatients)
        Me.Controls.Add(Me.chkSelectAll)
        Me.Controls.Add(Me.txtL4DSSN)
        Me.Controls.Add(Me.lblL4DSSN)
        Me.Controls.Add(Me.txtMedRecNumber)
        Me.Controls.Add(Me.lblMedRecNumber)
        Me.Controls.Add(Me.txtPersonNumber)
        Me.Controls.Add(Me.lblPersonNumber)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnPerform)
        Me.Controls.Add(Me.txtMiddleName)
        Me.Controls.Add(Me.lblMiddleName)
        Me.Controls.Add(Me.txtFirstName)
        Me.Controls.Add(Me.lblFirstName)
        Me.Controls.Add(Me.txtLastName)
        Me.Controls.Add(Me.lblLastName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectPatientDlg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Patient"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLastName As System.Windows.Forms.Label
    Friend WithEvents txtLastName As System.Windows.Forms.TextBox
    Friend WithEvents txtFirstName As System.Windows.Forms.TextBox
    Friend WithEvents lblFirstName As System.Windows.Forms.Label
    Friend WithEvents txtMiddleName As System.Windows.Forms.TextBox
    Friend WithEvents lblMiddleName As System.Windows.Forms.Label
    Friend WithEvents btnPerform As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtL4DSSN As System.Windows.Forms.TextBox
    Friend WithEvents lblL4DSSN As System.Windows.Forms.Label
    Friend WithEvents txtMedRecNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblMedRecNumber As System.Windows.Forms.Label
    Friend WithEvents txtPersonNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblPersonNumber As System.Windows.Forms.Label
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents lvwPatients As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderPatientName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderPersonNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderMedRecNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderPersonID As System.Windows.Forms.ColumnHeader
    Friend WithEvents imlPatListImageList As System.Windows.Forms.ImageList
End Class
