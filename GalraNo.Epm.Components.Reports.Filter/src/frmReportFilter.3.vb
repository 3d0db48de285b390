Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base

Partial Friend Class frmReportFilter
	Inherits NGEPMBaseForm

	Private Sub InitializeComponentPart3()
        '
        '_chkSource_0
        '
        Me._chkSource_0.Location = New System.Drawing.Point(0, 4)
        Me._chkSource_0.Name = "_chkSource_0"
        Me._chkSource_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkSource_0.Size = New System.Drawing.Size(75, 12)
        Me._chkSource_0.TabIndex = 12
        Me._chkSource_0.Text = "Encounters"
        Me._chkSource_0.UseVisualStyleBackColor = False
        '
        'pnlStatus
        '
        Me.pnlStatus.Alignment = 0
        Me.pnlStatus.AnimatedImage = Nothing
        CType(Me.pnlStatus, System.Windows.Forms.Label).BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlStatus.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlStatus.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlStatus.BorderWidth = 0
        Me.pnlStatus.Caption = " "
        CType(Me.pnlStatus, System.Windows.Forms.Control).Controls.Add(Me._chkStatus_4)
        CType(Me.pnlStatus, System.Windows.Forms.Control).Controls.Add(Me._chkStatus_3)
        CType(Me.pnlStatus, System.Windows.Forms.Control).Controls.Add(Me._chkStatus_2)
        CType(Me.pnlStatus, System.Windows.Forms.Control).Controls.Add(Me._chkStatus_0)
        CType(Me.pnlStatus, System.Windows.Forms.Control).Controls.Add(Me._chkStatus_1)
        CType(Me.pnlStatus, System.Windows.Forms.Control).Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlStatus.FloodType = 0
        Me.pnlStatus.Index = 0
        CType(Me.pnlStatus, System.Windows.Forms.Control).Location = New System.Drawing.Point(98, 73)
        Me.pnlStatus.MousePointer = System.Windows.Forms.Cursors.Default
        CType(Me.pnlStatus, System.Windows.Forms.Control).Name = "pnlStatus"
        Me.pnlStatus.Picture = Nothing
        Me.pnlStatus.PictureAnimationEnabled = False
        Me.pnlStatus.PictureBackgroundStyle = 0
        Me.pnlStatus.PictureFrames = 1
        Me.pnlStatus.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlStatus.PictureUseMask = False
        Me.pnlStatus.RotateAngle = 0
        Me.pnlStatus.RoundedCorners = False
        Me.pnlStatus.ShowBackground = True
        CType(Me.pnlStatus, System.Windows.Forms.Control).Size = New System.Drawing.Size(303, 19)
        CType(Me.pnlStatus, System.Windows.Forms.Control).TabIndex = 27
        Me.pnlStatus.TagVariant = Nothing
        '
        '_chkStatus_4
        '
        Me._chkStatus_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkStatus_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkStatus_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkStatus_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkStatus_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStatus.SetIndex(Me._chkStatus_4, CType(4, Short))
        Me._chkStatus_4.Location = New System.Drawing.Point(237, 4)
        Me._chkStatus_4.Name = "_chkStatus_4"
        Me._chkStatus_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkStatus_4.Size = New System.Drawing.Size(59, 13)
        Me._chkStatus_4.TabIndex = 11
        Me._chkStatus_4.Text = "Unbilled"
        Me._chkStatus_4.UseVisualStyleBackColor = False
        '
        '_chkStatus_3
        '
        Me._chkStatus_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkStatus_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkStatus_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkStatus_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkStatus_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStatus.SetIndex(Me._chkStatus_3, CType(3, Short))
        Me._chkStatus_3.Location = New System.Drawing.Point(184, 4)
        Me._chkStatus_3.Name = "_chkStatus_3"
        Me._chkStatus_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkStatus_3.Size = New System.Drawing.Size(47, 13)
        Me._chkStatus_3.TabIndex = 10
        Me._chkStatus_3.Text = "Rebill"
        Me._chkStatus_3.UseVisualStyleBackColor = False
        '
        '_chkStatus_2
        '
        Me._chkStatus_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkStatus_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkStatus_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkStatus_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkStatus_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStatus.SetIndex(Me._chkStatus_2, CType(2, Short))
        Me._chkStatus_2.Location = New System.Drawing.Point(125, 4)
        Me._chkStatus_2.Name = "_chkStatus_2"
        Me._chkStatus_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkStatus_2.Size = New System.Drawing.Size(58, 13)
        Me._chkStatus_2.TabIndex = 9
        Me._chkStatus_2.Text = "History"
        Me._chkStatus_2.UseVisualStyleBackColor = False
        '
        '_chkStatus_0
        '
        Me._chkStatus_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkStatus_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkStatus_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkStatus_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkStatus_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStatus.SetIndex(Me._chkStatus_0, CType(0, Short))
        Me._chkStatus_0.Location = New System.Drawing.Point(0, 4)
        Me._chkStatus_0.Name = "_chkStatus_0"
        Me._chkStatus_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkStatus_0.Size = New System.Drawing.Size(66, 13)
        Me._chkStatus_0.TabIndex = 7
        Me._chkStatus_0.Text = "Bad Debt"
        Me._chkStatus_0.UseVisualStyleBackColor = False
        '
        '_chkStatus_1
        '
        Me._chkStatus_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkStatus_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkStatus_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkStatus_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkStatus_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStatus.SetIndex(Me._chkStatus_1, CType(1, Short))
        Me._chkStatus_1.Location = New System.Drawing.Point(72, 4)
        Me._chkStatus_1.Name = "_chkStatus_1"
        Me._chkStatus_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkStatus_1.Size = New System.Drawing.Size(47, 13)
        Me._chkStatus_1.TabIndex = 8
        Me._chkStatus_1.Text = "Billed"
        Me._chkStatus_1.UseVisualStyleBackColor = False
        '
        'pnlBadDebt
        '
        Me.pnlBadDebt.Alignment = 0
        Me.pnlBadDebt.AnimatedImage = Nothing
        CType(Me.pnlBadDebt, System.Windows.Forms.Label).BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlBadDebt.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlBadDebt.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlBadDebt.BorderWidth = 0
        Me.pnlBadDebt.Caption = " "
        CType(Me.pnlBadDebt, System.Windows.Forms.Control).Controls.Add(Me._optBadDebt_2)
        CType(Me.pnlBadDebt, System.Windows.Forms.Control).Controls.Add(Me._optBadDebt_0)
        CType(Me.pnlBadDebt, System.Windows.Forms.Control).Controls.Add(Me._optBadDebt_1)
        CType(Me.pnlBadDebt, System.Windows.Forms.Control).Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlBadDebt.FloodType = 0
        Me.pnlBadDebt.Index = 0
        CType(Me.pnlBadDebt, System.Windows.Forms.Control).Location = New System.Drawing.Point(98, 174)
        Me.pnlBadDebt.MousePointer = System.Windows.Forms.Cursors.Default
        CType(Me.pnlBadDebt, System.Windows.Forms.Control).Name = "pnlBadDebt"
        Me.pnlBadDebt.Picture = Nothing
        Me.pnlBadDebt.PictureAnimationEnabled = False
        Me.pnlBadDebt.PictureBackgroundStyle = 0
        Me.pnlBadDebt.PictureFrames = 1
        Me.pnlBadDebt.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlBadDebt.PictureUseMask = False
        Me.pnlBadDebt.RotateAngle = 0
        Me.pnlBadDebt.RoundedCorners = False
        Me.pnlBadDebt.ShowBackground = True
        CType(Me.pnlBadDebt, System.Windows.Forms.Control).Size = New System.Drawing.Size(195, 19)
        CType(Me.pnlBadDebt, System.Windows.Forms.Control).TabIndex = 48
        Me.pnlBadDebt.TagVariant = Nothing
        '
        '_optBadDebt_2
        '
        Me._optBadDebt_2.BackColor = System.Drawing.SystemColors.Control
        Me._optBadDebt_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBadDebt_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optBadDebt_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optBadDebt_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBadDebt.SetIndex(Me._optBadDebt_2, CType(2, Short))
        Me._optBadDebt_2.Location = New System.Drawing.Point(125, 4)
        Me._optBadDebt_2.Name = "_optBadDebt_2"
        Me._optBadDebt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBadDebt_2.Size = New System.Drawing.Size(75, 12)
        Me._optBadDebt_2.TabIndex = 51
        Me._optBadDebt_2.TabStop = True
        Me._optBadDebt_2.Text = "Include All"
        Me._optBadDebt_2.UseVisualStyleBackColor = False
        '
        '_optBadDebt_0
        '
        Me._optBadDebt_0.BackColor = System.Drawing.SystemColors.Control
        Me._optBadDebt_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBadDebt_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optBadDebt_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optBadDebt_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBadDebt.SetIndex(Me._optBadDebt_0, CType(0, Short))
        Me._optBadDebt_0.Location = New System.Drawing.Point(1, 4)
        Me._optBadDebt_0.Name = "_optBadDebt_0"
        Me._optBadDebt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBadDebt_0.Size = New System.Drawing.Size(56, 12)
        Me._optBadDebt_0.TabIndex = 49
        Me._optBadDebt_0.TabStop = True
        Me._optBadDebt_0.Text = "Only"
        Me._optBadDebt_0.UseVisualStyleBackColor = False
        '
        '_optBadDebt_1
        '
        Me._optBadDebt_1.BackColor = System.Drawing.SystemColors.Control
        Me._optBadDebt_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBadDebt_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optBadDebt_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optBadDebt_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBadDebt.SetIndex(Me._optBadDebt_1, CType(1, Short))
        Me._optBadDebt_1.Location = New System.Drawing.Point(61, 4)
        Me._optBadDebt_1.Name = "_optBadDebt_1"
        Me._optBadDebt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBadDebt_1.Size = New System.Drawing.Size(59, 12)
        Me._optBadDebt_1.TabIndex = 50
        Me._optBadDebt_1.TabStop = True
        Me._optBadDebt_1.Text = "Exclude"
        Me._optBadDebt_1.UseVisualStyleBackColor = False
        '
        '_pnlIndicator_0
        '
        Me._pnlIndicator_0.Alignment = 0
        Me._pnlIndicator_0.AnimatedImage = Nothing
        CType(Me._pnlIndicator_0, System.Windows.Forms.Label).BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me._pnlIndicator_0.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me._pnlIndicator_0.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me._pnlIndicator_0.BorderWidth = 0
        Me._pnlIndicator_0.Caption = " "
        CType(Me._pnlIndicator_0, System.Windows.Forms.Control).Controls.Add(Me._optIndicator_1)
        CType(Me._pnlIndicator_0, System.Windows.Forms.Control).Controls.Add(Me._optIndicator_0)
        CType(Me._pnlIndicator_0, System.Windows.Forms.Control).Controls.Add(Me._optIndicator_2)
        CType(Me._pnlIndicator_0, System.Windows.Forms.Control).Cursor = System.Windows.Forms.Cursors.Default
        Me._pnlIndicator_0.FloodType = 0
        Me._pnlIndicator_0.Index = 0
        CType(Me._pnlIndicator_0, System.Windows.Forms.Control).Location = New System.Drawing.Point(97, 175)
        Me._pnlIndicator_0.MousePointer = System.Windows.Forms.Cursors.Default
        CType(Me._pnlIndicator_0, System.Windows.Forms.Control).Name = "_pnlIndicator_0"
        Me._pnlIndicator_0.Picture = Nothing
        Me._pnlIndicator_0.PictureAnimationEnabled = False
        Me._pnlIndicator_0.PictureBackgroundStyle = 0
        Me._pnlIndicator_0.PictureFrames = 1
        Me._pnlIndicator_0.PictureMaskColor = System.Drawing.Color.Empty
        Me._pnlIndicator_0.PictureUseMask = False
        Me._pnlIndicator_0.RotateAngle = 0
        Me._pnlIndicator_0.RoundedCorners = False
        Me._pnlIndicator_0.ShowBackground = True
        CType(Me._pnlIndicator_0, System.Windows.Forms.Control).Size = New System.Drawing.Size(195, 19)
        CType(Me._pnlIndicator_0, System.Windows.Forms.Control).TabIndex = 52
        Me._pnlIndicator_0.TagVariant = Nothing
        '
        '_optIndicator_1
        '
        Me._optIndicator_1.BackColor = System.Drawing.SystemColors.Control
        Me._optIndicator_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optIndicator_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optIndicator_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optIndicator_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIndicator.SetIndex(Me._optIndicator_1, CType(1, Short))
        Me._optIndicator_1.Location = New System.Drawing.Point(61, 4)
        Me._optIndicator_1.Name = "_optIndicator_1"
        Me._optIndicator_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optIndicator_1.Size = New System.Drawing.Size(59, 13)
        Me._optIndicator_1.TabIndex = 54
        Me._optIndicator_1.TabStop = True
        Me._optIndicator_1.Text = "Exclude"
        Me._optIndicator_1.UseVisualStyleBackColor = False
        '
        '_optIndicator_0
        '
        Me._optIndicator_0.BackColor = System.Drawing.SystemColors.Control
        Me._optIndicator_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optIndicator_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optIndicator_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optIndicator_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIndicator.SetIndex(Me._optIndicator_0, CType(0, Short))
        Me._optIndicator_0.Location = New System.Drawing.Point(1, 4)
        Me._optIndicator_0.Name = "_optIndicator_0"
        Me._optIndicator_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optIndicator_0.Size = New System.Drawing.Size(56, 13)
        Me._optIndicator_0.TabIndex = 53
        Me._optIndicator_0.TabStop = True
        Me._optIndicator_0.Text = "Only"
        Me._optIndicator_0.UseVisualStyleBackColor = False
        '
        '_optIndicator_2
        '
        Me._optIndicator_2.BackColor = System.Drawing.SystemColors.Control
        Me._optIndicator_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optIndicator_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._optIndicator_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optIndicator_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIndicator.SetIndex(Me._optIndicator_2, CType(2, Short))
        Me._optIndicator_2.Location = New System.Drawing.Point(125, 4)
        Me._optIndicator_2.Name = "_optIndicator_2"
        Me._optIndicator_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optIndicator_2.Size = New System.Drawing.Size(75, 13)
        Me._optIndicator_2.TabIndex = 55
        Me._optIndicator_2.TabStop = True
        Me._optIndicator_2.Text = "Include All"
        Me._optIndicator_2.UseVisualStyleBackColor = False
        '
        'pnlEventSourceType
        '
        Me.pnlEventSourceType.Alignment = 0
        Me.pnlEventSourceType.AnimatedImage = Nothing
        CType(Me.pnlEventSourceType, System.Windows.Forms.Label).BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlEventSourceType.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlEventSourceType.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlEventSourceType.BorderWidth = 0
        Me.pnlEventSourceType.Caption = " "
        CType(Me.pnlEventSourceType, System.Windows.Forms.Control).Controls.Add(Me._chkEventSource_4)
        CType(Me.pnlEventSourceType, System.Windows.Forms.Control).Controls.Add(Me._chkEventSource_3)
        CType(Me.pnlEventSourceType, System.Windows.Forms.Control).Controls.Add(Me._chkEventSource_0)
        CType(Me.pnlEventSourceType, System.Windows.Forms.Control).Controls.Add(Me._chkEventSource_1)
        CType(Me.pnlEventSourceType, System.Windows.Forms.Control).Controls.Add(Me._chkEventSource_2)
        CType(Me.pnlEventSourceType, System.Windows.Forms.Control).Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlEventSourceType.FloodType = 0
        Me.pnlEventSourceType.Index = 0
        CType(Me.pnlEventSourceType, System.Windows.Forms.Control).Location = New System.Drawing.Point(98, 73)
        Me.pnlEventSourceType.MousePointer = System.Windows.Forms.Cursors.Default
        CType(Me.pnlEventSourceType, System.Windows.Forms.Control).Name = "pnlEventSourceType"
        Me.pnlEventSourceType.Picture = Nothing
        Me.pnlEventSourceType.PictureAnimationEnabled = False
        Me.pnlEventSourceType.PictureBackgroundStyle = 0
        Me.pnlEventSourceType.PictureFrames = 1
        Me.pnlEventSourceType.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlEventSourceType.PictureUseMask = False
        Me.pnlEventSourceType.RotateAngle = 0
        Me.pnlEventSourceType.RoundedCorners = False
        Me.pnlEventSourceType.ShowBackground = True
        CType(Me.pnlEventSourceType, System.Windows.Forms.Control).Size = New System.Drawing.Size(341, 19)
        CType(Me.pnlEventSourceType, System.Windows.Forms.Control).TabIndex = 60
        Me.pnlEventSourceType.TagVariant = Nothing
        '
        '_chkEventSource_4
        '
        Me._chkEventSource_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkEventSource_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkEventSource_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkEventSource_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkEventSource_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEventSource.SetIndex(Me._chkEventSource_4, CType(4, Short))
        Me._chkEventSource_4.Location = New System.Drawing.Point(264, 4)
        Me._chkEventSource_4.Name = "_chkEventSource_4"
        Me._chkEventSource_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkEventSource_4.Size = New System.Drawing.Size(73, 13)
        Me._chkEventSource_4.TabIndex = 128
        Me._chkEventSource_4.Text = "System"
        Me._chkEventSource_4.UseVisualStyleBackColor = False
        '
        '_chkEventSource_3
        '
        Me._chkEventSource_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkEventSource_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkEventSource_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkEventSource_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkEventSource_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEventSource.SetIndex(Me._chkEventSource_3, CType(3, Short))
        Me._chkEventSource_3.Location = New System.Drawing.Point(203, 4)
        Me._chkEventSource_3.Name = "_chkEventSource_3"
        Me._chkEventSource_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkEventSource_3.Size = New System.Drawing.Size(55, 13)
        Me._chkEventSource_3.TabIndex = 80
        Me._chkEventSource_3.Text = "Person"
        Me._chkEventSource_3.UseVisualStyleBackColor = False
        '
        '_chkEventSource_0
        '
        Me._chkEventSource_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkEventSource_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkEventSource_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkEventSource_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkEventSource_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEventSource.SetIndex(Me._chkEventSource_0, CType(0, Short))
        Me._chkEventSource_0.Location = New System.Drawing.Point(0, 4)
        Me._chkEventSource_0.Name = "_chkEventSource_0"
        Me._chkEventSource_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkEventSource_0.Size = New System.Drawing.Size(63, 13)
        Me._chkEventSource_0.TabIndex = 63
        Me._chkEventSource_0.Text = "Account"
        Me._chkEventSource_0.UseVisualStyleBackColor = False
        '
        '_chkEventSource_1
        '
        Me._chkEventSource_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkEventSource_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkEventSource_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkEventSource_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkEventSource_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEventSource.SetIndex(Me._chkEventSource_1, CType(1, Short))
        Me._chkEventSource_1.Location = New System.Drawing.Point(69, 4)
        Me._chkEventSource_1.Name = "_chkEventSource_1"
        Me._chkEventSource_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkEventSource_1.Size = New System.Drawing.Size(49, 13)
        Me._chkEventSource_1.TabIndex = 62
        Me._chkEventSource_1.Text = "Chart"
        Me._chkEventSource_1.UseVisualStyleBackColor = False
        '
        '_chkEventSource_2
        '
        Me._chkEventSource_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkEventSource_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkEventSource_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkEventSource_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkEventSource_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEventSource.SetIndex(Me._chkEventSource_2, CType(2, Short))
        Me._chkEventSource_2.Location = New System.Drawing.Point(125, 4)
        Me._chkEventSource_2.Name = "_chkEventSource_2"
        Me._chkEventSource_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkEventSource_2.Size = New System.Drawing.Size(73, 13)
        Me._chkEventSource_2.TabIndex = 61
        Me._chkEventSource_2.Text = "Encounter"
        Me._chkEventSource_2.UseVisualStyleBackColor = False
        '
        'pnlEligRefType
        '
        Me.pnlEligRefType.Alignment = 0
        Me.pnlEligRefType.AnimatedImage = Nothing
        CType(Me.pnlEligRefType, System.Windows.Forms.Label).BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlEligRefType.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlEligRefType.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlEligRefType.BorderWidth = 0
        Me.pnlEligRefType.Caption = " "
        CType(Me.pnlEligRefType, System.Windows.Forms.Control).Controls.Add(Me._chkERType_3)
        CType(Me.pnlEligRefType, System.Windows.Forms.Control).Controls.Add(Me._chkERType_0)
        CType(Me.pnlEligRefType, System.Windows.Forms.Control).Controls.Add(Me._chkERType_1)
        CType(Me.pnlEligRefType, System.Windows.Forms.Control).Controls.Add(Me._chkERType_2)
        CType(Me.pnlEligRefType, System.Windows.Forms.Control).Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlEligRefType.FloodType = 0
        Me.pnlEligRefType.Index = 0
        CType(Me.pnlEligRefType, System.Windows.Forms.Control).Location = New System.Drawing.Point(98, 219)
        Me.pnlEligRefType.MousePointer = System.Windows.Forms.Cursors.Default
        CType(Me.pnlEligRefType, System.Windows.Forms.Control).Name = "pnlEligRefType"
        Me.pnlEligRefType.Picture = Nothing
        Me.pnlEligRefType.PictureAnimationEnabled = False
        Me.pnlEligRefType.PictureBackgroundStyle = 0
        Me.pnlEligRefType.PictureFrames = 1
        Me.pnlEligRefType.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlEligRefType.PictureUseMask = False
        Me.pnlEligRefType.RotateAngle = 0
        Me.pnlEligRefType.RoundedCorners = False
        Me.pnlEligRefType.ShowBackground = True
        CType(Me.pnlEligRefType, System.Windows.Forms.Control).Size = New System.Drawing.Size(424, 50)
        CType(Me.pnlEligRefType, System.Windows.Forms.Control).TabIndex = 67
        Me.pnlEligRefType.TagVariant = Nothing
        '
        '_chkERType_3
        '
        Me._chkERType_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkERType_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkERType_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkERType_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkERType_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkERType.SetIndex(Me._chkERType_3, CType(3, Short))
        Me._chkERType_3.Location = New System.Drawing.Point(254, 4)
        Me._chkERType_3.Name = "_chkERType_3"
        Me._chkERType_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkERType_3.Size = New System.Drawing.Size(80, 13)
        Me._chkERType_3.TabIndex = 70
        Me._chkERType_3.Text = "Claim Status"
        Me._chkERType_3.UseVisualStyleBackColor = False
        '
        '_chkERType_0
        '
        Me._chkERType_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkERType_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkERType_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkERType_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkERType_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkERType.SetIndex(Me._chkERType_0, CType(0, Short))
        Me._chkERType_0.Location = New System.Drawing.Point(0, 4)
        Me._chkERType_0.Name = "_chkERType_0"
        Me._chkERType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkERType_0.Size = New System.Drawing.Size(59, 13)
        Me._chkERType_0.TabIndex = 70
        Me._chkERType_0.Text = "Eligibility"
        Me._chkERType_0.UseVisualStyleBackColor = False
        '
        '_chkERType_1
        '
        Me._chkERType_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkERType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkERType_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkERType_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkERType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkERType.SetIndex(Me._chkERType_1, CType(1, Short))
        Me._chkERType_1.Location = New System.Drawing.Point(65, 4)
        Me._chkERType_1.Name = "_chkERType_1"
        Me._chkERType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkERType_1.Size = New System.Drawing.Size(87, 13)
        Me._chkERType_1.TabIndex = 69
        Me._chkERType_1.Text = "New Referral"
        Me._chkERType_1.UseVisualStyleBackColor = False
        '
        '_chkERType_2
        '
        Me._chkERType_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkERType_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkERType_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkERType_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkERType_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkERType.SetIndex(Me._chkERType_2, CType(2, Short))
        Me._chkERType_2.Location = New System.Drawing.Point(153, 4)
        Me._chkERType_2.Name = "_chkERType_2"
        Me._chkERType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkERType_2.Size = New System.Drawing.Size(100, 13)
        Me._chkERType_2.TabIndex = 68
        Me._chkERType_2.Text = "Referral History"
        Me._chkERType_2.UseVisualStyleBackColor = False
        '
        'pnlChargeAge
        '
        Me.pnlChargeAge.Alignment = 0
        Me.pnlChargeAge.AnimatedImage = Nothing
        CType(Me.pnlChargeAge, System.Windows.Forms.Label).BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlChargeAge.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlChargeAge.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlChargeAge.BorderWidth = 0
        Me.pnlChargeAge.Caption = " "
        CType(Me.pnlChargeAge, System.Windows.Forms.Control).Controls.Add(Me._spnAge_0)
        CType(Me.pnlChargeAge, System.Windows.Forms.Control).Controls.Add(Me._spnAge_1)
        CType(Me.pnlChargeAge, System.Windows.Forms.Control).Controls.Add(Me._lblChargeAge_1)
        CType(Me.pnlChargeAge, System.Windows.Forms.Control).Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlChargeAge.FloodType = 0
        Me.pnlChargeAge.Index = 0
        CType(Me.pnlChargeAge, System.Windows.Forms.Control).Location = New System.Drawing.Point(98, 96)
        Me.pnlChargeAge.MousePointer = System.Windows.Forms.Cursors.Default
        CType(Me.pnlChargeAge, System.Windows.Forms.Control).Name = "pnlChargeAge"
        Me.pnlChargeAge.Picture = Nothing
        Me.pnlChargeAge.PictureAnimationEnabled = False
        Me.pnlChargeAge.PictureBackgroundStyle = 0
        Me.pnlChargeAge.PictureFrames = 1
        Me.pnlChargeAge.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlChargeAge.PictureUseMask = False
        Me.pnlChargeAge.RotateAngle = 0
        Me.pnlChargeAge.RoundedCorners = False
        Me.pnlChargeAge.ShowBackground = True
        CType(Me.pnlChargeAge, System.Windows.Forms.Control).Size = New System.Drawing.Size(303, 21)
        CType(Me.pnlChargeAge, System.Windows.Forms.Control).TabIndex = 58
        Me.pnlChargeAge.TagVariant = Nothing
        Me.pnlChargeAge.Visible = False
        '
        '_spnAge_0
        '
        Me._spnAge_0.Location = New System.Drawing.Point(2, 1)
        Me._spnAge_0.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me._spnAge_0.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
        Me._spnAge_0.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me._spnAge_0.Name = "_spnAge_0"
        Me._spnAge_0.Size = New System.Drawing.Size(56, 20)
        Me._spnAge_0.TabIndex = 71
        '
        '_spnAge_1
        '
        Me._spnAge_1.Location = New System.Drawing.Point(80, 1)
        Me._spnAge_1.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me._spnAge_1.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
        Me._spnAge_1.MinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me._spnAge_1.Name = "_spnAge_1"
        Me._spnAge_1.Size = New System.Drawing.Size(56, 20)
        Me._spnAge_1.TabIndex = 72
        '
        '_lblChargeAge_1
        '
        Me._lblChargeAge_1.AutoSize = True
        Me._lblChargeAge_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblChargeAge_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblChargeAge_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblChargeAge_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblChargeAge.SetIndex(Me._lblChargeAge_1, CType(1, Short))
        Me._lblChargeAge_1.Location = New System.Drawing.Point(64, 4)
        Me._lblChargeAge_1.Name = "_lblChargeAge_1"
        Me._lblChargeAge_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblChargeAge_1.Size = New System.Drawing.Size(16, 13)
        Me._lblChargeAge_1.TabIndex = 59
        Me._lblChargeAge_1.Text = "to"
        '
        'cboAgingDates
        '
        Me.cboAgingDates.AddSelectedItemTextToCombo = True
        Me.cboAgingDates.AutoKeySearch = True
        Me.cboAgingDates.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cboAgingDates.BulkUpdate = False
        Me.cboAgingDates.CalledFromTasking = False
        Me.cboAgingDates.CheckList = False
        Me.cboAgingDates.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.cboDropdownList
        Me.cboAgingDates.GrandeItemList = False
        Me.cboAgingDates.Indented = False
        Me.cboAgingDates.Location = New System.Drawing.Point(98, 194)
        Me.cboAgingDates.MaxDropDownLines = 8
        Me.cboAgingDates.MaxListItems = 2147483647
        Me.cboAgingDates.MultiSelect = False
        Me.cboAgingDates.Name = "cboAgingDates"
        Me.cboAgingDates.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me.cboAgingDates.Separator = ";"
        Me.cboAgingDates.Size = New System.Drawing.Size(129, 21)
        Me.cboAgingDates.TabIndex = 75
        '
        '_cboFilterDate_0
        '
        Me._cboFilterDate_0.AddSelectedItemTextToCombo = True
        Me._cboFilterDate_0.AutoKeySearch = True
        Me._cboFilterDate_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._cboFilterDate_0.BulkUpdate = False
        Me._cboFilterDate_0.CalledFromTasking = False
        Me._cboFilterDate_0.CheckList = False
        Me._cboFilterDate_0.ComboStyle = GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboBoxStyle.cboDropdownList
        Me._cboFilterDate_0.GrandeItemList = False
        Me._cboFilterDate_0.Indented = False
        Me._cboFilterDate_0.Location = New System.Drawing.Point(98, 21)
        Me._cboFilterDate_0.MaxDropDownLines = 8
        Me._cboFilterDate_0.MaxListItems = 2147483647
        Me._cboFilterDate_0.MultiSelect = False
        Me._cboFilterDate_0.Name = "_cboFilterDate_0"
        Me._cboFilterDate_0.Padding = New System.Windows.Forms.Padding(0, 0, 0, 5)
        Me._cboFilterDate_0.Separator = ";"
        Me._cboFilterDate_0.Size = New System.Drawing.Size(100, 21)
        Me._cboFilterDate_0.TabIndex = 77
        Me._cboFilterDate_0.Visible = False
        '
        'pnlSingleIndicator
        '
        Me.pnlSingleIndicator.Alignment = 0
        Me.pnlSingleIndicator.AnimatedImage = Nothing
        CType(Me.pnlSingleIndicator, System.Windows.Forms.Label).BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlSingleIndicator.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlSingleIndicator.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlSingleIndicator.BorderWidth = 0
        Me.pnlSingleIndicator.Caption = " "
        CType(Me.pnlSingleIndicator, System.Windows.Forms.Control).Controls.Add(Me.chkIndicator)
        CType(Me.pnlSingleIndicator, System.Windows.Forms.Control).Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlSingleIndicator.FloodType = 0
        Me.pnlSingleIndicator.Index = 0
        CType(Me.pnlSingleIndicator, System.Windows.Forms.Control).Location = New System.Drawing.Point(98, 232)
        Me.pnlSingleIndicator.MousePointer = System.Windows.Forms.Cursors.Default
        CType(Me.pnlSingleIndicator, System.Windows.Forms.Control).Name = "pnlSingleIndicator"
        Me.pnlSingleIndicator.Picture = Nothing
        Me.pnlSingleIndicator.PictureAnimationEnabled = False
        Me.pnlSingleIndicator.PictureBackgroundStyle = 0
        Me.pnlSingleIndicator.PictureFrames = 1
        Me.pnlSingleIndicator.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlSingleIndicator.PictureUseMask = False
        Me.pnlSingleIndicator.RotateAngle = 0
        Me.pnlSingleIndicator.RoundedCorners = False
        Me.pnlSingleIndicator.ShowBackground = True
        CType(Me.pnlSingleIndicator, System.Windows.Forms.Control).Size = New System.Drawing.Size(264, 19)
        CType(Me.pnlSingleIndicator, System.Windows.Forms.Control).TabIndex = 78
        Me.pnlSingleIndicator.TagVariant = Nothing
        Me.pnlSingleIndicator.Visible = False
        '
        'chkIndicator
        '
        Me.chkIndicator.BackColor = System.Drawing.SystemColors.Control
        Me.chkIndicator.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIndicator.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIndicator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndicator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIndicator.Location = New System.Drawing.Point(0, 4)
        Me.chkIndicator.Name = "chkIndicator"
        Me.chkIndicator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIndicator.Size = New System.Drawing.Size(249, 13)
        Me.chkIndicator.TabIndex = 79
        Me.chkIndicator.Text = "Include Expired Tasks"
        Me.chkIndicator.UseVisualStyleBackColor = False
        '
        'pnlEmployeeStatus
        '
        Me.pnlEmployeeStatus.Alignment = 0
        Me.pnlEmployeeStatus.AnimatedImage = Nothing
        CType(Me.pnlEmployeeStatus, System.Windows.Forms.Label).BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlEmployeeStatus.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlEmployeeStatus.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlEmployeeStatus.BorderWidth = 0
        Me.pnlEmployeeStatus.Caption = " "
        CType(Me.pnlEmployeeStatus, System.Windows.Forms.Control).Controls.Add(Me.chkPrimaryYes)
        CType(Me.pnlEmployeeStatus, System.Windows.Forms.Control).Controls.Add(Me.chkPrimaryNo)
        CType(Me.pnlEmployeeStatus, System.Windows.Forms.Control).Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlEmployeeStatus.FloodType = 0
        Me.pnlEmployeeStatus.Index = 0
        CType(Me.pnlEmployeeStatus, System.Windows.Forms.Control).Location = New System.Drawing.Point(98, 141)
        Me.pnlEmployeeStatus.MousePointer = System.Windows.Forms.Cursors.Default
        CType(Me.pnlEmployeeStatus, System.Windows.Forms.Control).Name = "pnlEmployeeStatus"
        Me.pnlEmployeeStatus.Picture = Nothing
        Me.pnlEmployeeStatus.PictureAnimationEnabled = False
        Me.pnlEmployeeStatus.PictureBackgroundStyle = 0
        Me.pnlEmployeeStatus.PictureFrames = 1
        Me.pnlEmployeeStatus.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlEmployeeStatus.PictureUseMask = False
        Me.pnlEmployeeStatus.RotateAngle = 0
        Me.pnlEmployeeStatus.RoundedCorners = False
        Me.pnlEmployeeStatus.ShowBackground = True
        CType(Me.pnlEmployeeStatus, System.Windows.Forms.Control).Size = New System.Drawing.Size(160, 19)
        CType(Me.pnlEmployeeStatus, System.Windows.Forms.Control).TabIndex = 101
        Me.pnlEmployeeStatus.TagVariant = Nothing
        Me.pnlEmployeeStatus.Visible = False
        '
        'chkPrimaryYes
        '
        Me.chkPrimaryYes.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrimaryYes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrimaryYes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryYes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrimaryYes.Location = New System.Drawing.Point(0, 4)
        Me.chkPrimaryYes.Name = "chkPrimaryYes"
        Me.chkPrimaryYes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrimaryYes.Size = New System.Drawing.Size(51, 12)
        Me.chkPrimaryYes.TabIndex = 103
        Me.chkPrimaryYes.Text = "Yes"
        Me.chkPrimaryYes.UseVisualStyleBackColor = False
        '
        'chkPrimaryNo
        '
        Me.chkPrimaryNo.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrimaryNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrimaryNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrimaryNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrimaryNo.Location = New System.Drawing.Point(56, 4)
        Me.chkPrimaryNo.Name = "chkPrimaryNo"
        Me.chkPrimaryNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrimaryNo.Size = New System.Drawing.Size(51, 12)
        Me.chkPrimaryNo.TabIndex = 102
        Me.chkPrimaryNo.Text = "No"
        Me.chkPrimaryNo.UseVisualStyleBackColor = False
        '
        'pnlPrimEncRateBillStatus
        '
        Me.pnlPrimEncRateBillStatus.Alignment = 0
        Me.pnlPrimEncRateBillStatus.AnimatedImage = Nothing
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Label).BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pnlPrimEncRateBillStatus.BevelInner = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlPrimEncRateBillStatus.BevelOuter = GalraNo.Epm.Components.UI.MITAREXPanel.BevelSettings.bvsNone
        Me.pnlPrimEncRateBillStatus.BorderWidth = 0
        Me.pnlPrimEncRateBillStatus.Caption = " "
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).Controls.Add(Me._chkPrimEncRateBillStatus_5)
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).Controls.Add(Me._chkPrimEncRateBillStatus_4)
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).Controls.Add(Me._chkPrimEncRateBillStatus_3)
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).Controls.Add(Me._chkPrimEncRateBillStatus_2)
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).Controls.Add(Me._chkPrimEncRateBillStatus_1)
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).Controls.Add(Me._chkPrimEncRateBillStatus_0)
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlPrimEncRateBillStatus.FloodType = 0
        Me.pnlPrimEncRateBillStatus.Index = 0
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).Location = New System.Drawing.Point(98, 282)
        Me.pnlPrimEncRateBillStatus.MousePointer = System.Windows.Forms.Cursors.Default
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).Name = "pnlPrimEncRateBillStatus"
        Me.pnlPrimEncRateBillStatus.Picture = Nothing
        Me.pnlPrimEncRateBillStatus.PictureAnimationEnabled = False
        Me.pnlPrimEncRateBillStatus.PictureBackgroundStyle = 0
        Me.pnlPrimEncRateBillStatus.PictureFrames = 1
        Me.pnlPrimEncRateBillStatus.PictureMaskColor = System.Drawing.Color.Empty
        Me.pnlPrimEncRateBillStatus.PictureUseMask = False
        Me.pnlPrimEncRateBillStatus.RotateAngle = 0
        Me.pnlPrimEncRateBillStatus.RoundedCorners = False
        Me.pnlPrimEncRateBillStatus.ShowBackground = True
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).Size = New System.Drawing.Size(405, 19)
        CType(Me.pnlPrimEncRateBillStatus, System.Windows.Forms.Control).TabIndex = 105
        Me.pnlPrimEncRateBillStatus.TagVariant = Nothing
        '
        '_chkPrimEncRateBillStatus_5
        '
        Me._chkPrimEncRateBillStatus_5.BackColor = System.Drawing.SystemColors.Control
        Me._chkPrimEncRateBillStatus_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPrimEncRateBillStatus_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkPrimEncRateBillStatus_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPrimEncRateBillStatus_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrimEncRateBillStatus.SetIndex(Me._chkPrimEncRateBillStatus_5, CType(5, Short))
        Me._chkPrimEncRateBillStatus_5.Location = New System.Drawing.Point(327, 3)
        Me._chkPrimEncRateBillStatus_5.Name = "_chkPrimEncRateBillStatus_5"
        Me._chkPrimEncRateBillStatus_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPrimEncRateBillStatus_5.Size = New System.Drawing.Size(75, 13)
        Me._chkPrimEncRateBillStatus_5.TabIndex = 106
        Me._chkPrimEncRateBillStatus_5.Text = "Undec"
        Me._chkPrimEncRateBillStatus_5.UseVisualStyleBackColor = False
        '
        '_chkPrimEncRateBillStatus_4
        '
        Me._chkPrimEncRateBillStatus_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkPrimEncRateBillStatus_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPrimEncRateBillStatus_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkPrimEncRateBillStatus_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPrimEncRateBillStatus_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrimEncRateBillStatus.SetIndex(Me._chkPrimEncRateBillStatus_4, CType(4, Short))
        Me._chkPrimEncRateBillStatus_4.Location = New System.Drawing.Point(243, 3)
        Me._chkPrimEncRateBillStatus_4.Name = "_chkPrimEncRateBillStatus_4"
        Me._chkPrimEncRateBillStatus_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPrimEncRateBillStatus_4.Size = New System.Drawing.Size(85, 13)
        Me._chkPrimEncRateBillStatus_4.TabIndex = 107
        Me._chkPrimEncRateBillStatus_4.Text = "Non ER Pay"
        Me._chkPrimEncRateBillStatus_4.UseVisualStyleBackColor = False
        '
        '_chkPrimEncRateBillStatus_3
        '
        Me._chkPrimEncRateBillStatus_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkPrimEncRateBillStatus_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPrimEncRateBillStatus_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkPrimEncRateBillStatus_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPrimEncRateBillStatus_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrimEncRateBillStatus.SetIndex(Me._chkPrimEncRateBillStatus_3, CType(3, Short))
        Me._chkPrimEncRateBillStatus_3.Location = New System.Drawing.Point(176, 3)
        Me._chkPrimEncRateBillStatus_3.Name = "_chkPrimEncRateBillStatus_3"
        Me._chkPrimEncRateBillStatus_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPrimEncRateBillStatus_3.Size = New System.Drawing.Size(68, 13)
        Me._chkPrimEncRateBillStatus_3.TabIndex = 108
        Me._chkPrimEncRateBillStatus_3.Text = "Mult Yes"
        Me._chkPrimEncRateBillStatus_3.UseVisualStyleBackColor = False
        '
        '_chkPrimEncRateBillStatus_2
        '
        Me._chkPrimEncRateBillStatus_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkPrimEncRateBillStatus_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPrimEncRateBillStatus_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkPrimEncRateBillStatus_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPrimEncRateBillStatus_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrimEncRateBillStatus.SetIndex(Me._chkPrimEncRateBillStatus_2, CType(2, Short))
        Me._chkPrimEncRateBillStatus_2.Location = New System.Drawing.Point(115, 4)
        Me._chkPrimEncRateBillStatus_2.Name = "_chkPrimEncRateBillStatus_2"
        Me._chkPrimEncRateBillStatus_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPrimEncRateBillStatus_2.Size = New System.Drawing.Size(63, 13)
        Me._chkPrimEncRateBillStatus_2.TabIndex = 110
        Me._chkPrimEncRateBillStatus_2.Text = "Mult No"
        Me._chkPrimEncRateBillStatus_2.UseVisualStyleBackColor = False
        '
        '_chkPrimEncRateBillStatus_1
        '
        Me._chkPrimEncRateBillStatus_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkPrimEncRateBillStatus_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPrimEncRateBillStatus_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkPrimEncRateBillStatus_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPrimEncRateBillStatus_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrimEncRateBillStatus.SetIndex(Me._chkPrimEncRateBillStatus_1, CType(1, Short))
        Me._chkPrimEncRateBillStatus_1.Location = New System.Drawing.Point(64, 4)
        Me._chkPrimEncRateBillStatus_1.Name = "_chkPrimEncRateBillStatus_1"
        Me._chkPrimEncRateBillStatus_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPrimEncRateBillStatus_1.Size = New System.Drawing.Size(57, 13)
        Me._chkPrimEncRateBillStatus_1.TabIndex = 111
        Me._chkPrimEncRateBillStatus_1.Text = "Exmpt"
        Me._chkPrimEncRateBillStatus_1.UseVisualStyleBackColor = False
        '
        '_chkPrimEncRateBillStatus_0
        '
        Me._chkPrimEncRateBillStatus_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkPrimEncRateBillStatus_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPrimEncRateBillStatus_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._chkPrimEncRateBillStatus_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

    End Sub
End Class
