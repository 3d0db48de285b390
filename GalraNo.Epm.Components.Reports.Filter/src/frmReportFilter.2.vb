Imports System.Windows.Forms
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

    'Added - WW-1849 - To determine if it is report snapshot screen while selecting the control in filter screen.
    'If we check [In_Reports] table then we always get either report screen or snapshot screen.
    Public mbIsReportSnapshot As Boolean = False
    ''' <summary>
    ''' New takes no arguments, so any True value for these public flags has to be set by the caller
    ''' after construction and before the form relies on them.
    ''' </summary>
    Public mbRunFromReportServer As Boolean = False
    'Added - WW-1614 - To Save the report if they don't save after adding new fields.
    Public mbSaveReport As Boolean = False

    'Added 3/31/2014
    'TFS 31571
    Private prefLocDisplayMsg As Boolean = False

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger step over this constructor and the Dispose override.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' The base constructor runs first so InitializeComponent works on a fully set up
        ' NGEPMBaseForm.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' components stays Nothing when the designer adds no components, so it is checked first.
        ' This cleanup only runs when Disposing is True, not on the finalizer path.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form has to be disposed on every path, including when components is Nothing.
        MyBase.Dispose(Disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these fields. Assigning a different control to one
    ''' of them moves its handlers to that control, and setting it to Nothing detaches them.
    ''' </summary>
    Public WithEvents cmdSave As System.Windows.Forms.Button 'UT-00662 2017/03/07

End Class
