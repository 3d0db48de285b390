' Builds and sets up the report designer form. The header and report spreadsheets sit inside a
' panel that fills the form, under a toolbar panel docked at the top, while the export spreadsheet
' and a few buttons and images are placed loose or hidden. The constructor runs the base form,
' stores the services, creates the report helper objects, builds the controls, resets the status
' display and wires a background worker. Two helpers check the filter columns for detail group-by
' names and get a formatted date-time.
Imports System.ComponentModel
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Utilities
Imports GalraNo.[Shared].Licensing.License
Imports System.Windows.Forms
Imports System.Text
Imports System.Drawing

Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm

#Region "Windows Form Designer generated code "
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRptDesigner))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdFlow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
		Me.cmdArrow = New GalraNo.Epm.Components.UI.MITAREXFpBtn()
		Me.picResize = New System.Windows.Forms.Panel()
		Me._linResize_1 = New System.Windows.Forms.Label()
		Me._linResize_0 = New System.Windows.Forms.Label()
		Me.pnlReport = New System.Windows.Forms.Panel()
		Me.sprReport = New GalraNo.Epm.Components.UI.MITAREXSpread()
		Me.sprHeader = New GalraNo.Epm.Components.UI.MITAREXSpread()
		Me.sprExport = New GalraNo.Epm.Components.UI.MITAREXSpread()
		Me.pnlSmallTool = New System.Windows.Forms.Panel()
		Me._linSeparatorShadow_0 = New System.Windows.Forms.Label()
		Me._linSeparator_0 = New System.Windows.Forms.Label()
		Me._cmdSmallTool_0 = New GalraNo.Epm.Components.UI.MITAREXToolButton()
		Me.imgIcon = New System.Windows.Forms.PictureBox()
		Me.linResize = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.linSeparator = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.linSeparatorShadow = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
		Me.picPointerLeft = New System.Windows.Forms.PictureBox()
		Me.picPointerRight = New System.Windows.Forms.PictureBox()
		CType(Me.cmdFlow, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlReport.SuspendLayout()
		CType(Me.sprReport, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprHeader, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sprExport, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlSmallTool.SuspendLayout()
		CType(Me._cmdSmallTool_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.linResize, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.linSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.linSeparatorShadow, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picPointerLeft, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picPointerRight, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdFlow
		'
		Me.cmdFlow.BorderWidth = 0
		Me.cmdFlow.CellCount = 0
		Me.cmdFlow.CellHeight = 0
		Me.cmdFlow.CellIndex = 0
		Me.cmdFlow.CellLeft = 0
		Me.cmdFlow.CellTop = 0
		Me.cmdFlow.CellWidth = 0
		Me.cmdFlow.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdFlow.Image = CType(resources.GetObject("cmdFlow.Image"), System.Drawing.Image)
		Me.cmdFlow.IsComboButton = False
		Me.cmdFlow.Location = New System.Drawing.Point(424, 360)
		Me.cmdFlow.Name = "cmdFlow"
		Me.cmdFlow.ShortcutKeyEnable = False
		Me.cmdFlow.Size = New System.Drawing.Size(81, 24)
		Me.cmdFlow.TabIndex = 9
		Me.cmdFlow.Text = "&AutoFlow"
		Me.cmdFlow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.cmdFlow.ToolTipText = ""
		Me.cmdFlow.Value = 0
		Me.cmdFlow.Visible = False
		'
		'cmdArrow
		'
		Me.cmdArrow.BorderWidth = 0
		Me.cmdArrow.CellCount = 0
		Me.cmdArrow.CellHeight = 0
		Me.cmdArrow.CellIndex = 0
		Me.cmdArrow.CellLeft = 0
		Me.cmdArrow.CellTop = 0
		Me.cmdArrow.CellWidth = 0
		Me.cmdArrow.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdArrow.Image = CType(resources.GetObject("cmdArrow.Image"), System.Drawing.Image)
		Me.cmdArrow.IsComboButton = False
		Me.cmdArrow.Location = New System.Drawing.Point(504, 360)
		Me.cmdArrow.Name = "cmdArrow"
		Me.cmdArrow.ShortcutKeyEnable = False
		Me.cmdArrow.Size = New System.Drawing.Size(15, 24)
		Me.cmdArrow.TabIndex = 8
		Me.cmdArrow.ToolTipText = ""
		Me.cmdArrow.Value = 0
		Me.cmdArrow.Visible = False
		'
		'picResize
		'
		Me.picResize.BackColor = System.Drawing.SystemColors.Control
		Me.picResize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.picResize.Cursor = System.Windows.Forms.Cursors.Default
		Me.picResize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picResize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.picResize.Location = New System.Drawing.Point(573, 41)
		Me.picResize.Name = "picResize"
		Me.picResize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picResize.Size = New System.Drawing.Size(1, 187)
		Me.picResize.TabIndex = 1
		'
		'_linResize_1
		'
		Me._linResize_1.Location = New System.Drawing.Point(0, 0)
		Me._linResize_1.Name = "_linResize_1"
		Me._linResize_1.Size = New System.Drawing.Size(100, 23)
		Me._linResize_1.TabIndex = 0
		'
		'_linResize_0
		'
		Me._linResize_0.Location = New System.Drawing.Point(0, 0)
		Me._linResize_0.Name = "_linResize_0"
		Me._linResize_0.Size = New System.Drawing.Size(100, 23)
		Me._linResize_0.TabIndex = 0
		'
		'pnlReport
		'
		Me.pnlReport.AutoSize = True
		Me.pnlReport.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.pnlReport.Controls.Add(Me.sprReport)
		Me.pnlReport.Controls.Add(Me.sprHeader)
		Me.pnlReport.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlReport.Location = New System.Drawing.Point(0, 30)
		Me.pnlReport.Name = "pnlReport"
		Me.pnlReport.Size = New System.Drawing.Size(592, 365)
		Me.pnlReport.TabIndex = 2
		'
		'sprReport
		'
		Me.sprReport.AllowMultiBlocks = True
		Me.sprReport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.sprReport.CellTag = ""
		Me.sprReport.ColHeaderIsRow0 = False
		Me.sprReport.CtlEditMode = False
		Me.sprReport.Location = New System.Drawing.Point(0, 56)
		Me.sprReport.LockForeColor = System.Drawing.Color.Empty
		Me.sprReport.MoveActiveOnFocus = True
		Me.sprReport.Name = "sprReport"
		Me.sprReport.PrintRowEnd = 0
		Me.sprReport.PrintRowStart = 0
		Me.sprReport.RowHeadersAutoText = 0
		Me.sprReport.RowHeadersShow = False
		Me.sprReport.ScrollBarTrack = 0
		Me.sprReport.SelectBlockOptions = 0
		Me.sprReport.SelectionCount = 0
		Me.sprReport.SelModeSelected = False
		Me.sprReport.Size = New System.Drawing.Size(592, 309)
		Me.sprReport.StartingColNumber = 0
		Me.sprReport.TabIndex = 0
		Me.sprReport.ToolTipText = Nothing
		Me.sprReport.UserColAction = 0
		Me.sprReport.Value = ""
		'
		'sprHeader
		'
		Me.sprHeader.AllowMultiBlocks = True
		Me.sprHeader.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.sprHeader.CellTag = ""
		Me.sprHeader.ColHeaderIsRow0 = False
		Me.sprHeader.CtlEditMode = False
		Me.sprHeader.Location = New System.Drawing.Point(0, 0)
		Me.sprHeader.LockForeColor = System.Drawing.Color.Empty
		Me.sprHeader.MoveActiveOnFocus = True
		Me.sprHeader.Name = "sprHeader"
		Me.sprHeader.PrintRowEnd = 0
		Me.sprHeader.PrintRowStart = 0
		Me.sprHeader.RowHeadersAutoText = 0
		Me.sprHeader.RowHeadersShow = False
		Me.sprHeader.ScrollBarTrack = 0
		Me.sprHeader.SelectBlockOptions = 0
		Me.sprHeader.SelectionCount = 0
		Me.sprHeader.SelModeSelected = False
		Me.sprHeader.Size = New System.Drawing.Size(592, 56)
		Me.sprHeader.StartingColNumber = 0
		Me.sprHeader.TabIndex = 3
		Me.sprHeader.ToolTipText = Nothing
		Me.sprHeader.UserColAction = 0
		Me.sprHeader.Value = ""
		'
		'sprExport
		'
		Me.sprExport.AllowMultiBlocks = True
		Me.sprExport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.sprExport.CellTag = ""
		Me.sprExport.ColHeaderIsRow0 = False
		Me.sprExport.CtlEditMode = False
		Me.sprExport.Location = New System.Drawing.Point(133, 352)
		Me.sprExport.LockForeColor = System.Drawing.Color.Empty
		Me.sprExport.MoveActiveOnFocus = True
		Me.sprExport.Name = "sprExport"
		Me.sprExport.PrintRowEnd = 0
		Me.sprExport.PrintRowStart = 0
		Me.sprExport.RowHeadersAutoText = 0
		Me.sprExport.RowHeadersShow = False
		Me.sprExport.ScrollBarTrack = 0
		Me.sprExport.SelectBlockOptions = 0
		Me.sprExport.SelectionCount = 0
		Me.sprExport.SelModeSelected = False
		Me.sprExport.Size = New System.Drawing.Size(173, 37)
		Me.sprExport.StartingColNumber = 0
		Me.sprExport.TabIndex = 4
		Me.sprExport.ToolTipText = Nothing
		Me.sprExport.UserColAction = 0
		Me.sprExport.Value = ""
		'
		'pnlSmallTool
		'
		Me.pnlSmallTool.Controls.Add(Me._linSeparatorShadow_0)
		Me.pnlSmallTool.Controls.Add(Me._linSeparator_0)
		Me.pnlSmallTool.Controls.Add(Me._cmdSmallTool_0)
		Me.pnlSmallTool.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlSmallTool.Location = New System.Drawing.Point(0, 0)
		Me.pnlSmallTool.Name = "pnlSmallTool"
		Me.pnlSmallTool.Size = New System.Drawing.Size(592, 30)
		Me.pnlSmallTool.TabIndex = 5
		'
		'_linSeparatorShadow_0
		'
		Me._linSeparatorShadow_0.BackColor = System.Drawing.SystemColors.WindowText
		Me.linSeparatorShadow.SetIndex(Me._linSeparatorShadow_0, CType(0, Short))
		Me._linSeparatorShadow_0.Location = New System.Drawing.Point(76, 4)
		Me._linSeparatorShadow_0.Name = "_linSeparatorShadow_0"
		Me._linSeparatorShadow_0.Size = New System.Drawing.Size(1, 22)
		Me._linSeparatorShadow_0.TabIndex = 0
		Me._linSeparatorShadow_0.Visible = False
		'
		'_linSeparator_0
		'
		Me._linSeparator_0.BackColor = System.Drawing.SystemColors.ControlText
		Me.linSeparator.SetIndex(Me._linSeparator_0, CType(0, Short))
		Me._linSeparator_0.Location = New System.Drawing.Point(33, 2)
		Me._linSeparator_0.Name = "_linSeparator_0"
		Me._linSeparator_0.Size = New System.Drawing.Size(1, 25)
		Me._linSeparator_0.TabIndex = 1
		Me._linSeparator_0.Visible = False
		'
		'_cmdSmallTool_0
		'
		Me._cmdSmallTool_0.BackColor = System.Drawing.Color.Transparent
		Me._cmdSmallTool_0.ButtonStyle = CType(0, GalraNo.Epm.Components.UI.ButtonStyleConstants)
		Me._cmdSmallTool_0.ButtonType = GalraNo.Epm.Components.UI.MITAREXToolButton.ButtonTypes.ButtonNormal
		Me._cmdSmallTool_0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me._cmdSmallTool_0.Font3D = CType(0, GalraNo.Epm.Components.UI.Font3DConstants)
		Me._cmdSmallTool_0.GroupAllowAllUp = False
		Me._cmdSmallTool_0.GroupNumber = 0
		Me._cmdSmallTool_0.Image = CType(resources.GetObject("_cmdSmallTool_0.Image"), System.Drawing.Image)
		Me._cmdSmallTool_0.Index = 0
		Me._cmdSmallTool_0.Location = New System.Drawing.Point(4, 2)
		Me._cmdSmallTool_0.MousePress = False
		Me._cmdSmallTool_0.Name = "_cmdSmallTool_0"
		Me._cmdSmallTool_0.Picture = CType(resources.GetObject("_cmdSmallTool_0.Picture"), System.Drawing.Image)
		Me._cmdSmallTool_0.PictureAlignment = CType(4, GalraNo.Epm.Components.UI.ControlAlignments)
		Me._cmdSmallTool_0.PictureDisabled = Nothing
		Me._cmdSmallTool_0.Size = New System.Drawing.Size(24, 24)
		Me._cmdSmallTool_0.TabIndex = 6
		Me._cmdSmallTool_0.TagVariant = Nothing
		Me._cmdSmallTool_0.UseVisualStyleBackColor = False
		Me._cmdSmallTool_0.Value = False
		'
		'imgIcon
		'
		Me.imgIcon.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgIcon.Location = New System.Drawing.Point(528, 352)
		Me.imgIcon.Name = "imgIcon"
		Me.imgIcon.Size = New System.Drawing.Size(35, 35)
		Me.imgIcon.TabIndex = 10
		Me.imgIcon.TabStop = False
		Me.imgIcon.Visible = False
		'
		'picPointerLeft
		'
		Me.picPointerLeft.Image = CType(resources.GetObject("picPointerLeft.Image"), System.Drawing.Image)
		Me.picPointerLeft.Location = New System.Drawing.Point(442, 236)
		Me.picPointerLeft.Name = "picPointerLeft"
		Me.picPointerLeft.Size = New System.Drawing.Size(7, 5)
		Me.picPointerLeft.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picPointerLeft.TabIndex = 4
		Me.picPointerLeft.TabStop = False
		'
		'picPointerRight
		'
		Me.picPointerRight.Image = CType(resources.GetObject("picPointerRight.Image"), System.Drawing.Image)
		Me.picPointerRight.Location = New System.Drawing.Point(293, 180)
		Me.picPointerRight.Name = "picPointerRight"
		Me.picPointerRight.Size = New System.Drawing.Size(7, 5)
		Me.picPointerRight.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picPointerRight.TabIndex = 5
		Me.picPointerRight.TabStop = False
		'
		'frmRptDesigner
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(592, 395)
		Me.Controls.Add(Me.picPointerRight)
		Me.Controls.Add(Me.picPointerLeft)
		Me.Controls.Add(Me.cmdFlow)
		Me.Controls.Add(Me.cmdArrow)
		Me.Controls.Add(Me.pnlReport)
		Me.Controls.Add(Me.sprExport)
		Me.Controls.Add(Me.pnlSmallTool)
		Me.Controls.Add(Me.imgIcon)
		Me.Controls.Add(Me.picResize)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Location = New System.Drawing.Point(256, 235)
		Me.MaximizeBox = False
		Me.Name = "frmRptDesigner"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Report Designer"
		CType(Me.cmdFlow, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmdArrow, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlReport.ResumeLayout(False)
		CType(Me.sprReport, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprHeader, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sprExport, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlSmallTool.ResumeLayout(False)
		CType(Me._cmdSmallTool_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.imgIcon, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.linResize, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.linSeparator, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.linSeparatorShadow, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picPointerLeft, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picPointerRight, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region

#Region " Form Level Objects/Variable Declarations "

    ' ************************************************************************************************
    ' * Form level object/variable declarations
    ' ************************************************************************************************

    ' Spread objects.
    Private WithEvents moCells As MITAREXExcelCells


	' Instance of the report types transactions object.

	' Lets store the report information here. This is received through a property so we do not
	' need to reload the report information each time it is needed.


	' Run audit report starts as false

	' Arrays for snapshot

	' Report variables

	' Large report bypass vars

#End Region

#Region " Constructor "

	' ************************************************************************************************
	' * Constructor
	' ************************************************************************************************

	Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, Optional ByVal oODBCRS As NGEPMCDB = Nothing, Optional ByVal oPlaybook As MITAREXPlayBook = Nothing, Optional ByVal oEventSettings As MITAREXEventSettings = Nothing, Optional ByVal oSecurity As MITAREXSecurity = Nothing)
		' The base form gets the same six services followed by two Nothing arguments.
		MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, Nothing, Nothing)

		' The form starts hidden and placed at x = -9999, well off any screen.
		Me.Visible = False
		Me.Left = -9999

		' The services are also copied into the gc globals, which MMGetDateTime reads later.
		gcMisc = oMisc
		gcODBC = oODBC
		gcPlayBook = oPlaybook
		gcEventsSettings = oEventSettings
		gcSecurity = oSecurity

		' The report helper objects are created before InitializeComponent, so they exist before
		' any control is built.
		mcReportMisc = New MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)
		mcHeader = New MITAREXReportHeader()
		mcFooter = New MITAREXReportFooter()
		mcReportFunctions = New MITAREXReportFunctions()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' The designer loads images into both pointer pictures, but they start hidden.
		picPointerLeft.Visible = False
		picPointerRight.Visible = False

		' This is a VB6-style control array; here only _cmdSmallTool_0 is registered, at index 0.
		cmdSmallTool = New MITAREXToolButtonArray()
		cmdSmallTool.SetIndex(_cmdSmallTool_0, 0)

		' FontChangeBold returns a bold font, which replaces the header spreadsheet's font.
		sprHeader.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(sprHeader.Font, True)

		' The status is reset to idle (not reporting, menu enabled, progress hidden at 0, no
		' message) and sent for this form.
		moStatusInfo = New MITAREXStatusInfo()
		moStatusInfo.IsReporting = False
		moStatusInfo.AppendTitle = String.Empty
		moStatusInfo.MenuEnabled = True
		moStatusInfo.ProgressPanelVisible = False
		moStatusInfo.ProgressPercentage = 0
		moStatusInfo.StatusMsgNumber = 0
		moStatusInfo.StatusMsgMessage = String.Empty
		mcMisc.SendStatusInfo(Me, moStatusInfo)

		' The worker accepts progress reports and cancellation; its DoWork and RunWorkerCompleted
		' handlers are attached here.
		bgWorker = New BackgroundWorker()
		bgWorker.WorkerReportsProgress = True
		bgWorker.WorkerSupportsCancellation = True
		AddHandler bgWorker.DoWork, AddressOf bgWorker_DoWork
		AddHandler bgWorker.RunWorkerCompleted, AddressOf bgworker_RunWorkerCompleted

	End Sub
#End Region

#Region " Properties "

	' ************************************************************************************************
	' * Properties
	' ************************************************************************************************

	' Form level variable to determine if this is a snapshot

	' Use to mark snapshot


	Public Property ReportSnapshot() As Global.GalraNo.[Shared].ReportSnapshot.NGSnapshot
		Get
			Return moReportSnapshot
		End Get
		Set(ByVal Value As Global.GalraNo.[Shared].ReportSnapshot.NGSnapshot)
			moReportSnapshot = Value
		End Set
	End Property

	''' <summary>
	''' This flag is stored apart from ReportSnapshot, and neither setter changes the other.
	''' </summary>
	Public Property IsReportSnapshot() As Boolean
		Get
			Return mbIsReportSnapshot
		End Get
		Set(ByVal Value As Boolean)
			mbIsReportSnapshot = Value
		End Set
	End Property
#End Region

#Region " Dispose "

	' ************************************************************************************************
	' * Form and internal object disposers
	' ************************************************************************************************

    ''' <summary>
    ''' Destroys the Report Designers toolbar on the form.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DestroyToolbar()

        ' Only the toolbar panel's background image is released here; the panel and its controls
        ' remain.
        pnlSmallTool.BackgroundImage = Nothing

        Dim lbl As Label = Nothing

        Dim btn As Button = Nothing
    End Sub
#End Region

#Region " Report Methods "

	' ************************************************************************************************
	' * Report-related methods
	' ************************************************************************************************

	' This sub will collapse all management reporting detail queries
	Private Function CollapseDetailQueries() As Boolean

		' The result is True as soon as a filter column has a non-blank ColumnDetailGroupByName.
		' The loop starts at index 1, so index 0 is never checked. For example, if columns 1 and 2
		' are blank and column 3 holds "Dept", it returns True at 3. If UBound is 0, the loop
		' never runs and the result is False.
		Dim bRet As Boolean = False
		Dim lCounter As Short

		For lCounter = 1 To UBound(macFilterColumns)
			If Len(Trim(macFilterColumns(lCounter).ColumnDetailGroupByName)) > 0 Then
				bRet = True
				Exit For
			End If
		Next lCounter

		Return bRet

	End Function
    ''' <summary>
    ''' Stores the current date-time in msDateTime, formatted with COMPLETETIME and True.
    ''' </summary>
    Private Sub MMGetDateTime()

        ' Outside the report server the value comes from the database with "FULL"; otherwise it
        ' comes from MMReportServerDate. The same formatting follows in both cases.
        If Not gcMisc.IsReportServer Then

            ' Get the date from the sql server database.
            msDateTime = gcODBC.DBGetDateTime("FULL")

            ' Format the date-time value returned for Arabic style months (BR # 30295)
            msDateTime = gcODBC.DBFormat((msDateTime), COMPLETETIME, True)

        Else

            msDateTime = MMReportServerDate()

            ' Format the date-time value returned for Arabic style months (BR # 30295)
            msDateTime = gcODBC.DBFormat(msDateTime, COMPLETETIME, True)

        End If

    End Sub

#End Region

	''' <summary>
	''' Created and wired in the constructor; it stays Nothing until then.
	''' </summary>
	Friend WithEvents bgWorker As BackgroundWorker = Nothing
	''' <summary>
	''' colPos and rowPos start empty and searchCount starts at zero.
	''' </summary>
	Dim colPos As New List(Of Integer)
	Dim rowPos As New List(Of Integer)
	Dim searchCount As Integer = 0
	Private IsCancelled As Boolean = False
	Private IsClosed As Boolean = False
	Private IsStopped As Boolean = False
	Private cellIndex As Integer = 0
	Private IsFindFormOpened As Boolean = False
	Private RowNo As Integer = 0
	Private ColNo As Integer = 0
	Private masPersonIDs As New List(Of String)

#Region " Spread Control "


	''' <summary>
	''' The table is named "ReportAverage" and starts with no columns or rows. currentDataRow starts
	''' True and currentRow starts at 0.
	''' </summary>
	Dim dtReportAverage As New DataTable("ReportAverage")
	Dim currentDataRow As Boolean = True
	Dim currentRow As Integer = 0

	'ADD GroupName and ColumnName to Percentage column definition

#End Region

End Class
