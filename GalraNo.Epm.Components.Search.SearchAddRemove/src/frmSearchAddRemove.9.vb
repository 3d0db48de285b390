' Four race-order button handlers, each passing MoveRaceOrder a direction (True to promote, False
' to demote) and a second Boolean, then setting mbDirty.
Imports GalraNo.Epm.Components.Epm.Enumerations
Imports GalraNo.Epm.Components.ListBox.Constants
Imports GalraNo.Epm.Components.ListBox.Enumerations
Imports GalraNo.Epm.Components.Playbook.GlobalConstants
Imports GalraNo.Epm.Base.Constants
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI.Spread

Partial Friend Class frmSearchAddRemove
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private Sub cmdPromoteRace1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPromoteRace1.Click
        ' Index is never assigned, so it is 0 and Index = 0 passes True as the second argument.
        Dim Index As Short
        MoveRaceOrder(True, Index = 0)
        ' mbDirty is set once MoveRaceOrder returns, whatever it moved; an exception there leaves
        ' it unchanged.
        mbDirty = True
    End Sub

    Private Sub cmdPromoteRace0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPromoteRace0.Click
        Dim Index As Short
        ' Index stays 0, so Index = 1 passes False.
        MoveRaceOrder(True, Index = 1)
        mbDirty = True
    End Sub

    Private Sub cmdDemoteRace0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemoteRace0.Click
        Dim Index As Short
        MoveRaceOrder(False, Index = 1)
        mbDirty = True
    End Sub

    Private Sub cmdDemoteRace1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemoteRace1.Click
        Dim Index As Short
        MoveRaceOrder(False, Index = 0)
        mbDirty = True
    End Sub

End Class
