' Sets up the user-defined field area of the account management person form from enterprise
' preferences. SetupUserDefinedTab reads fourteen label preferences through gcODBC. For each
' preference that is set, it shows a label and a search text box; for each one that is not set, it
' hides that slot's label, text box and button. Whether a shown slot is editable depends on
' gcSecurity: the update check for AccountManagement applies when the text box already holds a
' value, and the add check applies when it is empty. The Boolean result tells the caller whether
' any user-defined label is configured; when none is, the method returns False without touching
' any control.
#Region "Imports"

Imports C1.Win.C1FlexGrid
Imports GalraNo.Shared.Consent
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Shared.InclusionExclusionList
Imports GalraNo.Shared.Insurance
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.MPI.ProviderLookup
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Data
Imports GalraNo.Core.CommonTypes
Imports GalraNo.Core.ExportService
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI

#End Region

Partial Friend Class frmAMPerson
	Inherits NGEPMBaseForm

#Region "Private Functions"

    ''' <summary>
    ''' Returns True after arranging all fourteen slots when at least one label preference is set,
    ''' and returns False otherwise. Slot N pairs preference ApDictUsrNLbl with txtSearchUD(N-1) and
    ''' cmdUD(N-1). For slots 1 to 10 the label is lblUD(N-1), but for slots 11 to 14 it is
    ''' lblUD(N+14). For example, ApDictUsr12Lbl drives lblUD(26), txtSearchUD(11) and cmdUD(11).
    ''' </summary>
    Private Function SetupUserDefinedTab() As Boolean

        ' Or, unlike OrElse, evaluates every operand, so all fourteen preferences are fetched
        ' before any control changes. Each configured preference is fetched again below for its
        ' own test and once more for its caption. Because of this gate, a form with no labels
        ' configured keeps its current control state instead of having every slot hidden.
        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr1Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr2Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr3Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr4Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr5Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr6Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr7Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr8Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr9Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr10Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr11Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr12Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr13Lbl) <> Nothing Or _
           gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr14Lbl) <> Nothing Then


            ' Slot 1. A configured preference becomes the label caption and makes the label and
            ' text box visible. The button's Visible property is not assigned in this branch, so
            ' it keeps whatever visibility it already had.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr1Lbl) <> Nothing Then
                Me.lblUD(0).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr1Lbl))
                Me.lblUD(0).Visible = True
                Me.txtSearchUD(0).Visible = True
                Me.txtSearchUD(0).Enabled = False
                ' Text is a String, so comparing it with Nothing is true only for non-empty text.
                ' A slot that already holds a value is therefore governed by update permission,
                ' and an empty slot by add permission.
                If Me.txtSearchUD(0).Text <> Nothing Then
                    ' Text box and button each take the result of the same update check, so a user
                    ' without update rights cannot edit the existing value or use the slot's
                    ' button.
                    Me.txtSearchUD(0).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(0).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    ' Empty slot: enabling follows add access. For example, a user with add rights
                    ' but no update rights can fill a blank field but not change one that is
                    ' already filled.
                    Me.txtSearchUD(0).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(0).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                ' An unset preference hides all three controls of the slot, so the slot takes no
                ' input even if its text box already contains text.
                Me.lblUD(0).Visible = False
                Me.txtSearchUD(0).Visible = False
                Me.cmdUD(0).Visible = False
            End If

            ' Slot 2 follows slot 1's rules, using index 1 for its label, text box and button.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr2Lbl) <> Nothing Then
                Me.lblUD(1).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr2Lbl))
                Me.lblUD(1).Visible = True
                Me.txtSearchUD(1).Visible = True
                Me.txtSearchUD(1).Enabled = False
                ' The permission check reads the text box as it stands when this method runs, so
                ' values loaded after the call do not change which check applied.
                If Me.txtSearchUD(1).Text <> Nothing Then
                    Me.txtSearchUD(1).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(1).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(1).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(1).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                ' Hiding leaves the text box's contents in place; only visibility changes.
                Me.lblUD(1).Visible = False
                Me.txtSearchUD(1).Visible = False
                Me.cmdUD(1).Visible = False
            End If

            ' Slot 3, index 2 for all three controls, with the same show, hide and permission
            ' rules.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr3Lbl) <> Nothing Then
                Me.lblUD(2).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr3Lbl))
                Me.lblUD(2).Visible = True
                Me.txtSearchUD(2).Visible = True
                Me.txtSearchUD(2).Enabled = False
                If Me.txtSearchUD(2).Text <> Nothing Then
                    Me.txtSearchUD(2).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(2).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(2).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(2).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                Me.lblUD(2).Visible = False
                Me.txtSearchUD(2).Visible = False
                Me.cmdUD(2).Visible = False
            End If

            ' Slot 4, index 3 throughout.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr4Lbl) <> Nothing Then
                Me.lblUD(3).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr4Lbl))
                Me.lblUD(3).Visible = True
                Me.txtSearchUD(3).Visible = True
                Me.txtSearchUD(3).Enabled = False
                If Me.txtSearchUD(3).Text <> Nothing Then
                    Me.txtSearchUD(3).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(3).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(3).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(3).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                Me.lblUD(3).Visible = False
                Me.txtSearchUD(3).Visible = False
                Me.cmdUD(3).Visible = False
            End If

            ' Slot 5, index 4 throughout.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr5Lbl) <> Nothing Then
                Me.lblUD(4).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr5Lbl))
                Me.lblUD(4).Visible = True
                Me.txtSearchUD(4).Visible = True
                Me.txtSearchUD(4).Enabled = False
                If Me.txtSearchUD(4).Text <> Nothing Then
                    Me.txtSearchUD(4).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(4).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(4).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(4).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                Me.lblUD(4).Visible = False
                Me.txtSearchUD(4).Visible = False
                Me.cmdUD(4).Visible = False
            End If

            ' Slot 6, index 5 throughout.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr6Lbl) <> Nothing Then
                Me.lblUD(5).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr6Lbl))
                Me.lblUD(5).Visible = True
                Me.txtSearchUD(5).Visible = True
                Me.txtSearchUD(5).Enabled = False
                If Me.txtSearchUD(5).Text <> Nothing Then
                    Me.txtSearchUD(5).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(5).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(5).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(5).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                Me.lblUD(5).Visible = False
                Me.txtSearchUD(5).Visible = False
                Me.cmdUD(5).Visible = False
            End If

            ' Slot 7, index 6 throughout.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr7Lbl) <> Nothing Then
                Me.lblUD(6).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr7Lbl))
                Me.lblUD(6).Visible = True
                Me.txtSearchUD(6).Visible = True
                Me.txtSearchUD(6).Enabled = False
                If Me.txtSearchUD(6).Text <> Nothing Then
                    Me.txtSearchUD(6).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(6).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(6).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(6).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                Me.lblUD(6).Visible = False
                Me.txtSearchUD(6).Visible = False
                Me.cmdUD(6).Visible = False
            End If

            ' Slot 8, index 7 throughout.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr8Lbl) <> Nothing Then
                Me.lblUD(7).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr8Lbl))
                Me.lblUD(7).Visible = True
                Me.txtSearchUD(7).Visible = True
                Me.txtSearchUD(7).Enabled = False
                If Me.txtSearchUD(7).Text <> Nothing Then
                    Me.txtSearchUD(7).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(7).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(7).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(7).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                Me.lblUD(7).Visible = False
                Me.txtSearchUD(7).Visible = False
                Me.cmdUD(7).Visible = False
            End If

            ' Slot 9, index 8 throughout.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr9Lbl) <> Nothing Then
                Me.lblUD(8).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr9Lbl))
                Me.lblUD(8).Visible = True
                Me.txtSearchUD(8).Visible = True
                Me.txtSearchUD(8).Enabled = False
                If Me.txtSearchUD(8).Text <> Nothing Then
                    Me.txtSearchUD(8).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(8).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(8).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(8).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                Me.lblUD(8).Visible = False
                Me.txtSearchUD(8).Visible = False
                Me.cmdUD(8).Visible = False
            End If

            ' Slot 10 is the last slot whose label index equals its text box and button index (9).
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr10Lbl) <> Nothing Then
                Me.lblUD(9).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr10Lbl))
                Me.lblUD(9).Visible = True
                Me.txtSearchUD(9).Visible = True
                Me.txtSearchUD(9).Enabled = False
                If Me.txtSearchUD(9).Text <> Nothing Then
                    Me.txtSearchUD(9).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(9).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(9).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(9).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                Me.lblUD(9).Visible = False
                Me.txtSearchUD(9).Visible = False
                Me.cmdUD(9).Visible = False
            End If

            ' From slot 11 onward, the label index runs 15 ahead of the control index.
            ' ApDictUsr11Lbl sets lblUD(25) but txtSearchUD(10) and cmdUD(10), so any new slot
            ' must keep this offset.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr11Lbl) <> Nothing Then
                ' Caption goes to lblUD(25), not lblUD(10); the show and hide steps below use the
                ' same label index so the pair stays consistent.
                Me.lblUD(25).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr11Lbl))
                Me.lblUD(25).Visible = True
                Me.txtSearchUD(10).Visible = True
                Me.txtSearchUD(10).Enabled = False
                ' Permission rules for the text box and button are unchanged from the earlier
                ' slots; only the label index differs.
                If Me.txtSearchUD(10).Text <> Nothing Then
                    Me.txtSearchUD(10).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(10).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(10).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(10).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                ' Hiding must use the same shifted label index as the caption above, or a stale
                ' caption would stay visible.
                Me.lblUD(25).Visible = False
                Me.txtSearchUD(10).Visible = False
                Me.cmdUD(10).Visible = False
            End If

            ' Slot 12: lblUD(26) with txtSearchUD(11) and cmdUD(11), following the offset of 15.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr12Lbl) <> Nothing Then
                Me.lblUD(26).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr12Lbl))
                Me.lblUD(26).Visible = True
                Me.txtSearchUD(11).Visible = True
                Me.txtSearchUD(11).Enabled = False
                ' Non-empty text selects the update check; empty text selects the add check.
                If Me.txtSearchUD(11).Text <> Nothing Then
                    Me.txtSearchUD(11).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(11).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(11).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(11).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                ' Hides lblUD(26), matching the label this slot shows when configured.
                Me.lblUD(26).Visible = False
                Me.txtSearchUD(11).Visible = False
                Me.cmdUD(11).Visible = False
            End If

            ' Slot 13: lblUD(27) with txtSearchUD(12) and cmdUD(12).
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr13Lbl) <> Nothing Then
                Me.lblUD(27).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr13Lbl))
                Me.lblUD(27).Visible = True
                Me.txtSearchUD(12).Visible = True
                Me.txtSearchUD(12).Enabled = False
                ' Same rule as the other slots: existing content needs update access, a blank
                ' field needs add access.
                If Me.txtSearchUD(12).Text <> Nothing Then
                    Me.txtSearchUD(12).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(12).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(12).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(12).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                ' Hides lblUD(27), matching the label this slot shows when configured.
                Me.lblUD(27).Visible = False
                Me.txtSearchUD(12).Visible = False
                Me.cmdUD(12).Visible = False
            End If

            ' Slot 14, the last one: lblUD(28) with txtSearchUD(13) and cmdUD(13).
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr14Lbl) <> Nothing Then
                Me.lblUD(28).Text = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ApDictUsr14Lbl))
                Me.lblUD(28).Visible = True
                Me.txtSearchUD(13).Visible = True
                Me.txtSearchUD(13).Enabled = False
                ' The same permission split by existing content applies to this final slot.
                If Me.txtSearchUD(13).Text <> Nothing Then
                    Me.txtSearchUD(13).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(13).Enabled = gcSecurity.CheckModuleUpdateAccess(PermPosModule.AccountManagement)
                Else
                    Me.txtSearchUD(13).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                    Me.cmdUD(13).Enabled = gcSecurity.CheckModuleAddAccess(PermPosModule.AccountManagement)
                End If
            Else
                ' Hides lblUD(28), matching the label this slot shows when configured.
                Me.lblUD(28).Visible = False
                Me.txtSearchUD(13).Visible = False
                Me.cmdUD(13).Visible = False
            End If

            ' Reached only through the gate above, after every one of the fourteen slots has been
            ' either shown or hidden.
            Return True
        Else
            ' No label preference is set, and no control on the form has been changed by this
            ' call.
            Return False
        End If

    End Function

#End Region

End Class
