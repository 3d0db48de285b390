' Declares the controls, flags and helper objects for a designer-generated part of an enterprise
' preferences form that inherits NGEPMBaseForm.
#Region "Imports"

Imports System.Web.Services

Imports GalraNo.Shared.MemClean.ymClear
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports Microsoft.VisualBasic.Compatibility.VB6

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmEnterprisePrefs
    Inherits NGEPMBaseForm

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets handler methods declared with Handles attach to these controls' events.
    ''' </summary>
    Friend WithEvents _vsEntity_8 As MITAREXTabPage
    Friend WithEvents grpVendorMatchLabels As System.Windows.Forms.GroupBox
    Friend WithEvents txtExternalSystem As System.Windows.Forms.TextBox
    Friend WithEvents txtEMPIUrl As System.Windows.Forms.TextBox

#Region "Declarations"
    Private mcTrans As MITAREXTransType

    ''' <summary>
    ''' The column count is a Short, so it holds at most 32767, while the row count is an Integer.
    ''' </summary>
    Private miNumCols As Short
    Private mlNumRows As Integer
    Private moTrans() As Object

    ''' <summary>
    ''' Each of these Boolean flags starts as False until code sets it.
    ''' </summary>
    Private mbEnterpriseChartDirty As Boolean
    Private mbEnterprisePatBalAlertsdirty As Boolean
    Private mbBatchGroupingsDirty As Boolean
    Private mbCCProcessingChkDirty As Boolean
    Private mmCCProcessingCellDirty As Boolean

    ' VU 5784
    Private str_chkWriteEPMInfoToXml As String

    ' VU 7772
#End Region

    ''' <summary>
    ''' This String field is Nothing until it is assigned.
    ''' </summary>
    Private mgEMPIUrl As String
    Private mcODBC2 As NGEPMCDB
    Private mcMisc2 As MITAREXMisc

End Class
