Partial Friend Class frmAMNotes
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAMNotes))
		Me.tipToolTip = New System.Windows.Forms.ToolTip(Me.components)
		Me.txtNoteEntry = New System.Windows.Forms.TextBox()
		Me.cmdPrint = New System.Windows.Forms.Button()
		Me.fraCreated = New System.Windows.Forms.GroupBox()
		Me.lblInfo0 = New System.Windows.Forms.Label()
		Me.lblInfo5 = New System.Windows.Forms.Label()
		Me.lblInfo4 = New System.Windows.Forms.Label()
		Me.lblInfo3 = New System.Windows.Forms.Label()
		Me.lblInfo1 = New System.Windows.Forms.Label()
		Me.lblInfo2 = New System.Windows.Forms.Label()
		Me.fraModified = New System.Windows.Forms.GroupBox()
		Me.lblInfo8 = New System.Windows.Forms.Label()
		Me.lblInfo7 = New System.Windows.Forms.Label()
		Me.lblInfo9 = New System.Windows.Forms.Label()
		Me.lblInfo10 = New System.Windows.Forms.Label()
		Me.lblInfo11 = New System.Windows.Forms.Label()
		Me.lblInfo6 = New System.Windows.Forms.Label()
		Me.cmdDelete = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.lblInfo13 = New System.Windows.Forms.Label()
		Me.lblInfo16 = New System.Windows.Forms.Label()
		Me.lblInfo15 = New System.Windows.Forms.Label()
		Me.lblInfo14 = New System.Windows.Forms.Label()
		Me.imgChart = New System.Windows.Forms.PictureBox()
		Me.lblInfo12 = New System.Windows.Forms.Label()
		Me.NgepmHelpUserNote = New GalraNo.Epm.Components.UI.TALBETRAHelp()
		Me.mmdtExpirationDate = New GalraNo.Epm.Components.UI.MITAREXDateCombo()
		Me.txtSubjectBox = New GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx()
		Me.vsPrinter = New GalraNo.Epm.Components.Printer.MITAREXPrintControl()
		Me.cboPractices = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me.cboUserNote = New GalraNo.Epm.Components.UI.MITAREXComboEx()
		Me.cmdPutTextHere0 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
		Me.cmdPutTextHere1 = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
		Me.chkSeal = New System.Windows.Forms.CheckBox()
		Me.chkNonPrintableNote = New System.Windows.Forms.CheckBox()
		Me.fraCreated.SuspendLayout()
		Me.fraModified.SuspendLayout()
		CType(Me.imgChart, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mmdtExpirationDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtSubjectBox, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vsPrinter, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboPractices, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cboUserNote, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdPutTextHere0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdPutTextHere1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'txtNoteEntry
		'
		Me.txtNoteEntry.AcceptsReturn = True
		Me.txtNoteEntry.BackColor = System.Drawing.SystemColors.Window
		Me.txtNoteEntry.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNoteEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNoteEntry.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNoteEntry.Location = New System.Drawing.Point(8, 102)
		Me.txtNoteEntry.MaxLength = 25600
		Me.txtNoteEntry.Multiline = True
		Me.txtNoteEntry.Name = "txtNoteEntry"
		Me.txtNoteEntry.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNoteEntry.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtNoteEntry.Size = New System.Drawing.Size(351, 110)
		Me.txtNoteEntry.TabIndex = 29
		'
		'cmdPrint
		'
		Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrint.Location = New System.Drawing.Point(89, 457)
		Me.cmdPrint.Name = "cmdPrint"
		Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrint.Size = New System.Drawing.Size(75, 27)
		Me.cmdPrint.TabIndex = 21
		Me.cmdPrint.Text = "Print"
		Me.cmdPrint.UseVisualStyleBackColor = False
		'
		'fraCreated
		'
		Me.fraCreated.BackColor = System.Drawing.SystemColors.Control
		Me.fraCreated.Controls.Add(Me.lblInfo0)
		Me.fraCreated.Controls.Add(Me.lblInfo5)
		Me.fraCreated.Controls.Add(Me.lblInfo4)
		Me.fraCreated.Controls.Add(Me.lblInfo3)
		Me.fraCreated.Controls.Add(Me.lblInfo1)
		Me.fraCreated.Controls.Add(Me.lblInfo2)
		Me.fraCreated.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraCreated.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraCreated.Location = New System.Drawing.Point(8, 312)
		Me.fraCreated.Name = "fraCreated"
		Me.fraCreated.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraCreated.Size = New System.Drawing.Size(170, 72)
		Me.fraCreated.TabIndex = 3
		Me.fraCreated.TabStop = False
		Me.fraCreated.Text = "Created"
		'
		'lblInfo0
		'
		Me.lblInfo0.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo0.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo0.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo0.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo0.Location = New System.Drawing.Point(6, 17)
		Me.lblInfo0.Name = "lblInfo0"
		Me.lblInfo0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo0.Size = New System.Drawing.Size(34, 13)
		Me.lblInfo0.TabIndex = 9
		Me.lblInfo0.Text = "By:"
		Me.lblInfo0.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblInfo5
		'
		Me.lblInfo5.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo5.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo5.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo5.Location = New System.Drawing.Point(42, 49)
		Me.lblInfo5.Name = "lblInfo5"
		Me.lblInfo5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo5.Size = New System.Drawing.Size(120, 13)
		Me.lblInfo5.TabIndex = 8
		'
		'lblInfo4
		'
		Me.lblInfo4.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo4.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo4.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo4.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo4.Location = New System.Drawing.Point(42, 33)
		Me.lblInfo4.Name = "lblInfo4"
		Me.lblInfo4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo4.Size = New System.Drawing.Size(120, 13)
		Me.lblInfo4.TabIndex = 7
		'
		'lblInfo3
		'
		Me.lblInfo3.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo3.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo3.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo3.Location = New System.Drawing.Point(42, 17)
		Me.lblInfo3.Name = "lblInfo3"
		Me.lblInfo3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo3.Size = New System.Drawing.Size(120, 13)
		Me.lblInfo3.TabIndex = 1
		'
		'lblInfo1
		'
		Me.lblInfo1.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo1.Location = New System.Drawing.Point(6, 33)
		Me.lblInfo1.Name = "lblInfo1"
		Me.lblInfo1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo1.Size = New System.Drawing.Size(34, 13)
		Me.lblInfo1.TabIndex = 6
		Me.lblInfo1.Text = "Date:"
		Me.lblInfo1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblInfo2
		'
		Me.lblInfo2.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo2.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo2.Location = New System.Drawing.Point(6, 49)
		Me.lblInfo2.Name = "lblInfo2"
		Me.lblInfo2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo2.Size = New System.Drawing.Size(34, 13)
		Me.lblInfo2.TabIndex = 5
		Me.lblInfo2.Text = "Time:"
		Me.lblInfo2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'fraModified
		'
		Me.fraModified.BackColor = System.Drawing.SystemColors.Control
		Me.fraModified.Controls.Add(Me.lblInfo8)
		Me.fraModified.Controls.Add(Me.lblInfo7)
		Me.fraModified.Controls.Add(Me.lblInfo9)
		Me.fraModified.Controls.Add(Me.lblInfo10)
		Me.fraModified.Controls.Add(Me.lblInfo11)
		Me.fraModified.Controls.Add(Me.lblInfo6)
		Me.fraModified.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraModified.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraModified.Location = New System.Drawing.Point(184, 312)
		Me.fraModified.Name = "fraModified"
		Me.fraModified.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraModified.Size = New System.Drawing.Size(176, 72)
		Me.fraModified.TabIndex = 4
		Me.fraModified.TabStop = False
		Me.fraModified.Text = "Modified"
		'
		'lblInfo8
		'
		Me.lblInfo8.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo8.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo8.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo8.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo8.Location = New System.Drawing.Point(6, 49)
		Me.lblInfo8.Name = "lblInfo8"
		Me.lblInfo8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo8.Size = New System.Drawing.Size(34, 13)
		Me.lblInfo8.TabIndex = 15
		Me.lblInfo8.Text = "Time:"
		Me.lblInfo8.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblInfo7
		'
		Me.lblInfo7.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo7.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo7.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo7.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo7.Location = New System.Drawing.Point(6, 33)
		Me.lblInfo7.Name = "lblInfo7"
		Me.lblInfo7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo7.Size = New System.Drawing.Size(34, 13)
		Me.lblInfo7.TabIndex = 14
		Me.lblInfo7.Text = "Date:"
		Me.lblInfo7.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblInfo9
		'
		Me.lblInfo9.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo9.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo9.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo9.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo9.Location = New System.Drawing.Point(42, 17)
		Me.lblInfo9.Name = "lblInfo9"
		Me.lblInfo9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo9.Size = New System.Drawing.Size(120, 13)
		Me.lblInfo9.TabIndex = 13
		'
		'lblInfo10
		'
		Me.lblInfo10.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo10.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo10.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo10.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo10.Location = New System.Drawing.Point(42, 33)
		Me.lblInfo10.Name = "lblInfo10"
		Me.lblInfo10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo10.Size = New System.Drawing.Size(120, 13)
		Me.lblInfo10.TabIndex = 12
		'
		'lblInfo11
		'
		Me.lblInfo11.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo11.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo11.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo11.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo11.Location = New System.Drawing.Point(44, 49)
		Me.lblInfo11.Name = "lblInfo11"
		Me.lblInfo11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo11.Size = New System.Drawing.Size(120, 13)
		Me.lblInfo11.TabIndex = 11
		'
		'lblInfo6
		'
		Me.lblInfo6.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo6.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo6.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo6.Location = New System.Drawing.Point(6, 17)
		Me.lblInfo6.Name = "lblInfo6"
		Me.lblInfo6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo6.Size = New System.Drawing.Size(34, 13)
		Me.lblInfo6.TabIndex = 10
		Me.lblInfo6.Text = "By:"
		Me.lblInfo6.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cmdDelete
		'
		Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDelete.Location = New System.Drawing.Point(8, 457)
		Me.cmdDelete.Name = "cmdDelete"
		Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelete.Size = New System.Drawing.Size(75, 27)
		Me.cmdDelete.TabIndex = 16
		Me.cmdDelete.Text = "Delete"
		Me.cmdDelete.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(210, 457)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 27)
		Me.cmdOK.TabIndex = 17
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(291, 457)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(75, 27)
		Me.cmdCancel.TabIndex = 18
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'lblInfo13
		'
		Me.lblInfo13.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo13.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo13.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo13.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo13.Location = New System.Drawing.Point(8, 88)
		Me.lblInfo13.Name = "lblInfo13"
		Me.lblInfo13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo13.Size = New System.Drawing.Size(57, 13)
		Me.lblInfo13.TabIndex = 30
		Me.lblInfo13.Text = "Note Entry"
		'
		'lblInfo16
		'
		Me.lblInfo16.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo16.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo16.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo16.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo16.Location = New System.Drawing.Point(8, 48)
		Me.lblInfo16.Name = "lblInfo16"
		Me.lblInfo16.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo16.Size = New System.Drawing.Size(111, 13)
		Me.lblInfo16.TabIndex = 25
		Me.lblInfo16.Text = "User Note Description"
		'
		'lblInfo15
		'
		Me.lblInfo15.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo15.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo15.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo15.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo15.Location = New System.Drawing.Point(8, 412)
		Me.lblInfo15.Name = "lblInfo15"
		Me.lblInfo15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo15.Size = New System.Drawing.Size(156, 13)
		Me.lblInfo15.TabIndex = 24
		Me.lblInfo15.Text = "Other practices to see this alert:"
		'
		'lblInfo14
		'
		Me.lblInfo14.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo14.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo14.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo14.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo14.Location = New System.Drawing.Point(232, 8)
		Me.lblInfo14.Name = "lblInfo14"
		Me.lblInfo14.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo14.Size = New System.Drawing.Size(79, 13)
		Me.lblInfo14.TabIndex = 20
		Me.lblInfo14.Text = "Expiration Date"
		'
		'imgChart
		'
		Me.imgChart.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgChart.Location = New System.Drawing.Point(400, 8)
		Me.imgChart.Name = "imgChart"
		Me.imgChart.Size = New System.Drawing.Size(32, 32)
		Me.imgChart.TabIndex = 34
		Me.imgChart.TabStop = False
		'
		'lblInfo12
		'
		Me.lblInfo12.BackColor = System.Drawing.SystemColors.Control
		Me.lblInfo12.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInfo12.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.lblInfo12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInfo12.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lblInfo12.Location = New System.Drawing.Point(8, 8)
		Me.lblInfo12.Name = "lblInfo12"
		Me.lblInfo12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInfo12.Size = New System.Drawing.Size(43, 13)
		Me.lblInfo12.TabIndex = 2
		Me.lblInfo12.Text = "Subject"
		'
		'NgepmHelpUserNote
		'
		Me.NgepmHelpUserNote.HelpText = "this is a test"
		Me.NgepmHelpUserNote.Location = New System.Drawing.Point(8, 217)
		Me.NgepmHelpUserNote.Margin = New System.Windows.Forms.Padding(4)
		Me.NgepmHelpUserNote.Mode = 0
		Me.NgepmHelpUserNote.Name = "NgepmHelpUserNote"
		Me.NgepmHelpUserNote.Size = New System.Drawing.Size(348, 87)
		Me.NgepmHelpUserNote.TabIndex = 35
		Me.NgepmHelpUserNote.TitleText = ""
		'
		'mmdtExpirationDate
		'
		Me.mmdtExpirationDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.mmdtExpirationDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.mmdtExpirationDate.Location = New System.Drawing.Point(232, 40)
		Me.mmdtExpirationDate.Margin = New System.Windows.Forms.Padding(4)
		Me.mmdtExpirationDate.Name = "mmdtExpirationDate"
		Me.mmdtExpirationDate.Size = New System.Drawing.Size(82, 21)
		Me.mmdtExpirationDate.TabIndex = 19
		'
		'txtSubjectBox
		'
		Me.txtSubjectBox.AcceptsReturn = True
		Me.txtSubjectBox.AllowCharacterTableCharacters = False
		Me.txtSubjectBox.AllowSpaces = False
		Me.txtSubjectBox.AnyCharacter = False
		Me.txtSubjectBox.CapitalizeFirsCharacterofWords = True
		Me.txtSubjectBox.HidePromptOnLeave = True
		Me.txtSubjectBox.Location = New System.Drawing.Point(8, 22)
		Me.txtSubjectBox.LowerCaseathruz = False
		Me.txtSubjectBox.Name = "txtSubjectBox"
		Me.txtSubjectBox.Numeric0thru9 = False
		Me.txtSubjectBox.ScrollBars = CType(0, Short)
		Me.txtSubjectBox.Size = New System.Drawing.Size(351, 20)
		Me.txtSubjectBox.TabIndex = 0
		Me.txtSubjectBox.UpperCaseAthruZ = False
		'
		'vsPrinter
		'
		Me.vsPrinter.AutoRtf = False
		Me.vsPrinter.BackgroundColor = System.Drawing.Color.Empty
		Me.vsPrinter.Error = GalraNo.Epm.Components.Printer.MITAREXPrintControl.PrinterErrorSettings.vperNone
		Me.vsPrinter.Left_Renamed = 0
		Me.vsPrinter.Location = New System.Drawing.Point(165, 456)
		Me.vsPrinter.Margin = New System.Windows.Forms.Padding(4)
		Me.vsPrinter.Name = "vsPrinter"
		Me.vsPrinter.NavBar = GalraNo.Epm.Components.Printer.MITAREXPrintControl.NavBarSettings.vpnbTop
		Me.vsPrinter.Size = New System.Drawing.Size(42, 32)
		Me.vsPrinter.TabIndex = 22
		Me.vsPrinter.Top_Renamed = 0
		Me.vsPrinter.Visible = False
		Me.vsPrinter.ZoomMode = 0
		'
		'cboPractices
		'
		Me.cboPractices.AddSelectedItemTextToCombo = True
		Me.cboPractices.AutoKeySearch = True
		Me.cboPractices.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboPractices.BulkUpdate = False
		Me.cboPractices.CheckList = True
		Me.cboPractices.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboPractices.Indented = False
		Me.cboPractices.Location = New System.Drawing.Point(8, 426)
		Me.cboPractices.MaxDropDownLines = 8
		Me.cboPractices.MaxListItems = 2147483647
		Me.cboPractices.MultiSelect = True
		Me.cboPractices.Name = "cboPractices"
		Me.cboPractices.Separator = ";"
		Me.cboPractices.Size = New System.Drawing.Size(347, 21)
		Me.cboPractices.TabIndex = 23
		'
		'cboUserNote
		'
		Me.cboUserNote.AddSelectedItemTextToCombo = True
		Me.cboUserNote.AutoKeySearch = True
		Me.cboUserNote.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.cboUserNote.BulkUpdate = False
		Me.cboUserNote.CheckList = True
		Me.cboUserNote.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.DropDownList
		Me.cboUserNote.Indented = False
		Me.cboUserNote.Location = New System.Drawing.Point(8, 62)
		Me.cboUserNote.MaxDropDownLines = 8
		Me.cboUserNote.MaxListItems = 2147483647
		Me.cboUserNote.MultiSelect = True
		Me.cboUserNote.Name = "cboUserNote"
		Me.cboUserNote.Separator = ";"
		Me.cboUserNote.Size = New System.Drawing.Size(351, 21)
		Me.cboUserNote.TabIndex = 31
		'
		'cmdPutTextHere0
		'
		Me.cmdPutTextHere0.BorderWidth = 0
		Me.cmdPutTextHere0.CellCount = 0
		Me.cmdPutTextHere0.CellHeight = 0
		Me.cmdPutTextHere0.CellIndex = 0
		Me.cmdPutTextHere0.CellLeft = 0
		Me.cmdPutTextHere0.CellTop = 0
		Me.cmdPutTextHere0.CellWidth = 0
		Me.cmdPutTextHere0.Image = CType(resources.GetObject("cmdPutTextHere0.Image"), System.Drawing.Image)
		Me.cmdPutTextHere0.Location = New System.Drawing.Point(368, 24)
		Me.cmdPutTextHere0.Name = "cmdPutTextHere0"
		Me.cmdPutTextHere0.Size = New System.Drawing.Size(27, 27)
		Me.cmdPutTextHere0.TabIndex = 32
		Me.cmdPutTextHere0.TabStop = False
		Me.cmdPutTextHere0.ToolTipText = ""
		Me.cmdPutTextHere0.Value = 0
		'
		'cmdPutTextHere1
		'
		Me.cmdPutTextHere1.BorderWidth = 0
		Me.cmdPutTextHere1.CellCount = 0
		Me.cmdPutTextHere1.CellHeight = 0
		Me.cmdPutTextHere1.CellIndex = 0
		Me.cmdPutTextHere1.CellLeft = 0
		Me.cmdPutTextHere1.CellTop = 0
		Me.cmdPutTextHere1.CellWidth = 0
		Me.cmdPutTextHere1.Image = CType(resources.GetObject("cmdPutTextHere1.Image"), System.Drawing.Image)
		Me.cmdPutTextHere1.Location = New System.Drawing.Point(368, 104)
		Me.cmdPutTextHere1.Name = "cmdPutTextHere1"
		Me.cmdPutTextHere1.Size = New System.Drawing.Size(27, 27)
		Me.cmdPutTextHere1.TabIndex = 33
		Me.cmdPutTextHere1.TabStop = False
		Me.cmdPutTextHere1.ToolTipText = ""
		Me.cmdPutTextHere1.Value = 0
		'
		'chkSeal
		'
		Me.chkSeal.BackColor = System.Drawing.SystemColors.Control
		Me.chkSeal.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSeal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSeal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSeal.Location = New System.Drawing.Point(8, 392)
		Me.chkSeal.Name = "chkSeal"
		Me.chkSeal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSeal.Size = New System.Drawing.Size(220, 18)
		Me.chkSeal.TabIndex = 36
		Me.chkSeal.Text = "Seal Note"
		Me.chkSeal.UseVisualStyleBackColor = False
		'
		'chkNonPrintableNote
		'
		Me.chkNonPrintableNote.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNonPrintableNote.Location = New System.Drawing.Point(236, 389)
		Me.chkNonPrintableNote.Name = "chkNonPrintableNote"
		Me.chkNonPrintableNote.Size = New System.Drawing.Size(130, 24)
		Me.chkNonPrintableNote.TabIndex = 37
		Me.chkNonPrintableNote.Text = "Non-Printable"
		Me.chkNonPrintableNote.UseVisualStyleBackColor = False
		'
		'frmAMNotes
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(434, 491)
		Me.Controls.Add(Me.chkNonPrintableNote)
		Me.Controls.Add(Me.chkSeal)
		Me.Controls.Add(Me.NgepmHelpUserNote)
		Me.Controls.Add(Me.txtNoteEntry)
		Me.Controls.Add(Me.cmdPrint)
		Me.Controls.Add(Me.mmdtExpirationDate)
		Me.Controls.Add(Me.fraCreated)
		Me.Controls.Add(Me.fraModified)
		Me.Controls.Add(Me.cmdDelete)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.txtSubjectBox)
		Me.Controls.Add(Me.vsPrinter)
		Me.Controls.Add(Me.cboPractices)
		Me.Controls.Add(Me.cboUserNote)
		Me.Controls.Add(Me.cmdPutTextHere0)
		Me.Controls.Add(Me.cmdPutTextHere1)
		Me.Controls.Add(Me.lblInfo13)
		Me.Controls.Add(Me.lblInfo16)
		Me.Controls.Add(Me.lblInfo15)
		Me.Controls.Add(Me.lblInfo14)
		Me.Controls.Add(Me.imgChart)
		Me.Controls.Add(Me.lblInfo12)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ForeColor = System.Drawing.SystemColors.WindowText
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(146, 209)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAMNotes"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Patient Notes"
		Me.fraCreated.ResumeLayout(False)
		Me.fraModified.ResumeLayout(False)
		CType(Me.imgChart, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mmdtExpirationDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtSubjectBox, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.vsPrinter, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboPractices, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cboUserNote, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdPutTextHere0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdPutTextHere1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
