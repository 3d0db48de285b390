''' <summary>
''' Shows the reports in gcTopReport.Reports as a tree, with the first as the root node and each
''' later one as its child, and lets the user rename nodes in place. OK and Delete pick or remove a
''' report, set CurrentReportIndex, copy the edited names back, set Filter_Renamed and close. Cancel
''' sets Report and closes. Filter_Renamed and Report share mbFilter and mbReport, and each setter
''' forces the other flag to the opposite value. A caller sets Report before showing the form,
''' because Load picks the caption from mbReport.
''' </summary>
Friend Class frmSubReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cleared on each load and set True through Filter_Renamed by OK or Delete.
    ''' </summary>
    Private mbFilter As Boolean
    ''' <summary>
    ''' Read by Load for the caption, and kept opposite to mbFilter by both property setters.
    ''' </summary>
    Private mbReport As Boolean

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Report = True
        Close()
    End Sub

    ''' <summary>
    ''' Deletes the report at index 1 only when a child node is selected, so the root report is
    ''' never removed here. Any runtime error is logged and execution continues at the next
    ''' statement.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        On Error GoTo SearchError

        If TreeViewSubReports.SelectedNode.Parent IsNot Nothing Then
            gcTopReport.Reports.Delete(1)
            gcTopReport.Reports.CurrentReportIndex = 0
            TreeViewSubReports.Nodes.RemoveByKey(TreeViewSubReports.SelectedNode.Name)
            cmdDelete.Enabled = (gcTopReport.Reports.Count > 1)
            ' Names are copied back after the node is removed, so the first child still present
            ' supplies the second report's name.
            SetDataToGlobalReport()
            Filter_Renamed = True
            Close()
        ElseIf TreeViewSubReports.SelectedNode.Parent Is Nothing Then
            MsgBox("Can not delete Denominator Report!", MsgBoxStyle.Exclamation, "Edit Report")
        End If

        Exit Sub
SearchError:
        Err.Source = "frmSubReport.cmdDelete_Click"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo SearchError

        ' A root selection makes the first report current, and any child selection makes index 1
        ' current.
        If TreeViewSubReports.SelectedNode.Parent Is Nothing Then
            gcTopReport.Reports.CurrentReportIndex = 0
        Else
            gcTopReport.Reports.CurrentReportIndex = 1
        End If
        SetDataToGlobalReport()
        Filter_Renamed = True
        Close()

        Exit Sub
SearchError:
        Err.Source = "frmSubReport.cmdOK_Click"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub

    Private Sub frmSubReports_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus
    End Sub

    Private Sub frmSubReports_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo SearchError
        Dim i As Short

        Dim SC As ZALRONIXReport

        CenterForm(Me)

        If mbReport Then
            Me.Text = "Load Report"
        Else
            Me.Text = "Edit Report"
        End If
        ' Cleared so that closing without OK or Delete leaves Report True in FormClosed.
        mbFilter = False

        cmdDelete.Enabled = gcTopReport.Reports.Count > 1

        TreeViewSubReports.LabelEdit = True

        TreeViewSubReports.Nodes.Clear()
        TreeViewSubReports.BeginUpdate()
        ' The counter i is 0 only on the first pass, so, for example, three reports give one root
        ' node with two children, each keyed by its report name.
        For Each SC In gcTopReport.Reports
            If i = 0 Then
                TreeViewSubReports.Nodes.Add(SC.ReportName, SC.ReportName)
            Else
                TreeViewSubReports.Nodes.Item(0).Nodes.Add(SC.ReportName, SC.ReportName)
            End If
            i = i + 1
        Next SC
        SC = Nothing
        TreeViewSubReports.EndUpdate()

        Exit Sub
SearchError:
        Err.Source = "frmSubReport.Form_Load"
        WriteErrorLog(Err, "")
        Resume Next
    End Sub

    Private Sub frmSubReports_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' True after Cancel or a plain close, and False after OK or Delete, because those set
        ' Filter_Renamed.
        Report = (mbFilter = False)
    End Sub

    Private Sub TreeViewSubReports_AfterLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeViewSubReports.AfterLabelEdit
        Dim Cancel As Boolean = eventArgs.CancelEdit
        Dim s As String = eventArgs.Label()

        ' Len returns 0 for Nothing as well as for an empty string, so either label is rejected
        ' and the node keeps its old text.
        If Len(s) = 0 Then
            Cancel = True
        End If
        eventArgs.CancelEdit = Cancel

    End Sub

    ''' <summary>
    ''' Copies the root text to the first report and the first child's text to the second report,
    ''' while any later reports keep their names. The order of the collection must match the order
    ''' Load used to build the tree.
    ''' </summary>
    Private Sub SetDataToGlobalReport()
        Dim i As Short
        Dim SC As ZALRONIXReport

        For Each SC In gcTopReport.Reports
            If i = 0 Then
                SC.ReportName = TreeViewSubReports.Nodes(i).Text
            ElseIf i = 1 Then
                SC.ReportName = TreeViewSubReports.Nodes(0).Nodes(0).Text
            End If
            i = i + 1
        Next SC

    End Sub
    Private Sub TreeViewSubReports_AfterCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewSubReports.AfterCheck
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

    End Sub


    Private Sub TreeViewSubReports_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewSubReports.NodeMouseClick
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        ' Any single click starts in-place renaming, which works because Load turned on LabelEdit.
        Node.BeginEdit()

    End Sub
    ''' <summary>
    ''' Setting this also sets mbReport to the opposite value, mirroring the Report setter.
    ''' </summary>
    Public Property Filter_Renamed() As Boolean
        Get
            Filter_Renamed = mbFilter
        End Get
        Set(ByVal Value As Boolean)
            mbFilter = Value
            mbReport = Not mbFilter
        End Set
    End Property
    Public Property Report() As Boolean
        Get
            Report = mbReport
        End Get
        Set(ByVal Value As Boolean)
            mbReport = Value
            mbFilter = Not mbReport
        End Set
    End Property
End Class
