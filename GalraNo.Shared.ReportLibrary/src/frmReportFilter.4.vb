' Positions, sizes and styles the report filter form's controls in one private routine that runs
' between SuspendLayout and ResumeLayout, so the form recomputes its layout once at the end rather
' than after each assignment. The controls come in repeated groups: a column list with promote and
' demote buttons, then diagnosis, procedure, medication and problem search rows, each with a code
' list, search and Clear buttons, AND/OR and Include/Exclude options, Had, Never Had and Not Had
' Since check boxes, a before/after list and year, month and day lists. Assignments run top to
' bottom, so where a control is assigned twice the later value wins. A control given only a
' location or size keeps every other property it had before the call.
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.UserSecurity
Imports GalraNo.Shared.SysInfo

''' <summary>
''' frmReportFilter
''' </summary>
Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "User Defined Methods"

    ''' <summary>
    ''' SetControlsProperties
    ''' </summary>
    Private Sub SetControlsProperties()
        ' Suspends the form's own layout logic so docking and anchoring of its direct children are
        ' not recomputed after each of the hundreds of assignments below. Nested containers such
        ' as tab pages, frames and picture boxes are not suspended by this call and still lay out
        ' their own children as they change. Every field used below must already refer to a
        ' control. If one is Nothing, its first property access throws a NullReferenceException.
        Me.SuspendLayout()

        ' Only the location of the two group boxes changes here; their size, text and contents
        ' keep their current values. Both share the left edge x = 196, and the second sits 132
        ' pixels below the first (293 - 161).
        Me.groupLImm.Location = New System.Drawing.Point(196, 161)

        Me.groupLImmVFC.Location = New System.Drawing.Point(196, 293)
        ' _vseTab_0 is the page captioned Columns. Caption and Text get the same string so the two
        ' properties agree. With Dock Fill, the parent sizes the page to its client area whenever
        ' layout runs, so the 601 x 328 Size lasts only until then.
        Me._vseTab_0.Caption = "Columns"
        Me._vseTab_0.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_0.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_0.Name = "_vseTab_0"
        Me._vseTab_0.Size = New System.Drawing.Size(601, 328)
        Me._vseTab_0.TabIndex = 2
        Me._vseTab_0.Text = "Columns"
        ' lstColumns is a list box from the GalraNo component library. AutoKeySearch,
        ' IgnoreSearchEvents and RowColTextStyle are properties of that component and are only
        ' given values here. Its right edge falls at x = 398 (8 + 390), six pixels left of the
        ' promote and demote buttons at x = 404.
        Me.lstColumns.AutoKeySearch = False
        Me.lstColumns.AutoSize = True
        Me.lstColumns.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lstColumns.IgnoreSearchEvents = False
        Me.lstColumns.Location = New System.Drawing.Point(8, 24)
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.RowColTextStyle = GalraNo.Epm.Components.ListBox.AlignConstants.vbAlignNone
        Me.lstColumns.Size = New System.Drawing.Size(390, 350)
        Me.lstColumns.TabIndex = 4
        ' Promote and demote form a vertical pair right of lstColumns. Promote spans y 158 to 184
        ' (158 + 26), and demote starts at 185, one pixel lower. Setting Image to Nothing and
        ' ToolTipText to an empty string leaves both buttons with no picture and no tooltip text
        ' after this call, unless something sets them again.
        Me._cmdPromote_1.Image = Nothing
        Me._cmdPromote_1.Location = New System.Drawing.Point(404, 158)
        Me._cmdPromote_1.Name = "_cmdPromote_1"
        Me._cmdPromote_1.Size = New System.Drawing.Size(27, 26)
        Me._cmdPromote_1.TabIndex = 126
        Me._cmdPromote_1.ToolTipText = ""
        ' Demote is one pixel taller than promote (27 against 26), so together the pair covers y
        ' 158 to 212 (185 + 27). TabIndex 126 then 127 lets Tab reach promote before demote.
        Me._cmdDemote_1.Image = Nothing
        Me._cmdDemote_1.Location = New System.Drawing.Point(404, 185)
        Me._cmdDemote_1.Name = "_cmdDemote_1"
        Me._cmdDemote_1.Size = New System.Drawing.Size(27, 27)
        Me._cmdDemote_1.TabIndex = 127
        Me._cmdDemote_1.ToolTipText = ""
        ' Caption for the column list. With AutoSize True the label sizes itself to its text, so
        ' 214 x 14 is only a starting size. The font is Arial 8 point regular in points with GDI
        ' character set 0, the same font repeated for most controls below.
        Me._lblTotals_3.AutoSize = True
        Me._lblTotals_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblTotals_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblTotals_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblTotals_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblTotals_3.Location = New System.Drawing.Point(8, 6)
        Me._lblTotals_3.Name = "_lblTotals_3"
        Me._lblTotals_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblTotals_3.Size = New System.Drawing.Size(214, 14)
        Me._lblTotals_3.TabIndex = 3
        Me._lblTotals_3.Text = "Include the following columns on the report"
        ' Add and Remove for search area 0 stack at x = 503. Add covers y 88 to 116 (88 + 28) and
        ' Remove starts at 117. UseVisualStyleBackColor False together with BackColor Control
        ' makes each button paint the system Control colour instead of the visual-style
        ' background.
        Me._cmdRemoveSearch_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdRemoveSearch_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdRemoveSearch_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdRemoveSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdRemoveSearch_0.Location = New System.Drawing.Point(503, 117)
        Me._cmdRemoveSearch_0.Name = "_cmdRemoveSearch_0"
        Me._cmdRemoveSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdRemoveSearch_0.Size = New System.Drawing.Size(76, 27)
        Me._cmdRemoveSearch_0.TabIndex = 53
        Me._cmdRemoveSearch_0.Text = "Remove"
        Me._cmdRemoveSearch_0.UseVisualStyleBackColor = False
        ' TabIndex 52 for Add and 53 for Remove puts Add first in tab order among their shared
        ' siblings, though Remove sits above Add on screen.
        Me._cmdAddSearch_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdAddSearch_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddSearch_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdAddSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdAddSearch_0.Location = New System.Drawing.Point(503, 88)
        Me._cmdAddSearch_0.Name = "_cmdAddSearch_0"
        Me._cmdAddSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddSearch_0.Size = New System.Drawing.Size(76, 28)
        Me._cmdAddSearch_0.TabIndex = 52
        Me._cmdAddSearch_0.Text = "Add"
        Me._cmdAddSearch_0.UseVisualStyleBackColor = False
        ' Vertical scroll bar for search area 0. It sits at x = 474, three pixels right of
        ' _picFrameSearch_0, which spans x 2 to 471 (2 + 469). Minimum and Value are not set here,
        ' so they keep their current values.
        Me._vscrSearch_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._vscrSearch_0.LargeChange = 1
        Me._vscrSearch_0.Location = New System.Drawing.Point(474, 0)
        ' A WinForms scroll bar lets the user reach at most Maximum - LargeChange + 1. With
        ' LargeChange 1 that is 32767 - 1 + 1 = 32767, and each page click moves by only one unit,
        ' the same as a small step.
        Me._vscrSearch_0.Maximum = 32767
        Me._vscrSearch_0.Name = "_vscrSearch_0"
        Me._vscrSearch_0.Size = New System.Drawing.Size(17, 244)
        Me._vscrSearch_0.TabIndex = 36
        Me._vscrSearch_0.TabStop = True
        ' Outer bordered frame of search area 0, 469 x 240. Fixed3D gives a sunken border, and
        ' TabStop True keeps it in the tab order. Both settings repeat for the inner _picSearch_0
        ' and for the other search areas.
        Me._picFrameSearch_0.BackColor = System.Drawing.SystemColors.Control
        Me._picFrameSearch_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picFrameSearch_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._picFrameSearch_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picFrameSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._picFrameSearch_0.Location = New System.Drawing.Point(2, 4)
        Me._picFrameSearch_0.Name = "_picFrameSearch_0"
        Me._picFrameSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picFrameSearch_0.Size = New System.Drawing.Size(469, 240)
        Me._picFrameSearch_0.TabIndex = 37
        Me._picFrameSearch_0.TabStop = True
        ' Inner picture of search area 0, 460 x 228 at (4, 4). Measured against the frame's 469 x
        ' 240 size, that leaves 5 pixels on the right (469 - 4 - 460) and 8 at the bottom (240 - 4
        ' - 228).
        Me._picSearch_0.BackColor = System.Drawing.SystemColors.Control
        Me._picSearch_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picSearch_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._picSearch_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._picSearch_0.Location = New System.Drawing.Point(4, 4)
        Me._picSearch_0.Name = "_picSearch_0"
        Me._picSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picSearch_0.Size = New System.Drawing.Size(460, 228)
        Me._picSearch_0.TabIndex = 38
        Me._picSearch_0.TabStop = True
        ' _fraDiagnosisSearchCode_0 is 454 x 216 at (4, 0). TabStop False keeps the frame itself
        ' out of the tab order, while controls placed inside it can still receive focus.
        Me._fraDiagnosisSearchCode_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraDiagnosisSearchCode_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraDiagnosisSearchCode_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraDiagnosisSearchCode_0.Location = New System.Drawing.Point(4, 0)
        Me._fraDiagnosisSearchCode_0.Name = "_fraDiagnosisSearchCode_0"
        Me._fraDiagnosisSearchCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraDiagnosisSearchCode_0.Size = New System.Drawing.Size(454, 216)
        Me._fraDiagnosisSearchCode_0.TabIndex = 39
        Me._fraDiagnosisSearchCode_0.TabStop = False
        ' The diagnosis Not Had Since date lists are all DropDownList, so the user can only pick
        ' an existing item and cannot type a value. Left to right they are year (x 276 to 321),
        ' month (326 to 379) and day (384 to 433), with five-pixel gaps. TabIndex 393, 394 and 395
        ' give Tab order year, month, day, matching the screen.
        Me._cboDDay_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboDDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDDay_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDDay_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDDay_0.Location = New System.Drawing.Point(384, 163)
        Me._cboDDay_0.Name = "_cboDDay_0"
        Me._cboDDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDDay_0.Size = New System.Drawing.Size(49, 22)
        Me._cboDDay_0.TabIndex = 395
        Me._cboDMonth_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboDMonth_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDMonth_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDMonth_0.Location = New System.Drawing.Point(326, 163)
        Me._cboDMonth_0.Name = "_cboDMonth_0"
        Me._cboDMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDMonth_0.Size = New System.Drawing.Size(53, 22)
        Me._cboDMonth_0.TabIndex = 394
        Me._cboDYear_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboDYear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDYear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDYear_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDYear_0.Location = New System.Drawing.Point(276, 163)
        Me._cboDYear_0.Name = "_cboDYear_0"
        Me._cboDYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDYear_0.Size = New System.Drawing.Size(45, 22)
        Me._cboDYear_0.TabIndex = 393
        ' The diagnosis options stack down a right-hand column at x = 276. From the top: Never Had
        ' at y 65, Ever Had at 84, the before/after list at 105, Not Had Since at 127, the
        ' Year/Month/Day caption at 146 and the date lists at 163. Their TabIndex values 46, 47,
        ' 48 and 49 follow the same top-to-bottom order. The check boxes' Checked state is not set
        ' here.
        Me._chkDHaveNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkDHaveNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDHaveNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDHaveNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkDHaveNotHad_0.Location = New System.Drawing.Point(276, 127)
        Me._chkDHaveNotHad_0.Name = "_chkDHaveNotHad_0"
        Me._chkDHaveNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDHaveNotHad_0.Size = New System.Drawing.Size(157, 17)
        Me._chkDHaveNotHad_0.TabIndex = 49
        Me._chkDHaveNotHad_0.Text = "Who Have Not Had Since"
        Me._chkDHaveNotHad_0.UseVisualStyleBackColor = False
        ' Never Had is 176 pixels wide, so it reaches x 452. That is wider than the 157 of Not Had
        ' Since and the 164 of Ever Had.
        Me._chkDNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkDNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkDNotHad_0.Location = New System.Drawing.Point(276, 65)
        Me._chkDNotHad_0.Name = "_chkDNotHad_0"
        Me._chkDNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDNotHad_0.Size = New System.Drawing.Size(176, 15)
        Me._chkDNotHad_0.TabIndex = 46
        Me._chkDNotHad_0.Text = "Who Have Never Had"
        Me._chkDNotHad_0.UseVisualStyleBackColor = False
        ' _fraDANDOR_0 is the 145 x 24 frame at (276, 12) that sits over the AND and OR options.
        ' TabStop False keeps the frame out of the tab order.
        Me._fraDANDOR_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraDANDOR_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraDANDOR_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraDANDOR_0.Location = New System.Drawing.Point(276, 12)
        Me._fraDANDOR_0.Name = "_fraDANDOR_0"
        Me._fraDANDOR_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraDANDOR_0.Size = New System.Drawing.Size(145, 24)
        Me._fraDANDOR_0.TabIndex = 40
        Me._fraDANDOR_0.TabStop = False
        ' AND spans x 8 to 74 and OR spans x 82 to 139; both lie within the 145-pixel frame width.
        ' Neither option is given Checked here, so which one is selected stays as it was before
        ' this call.
        Me._optDAnd_0.BackColor = System.Drawing.SystemColors.Control
        Me._optDAnd_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDAnd_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDAnd_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDAnd_0.Location = New System.Drawing.Point(8, 5)
        Me._optDAnd_0.Name = "_optDAnd_0"
        Me._optDAnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDAnd_0.Size = New System.Drawing.Size(66, 17)
        Me._optDAnd_0.TabIndex = 41
        Me._optDAnd_0.TabStop = True
        Me._optDAnd_0.Text = "AND"
        Me._optDAnd_0.UseVisualStyleBackColor = False
        Me._optDOr_0.BackColor = System.Drawing.SystemColors.Control
        Me._optDOr_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDOr_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDOr_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDOr_0.Location = New System.Drawing.Point(82, 5)
        Me._optDOr_0.Name = "_optDOr_0"
        Me._optDOr_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDOr_0.Size = New System.Drawing.Size(57, 17)
        Me._optDOr_0.TabIndex = 42
        Me._optDOr_0.TabStop = True
        Me._optDOr_0.Text = "OR"
        Me._optDOr_0.UseVisualStyleBackColor = False
        ' Ever Had sits 19 pixels below Never Had (84 - 65), and the before/after list follows at
        ' y 105.
        Me._chkDHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkDHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkDHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkDHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkDHad_0.Location = New System.Drawing.Point(276, 84)
        Me._chkDHad_0.Name = "_chkDHad_0"
        Me._chkDHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkDHad_0.Size = New System.Drawing.Size(164, 16)
        Me._chkDHad_0.TabIndex = 47
        Me._chkDHad_0.Text = "Who Have Ever Had"
        Me._chkDHad_0.UseVisualStyleBackColor = False
        ' Before/after list for diagnosis. DropDownList restricts it to its items, and nothing
        ' here fills those items or selects one. It is 105 pixels wide (x 276 to 381).
        Me._cboDBeforeAfter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboDBeforeAfter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDBeforeAfter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDBeforeAfter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDBeforeAfter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDBeforeAfter_0.Location = New System.Drawing.Point(276, 105)
        Me._cboDBeforeAfter_0.Name = "_cboDBeforeAfter_0"
        Me._cboDBeforeAfter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDBeforeAfter_0.Size = New System.Drawing.Size(105, 22)
        Me._cboDBeforeAfter_0.TabIndex = 48
        ' Exclude starts at x 358, exactly where Include ends (284 + 74). TabIndex 44 for Include
        ' and 45 for Exclude keeps left-to-right tab order.
        Me._optDiagnosisExclude_0.BackColor = System.Drawing.SystemColors.Control
        Me._optDiagnosisExclude_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDiagnosisExclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDiagnosisExclude_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDiagnosisExclude_0.Location = New System.Drawing.Point(358, 41)
        Me._optDiagnosisExclude_0.Name = "_optDiagnosisExclude_0"
        Me._optDiagnosisExclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDiagnosisExclude_0.Size = New System.Drawing.Size(84, 15)
        Me._optDiagnosisExclude_0.TabIndex = 45
        Me._optDiagnosisExclude_0.TabStop = True
        Me._optDiagnosisExclude_0.Text = "Exclude"
        Me._optDiagnosisExclude_0.UseVisualStyleBackColor = False
        ' Include is the only diagnosis option given Checked = True. Radio buttons that share a
        ' parent clear each other, so this also leaves Exclude unchecked. The procedure and
        ' medication rows get no such default here; the problems row does.
        Me._optDiagnosisInclude_0.BackColor = System.Drawing.SystemColors.Control
        Me._optDiagnosisInclude_0.Checked = True
        Me._optDiagnosisInclude_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDiagnosisInclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDiagnosisInclude_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDiagnosisInclude_0.Location = New System.Drawing.Point(284, 41)
        Me._optDiagnosisInclude_0.Name = "_optDiagnosisInclude_0"
        Me._optDiagnosisInclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDiagnosisInclude_0.Size = New System.Drawing.Size(74, 15)
        Me._optDiagnosisInclude_0.TabIndex = 44
        Me._optDiagnosisInclude_0.TabStop = True
        Me._optDiagnosisInclude_0.Text = "Include"
        Me._optDiagnosisInclude_0.UseVisualStyleBackColor = False
        ' Clear spans x 299 to 358 at y 189. The "..." search button to its left spans x 273 to
        ' 300, so the two meet with a one-pixel overlap. TabIndex 50 for search and 51 for Clear
        ' puts search first.
        Me._cmdDClear_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdDClear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdDClear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdDClear_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdDClear_0.Location = New System.Drawing.Point(299, 189)
        Me._cmdDClear_0.Name = "_cmdDClear_0"
        Me._cmdDClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdDClear_0.Size = New System.Drawing.Size(59, 23)
        Me._cmdDClear_0.TabIndex = 51
        Me._cmdDClear_0.Text = "Clear"
        Me._cmdDClear_0.UseVisualStyleBackColor = False
        ' Diagnosis code list, 263 x 200 at (8, 11). Its right edge at x 271 leaves five pixels
        ' before the right-hand column at x 276. DropDownStyle is not assigned here, so the list
        ' keeps whatever style it already has.
        Me._cboDiagnosis_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboDiagnosis_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDiagnosis_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDiagnosis_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDiagnosis_0.ItemHeight = 14
        Me._cboDiagnosis_0.Location = New System.Drawing.Point(8, 11)
        Me._cboDiagnosis_0.Name = "_cboDiagnosis_0"
        Me._cboDiagnosis_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDiagnosis_0.Size = New System.Drawing.Size(263, 200)
        Me._cboDiagnosis_0.TabIndex = 43
        ' The "..." search button uses Arial 8.25 bold, unlike the 8-point regular font around it.
        ' Only font, text, name, position, size and tab index are set, so its colours and cursor
        ' keep their current values.
        Me._cmdDiagnosisSearch_0.Location = New System.Drawing.Point(273, 189)
        Me._cmdDiagnosisSearch_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdDiagnosisSearch_0.Text = "..."
        Me._cmdDiagnosisSearch_0.Name = "_cmdDiagnosisSearch_0"
        Me._cmdDiagnosisSearch_0.Size = New System.Drawing.Size(27, 24)
        Me._cmdDiagnosisSearch_0.TabIndex = 50
        ' Caption above the diagnosis date lists. It spans x 276 to 434 (276 + 158), which covers
        ' all three lists ending at x 433. The runs of spaces in its text separate the three
        ' words.
        Me._lblDYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblDYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblDYearMonthDay_0.Location = New System.Drawing.Point(276, 146)
        Me._lblDYearMonthDay_0.Name = "_lblDYearMonthDay_0"
        Me._lblDYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDYearMonthDay_0.Size = New System.Drawing.Size(158, 14)
        Me._lblDYearMonthDay_0.TabIndex = 396
        Me._lblDYearMonthDay_0.Text = "Year         Month         Day"
        ' Two one-pixel-wide vertical lines sit at the same point (656, 6). One is white and 32
        ' high; the other is mid-grey (red, green and blue each 128) and 31 high. Both have
        ' Visible False, so neither is drawn until something shows them.
        Me._linVerticalSep_3.BackColor = System.Drawing.Color.White
        Me._linVerticalSep_3.Location = New System.Drawing.Point(656, 6)
        Me._linVerticalSep_3.Name = "_linVerticalSep_3"
        Me._linVerticalSep_3.Size = New System.Drawing.Size(1, 32)
        Me._linVerticalSep_3.TabIndex = 40
        Me._linVerticalSep_3.Visible = False
        Me._linVerticalSep_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._linVerticalSep_2.Location = New System.Drawing.Point(656, 6)
        Me._linVerticalSep_2.Name = "_linVerticalSep_2"
        Me._linVerticalSep_2.Size = New System.Drawing.Size(1, 31)
        Me._linVerticalSep_2.TabIndex = 41
        Me._linVerticalSep_2.Visible = False
        ' _vseSubTab_1 is the page captioned Diagnosis Filter. Like the other tab pages here it
        ' docks to Fill, so its 591 x 250 Size is replaced once its parent lays out.
        Me._vseSubTab_1.Caption = "Diagnosis Filter"
        Me._vseSubTab_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseSubTab_1.Location = New System.Drawing.Point(0, 0)
        Me._vseSubTab_1.Name = "_vseSubTab_1"
        Me._vseSubTab_1.Size = New System.Drawing.Size(591, 250)
        Me._vseSubTab_1.TabIndex = 54
        Me._vseSubTab_1.Text = "Diagnosis Filter"
        ' Most Recent Records check box at (372, 194), 165 x 18. Its Checked state is not assigned
        ' here. TabIndex 92 follows the 88 to 91 range of the index-0 time-frame check boxes.
        Me._chkMostRecentRecord_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkMostRecentRecord_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkMostRecentRecord_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkMostRecentRecord_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkMostRecentRecord_0.Location = New System.Drawing.Point(372, 194)
        Me._chkMostRecentRecord_0.Name = "_chkMostRecentRecord_0"
        Me._chkMostRecentRecord_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkMostRecentRecord_0.Size = New System.Drawing.Size(165, 18)
        Me._chkMostRecentRecord_0.TabIndex = 92
        Me._chkMostRecentRecord_0.Text = "Most Recent Records"
        Me._chkMostRecentRecord_0.UseVisualStyleBackColor = False
        ' Index-0 time-frame date lists: year spans x 6 to 51, month 60 to 113 and day 120 to 169.
        ' TabIndex is 374 for year, 373 for month and 372 for day, so if the three share a parent,
        ' Tab visits day, then month, then year, the reverse of their left-to-right order.
        Me._cboYear_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboYear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboYear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboYear_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboYear_0.Location = New System.Drawing.Point(6, 98)
        Me._cboYear_0.Name = "_cboYear_0"
        Me._cboYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboYear_0.Size = New System.Drawing.Size(45, 22)
        Me._cboYear_0.TabIndex = 374
        Me._cboMonth_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboMonth_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMonth_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboMonth_0.Location = New System.Drawing.Point(60, 98)
        Me._cboMonth_0.Name = "_cboMonth_0"
        Me._cboMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMonth_0.Size = New System.Drawing.Size(53, 22)
        Me._cboMonth_0.TabIndex = 373
        Me._cboDay_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDay_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDay_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDay_0.Location = New System.Drawing.Point(120, 98)
        Me._cboDay_0.Name = "_cboDay_0"
        Me._cboDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDay_0.Size = New System.Drawing.Size(49, 22)
        Me._cboDay_0.TabIndex = 372
        ' Index-0 time-frame controls stack at x 6 to 8. From the top: Never Had at y 16, Have Had
        ' at 40, the before/after list at 56, the caption at 80, the date lists at 98 and Not Had
        ' Since at 120. TabIndex 88, 89, 90 and 91 follow Never Had, Have Had, before/after and
        ' Not Had Since in that order.
        Me._chkHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkHad_0.Location = New System.Drawing.Point(8, 40)
        Me._chkHad_0.Name = "_chkHad_0"
        Me._chkHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHad_0.Size = New System.Drawing.Size(136, 17)
        Me._chkHad_0.TabIndex = 89
        Me._chkHad_0.Text = "Who Have Had"
        Me._chkHad_0.UseVisualStyleBackColor = False
        ' Before/after list for time frame 0. It is DropDownList, 105 wide, with no items filled
        ' or selected here.
        Me._cboBeforeAfter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboBeforeAfter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboBeforeAfter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboBeforeAfter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboBeforeAfter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboBeforeAfter_0.Location = New System.Drawing.Point(8, 56)
        Me._cboBeforeAfter_0.Name = "_cboBeforeAfter_0"
        Me._cboBeforeAfter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboBeforeAfter_0.Size = New System.Drawing.Size(105, 22)
        Me._cboBeforeAfter_0.TabIndex = 90
        Me._chkNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkNotHad_0.Location = New System.Drawing.Point(8, 16)
        Me._chkNotHad_0.Name = "_chkNotHad_0"
        Me._chkNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNotHad_0.Size = New System.Drawing.Size(165, 17)
        Me._chkNotHad_0.TabIndex = 88
        Me._chkNotHad_0.Text = "Who Have Never Had"
        Me._chkNotHad_0.UseVisualStyleBackColor = False
        ' Not Had Since sits two pixels left of the check boxes above it (x 6 against 8), in line
        ' with the date lists and caption at x 6.
        Me._chkHaveNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkHaveNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHaveNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHaveNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkHaveNotHad_0.Location = New System.Drawing.Point(6, 120)
        Me._chkHaveNotHad_0.Name = "_chkHaveNotHad_0"
        Me._chkHaveNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHaveNotHad_0.Size = New System.Drawing.Size(153, 17)
        Me._chkHaveNotHad_0.TabIndex = 91
        Me._chkHaveNotHad_0.Text = "Who Have Not Had Since"
        Me._chkHaveNotHad_0.UseVisualStyleBackColor = False
        ' The caption spans x 6 to 171 (6 + 165), over date lists that end at x 169.
        Me._lblYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblYearMonthDay_0.Location = New System.Drawing.Point(6, 80)
        Me._lblYearMonthDay_0.Name = "_lblYearMonthDay_0"
        Me._lblYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblYearMonthDay_0.Size = New System.Drawing.Size(165, 17)
        Me._lblYearMonthDay_0.TabIndex = 375
        Me._lblYearMonthDay_0.Text = "Year         Month         Day"
        ' _lblDDateFrom_0 and _lblDDateTo_0 get only look, position (277, 148) and (362, 148), and
        ' size 80 x 20. Text, TabIndex and Visible are not assigned, so their content and
        ' visibility stay as they were. Their top edge at y 148 lies inside the band of the
        ' Year/Month/Day caption (y 146 to 160).
        Me._lblDDateFrom_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblDDateFrom_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDDateFrom_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDDateFrom_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblDDateFrom_0.Location = New System.Drawing.Point(277, 148)
        Me._lblDDateFrom_0.Name = "_lblDDateFrom_0"
        Me._lblDDateFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDDateFrom_0.Size = New System.Drawing.Size(80, 20)
        Me._lblDDateTo_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblDDateTo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblDDateTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblDDateTo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblDDateTo_0.Location = New System.Drawing.Point(362, 148)
        Me._lblDDateTo_0.Name = "_lblDDateTo_0"
        Me._lblDDateTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblDDateTo_0.Size = New System.Drawing.Size(80, 20)
        ' Outer frame of search area 1, 468 x 230 at (3, 4). It follows the same pattern as area
        ' 0, and its right edge at x 471 (3 + 468) again leaves three pixels before the scroll bar
        ' at x 474.
        Me._picFrameSearch_1.BackColor = System.Drawing.SystemColors.Control
        Me._picFrameSearch_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picFrameSearch_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._picFrameSearch_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picFrameSearch_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._picFrameSearch_1.Location = New System.Drawing.Point(3, 4)
        Me._picFrameSearch_1.Name = "_picFrameSearch_1"
        Me._picFrameSearch_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picFrameSearch_1.Size = New System.Drawing.Size(468, 230)
        Me._picFrameSearch_1.TabIndex = 98
        Me._picFrameSearch_1.TabStop = True
        ' The inner picture of search area 1 keeps the same 460 x 228 size and (4, 4) offset as
        ' area 0.
        Me._picSearch_1.BackColor = System.Drawing.SystemColors.Control
        Me._picSearch_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picSearch_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._picSearch_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picSearch_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._picSearch_1.Location = New System.Drawing.Point(4, 4)
        Me._picSearch_1.Name = "_picSearch_1"
        Me._picSearch_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picSearch_1.Size = New System.Drawing.Size(460, 228)
        Me._picSearch_1.TabIndex = 99
        Me._picSearch_1.TabStop = True
        ' _fraProcedureSearchCode_0 is 450 x 224, slightly narrower and taller than the diagnosis
        ' frame (454 x 216). TabStop False again keeps the frame out of the tab order.
        Me._fraProcedureSearchCode_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraProcedureSearchCode_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraProcedureSearchCode_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraProcedureSearchCode_0.Location = New System.Drawing.Point(4, 0)
        Me._fraProcedureSearchCode_0.Name = "_fraProcedureSearchCode_0"
        Me._fraProcedureSearchCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraProcedureSearchCode_0.Size = New System.Drawing.Size(450, 224)
        Me._fraProcedureSearchCode_0.TabIndex = 100
        Me._fraProcedureSearchCode_0.TabStop = False
        ' Procedure date lists: year spans x 275 to 320, month 330 to 375 and day 385 to 434. The
        ' month list is 45 wide here against 53 in the diagnosis row. TabIndex 399, 398 and 397
        ' give Tab order day, month, year if they share a parent.
        Me._cboPYear_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboPYear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPYear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPYear_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboPYear_0.Location = New System.Drawing.Point(275, 165)
        Me._cboPYear_0.Name = "_cboPYear_0"
        Me._cboPYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPYear_0.Size = New System.Drawing.Size(45, 22)
        Me._cboPYear_0.TabIndex = 399
        Me._cboPMonth_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboPMonth_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPMonth_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboPMonth_0.Location = New System.Drawing.Point(330, 165)
        Me._cboPMonth_0.Name = "_cboPMonth_0"
        Me._cboPMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPMonth_0.Size = New System.Drawing.Size(45, 22)
        Me._cboPMonth_0.TabIndex = 398
        Me._cboPDay_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboPDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPDay_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPDay_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboPDay_0.Location = New System.Drawing.Point(385, 165)
        Me._cboPDay_0.Name = "_cboPDay_0"
        Me._cboPDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPDay_0.Size = New System.Drawing.Size(49, 22)
        Me._cboPDay_0.TabIndex = 397
        ' Procedure options stack at x 277. Never Had is at y 67, the before/after list at 104 and
        ' Not Had Since at 127, with TabIndex 107, 109 and 110. Ever Had at y 83 is assigned
        ' further down.
        Me._chkPHaveNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkPHaveNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPHaveNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPHaveNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkPHaveNotHad_0.Location = New System.Drawing.Point(277, 127)
        Me._chkPHaveNotHad_0.Name = "_chkPHaveNotHad_0"
        Me._chkPHaveNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPHaveNotHad_0.Size = New System.Drawing.Size(153, 17)
        Me._chkPHaveNotHad_0.TabIndex = 110
        Me._chkPHaveNotHad_0.Text = "Who Have Not Had Since"
        Me._chkPHaveNotHad_0.UseVisualStyleBackColor = False
        ' Never Had for procedures is 166 wide, reaching x 443.
        Me._chkPNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkPNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkPNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkPNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkPNotHad_0.Location = New System.Drawing.Point(277, 67)
        Me._chkPNotHad_0.Name = "_chkPNotHad_0"
        Me._chkPNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkPNotHad_0.Size = New System.Drawing.Size(166, 17)
        Me._chkPNotHad_0.TabIndex = 107
        Me._chkPNotHad_0.Text = "Who Have Never Had"
        Me._chkPNotHad_0.UseVisualStyleBackColor = False
        ' _fraPANDOR_0 is 156 x 29 at (272, 11), a little larger than the diagnosis AND/OR frame
        ' (145 x 24).
        Me._fraPANDOR_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraPANDOR_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraPANDOR_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraPANDOR_0.Location = New System.Drawing.Point(272, 11)
        Me._fraPANDOR_0.Name = "_fraPANDOR_0"
        Me._fraPANDOR_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraPANDOR_0.Size = New System.Drawing.Size(156, 29)
        Me._fraPANDOR_0.TabIndex = 101
        Me._fraPANDOR_0.TabStop = False
        ' OR spans x 76 to 133 and AND spans x 8 to 67. TabIndex 102 for AND and 103 for OR keeps
        ' AND first. Neither option is checked here.
        Me._optPOr_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPOr_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPOr_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPOr_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optPOr_0.Location = New System.Drawing.Point(76, 7)
        Me._optPOr_0.Name = "_optPOr_0"
        Me._optPOr_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPOr_0.Size = New System.Drawing.Size(57, 19)
        Me._optPOr_0.TabIndex = 103
        Me._optPOr_0.TabStop = True
        Me._optPOr_0.Text = "OR"
        Me._optPOr_0.UseVisualStyleBackColor = False
        Me._optPAnd_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPAnd_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPAnd_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPAnd_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optPAnd_0.Location = New System.Drawing.Point(8, 7)
        Me._optPAnd_0.Name = "_optPAnd_0"
        Me._optPAnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPAnd_0.Size = New System.Drawing.Size(59, 19)
        Me._optPAnd_0.TabIndex = 102
        Me._optPAnd_0.TabStop = True
        Me._optPAnd_0.Text = "AND"
        Me._optPAnd_0.UseVisualStyleBackColor = False
        ' Procedure Include spans x 279 to 339 and Exclude spans x 348 to 415, both at y 47.
        ' Checked is not assigned to either, unlike the diagnosis and problems rows, so their
        ' selection stays as it was.
        Me._optPInclude_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPInclude_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPInclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPInclude_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optPInclude_0.Location = New System.Drawing.Point(279, 47)
        Me._optPInclude_0.Name = "_optPInclude_0"
        Me._optPInclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPInclude_0.Size = New System.Drawing.Size(60, 15)
        Me._optPInclude_0.TabIndex = 105
        Me._optPInclude_0.TabStop = True
        Me._optPInclude_0.Text = "Include"
        Me._optPInclude_0.UseVisualStyleBackColor = False
        Me._optPExclude_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPExclude_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPExclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPExclude_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optPExclude_0.Location = New System.Drawing.Point(348, 47)
        Me._optPExclude_0.Name = "_optPExclude_0"
        Me._optPExclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPExclude_0.Size = New System.Drawing.Size(67, 15)
        Me._optPExclude_0.TabIndex = 106
        Me._optPExclude_0.TabStop = True
        Me._optPExclude_0.Text = "Exclude"
        Me._optPExclude_0.UseVisualStyleBackColor = False
        ' Procedure before/after list at (277, 104), 105 wide, DropDownList, with no items filled
        ' here.
        Me._cboPBeforeAfter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboPBeforeAfter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboPBeforeAfter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboPBeforeAfter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboPBeforeAfter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboPBeforeAfter_0.Location = New System.Drawing.Point(277, 104)
        Me._cboPBeforeAfter_0.Name = "_cboPBeforeAfter_0"
        Me._cboPBeforeAfter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboPBeforeAfter_0.Size = New System.Drawing.Size(105, 22)
        Me._cboPBeforeAfter_0.TabIndex = 109
        ' _chkPHad_0 gets only location and size. Its text, font, colours, name and tab index keep
        ' their current values. At y 83 it sits between Never Had (y 67) and the before/after list
        ' (y 104).
        Me._chkPHad_0.Location = New System.Drawing.Point(277, 83)
        Me._chkPHad_0.Size = New System.Drawing.Size(160, 17)
        ' Procedure code list, 263 x 200 at (8, 11), matching the diagnosis list. TabIndex 104
        ' falls between the AND/OR options (102, 103) and Include (105).
        Me._cboProcedure_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboProcedure_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboProcedure_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboProcedure_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboProcedure_0.ItemHeight = 14
        Me._cboProcedure_0.Location = New System.Drawing.Point(8, 11)
        Me._cboProcedure_0.Name = "_cboProcedure_0"
        Me._cboProcedure_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboProcedure_0.Size = New System.Drawing.Size(263, 200)
        Me._cboProcedure_0.TabIndex = 104
        ' The procedure Clear button gets only position and size. Its text, font and tab index
        ' keep their current values.
        Me._cmdProcedureClear_0.Location = New System.Drawing.Point(301, 192)
        Me._cmdProcedureClear_0.Size = New System.Drawing.Size(54, 26)
        ' The procedure search button spans x 277 to 301, and Clear starts at x 301, so the two
        ' touch. Only the bold 8.25 font, the "..." text, position and size are set here.
        Me._cmdProcedureSearch_0.Location = New System.Drawing.Point(277, 192)
        Me._cmdProcedureSearch_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdProcedureSearch_0.Text = "..."
        Me._cmdProcedureSearch_0.Size = New System.Drawing.Size(24, 26)
        ' The procedure Year/Month/Day caption is 157 x 15 at (277, 148), spanning x 277 to 434.
        ' That matches the day list's right edge at 434.
        Me._lblPYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblPYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPYearMonthDay_0.Location = New System.Drawing.Point(277, 148)
        Me._lblPYearMonthDay_0.Name = "_lblPYearMonthDay_0"
        Me._lblPYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPYearMonthDay_0.Size = New System.Drawing.Size(157, 15)
        Me._lblPYearMonthDay_0.TabIndex = 400
        Me._lblPYearMonthDay_0.Text = "Year         Month         Day"
        ' _lblPSrvceDateFrom_0 is placed at the same point (277, 148) as the caption above, and
        ' _lblPSrvceDateTo_0 at (362, 148). Neither gets Text, TabIndex or Visible here, so their
        ' content and visibility stay as they were.
        Me._lblPSrvceDateFrom_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblPSrvceDateFrom_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPSrvceDateFrom_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPSrvceDateFrom_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPSrvceDateFrom_0.Location = New System.Drawing.Point(277, 148)
        Me._lblPSrvceDateFrom_0.Name = "_lblPSrvceDateFrom_0"
        Me._lblPSrvceDateFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPSrvceDateFrom_0.Size = New System.Drawing.Size(80, 20)
        Me._lblPSrvceDateTo_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblPSrvceDateTo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblPSrvceDateTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblPSrvceDateTo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblPSrvceDateTo_0.Location = New System.Drawing.Point(362, 148)
        Me._lblPSrvceDateTo_0.Name = "_lblPSrvceDateTo_0"
        Me._lblPSrvceDateTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblPSrvceDateTo_0.Size = New System.Drawing.Size(80, 20)
        ' Second pair of hidden one-pixel separators at (656, 6): grey and 31 high, white and 32
        ' high. They are invisible until Visible is set True.
        Me._linVerticalSep_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._linVerticalSep_5.Location = New System.Drawing.Point(656, 6)
        Me._linVerticalSep_5.Name = "_linVerticalSep_5"
        Me._linVerticalSep_5.Size = New System.Drawing.Size(1, 31)
        Me._linVerticalSep_5.TabIndex = 101
        Me._linVerticalSep_5.Visible = False
        Me._linVerticalSep_4.BackColor = System.Drawing.Color.White
        Me._linVerticalSep_4.Location = New System.Drawing.Point(656, 6)
        Me._linVerticalSep_4.Name = "_linVerticalSep_4"
        Me._linVerticalSep_4.Size = New System.Drawing.Size(1, 32)
        Me._linVerticalSep_4.TabIndex = 102
        Me._linVerticalSep_4.Visible = False
        ' Scroll bar for search area 1 at (474, 2), 238 high against 244 for area 0. It has the
        ' same 32767 range and single-unit page step.
        Me._vscrSearch_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._vscrSearch_1.LargeChange = 1
        Me._vscrSearch_1.Location = New System.Drawing.Point(474, 2)
        Me._vscrSearch_1.Maximum = 32767
        Me._vscrSearch_1.Name = "_vscrSearch_1"
        Me._vscrSearch_1.Size = New System.Drawing.Size(17, 238)
        Me._vscrSearch_1.TabIndex = 97
        Me._vscrSearch_1.TabStop = True
        ' Add and Remove for search area 1 are 86 wide. Add covers y 77 to 110 (77 + 33), and
        ' Remove starts at 110 and runs to 144 (110 + 34), so the two touch with no gap. TabIndex
        ' 113 and 114 put Add first.
        Me._cmdAddSearch_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdAddSearch_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddSearch_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdAddSearch_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdAddSearch_1.Location = New System.Drawing.Point(499, 77)
        Me._cmdAddSearch_1.Name = "_cmdAddSearch_1"
        Me._cmdAddSearch_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddSearch_1.Size = New System.Drawing.Size(86, 33)
        Me._cmdAddSearch_1.TabIndex = 113
        Me._cmdAddSearch_1.Text = "Add"
        Me._cmdAddSearch_1.UseVisualStyleBackColor = False
        Me._cmdRemoveSearch_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdRemoveSearch_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdRemoveSearch_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdRemoveSearch_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdRemoveSearch_1.Location = New System.Drawing.Point(499, 110)
        Me._cmdRemoveSearch_1.Name = "_cmdRemoveSearch_1"
        Me._cmdRemoveSearch_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdRemoveSearch_1.Size = New System.Drawing.Size(86, 34)
        Me._cmdRemoveSearch_1.TabIndex = 114
        Me._cmdRemoveSearch_1.Text = "Remove"
        Me._cmdRemoveSearch_1.UseVisualStyleBackColor = False
        ' _fraTimeFrame_1 is captioned Include Patients. Its y of -2 places its top two pixels
        ' above the top of its parent's client area, and it is 177 x 161. TabStop False keeps the
        ' frame out of the tab order.
        Me._fraTimeFrame_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraTimeFrame_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraTimeFrame_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraTimeFrame_1.Location = New System.Drawing.Point(358, -2)
        Me._fraTimeFrame_1.Name = "_fraTimeFrame_1"
        Me._fraTimeFrame_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraTimeFrame_1.Size = New System.Drawing.Size(177, 161)
        Me._fraTimeFrame_1.TabIndex = 142
        Me._fraTimeFrame_1.TabStop = False
        Me._fraTimeFrame_1.Text = "Include Patients"
        ' Index-1 date lists: year spans x 6 to 51, month 60 to 113 and day 120 to 169, at y 88.
        ' TabIndex 378, 377 and 376 give Tab order day, month, year, the same reversed order as
        ' index 0.
        Me._cboYear_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboYear_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboYear_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboYear_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboYear_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboYear_1.Location = New System.Drawing.Point(6, 88)
        Me._cboYear_1.Name = "_cboYear_1"
        Me._cboYear_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboYear_1.Size = New System.Drawing.Size(45, 22)
        Me._cboYear_1.TabIndex = 378
        Me._cboMonth_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboMonth_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMonth_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMonth_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMonth_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboMonth_1.Location = New System.Drawing.Point(60, 88)
        Me._cboMonth_1.Name = "_cboMonth_1"
        Me._cboMonth_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMonth_1.Size = New System.Drawing.Size(53, 22)
        Me._cboMonth_1.TabIndex = 377
        Me._cboDay_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboDay_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDay_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDay_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDay_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDay_1.Location = New System.Drawing.Point(120, 88)
        Me._cboDay_1.Name = "_cboDay_1"
        Me._cboDay_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDay_1.Size = New System.Drawing.Size(49, 22)
        Me._cboDay_1.TabIndex = 376
        ' Index-1 check boxes and list stack: Never Had at y 16, Have Had at 34, the before/after
        ' list at 50, the caption at 70, the date lists at 88 and Not Had Since at 120. Their
        ' TabIndex values 143, 144, 145 and 146 follow Never Had, Have Had, before/after and Not
        ' Had Since.
        Me._chkNotHad_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkNotHad_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNotHad_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNotHad_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkNotHad_1.Location = New System.Drawing.Point(8, 16)
        Me._chkNotHad_1.Name = "_chkNotHad_1"
        Me._chkNotHad_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNotHad_1.Size = New System.Drawing.Size(153, 17)
        Me._chkNotHad_1.TabIndex = 143
        Me._chkNotHad_1.Text = "Who Have Never Had"
        Me._chkNotHad_1.UseVisualStyleBackColor = False
        ' Index-1 before/after list at (8, 50). It is DropDownList, 105 wide, with no items filled
        ' here.
        Me._cboBeforeAfter_1.BackColor = System.Drawing.SystemColors.Window
        Me._cboBeforeAfter_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboBeforeAfter_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboBeforeAfter_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboBeforeAfter_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboBeforeAfter_1.Location = New System.Drawing.Point(8, 50)
        Me._cboBeforeAfter_1.Name = "_cboBeforeAfter_1"
        Me._cboBeforeAfter_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboBeforeAfter_1.Size = New System.Drawing.Size(105, 22)
        Me._cboBeforeAfter_1.TabIndex = 145
        Me._chkHad_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkHad_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHad_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHad_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkHad_1.Location = New System.Drawing.Point(8, 34)
        Me._chkHad_1.Name = "_chkHad_1"
        Me._chkHad_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHad_1.Size = New System.Drawing.Size(153, 17)
        Me._chkHad_1.TabIndex = 144
        Me._chkHad_1.Text = "Who Have Had"
        Me._chkHad_1.UseVisualStyleBackColor = False
        ' Not Had Since keeps y 120 in both index 0 and index 1, even though the controls above it
        ' shift up 10 pixels in index 1.
        Me._chkHaveNotHad_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkHaveNotHad_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHaveNotHad_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHaveNotHad_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkHaveNotHad_1.Location = New System.Drawing.Point(6, 120)
        Me._chkHaveNotHad_1.Name = "_chkHaveNotHad_1"
        Me._chkHaveNotHad_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHaveNotHad_1.Size = New System.Drawing.Size(153, 17)
        Me._chkHaveNotHad_1.TabIndex = 146
        Me._chkHaveNotHad_1.Text = "Who Have Not Had Since"
        Me._chkHaveNotHad_1.UseVisualStyleBackColor = False
        ' Index-1 caption spans x 6 to 171 at y 70, eighteen pixels above the date lists.
        Me._lblYearMonthDay_1.BackColor = System.Drawing.SystemColors.Control
        Me._lblYearMonthDay_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblYearMonthDay_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblYearMonthDay_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblYearMonthDay_1.Location = New System.Drawing.Point(6, 70)
        Me._lblYearMonthDay_1.Name = "_lblYearMonthDay_1"
        Me._lblYearMonthDay_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblYearMonthDay_1.Size = New System.Drawing.Size(165, 17)
        Me._lblYearMonthDay_1.TabIndex = 379
        Me._lblYearMonthDay_1.Text = "Year         Month         Day"
        ' Four captions at x 356: Provider at y 4, Modifier at 96, Diagnosis at 140 and Payer at
        ' 184. The last three are 44 pixels apart. Labels do not take focus, so their TabIndex
        ' values 151, 148, 155 and 159 do not add Tab stops.
        Me._lblP_7.BackColor = System.Drawing.SystemColors.Control
        Me._lblP_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblP_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblP_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblP_7.Location = New System.Drawing.Point(356, 96)
        Me._lblP_7.Name = "_lblP_7"
        Me._lblP_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblP_7.Size = New System.Drawing.Size(65, 17)
        Me._lblP_7.TabIndex = 148
        Me._lblP_7.Text = "Modifier"
        Me._lblP_8.BackColor = System.Drawing.SystemColors.Control
        Me._lblP_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblP_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblP_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblP_8.Location = New System.Drawing.Point(356, 140)
        Me._lblP_8.Name = "_lblP_8"
        Me._lblP_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblP_8.Size = New System.Drawing.Size(72, 17)
        Me._lblP_8.TabIndex = 155
        Me._lblP_8.Text = "Diagnosis"
        Me._lblP_10.BackColor = System.Drawing.SystemColors.Control
        Me._lblP_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblP_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblP_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblP_10.Location = New System.Drawing.Point(356, 184)
        Me._lblP_10.Name = "_lblP_10"
        Me._lblP_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblP_10.Size = New System.Drawing.Size(51, 17)
        Me._lblP_10.TabIndex = 159
        Me._lblP_10.Text = "Payer"
        Me._lblP_9.BackColor = System.Drawing.SystemColors.Control
        Me._lblP_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblP_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblP_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblP_9.Location = New System.Drawing.Point(356, 4)
        Me._lblP_9.Name = "_lblP_9"
        Me._lblP_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblP_9.Size = New System.Drawing.Size(64, 17)
        Me._lblP_9.TabIndex = 151
        Me._lblP_9.Text = "Provider"
        ' _vseTab_8 is the page captioned Medication. It uses the same 601 x 328 starting size and
        ' Fill docking as the Columns page.
        Me._vseTab_8.Caption = "Medication"
        Me._vseTab_8.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_8.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_8.Name = "_vseTab_8"
        Me._vseTab_8.Size = New System.Drawing.Size(601, 328)
        Me._vseTab_8.TabIndex = 205
        Me._vseTab_8.Text = "Medication"
        ' Add and Remove for search area 2 are each 76 x 32 at x 509. Add covers y 84 to 116 and
        ' Remove starts at 117. TabIndex 224 and 225 put Add first.
        Me._cmdRemoveSearch_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdRemoveSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdRemoveSearch_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdRemoveSearch_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdRemoveSearch_2.Location = New System.Drawing.Point(509, 117)
        Me._cmdRemoveSearch_2.Name = "_cmdRemoveSearch_2"
        Me._cmdRemoveSearch_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdRemoveSearch_2.Size = New System.Drawing.Size(76, 32)
        Me._cmdRemoveSearch_2.TabIndex = 225
        Me._cmdRemoveSearch_2.Text = "Remove"
        Me._cmdRemoveSearch_2.UseVisualStyleBackColor = False
        Me._cmdAddSearch_2.BackColor = System.Drawing.SystemColors.Control
        Me._cmdAddSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdAddSearch_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdAddSearch_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdAddSearch_2.Location = New System.Drawing.Point(509, 84)
        Me._cmdAddSearch_2.Name = "_cmdAddSearch_2"
        Me._cmdAddSearch_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdAddSearch_2.Size = New System.Drawing.Size(76, 32)
        Me._cmdAddSearch_2.TabIndex = 224
        Me._cmdAddSearch_2.Text = "Add"
        Me._cmdAddSearch_2.UseVisualStyleBackColor = False
        ' Scroll bar for search area 2 at (486, 2), 242 high. Frame 2 spans x 2 to 483 (2 + 481),
        ' so the bar again sits three pixels to its right. It has the same 32767 range and
        ' single-unit page step.
        Me._vscrSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._vscrSearch_2.LargeChange = 1
        Me._vscrSearch_2.Location = New System.Drawing.Point(486, 2)
        Me._vscrSearch_2.Maximum = 32767
        Me._vscrSearch_2.Name = "_vscrSearch_2"
        Me._vscrSearch_2.Size = New System.Drawing.Size(17, 242)
        Me._vscrSearch_2.TabIndex = 208
        Me._vscrSearch_2.TabStop = True
        ' Outer frame of search area 2 is 481 x 244, wider than areas 0 and 1. The inner picture
        ' keeps the shared 460 x 228 size at (4, 4).
        Me._picFrameSearch_2.BackColor = System.Drawing.SystemColors.Control
        Me._picFrameSearch_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picFrameSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._picFrameSearch_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picFrameSearch_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._picFrameSearch_2.Location = New System.Drawing.Point(2, 4)
        Me._picFrameSearch_2.Name = "_picFrameSearch_2"
        Me._picFrameSearch_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picFrameSearch_2.Size = New System.Drawing.Size(481, 244)
        Me._picFrameSearch_2.TabIndex = 209
        Me._picFrameSearch_2.TabStop = True
        Me._picSearch_2.BackColor = System.Drawing.SystemColors.Control
        Me._picSearch_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._picSearch_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._picSearch_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._picSearch_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._picSearch_2.Location = New System.Drawing.Point(4, 4)
        Me._picSearch_2.Name = "_picSearch_2"
        Me._picSearch_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._picSearch_2.Size = New System.Drawing.Size(460, 228)
        Me._picSearch_2.TabIndex = 210
        Me._picSearch_2.TabStop = True
        ' _fraMSearchCode_0 is 461 x 233 at (4, -1), so its top sits one pixel above its parent's
        ' client area.
        Me._fraMSearchCode_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraMSearchCode_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraMSearchCode_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraMSearchCode_0.Location = New System.Drawing.Point(4, -1)
        Me._fraMSearchCode_0.Name = "_fraMSearchCode_0"
        Me._fraMSearchCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraMSearchCode_0.Size = New System.Drawing.Size(461, 233)
        Me._fraMSearchCode_0.TabIndex = 211
        Me._fraMSearchCode_0.TabStop = False
        ' Medication date-from and date-to labels at (277, 162) and (362, 162), each 80 x 20. No
        ' Text, TabIndex or Visible is assigned to them here.
        Me._lblMDateFrom_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblMDateFrom_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMDateFrom_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblMDateFrom_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMDateFrom_0.Location = New System.Drawing.Point(277, 162)
        Me._lblMDateFrom_0.Name = "_lblMDateFrom_0"
        Me._lblMDateFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMDateFrom_0.Size = New System.Drawing.Size(80, 20)
        Me._lblMDateTo_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblMDateTo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMDateTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblMDateTo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMDateTo_0.Location = New System.Drawing.Point(362, 162)
        Me._lblMDateTo_0.Name = "_lblMDateTo_0"
        Me._lblMDateTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMDateTo_0.Size = New System.Drawing.Size(80, 20)
        ' Medication date lists at y 179: year spans x 278 to 323, month 328 to 381 and day 386 to
        ' 435. TabIndex 401, 402 and 403 give Tab order year, month, day, matching the screen.
        Me._cboMDay_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboMDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMDay_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMDay_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboMDay_0.Location = New System.Drawing.Point(386, 179)
        Me._cboMDay_0.Name = "_cboMDay_0"
        Me._cboMDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMDay_0.Size = New System.Drawing.Size(49, 22)
        Me._cboMDay_0.TabIndex = 403
        Me._cboMMonth_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboMMonth_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMMonth_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboMMonth_0.Location = New System.Drawing.Point(328, 179)
        Me._cboMMonth_0.Name = "_cboMMonth_0"
        Me._cboMMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMMonth_0.Size = New System.Drawing.Size(53, 22)
        Me._cboMMonth_0.TabIndex = 402
        Me._cboMYear_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboMYear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMYear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMYear_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboMYear_0.Location = New System.Drawing.Point(278, 179)
        Me._cboMYear_0.Name = "_cboMYear_0"
        Me._cboMYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMYear_0.Size = New System.Drawing.Size(45, 22)
        Me._cboMYear_0.TabIndex = 401
        ' Medication Clear spans x 306 to 364 at y 205. The "..." search button at x 276 ends at
        ' 303, leaving three pixels between them. TabIndex 222 for search and 223 for Clear puts
        ' search first.
        Me._cmdMClear_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdMClear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdMClear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdMClear_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdMClear_0.Location = New System.Drawing.Point(306, 205)
        Me._cmdMClear_0.Name = "_cmdMClear_0"
        Me._cmdMClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdMClear_0.Size = New System.Drawing.Size(58, 23)
        Me._cmdMClear_0.TabIndex = 223
        Me._cmdMClear_0.Text = "Clear"
        Me._cmdMClear_0.UseVisualStyleBackColor = False
        ' Medication code list, 263 x 200 at (8, 11), the same as the diagnosis and procedure
        ' lists. TabIndex 215 follows the AND/OR options (213, 214).
        Me._cboMedication_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboMedication_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMedication_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMedication_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboMedication_0.ItemHeight = 14
        Me._cboMedication_0.Location = New System.Drawing.Point(8, 11)
        Me._cboMedication_0.Name = "_cboMedication_0"
        Me._cboMedication_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMedication_0.Size = New System.Drawing.Size(263, 200)
        Me._cboMedication_0.TabIndex = 215
        ' Medication options stack at x 278. From the top: Never Had at y 79, Ever Had at 97, the
        ' before/after list at 116, Not Had Since at 139, the caption at 161, the date lists at
        ' 179 and the buttons at 205. Their TabIndex values 218, 219, 220 and 221 follow the same
        ' top-to-bottom order.
        Me._chkMHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkMHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkMHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkMHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkMHad_0.Location = New System.Drawing.Point(278, 97)
        Me._chkMHad_0.Name = "_chkMHad_0"
        Me._chkMHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkMHad_0.Size = New System.Drawing.Size(157, 15)
        Me._chkMHad_0.TabIndex = 219
        Me._chkMHad_0.Text = "Who Have Ever Had"
        Me._chkMHad_0.UseVisualStyleBackColor = False
        ' Medication before/after list at (278, 116), 105 wide, DropDownList, with no items filled
        ' here.
        Me._cboMBeforeAfter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboMBeforeAfter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMBeforeAfter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMBeforeAfter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMBeforeAfter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboMBeforeAfter_0.Location = New System.Drawing.Point(278, 116)
        Me._cboMBeforeAfter_0.Name = "_cboMBeforeAfter_0"
        Me._cboMBeforeAfter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMBeforeAfter_0.Size = New System.Drawing.Size(105, 22)
        Me._cboMBeforeAfter_0.TabIndex = 220
        ' Medication Include spans x 292 to 352 and Exclude spans x 366 to 434, at y 49. TabIndex
        ' 216 and 217 put Include first. Checked is not assigned to either here.
        Me._optMExclude_0.BackColor = System.Drawing.SystemColors.Control
        Me._optMExclude_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optMExclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optMExclude_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optMExclude_0.Location = New System.Drawing.Point(366, 49)
        Me._optMExclude_0.Name = "_optMExclude_0"
        Me._optMExclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optMExclude_0.Size = New System.Drawing.Size(68, 17)
        Me._optMExclude_0.TabIndex = 217
        Me._optMExclude_0.TabStop = True
        Me._optMExclude_0.Text = "Exclude"
        Me._optMExclude_0.UseVisualStyleBackColor = False
        Me._optMInclude_0.BackColor = System.Drawing.SystemColors.Control
        Me._optMInclude_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optMInclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optMInclude_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optMInclude_0.Location = New System.Drawing.Point(292, 49)
        Me._optMInclude_0.Name = "_optMInclude_0"
        Me._optMInclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optMInclude_0.Size = New System.Drawing.Size(60, 18)
        Me._optMInclude_0.TabIndex = 216
        Me._optMInclude_0.TabStop = True
        Me._optMInclude_0.Text = "Include"
        Me._optMInclude_0.UseVisualStyleBackColor = False
        ' _fraMANDOR_0 is 159 x 31 at (282, 13). AND spans x 11 to 71 and OR spans x 86 to 150 at
        ' offset y 7. Neither option is checked here.
        Me._fraMANDOR_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraMANDOR_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraMANDOR_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraMANDOR_0.Location = New System.Drawing.Point(282, 13)
        Me._fraMANDOR_0.Name = "_fraMANDOR_0"
        Me._fraMANDOR_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraMANDOR_0.Size = New System.Drawing.Size(159, 31)
        Me._fraMANDOR_0.TabIndex = 212
        Me._fraMANDOR_0.TabStop = False
        Me._optMAnd_0.BackColor = System.Drawing.SystemColors.Control
        Me._optMAnd_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optMAnd_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optMAnd_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optMAnd_0.Location = New System.Drawing.Point(11, 7)
        Me._optMAnd_0.Name = "_optMAnd_0"
        Me._optMAnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optMAnd_0.Size = New System.Drawing.Size(60, 17)
        Me._optMAnd_0.TabIndex = 213
        Me._optMAnd_0.TabStop = True
        Me._optMAnd_0.Text = "AND"
        Me._optMAnd_0.UseVisualStyleBackColor = False
        Me._optMOr_0.BackColor = System.Drawing.SystemColors.Control
        Me._optMOr_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optMOr_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optMOr_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optMOr_0.Location = New System.Drawing.Point(86, 7)
        Me._optMOr_0.Name = "_optMOr_0"
        Me._optMOr_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optMOr_0.Size = New System.Drawing.Size(64, 18)
        Me._optMOr_0.TabIndex = 214
        Me._optMOr_0.TabStop = True
        Me._optMOr_0.Text = "OR"
        Me._optMOr_0.UseVisualStyleBackColor = False
        ' Never Had for medications is 173 wide, reaching x 451.
        Me._chkMNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkMNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkMNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkMNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkMNotHad_0.Location = New System.Drawing.Point(278, 79)
        Me._chkMNotHad_0.Name = "_chkMNotHad_0"
        Me._chkMNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkMNotHad_0.Size = New System.Drawing.Size(173, 17)
        Me._chkMNotHad_0.TabIndex = 218
        Me._chkMNotHad_0.Text = "Who Have Never Had"
        Me._chkMNotHad_0.UseVisualStyleBackColor = False
        ' Not Had Since for medications at y 139 is 18 high, so it ends at 157, four pixels above
        ' the caption at 161.
        Me._chkMHaveNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkMHaveNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkMHaveNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkMHaveNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkMHaveNotHad_0.Location = New System.Drawing.Point(278, 139)
        Me._chkMHaveNotHad_0.Name = "_chkMHaveNotHad_0"
        Me._chkMHaveNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkMHaveNotHad_0.Size = New System.Drawing.Size(153, 18)
        Me._chkMHaveNotHad_0.TabIndex = 221
        Me._chkMHaveNotHad_0.Text = "Who Have Not Had Since"
        Me._chkMHaveNotHad_0.UseVisualStyleBackColor = False
        ' Unlike the diagnosis and problems "..." buttons, the medication search button also gets
        ' cursor, colours and UseVisualStyleBackColor False, so it paints the system Control
        ' colour. Its font is the same 8.25 bold.
        Me._cmdMSearch_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdMSearch_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdMSearch_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdMSearch_0.Location = New System.Drawing.Point(276, 205)
        Me._cmdMSearch_0.Name = "_cmdMSearch_0"
        Me._cmdMSearch_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdMSearch_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdMSearch_0.Text = "..."
        Me._cmdMSearch_0.Size = New System.Drawing.Size(27, 24)
        Me._cmdMSearch_0.TabIndex = 222
        Me._cmdMSearch_0.UseVisualStyleBackColor = False
        ' Medication caption spans x 278 to 435 (278 + 157), matching the day list's right edge at
        ' 435.
        Me._lblMYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblMYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblMYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblMYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblMYearMonthDay_0.Location = New System.Drawing.Point(278, 161)
        Me._lblMYearMonthDay_0.Name = "_lblMYearMonthDay_0"
        Me._lblMYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblMYearMonthDay_0.Size = New System.Drawing.Size(157, 15)
        Me._lblMYearMonthDay_0.TabIndex = 404
        Me._lblMYearMonthDay_0.Text = "Year         Month         Day "
        ' Third pair of hidden one-pixel separators at (656, 6): white and 32 high, grey and 31
        ' high.
        Me._linVerticalSep_7.BackColor = System.Drawing.Color.White
        Me._linVerticalSep_7.Location = New System.Drawing.Point(656, 6)
        Me._linVerticalSep_7.Name = "_linVerticalSep_7"
        Me._linVerticalSep_7.Size = New System.Drawing.Size(1, 32)
        Me._linVerticalSep_7.TabIndex = 212
        Me._linVerticalSep_7.Visible = False
        Me._linVerticalSep_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me._linVerticalSep_6.Location = New System.Drawing.Point(656, 6)
        Me._linVerticalSep_6.Name = "_linVerticalSep_6"
        Me._linVerticalSep_6.Size = New System.Drawing.Size(1, 31)
        Me._linVerticalSep_6.TabIndex = 213
        Me._linVerticalSep_6.Visible = False
        ' _fraTimeFrame_3 is captioned Include Patients, 191 x 149 at (346, 4). It is wider and
        ' shorter than _fraTimeFrame_1 (177 x 161). TabStop False keeps the frame out of the tab
        ' order.
        Me._fraTimeFrame_3.BackColor = System.Drawing.SystemColors.Control
        Me._fraTimeFrame_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraTimeFrame_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraTimeFrame_3.Location = New System.Drawing.Point(346, 4)
        Me._fraTimeFrame_3.Name = "_fraTimeFrame_3"
        Me._fraTimeFrame_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraTimeFrame_3.Size = New System.Drawing.Size(191, 149)
        Me._fraTimeFrame_3.TabIndex = 256
        Me._fraTimeFrame_3.TabStop = False
        Me._fraTimeFrame_3.Text = "Include Patients"
        ' Index-3 date lists at y 94: year spans x 8 to 53, month 62 to 115 and day 122 to 171.
        ' TabIndex 386, 385 and 384 give Tab order day, month, year, the same reversed order as
        ' indexes 0 and 1.
        Me._cboYear_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboYear_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboYear_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboYear_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboYear_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboYear_3.Location = New System.Drawing.Point(8, 94)
        Me._cboYear_3.Name = "_cboYear_3"
        Me._cboYear_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboYear_3.Size = New System.Drawing.Size(45, 22)
        Me._cboYear_3.TabIndex = 386
        Me._cboMonth_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboMonth_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboMonth_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboMonth_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboMonth_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboMonth_3.Location = New System.Drawing.Point(62, 94)
        Me._cboMonth_3.Name = "_cboMonth_3"
        Me._cboMonth_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboMonth_3.Size = New System.Drawing.Size(53, 22)
        Me._cboMonth_3.TabIndex = 385
        Me._cboDay_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboDay_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboDay_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboDay_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboDay_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboDay_3.Location = New System.Drawing.Point(122, 94)
        Me._cboDay_3.Name = "_cboDay_3"
        Me._cboDay_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboDay_3.Size = New System.Drawing.Size(49, 22)
        Me._cboDay_3.TabIndex = 384
        ' Index-3 controls stack at x 8. From the top: Never Had at y 14, Have Had at 38, the
        ' before/after list at 54, the caption at 76, the date lists at 94 and Not Had Since at
        ' 120. Their TabIndex values 257, 258, 259 and 260 follow Never Had, Have Had,
        ' before/after and Not Had Since.
        Me._chkHaveNotHad_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkHaveNotHad_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHaveNotHad_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHaveNotHad_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkHaveNotHad_3.Location = New System.Drawing.Point(8, 120)
        Me._chkHaveNotHad_3.Name = "_chkHaveNotHad_3"
        Me._chkHaveNotHad_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHaveNotHad_3.Size = New System.Drawing.Size(153, 17)
        Me._chkHaveNotHad_3.TabIndex = 260
        Me._chkHaveNotHad_3.Text = "Who Have Not Had Since"
        Me._chkHaveNotHad_3.UseVisualStyleBackColor = False
        ' Have Had in index 3 is 113 wide, narrower than the 136 or 153 of the same box in indexes
        ' 0 and 1.
        Me._chkHad_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkHad_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkHad_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkHad_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkHad_3.Location = New System.Drawing.Point(8, 38)
        Me._chkHad_3.Name = "_chkHad_3"
        Me._chkHad_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkHad_3.Size = New System.Drawing.Size(113, 17)
        Me._chkHad_3.TabIndex = 258
        Me._chkHad_3.Text = "Who Have Had"
        Me._chkHad_3.UseVisualStyleBackColor = False
        Me._cboBeforeAfter_3.BackColor = System.Drawing.SystemColors.Window
        Me._cboBeforeAfter_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboBeforeAfter_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboBeforeAfter_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboBeforeAfter_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboBeforeAfter_3.Location = New System.Drawing.Point(8, 54)
        Me._cboBeforeAfter_3.Name = "_cboBeforeAfter_3"
        Me._cboBeforeAfter_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboBeforeAfter_3.Size = New System.Drawing.Size(105, 22)
        Me._cboBeforeAfter_3.TabIndex = 259
        Me._chkNotHad_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkNotHad_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNotHad_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNotHad_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkNotHad_3.Location = New System.Drawing.Point(8, 14)
        Me._chkNotHad_3.Name = "_chkNotHad_3"
        Me._chkNotHad_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNotHad_3.Size = New System.Drawing.Size(153, 17)
        Me._chkNotHad_3.TabIndex = 257
        Me._chkNotHad_3.Text = "Who Have Never Had"
        Me._chkNotHad_3.UseVisualStyleBackColor = False
        ' Index-3 caption spans x 8 to 173, over date lists that end at x 171.
        Me._lblYearMonthDay_3.BackColor = System.Drawing.SystemColors.Control
        Me._lblYearMonthDay_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblYearMonthDay_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblYearMonthDay_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblYearMonthDay_3.Location = New System.Drawing.Point(8, 76)
        Me._lblYearMonthDay_3.Name = "_lblYearMonthDay_3"
        Me._lblYearMonthDay_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblYearMonthDay_3.Size = New System.Drawing.Size(165, 17)
        Me._lblYearMonthDay_3.TabIndex = 387
        Me._lblYearMonthDay_3.Text = "Year         Month         Day"
        ' _vseTab_16 is the page captioned Problems. Its 604 x 332 starting size differs from the
        ' 601 x 328 of the Columns and Medication pages, though Fill docking resizes each of them
        ' on layout.
        Me._vseTab_16.Caption = "Problems"
        ' The only parenting change in this method: tabProblemTab, with the problem search and
        ' filter pages it holds, goes onto the Problems page. That makes the problem tabs show and
        ' move with this page.
        Me._vseTab_16.Controls.Add(Me.tabProblemTab)
        Me._vseTab_16.Dock = System.Windows.Forms.DockStyle.Fill
        Me._vseTab_16.Location = New System.Drawing.Point(0, 0)
        Me._vseTab_16.Name = "_vseTab_16"
        Me._vseTab_16.Size = New System.Drawing.Size(604, 332)
        Me._vseTab_16.TabIndex = 0
        Me._vseTab_16.Text = "Problems"
        ' Only tabProblemTab's size is set. Its location and docking keep their current values. At
        ' 595 x 315 it is smaller than the 604 x 332 starting size of the page that holds it.
        Me.tabProblemTab.Size = New System.Drawing.Size(595, 315)
        ' tabProblemsPage1 is the page captioned Problems Search. It docks to Fill, with the same
        ' 591 x 267 starting size as tabProblemsPage2.
        Me.tabProblemsPage1.Caption = "Problems Search"
        Me.tabProblemsPage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabProblemsPage1.Location = New System.Drawing.Point(0, 0)
        Me.tabProblemsPage1.Name = "tabProblemsPage1"
        Me.tabProblemsPage1.Size = New System.Drawing.Size(591, 267)
        Me.tabProblemsPage1.TabIndex = 0
        Me.tabProblemsPage1.Text = "Problems Search"
        ' Problem Add and Remove at x 498: Add covers y 78 to 104 (78 + 26), and Remove starts
        ' five pixels lower at 109. TabIndex 92 and 93 put Add first.
        Me.cmdProbRemoveSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProbRemoveSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProbRemoveSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProbRemoveSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProbRemoveSearch.Location = New System.Drawing.Point(498, 109)
        Me.cmdProbRemoveSearch.Name = "cmdProbRemoveSearch"
        Me.cmdProbRemoveSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProbRemoveSearch.Size = New System.Drawing.Size(76, 29)
        Me.cmdProbRemoveSearch.TabIndex = 93
        Me.cmdProbRemoveSearch.Text = "Remove"
        Me.cmdProbRemoveSearch.UseVisualStyleBackColor = False
        Me.cmdProbAddSearch.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProbAddSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProbAddSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProbAddSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProbAddSearch.Location = New System.Drawing.Point(498, 78)
        Me.cmdProbAddSearch.Name = "cmdProbAddSearch"
        Me.cmdProbAddSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProbAddSearch.Size = New System.Drawing.Size(76, 26)
        Me.cmdProbAddSearch.TabIndex = 92
        Me.cmdProbAddSearch.Text = "Add"
        Me.cmdProbAddSearch.UseVisualStyleBackColor = False
        ' Outer frame of the problem search area, 469 x 232 at (1, 0). It has a Fixed3D border and
        ' stays in the tab order.
        Me.picProbFrameSearch.BackColor = System.Drawing.SystemColors.Control
        Me.picProbFrameSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picProbFrameSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.picProbFrameSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picProbFrameSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picProbFrameSearch.Location = New System.Drawing.Point(1, 0)
        ' The Name strings given to picProbFrameSearch here and to picProbSearch below
        ' ("_picProbFrameSearch_0" and "_picProbSearch_0") differ from their field names. Any
        ' lookup by Name, such as Controls.Find or a string key into a Controls collection, has to
        ' use these strings.
        Me.picProbFrameSearch.Name = "_picProbFrameSearch_0"
        Me.picProbFrameSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picProbFrameSearch.Size = New System.Drawing.Size(469, 232)
        Me.picProbFrameSearch.TabIndex = 90
        Me.picProbFrameSearch.TabStop = True
        ' The inner problem search picture is 460 x 231 at (4, -2), two pixels above its parent's
        ' top and three pixels taller than the inner pictures of the other search areas. It shares
        ' TabIndex 38 with _picSearch_0, which is allowed because TabIndex is compared only among
        ' siblings.
        Me.picProbSearch.BackColor = System.Drawing.SystemColors.Control
        Me.picProbSearch.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picProbSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.picProbSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picProbSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picProbSearch.Location = New System.Drawing.Point(4, -2)
        Me.picProbSearch.Name = "_picProbSearch_0"
        Me.picProbSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picProbSearch.Size = New System.Drawing.Size(460, 231)
        Me.picProbSearch.TabIndex = 38
        Me.picProbSearch.TabStop = True
        ' _fraProbSearchCode_0 is 454 x 229, the same width as the diagnosis frame and 13 pixels
        ' taller.
        Me._fraProbSearchCode_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraProbSearchCode_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraProbSearchCode_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraProbSearchCode_0.Location = New System.Drawing.Point(4, 0)
        Me._fraProbSearchCode_0.Name = "_fraProbSearchCode_0"
        Me._fraProbSearchCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraProbSearchCode_0.Size = New System.Drawing.Size(454, 229)
        Me._fraProbSearchCode_0.TabIndex = 39
        Me._fraProbSearchCode_0.TabStop = False
        ' These first values for _lblProbDateTo_0 and, next, _lblProbDateFrom_0 include a Fixed3D
        ' border, a 73 x 6 size and TabIndex 0 and 1. Both labels are assigned again further down,
        ' and the later block overwrites location, size and visibility. Their BorderStyle and
        ' TabIndex are set only here, so those values remain.
        Me._lblProbDateTo_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblProbDateTo_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblProbDateTo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblProbDateTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblProbDateTo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblProbDateTo_0.Location = New System.Drawing.Point(371, 211)
        Me._lblProbDateTo_0.Name = "_lblProbDateTo_0"
        Me._lblProbDateTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblProbDateTo_0.Size = New System.Drawing.Size(73, 6)
        Me._lblProbDateTo_0.TabIndex = 0
        Me._lblProbDateFrom_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblProbDateFrom_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._lblProbDateFrom_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblProbDateFrom_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblProbDateFrom_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblProbDateFrom_0.Location = New System.Drawing.Point(369, 202)
        Me._lblProbDateFrom_0.Name = "_lblProbDateFrom_0"
        Me._lblProbDateFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblProbDateFrom_0.Size = New System.Drawing.Size(73, 6)
        Me._lblProbDateFrom_0.TabIndex = 1
        ' Problem date lists at y 169: year spans x 272 to 317, month 322 to 375 and day 380 to
        ' 429. TabIndex 393, 394 and 395 give Tab order year, month, day. These are the same
        ' numbers the diagnosis date lists use, which is allowed because tab order is compared
        ' within each parent.
        Me._cboProbDay_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboProbDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboProbDay_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboProbDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboProbDay_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboProbDay_0.Location = New System.Drawing.Point(380, 169)
        Me._cboProbDay_0.Name = "_cboProbDay_0"
        Me._cboProbDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboProbDay_0.Size = New System.Drawing.Size(49, 22)
        Me._cboProbDay_0.TabIndex = 395
        Me._cboProbMonth_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboProbMonth_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboProbMonth_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboProbMonth_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboProbMonth_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboProbMonth_0.Location = New System.Drawing.Point(322, 169)
        Me._cboProbMonth_0.Name = "_cboProbMonth_0"
        Me._cboProbMonth_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboProbMonth_0.Size = New System.Drawing.Size(53, 22)
        Me._cboProbMonth_0.TabIndex = 394
        Me._cboProbYear_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboProbYear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboProbYear_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboProbYear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboProbYear_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboProbYear_0.Location = New System.Drawing.Point(272, 169)
        Me._cboProbYear_0.Name = "_cboProbYear_0"
        Me._cboProbYear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboProbYear_0.Size = New System.Drawing.Size(45, 22)
        Me._cboProbYear_0.TabIndex = 393
        ' Problem options stack at x 272. From the top: Never Had at y 66, Ever Had at 84, the
        ' before/after list at 107, Not Had Since at 130, the caption at 151, the date lists at
        ' 169 and the buttons at 195. Their TabIndex values 46, 47, 48 and 49 repeat the diagnosis
        ' numbers.
        Me._chkProbHaveNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkProbHaveNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkProbHaveNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkProbHaveNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkProbHaveNotHad_0.Location = New System.Drawing.Point(272, 130)
        Me._chkProbHaveNotHad_0.Name = "_chkProbHaveNotHad_0"
        Me._chkProbHaveNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkProbHaveNotHad_0.Size = New System.Drawing.Size(157, 18)
        Me._chkProbHaveNotHad_0.TabIndex = 49
        Me._chkProbHaveNotHad_0.Text = "Who Have Not Had Since"
        Me._chkProbHaveNotHad_0.UseVisualStyleBackColor = False
        Me._chkProbNotHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkProbNotHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkProbNotHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkProbNotHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkProbNotHad_0.Location = New System.Drawing.Point(272, 66)
        ' The Name strings in the problems row do not always match their fields. _chkProbNotHad_0
        ' is "_chkPorbNotHad_0", and the same spelling appears for _chkProbHad_0, _cmdProbClear_0
        ' and _lblProbYearMonthDay_0. _optProblemsExclude_0 is "_optPorblemsExclude_0". Code that
        ' finds these controls by Name must use the strings exactly as written.
        Me._chkProbNotHad_0.Name = "_chkPorbNotHad_0"
        Me._chkProbNotHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkProbNotHad_0.Size = New System.Drawing.Size(176, 18)
        Me._chkProbNotHad_0.TabIndex = 46
        Me._chkProbNotHad_0.Text = "Who Have Never Had"
        Me._chkProbNotHad_0.UseVisualStyleBackColor = False
        ' _fraProbANDOR_0 is 145 x 32 at (286, 14). AND spans x 9 to 75 and OR spans x 82 to 139
        ' at offset y 9. Neither option is checked here.
        Me._fraProbANDOR_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraProbANDOR_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fraProbANDOR_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraProbANDOR_0.Location = New System.Drawing.Point(286, 14)
        Me._fraProbANDOR_0.Name = "_fraProbANDOR_0"
        Me._fraProbANDOR_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraProbANDOR_0.Size = New System.Drawing.Size(145, 32)
        Me._fraProbANDOR_0.TabIndex = 40
        Me._fraProbANDOR_0.TabStop = False
        Me._optProbAnd_0.BackColor = System.Drawing.SystemColors.Control
        Me._optProbAnd_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optProbAnd_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optProbAnd_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optProbAnd_0.Location = New System.Drawing.Point(9, 9)
        Me._optProbAnd_0.Name = "_optProbAnd_0"
        Me._optProbAnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optProbAnd_0.Size = New System.Drawing.Size(66, 18)
        Me._optProbAnd_0.TabIndex = 41
        Me._optProbAnd_0.TabStop = True
        Me._optProbAnd_0.Text = "AND"
        Me._optProbAnd_0.UseVisualStyleBackColor = False
        Me._optProbOr_0.BackColor = System.Drawing.SystemColors.Control
        Me._optProbOr_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optProbOr_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optProbOr_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optProbOr_0.Location = New System.Drawing.Point(82, 9)
        Me._optProbOr_0.Name = "_optProbOr_0"
        Me._optProbOr_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optProbOr_0.Size = New System.Drawing.Size(57, 18)
        Me._optProbOr_0.TabIndex = 42
        Me._optProbOr_0.TabStop = True
        Me._optProbOr_0.Text = "OR"
        Me._optProbOr_0.UseVisualStyleBackColor = False
        Me._chkProbHad_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkProbHad_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkProbHad_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkProbHad_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._chkProbHad_0.Location = New System.Drawing.Point(272, 84)
        Me._chkProbHad_0.Name = "_chkPorbHad_0"
        Me._chkProbHad_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkProbHad_0.Size = New System.Drawing.Size(164, 18)
        Me._chkProbHad_0.TabIndex = 47
        Me._chkProbHad_0.Text = "Who Have Ever Had"
        Me._chkProbHad_0.UseVisualStyleBackColor = False
        ' Problem before/after list at (272, 107), 105 wide, DropDownList, with no items filled
        ' here.
        Me._cboProbBeforeAfter_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboProbBeforeAfter_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboProbBeforeAfter_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me._cboProbBeforeAfter_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboProbBeforeAfter_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboProbBeforeAfter_0.Location = New System.Drawing.Point(272, 107)
        Me._cboProbBeforeAfter_0.Name = "_cboProbBeforeAfter_0"
        Me._cboProbBeforeAfter_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboProbBeforeAfter_0.Size = New System.Drawing.Size(105, 22)
        Me._cboProbBeforeAfter_0.TabIndex = 48
        ' Problem Exclude spans x 364 to 448 and Include spans x 286 to 360 at y 47, leaving a
        ' four-pixel gap. TabIndex 44 for Include and 45 for Exclude keeps left-to-right order.
        Me._optProblemsExclude_0.BackColor = System.Drawing.SystemColors.Control
        Me._optProblemsExclude_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optProblemsExclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optProblemsExclude_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optProblemsExclude_0.Location = New System.Drawing.Point(364, 47)
        Me._optProblemsExclude_0.Name = "_optPorblemsExclude_0"
        Me._optProblemsExclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optProblemsExclude_0.Size = New System.Drawing.Size(84, 18)
        Me._optProblemsExclude_0.TabIndex = 45
        Me._optProblemsExclude_0.TabStop = True
        Me._optProblemsExclude_0.Text = "Exclude"
        Me._optProblemsExclude_0.UseVisualStyleBackColor = False
        ' As in the diagnosis row, Include is set checked, which for radio buttons sharing a
        ' parent also leaves Exclude unchecked. This is one of two Include defaults set in this
        ' method.
        Me._optProblemsInclude_0.BackColor = System.Drawing.SystemColors.Control
        Me._optProblemsInclude_0.Checked = True
        Me._optProblemsInclude_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optProblemsInclude_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optProblemsInclude_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optProblemsInclude_0.Location = New System.Drawing.Point(286, 47)
        Me._optProblemsInclude_0.Name = "_optProblemsInclude_0"
        Me._optProblemsInclude_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optProblemsInclude_0.Size = New System.Drawing.Size(74, 18)
        Me._optProblemsInclude_0.TabIndex = 44
        Me._optProblemsInclude_0.TabStop = True
        Me._optProblemsInclude_0.Text = "Include"
        Me._optProblemsInclude_0.UseVisualStyleBackColor = False
        ' Problem Clear spans x 301 to 360 at y 195. The "..." search button starts at 272 and is
        ' 29 wide, so it ends at exactly 301 and the two touch. TabIndex 50 for search and 51 for
        ' Clear puts search first.
        Me._cmdProbClear_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdProbClear_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdProbClear_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdProbClear_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._cmdProbClear_0.Location = New System.Drawing.Point(301, 195)
        Me._cmdProbClear_0.Name = "_cmdPorbClear_0"
        Me._cmdProbClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdProbClear_0.Size = New System.Drawing.Size(59, 24)
        Me._cmdProbClear_0.TabIndex = 51
        Me._cmdProbClear_0.Text = "Clear"
        Me._cmdProbClear_0.UseVisualStyleBackColor = False
        ' Problem code list is 263 x 214 at (5, 12), fourteen pixels taller and three pixels
        ' further left than the other code lists. Its right edge at x 268 leaves four pixels
        ' before the column at x 272.
        Me._cboProblems_0.BackColor = System.Drawing.SystemColors.Window
        Me._cboProblems_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cboProblems_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cboProblems_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._cboProblems_0.ItemHeight = 14
        Me._cboProblems_0.Location = New System.Drawing.Point(5, 12)
        Me._cboProblems_0.Name = "_cboProblems_0"
        Me._cboProblems_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cboProblems_0.Size = New System.Drawing.Size(263, 214)
        Me._cboProblems_0.TabIndex = 43
        Me._cmdProblemsSearch_0.Location = New System.Drawing.Point(272, 195)
        Me._cmdProblemsSearch_0.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdProblemsSearch_0.Text = "..."
        Me._cmdProblemsSearch_0.Name = "_cmdProblemsSearch_0"
        Me._cmdProblemsSearch_0.Size = New System.Drawing.Size(29, 24)
        Me._cmdProblemsSearch_0.TabIndex = 50
        ' Problem caption at (283, 151) is 131 wide, so it spans x 283 to 414. It uses shorter
        ' runs of spaces between its words than the other Year/Month/Day captions.
        Me._lblProbYearMonthDay_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblProbYearMonthDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblProbYearMonthDay_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblProbYearMonthDay_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblProbYearMonthDay_0.Location = New System.Drawing.Point(283, 151)
        Me._lblProbYearMonthDay_0.Name = "_lblPorbYearMonthDay_0"
        Me._lblProbYearMonthDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblProbYearMonthDay_0.Size = New System.Drawing.Size(131, 18)
        Me._lblProbYearMonthDay_0.TabIndex = 396
        Me._lblProbYearMonthDay_0.Text = "Year     Month     Day"
        ' Second block for _lblProbDateFrom_0 and then _lblProbDateTo_0. Because it runs later,
        ' its location (277, 148) and (362, 148), its 80 x 20 size and Visible False are the
        ' values the labels keep. The border and tab index still come from the first block.
        Me._lblProbDateFrom_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblProbDateFrom_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblProbDateFrom_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblProbDateFrom_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblProbDateFrom_0.Location = New System.Drawing.Point(277, 148)
        Me._lblProbDateFrom_0.Name = "_lblProbDateFrom_0"
        Me._lblProbDateFrom_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblProbDateFrom_0.Size = New System.Drawing.Size(80, 20)
        ' Only this block assigns Visible, so both problem date labels end hidden after this
        ' method.
        Me._lblProbDateFrom_0.Visible = False
        Me._lblProbDateTo_0.BackColor = System.Drawing.SystemColors.Control
        Me._lblProbDateTo_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lblProbDateTo_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._lblProbDateTo_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lblProbDateTo_0.Location = New System.Drawing.Point(362, 148)
        Me._lblProbDateTo_0.Name = "_lblProbDateTo_0"
        Me._lblProbDateTo_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lblProbDateTo_0.Size = New System.Drawing.Size(80, 20)
        Me._lblProbDateTo_0.Visible = False
        ' Label1 and Label2 are hidden one-pixel lines at (656, 6), white and grey, each only 6
        ' high. They follow the same pattern as the hidden separators on the other pages.
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(656, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(1, 6)
        Me.Label1.TabIndex = 40
        Me.Label1.Visible = False
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(656, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1, 6)
        Me.Label2.TabIndex = 41
        Me.Label2.Visible = False
        ' tabProblemsPage2 is the page captioned Problems Filter, 591 x 267, docked to Fill.
        Me.tabProblemsPage2.Caption = "Problems Filter"
        Me.tabProblemsPage2.Dock = System.Windows.Forms.DockStyle.Fill
        ' The two-argument Font constructor gives Arial 8 point regular, measured in points. Font
        ' is an ambient property, so any control on this page that has no font of its own inherits
        ' it.
        Me.tabProblemsPage2.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.tabProblemsPage2.Location = New System.Drawing.Point(0, 0)
        Me.tabProblemsPage2.Name = "tabProblemsPage2"
        Me.tabProblemsPage2.Size = New System.Drawing.Size(591, 267)
        Me.tabProblemsPage2.TabIndex = 0
        Me.tabProblemsPage2.Text = "Problems Filter"
        ' Problem Status list at (421, 25), 97 wide, DropDownList. Its caption lblProbeActive sits
        ' above it at (421, 5) and is 19 high, so it ends at y 24, one pixel above the list.
        Me.cboProbActive.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbActive.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbActive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbActive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbActive.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbActive.Location = New System.Drawing.Point(421, 25)
        Me.cboProbActive.Name = "cboProbActive"
        Me.cboProbActive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbActive.Size = New System.Drawing.Size(97, 22)
        Me.cboProbActive.TabIndex = 90
        Me.lblProbeActive.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbeActive.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbeActive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbeActive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbeActive.Location = New System.Drawing.Point(421, 5)
        Me.lblProbeActive.Name = "lblProbeActive"
        Me.lblProbeActive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbeActive.Size = New System.Drawing.Size(109, 19)
        Me.lblProbeActive.TabIndex = 89
        Me.lblProbeActive.Text = "Problem Status"
        ' Only the size of fraProbFilter changes, to 414 x 290. Its location, caption and other
        ' properties keep their current values.
        Me.fraProbFilter.Size = New System.Drawing.Size(414, 290)
        ' MaxLength 50 caps what the user can type at 50 characters, but it does not limit text
        ' assigned in code. AcceptsReturn has an effect only on a multiline TextBox, and Multiline
        ' is not set here.
        Me.txtProbSite.AcceptsReturn = True
        Me.txtProbSite.BackColor = System.Drawing.SystemColors.Window
        Me.txtProbSite.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProbSite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProbSite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProbSite.Location = New System.Drawing.Point(230, 211)
        Me.txtProbSite.MaxLength = 50
        Me.txtProbSite.Name = "txtProbSite"
        Me.txtProbSite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProbSite.Size = New System.Drawing.Size(164, 20)
        Me.txtProbSite.TabIndex = 94
        ' Site row at y 211: the label at x 8, the list from x 141 to 222 and the text box from x
        ' 230 to 394. TabIndex 92, 93 and 94 run label, list, text box.
        Me.cboProbSite.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbSite.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbSite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbSite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbSite.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbSite.Location = New System.Drawing.Point(141, 211)
        Me.cboProbSite.Name = "cboProbSite"
        Me.cboProbSite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbSite.Size = New System.Drawing.Size(81, 22)
        Me.cboProbSite.TabIndex = 93
        Me.lblProbSite.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbSite.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbSite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbSite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbSite.Location = New System.Drawing.Point(8, 211)
        Me.lblProbSite.Name = "lblProbSite"
        Me.lblProbSite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbSite.Size = New System.Drawing.Size(92, 17)
        Me.lblProbSite.TabIndex = 92
        Me.lblProbSite.Text = "Site"
        ' Side row at y 187 has only a label and a list (x 141 to 222), with no text box. TabIndex
        ' 89 and 90.
        Me.cboProbSide.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbSide.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbSide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbSide.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbSide.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbSide.Location = New System.Drawing.Point(141, 187)
        Me.cboProbSide.Name = "cboProbSide"
        Me.cboProbSide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbSide.Size = New System.Drawing.Size(81, 22)
        Me.cboProbSide.TabIndex = 90
        Me.lblProbSide.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbSide.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbSide.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbSide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbSide.Location = New System.Drawing.Point(8, 187)
        Me.lblProbSide.Name = "lblProbSide"
        Me.lblProbSide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbSide.Size = New System.Drawing.Size(92, 17)
        Me.lblProbSide.TabIndex = 89
        Me.lblProbSide.Text = "Side"
        ' At 127 wide, Secondary Condition is the widest caption in the left column, ending at x
        ' 135, six pixels before the lists at x 141. Its row is at y 163.
        Me.cboProbSecondCondition.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbSecondCondition.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbSecondCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbSecondCondition.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbSecondCondition.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbSecondCondition.Location = New System.Drawing.Point(141, 163)
        Me.cboProbSecondCondition.Name = "cboProbSecondCondition"
        Me.cboProbSecondCondition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbSecondCondition.Size = New System.Drawing.Size(81, 22)
        Me.cboProbSecondCondition.TabIndex = 88
        Me.lblProbSecondCondition.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbSecondCondition.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbSecondCondition.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbSecondCondition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbSecondCondition.Location = New System.Drawing.Point(8, 163)
        Me.lblProbSecondCondition.Name = "lblProbSecondCondition"
        Me.lblProbSecondCondition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbSecondCondition.Size = New System.Drawing.Size(127, 17)
        Me.lblProbSecondCondition.TabIndex = 87
        Me.lblProbSecondCondition.Text = "Secondary Condition"
        ' The problem filter rows sit 24 pixels apart, starting at y 19. Chronic is row 0 and Site
        ' is row 8, at 19 + 8 x 24 = 211. Clinical Status, Description, Onset Date, Resolved Date,
        ' Resolved Reason, Secondary Condition and Side fill the rows between. Captions start at x
        ' 8 and lists at x 141.
        Me.cboProbChronic.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbChronic.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbChronic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbChronic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbChronic.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbChronic.Location = New System.Drawing.Point(141, 19)
        Me.cboProbChronic.Name = "cboProbChronic"
        Me.cboProbChronic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbChronic.Size = New System.Drawing.Size(81, 22)
        Me.cboProbChronic.TabIndex = 86
        Me.lblProbChronic.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbChronic.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbChronic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbChronic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbChronic.Location = New System.Drawing.Point(8, 19)
        Me.lblProbChronic.Name = "lblProbChronic"
        Me.lblProbChronic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbChronic.Size = New System.Drawing.Size(92, 17)
        Me.lblProbChronic.TabIndex = 85
        Me.lblProbChronic.Text = "Chronic"
        ' Clinical status row at y 43: the list spans x 141 to 302, the "..." button x 303 to 329
        ' and Clear x 330 to 389, with no gaps between them. TabIndex 78, 79 and 80 follow that
        ' left-to-right order.
        Me.cmdProbClinicStatusClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProbClinicStatusClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProbClinicStatusClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProbClinicStatusClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProbClinicStatusClear.Location = New System.Drawing.Point(330, 43)
        Me.cmdProbClinicStatusClear.Name = "cmdProbClinicStatusClear"
        Me.cmdProbClinicStatusClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProbClinicStatusClear.Size = New System.Drawing.Size(59, 23)
        Me.cmdProbClinicStatusClear.TabIndex = 80
        Me.cmdProbClinicStatusClear.Text = "Clear"
        Me.cmdProbClinicStatusClear.UseVisualStyleBackColor = False
        ' Clinical status list is 161 wide, about twice the 81 of the other filter lists, so it
        ' fills the space the other rows give to a text box.
        Me.cboProbClinicStatus.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbClinicStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbClinicStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbClinicStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbClinicStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbClinicStatus.Location = New System.Drawing.Point(141, 43)
        Me.cboProbClinicStatus.Name = "cboProbClinicStatus"
        Me.cboProbClinicStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbClinicStatus.Size = New System.Drawing.Size(161, 22)
        Me.cboProbClinicStatus.TabIndex = 78
        ' Resolved Reason text box spans x 230 to 394 at y 139, next to its list (TabIndex 75 for
        ' the list, 76 for the box). As with the Site box, MaxLength 50 limits typed input only,
        ' and AcceptsReturn has no effect unless Multiline is set.
        Me.txtProbResolvedReason.AcceptsReturn = True
        Me.txtProbResolvedReason.BackColor = System.Drawing.SystemColors.Window
        Me.txtProbResolvedReason.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProbResolvedReason.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProbResolvedReason.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProbResolvedReason.Location = New System.Drawing.Point(230, 139)
        Me.txtProbResolvedReason.MaxLength = 50
        Me.txtProbResolvedReason.Name = "txtProbResolvedReason"
        Me.txtProbResolvedReason.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProbResolvedReason.Size = New System.Drawing.Size(164, 20)
        Me.txtProbResolvedReason.TabIndex = 76
        ' Description text box spans x 230 to 391, three pixels narrower than the Site and
        ' Resolved Reason boxes (161 against 164). Its TabIndex 58 follows the caption at 56 and
        ' the list at 57.
        Me.txtProbDescription.AcceptsReturn = True
        Me.txtProbDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtProbDescription.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProbDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProbDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProbDescription.Location = New System.Drawing.Point(230, 67)
        Me.txtProbDescription.MaxLength = 50
        Me.txtProbDescription.Name = "txtProbDescription"
        Me.txtProbDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProbDescription.Size = New System.Drawing.Size(161, 20)
        Me.txtProbDescription.TabIndex = 58
        ' Resolved Reason list is 81 wide at (141, 139), with the same DropDownList restriction as
        ' the other filter lists.
        Me.cboProbResolvedReason.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbResolvedReason.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbResolvedReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbResolvedReason.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbResolvedReason.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbResolvedReason.Location = New System.Drawing.Point(141, 139)
        Me.cboProbResolvedReason.Name = "cboProbResolvedReason"
        Me.cboProbResolvedReason.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbResolvedReason.Size = New System.Drawing.Size(81, 22)
        Me.cboProbResolvedReason.TabIndex = 75
        ' Resolved Date list at (141, 115). The hidden from and to labels on that row span x 229
        ' to 308 and 311 to 390, and TabIndex 70, 72 and 73 run list, from, to.
        Me.cboProbResolvedDate.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbResolvedDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbResolvedDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbResolvedDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbResolvedDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbResolvedDate.Location = New System.Drawing.Point(141, 115)
        Me.cboProbResolvedDate.Name = "cboProbResolvedDate"
        Me.cboProbResolvedDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbResolvedDate.Size = New System.Drawing.Size(81, 22)
        Me.cboProbResolvedDate.TabIndex = 70
        ' Onset Date list at (141, 91). Its from and to labels sit two pixels higher at y 89, and
        ' TabIndex 60, 61 and 62 place the list between the from and to labels.
        Me.cboProbOnsetDate.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbOnsetDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbOnsetDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbOnsetDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbOnsetDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbOnsetDate.Location = New System.Drawing.Point(141, 91)
        Me.cboProbOnsetDate.Name = "cboProbOnsetDate"
        Me.cboProbOnsetDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbOnsetDate.Size = New System.Drawing.Size(81, 22)
        Me.cboProbOnsetDate.TabIndex = 61
        ' Description list at (141, 67) with TabIndex 57, between the caption (56) and the text
        ' box (58).
        Me.cboProbDescription.BackColor = System.Drawing.SystemColors.Window
        Me.cboProbDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboProbDescription.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProbDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProbDescription.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboProbDescription.Location = New System.Drawing.Point(141, 67)
        Me.cboProbDescription.Name = "cboProbDescription"
        Me.cboProbDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboProbDescription.Size = New System.Drawing.Size(81, 22)
        Me.cboProbDescription.TabIndex = 57
        ' cmdProbClinicStatus gets only the bold 8.25 font, position, name, size, tab index and
        ' "..." text, so its colours and cursor keep their current values.
        Me.cmdProbClinicStatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProbClinicStatus.Location = New System.Drawing.Point(303, 43)
        Me.cmdProbClinicStatus.Name = "cmdProbClinicStatus"
        Me.cmdProbClinicStatus.Size = New System.Drawing.Size(26, 23)
        Me.cmdProbClinicStatus.TabIndex = 79
        Me.cmdProbClinicStatus.Text = "..."
        ' The four date-range labels for resolved and onset dates have a Fixed3D border, are 79 x
        ' 21, and start hidden. No Text is assigned here, so they show nothing until text is set
        ' and Visible is made True.
        Me.lblProbResolvedDateTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbResolvedDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProbResolvedDateTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbResolvedDateTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbResolvedDateTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbResolvedDateTo.Location = New System.Drawing.Point(311, 115)
        Me.lblProbResolvedDateTo.Name = "lblProbResolvedDateTo"
        Me.lblProbResolvedDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbResolvedDateTo.Size = New System.Drawing.Size(79, 21)
        Me.lblProbResolvedDateTo.TabIndex = 73
        Me.lblProbResolvedDateTo.Visible = False
        Me.lblProbResolvedDateFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbResolvedDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProbResolvedDateFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbResolvedDateFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbResolvedDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbResolvedDateFrom.Location = New System.Drawing.Point(229, 115)
        Me.lblProbResolvedDateFrom.Name = "lblProbResolvedDateFrom"
        Me.lblProbResolvedDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbResolvedDateFrom.Size = New System.Drawing.Size(79, 21)
        Me.lblProbResolvedDateFrom.TabIndex = 72
        Me.lblProbResolvedDateFrom.Visible = False
        Me.lblProbOnsetDateFrom.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbOnsetDateFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProbOnsetDateFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbOnsetDateFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbOnsetDateFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbOnsetDateFrom.Location = New System.Drawing.Point(229, 89)
        Me.lblProbOnsetDateFrom.Name = "lblProbOnsetDateFrom"
        Me.lblProbOnsetDateFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbOnsetDateFrom.Size = New System.Drawing.Size(79, 21)
        Me.lblProbOnsetDateFrom.TabIndex = 60
        Me.lblProbOnsetDateFrom.Visible = False
        Me.lblProbOnsetDateTo.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbOnsetDateTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblProbOnsetDateTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbOnsetDateTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbOnsetDateTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbOnsetDateTo.Location = New System.Drawing.Point(311, 89)
        Me.lblProbOnsetDateTo.Name = "lblProbOnsetDateTo"
        Me.lblProbOnsetDateTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbOnsetDateTo.Size = New System.Drawing.Size(79, 21)
        Me.lblProbOnsetDateTo.TabIndex = 62
        Me.lblProbOnsetDateTo.Visible = False
        ' Left-column captions are 92 wide, except Clinical Status at 84 and Secondary Condition
        ' at 127. All of them end before the lists at x 141.
        Me.lblProbClinicStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbClinicStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbClinicStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbClinicStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbClinicStatus.Location = New System.Drawing.Point(8, 43)
        Me.lblProbClinicStatus.Name = "lblProbClinicStatus"
        Me.lblProbClinicStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbClinicStatus.Size = New System.Drawing.Size(84, 17)
        Me.lblProbClinicStatus.TabIndex = 77
        Me.lblProbClinicStatus.Text = "Clinical Status"
        Me.lblProbResolvedReason.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbResolvedReason.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbResolvedReason.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbResolvedReason.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbResolvedReason.Location = New System.Drawing.Point(8, 139)
        Me.lblProbResolvedReason.Name = "lblProbResolvedReason"
        Me.lblProbResolvedReason.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbResolvedReason.Size = New System.Drawing.Size(92, 17)
        Me.lblProbResolvedReason.TabIndex = 74
        Me.lblProbResolvedReason.Text = "Resolved Reason"
        Me.lblProbResolvedDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbResolvedDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbResolvedDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbResolvedDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbResolvedDate.Location = New System.Drawing.Point(8, 115)
        Me.lblProbResolvedDate.Name = "lblProbResolvedDate"
        Me.lblProbResolvedDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbResolvedDate.Size = New System.Drawing.Size(92, 17)
        Me.lblProbResolvedDate.TabIndex = 69
        Me.lblProbResolvedDate.Text = "Resolved Date"
        Me.lblProbOnsetDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbOnsetDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbOnsetDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbOnsetDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbOnsetDate.Location = New System.Drawing.Point(8, 91)
        Me.lblProbOnsetDate.Name = "lblProbOnsetDate"
        Me.lblProbOnsetDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbOnsetDate.Size = New System.Drawing.Size(92, 17)
        Me.lblProbOnsetDate.TabIndex = 59
        Me.lblProbOnsetDate.Text = "Onset Date"
        Me.lblProbDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblProbDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProbDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProbDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProbDescription.Location = New System.Drawing.Point(8, 67)
        Me.lblProbDescription.Name = "lblProbDescription"
        Me.lblProbDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProbDescription.Size = New System.Drawing.Size(92, 17)
        Me.lblProbDescription.TabIndex = 56
        Me.lblProbDescription.Text = "Description"
        ' Bottom controls at y 350 get only a location: lblProbNumber at x 199,
        ' cboProbNumberFilter at 314, cboProbNumber at 431 and cmdProbClearTab at 483. Their sizes
        ' keep their current values, so the gaps between them depend on those sizes.
        Me.cboProbNumberFilter.Location = New System.Drawing.Point(314, 350)
        Me.cboProbNumber.Location = New System.Drawing.Point(431, 350)
        Me.lblProbNumber.Location = New System.Drawing.Point(199, 350)
        Me.cmdProbClearTab.Location = New System.Drawing.Point(483, 350)
        ' Caption for the practices list at (22, 20), 317 x 17, in the same 8-point regular style
        ' as the other captions.
        Me.lblPractices.BackColor = System.Drawing.SystemColors.Control
        Me.lblPractices.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPractices.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPractices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPractices.Location = New System.Drawing.Point(22, 20)
        Me.lblPractices.Name = "lblPractices"
        Me.lblPractices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPractices.Size = New System.Drawing.Size(317, 17)
        Me.lblPractices.TabIndex = 333
        Me.lblPractices.Text = "Include the following practices on the report"
        ' vscrProbSearch repeats the 32767 range and single-unit page step of the other search
        ' scroll bars but starts hidden. No TabIndex is assigned to it here.
        Me.vscrProbSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.vscrProbSearch.LargeChange = 1
        Me.vscrProbSearch.Location = New System.Drawing.Point(474, 0)
        Me.vscrProbSearch.Maximum = 32767
        Me.vscrProbSearch.Name = "vscrProbSearch"
        Me.vscrProbSearch.Size = New System.Drawing.Size(17, 244)
        Me.vscrProbSearch.TabStop = True
        Me.vscrProbSearch.Visible = False
        ' Only visibility is set, so cmdMoveSQLToTextBox stays hidden after this call until
        ' something shows it.
        Me.cmdMoveSQLToTextBox.Visible = False
        ' Selected Items Only check box at (576, 352), 149 wide, so it reaches x 725. Its Checked
        ' state is not assigned here.
        Me.chkSelectedTemplatesFields.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelectedTemplatesFields.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSelectedTemplatesFields.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelectedTemplatesFields.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSelectedTemplatesFields.Location = New System.Drawing.Point(576, 352)
        Me.chkSelectedTemplatesFields.Name = "chkSelectedTemplatesFields"
        Me.chkSelectedTemplatesFields.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSelectedTemplatesFields.Size = New System.Drawing.Size(149, 18)
        Me.chkSelectedTemplatesFields.TabIndex = 27
        Me.chkSelectedTemplatesFields.Text = "Selected Items Only"
        Me.chkSelectedTemplatesFields.UseVisualStyleBackColor = False

        ' ResumeLayout with no argument also performs any pending layout at once, so Fill-docked
        ' pages and other docked or anchored children of the form take their final sizes here. It
        ' pairs with the SuspendLayout call at the start; without it, the form's layout would stay
        ' suspended after this method returns.
        Me.ResumeLayout()
    End Sub

#End Region

End Class
