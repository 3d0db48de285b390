<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MITAREXPrintControl

    'Control overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.pnlToolbar = New System.Windows.Forms.Panel()
        Me.cmdZoomDrop = New System.Windows.Forms.Button()
        Me.cmdBegin = New System.Windows.Forms.Button()
        Me.cmdEnd = New System.Windows.Forms.Button()
        Me.cmdPrev = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.cmdZoom = New System.Windows.Forms.Button()
        Me.lblPage = New System.Windows.Forms.Label()
        Me.pnlScroll = New System.Windows.Forms.Panel()
        Me.pprev = New NGPrintPreviewControl()
        Me.pnlScrollParent = New System.Windows.Forms.Panel()
        Me.pnlScrollParentMargin = New System.Windows.Forms.Panel()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.tmrDrag = New System.Windows.Forms.Timer(Me.components)
        Me.pnlToolbar.SuspendLayout()
        Me.pnlScroll.SuspendLayout()
        Me.pnlScrollParent.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlToolbar
        '
        Me.pnlToolbar.BackColor = System.Drawing.SystemColors.Control
        Me.pnlToolbar.Controls.Add(Me.cmdZoomDrop)
        Me.pnlToolbar.Controls.Add(Me.cmdBegin)
        Me.pnlToolbar.Controls.Add(Me.cmdEnd)
        Me.pnlToolbar.Controls.Add(Me.cmdPrev)
        Me.pnlToolbar.Controls.Add(Me.cmdNext)
        Me.pnlToolbar.Controls.Add(Me.cmdZoom)
        Me.pnlToolbar.Controls.Add(Me.lblPage)
        Me.pnlToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlToolbar.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolbar.Name = "pnlToolbar"
        Me.pnlToolbar.Size = New System.Drawing.Size(643, 22)
        Me.pnlToolbar.TabIndex = 1
        '
        'cmdZoomDrop
        '
        Me.cmdZoomDrop.Location = New System.Drawing.Point(206, 1)
        Me.cmdZoomDrop.Name = "cmdZoomDrop"
        Me.cmdZoomDrop.Size = New System.Drawing.Size(18, 18)
        Me.cmdZoomDrop.TabIndex = 4
        Me.cmdZoomDrop.UseVisualStyleBackColor = True
        '
        'cmdBegin
        '
        Me.cmdBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBegin.Location = New System.Drawing.Point(13, 1)
        Me.cmdBegin.Name = "cmdBegin"
        Me.cmdBegin.Size = New System.Drawing.Size(20, 18)
        Me.cmdBegin.TabIndex = 2
        Me.cmdBegin.Text = "|<"
        Me.cmdBegin.UseVisualStyleBackColor = True
        '
        'cmdEnd
        '
        Me.cmdEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEnd.Location = New System.Drawing.Point(114, 1)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(20, 18)
        Me.cmdEnd.TabIndex = 1
        Me.cmdEnd.Text = ">|"
        Me.cmdEnd.UseVisualStyleBackColor = True
        '
        'cmdPrev
        '
        Me.cmdPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrev.Location = New System.Drawing.Point(31, 1)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(20, 18)
        Me.cmdPrev.TabIndex = 0
        Me.cmdPrev.Text = "<"
        Me.cmdPrev.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.Location = New System.Drawing.Point(96, 1)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(20, 18)
        Me.cmdNext.TabIndex = 0
        Me.cmdNext.Text = ">"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdZoom
        '
        Me.cmdZoom.Location = New System.Drawing.Point(160, 1)
        Me.cmdZoom.Name = "cmdZoom"
        Me.cmdZoom.Size = New System.Drawing.Size(47, 18)
        Me.cmdZoom.TabIndex = 0
        Me.cmdZoom.UseVisualStyleBackColor = True
        '
        'lblPage
        '
        Me.lblPage.AutoSize = True
        Me.lblPage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblPage.Location = New System.Drawing.Point(57, 4)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(24, 13)
        Me.lblPage.TabIndex = 3
        Me.lblPage.Text = "1/1"
        '
        'pnlScroll
        '
        Me.pnlScroll.AutoScroll = True
        Me.pnlScroll.Controls.Add(Me.pprev)
        Me.pnlScroll.Location = New System.Drawing.Point(0, 0)
        Me.pnlScroll.Name = "pnlScroll"
        Me.pnlScroll.Size = New System.Drawing.Size(643, 490)
        Me.pnlScroll.TabIndex = 0
        '
        'pprev
        '
        Me.pprev.AutoZoom = False
        Me.pprev.Cursor = System.Windows.Forms.Cursors.Default
        Me.pprev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pprev.Location = New System.Drawing.Point(0, 0)
        Me.pprev.Name = "pprev"
        Me.pprev.PageZoom = NGPrintPreviewControl.PageZoomConsts.peWholePage
        Me.pprev.Printing = False
        Me.pprev.Processing = False
        Me.pprev.Size = New System.Drawing.Size(643, 490)
        Me.pprev.TabIndex = 0
        Me.pprev.Zoom = 1.0R
        Me.pprev.ZoomPercentage = 1.0R
        '
        'pnlScrollParent
        '
        Me.pnlScrollParent.AutoScroll = True
        Me.pnlScrollParent.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.pnlScrollParent.Controls.Add(Me.pnlScroll)
        Me.pnlScrollParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScrollParent.Location = New System.Drawing.Point(0, 22)
        Me.pnlScrollParent.Name = "pnlScrollParent"
        Me.pnlScrollParent.Size = New System.Drawing.Size(643, 490)
        Me.pnlScrollParent.TabIndex = 0
        '
        'pnlScrollParentMargin
        '
        Me.pnlScrollParentMargin.Location = New System.Drawing.Point(0, 0)
        Me.pnlScrollParentMargin.Name = "pnlScrollParentMargin"
        Me.pnlScrollParentMargin.Size = New System.Drawing.Size(200, 100)
        Me.pnlScrollParentMargin.TabIndex = 0
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 0)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(628, 17)
        Me.HScrollBar1.TabIndex = 1
        '
        'tmrDrag
        '
        Me.tmrDrag.Interval = 300
        '
        'MITAREXPrintControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlScrollParent)
        Me.Controls.Add(Me.pnlToolbar)
        Me.DoubleBuffered = True
        Me.Name = "MITAREXPrintControl"
        Me.Size = New System.Drawing.Size(643, 512)
        Me.pnlToolbar.ResumeLayout(False)
        Me.pnlToolbar.PerformLayout()
        Me.pnlScroll.ResumeLayout(False)
        Me.pnlScrollParent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pprev As NGPrintPreviewControl
    Friend WithEvents pnlToolbar As System.Windows.Forms.Panel
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdZoom As System.Windows.Forms.Button
    Friend WithEvents pnlScroll As System.Windows.Forms.Panel
    Friend WithEvents pnlScrollParent As System.Windows.Forms.Panel
    Friend WithEvents pnlScrollParentMargin As System.Windows.Forms.Panel
    Friend WithEvents cmdBegin As System.Windows.Forms.Button
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents cmdZoomDrop As System.Windows.Forms.Button
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents tmrDrag As System.Windows.Forms.Timer

End Class
