' Saves the user preference form and lets the user reorder the custom charts list and the left and
' right advisor table lists. The promote and demote handlers only rearrange list items and set
' mbCustomChartsDirty or mbAdvisorDirty. cmdOK_Click then reads those flags, with mbDirty and the
' per-tab flags, to decide which parts to write. The main record is written first through SQL
' insert or update, then the advisor layout, custom charts, printer and auto-flow settings.
' Finally the preference cache is reset, Playbook messages are posted and the form closes.
Option Explicit On
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports Galrano.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Scheduling.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.EMR.PatientInfoControl
Imports GalraNo.Controls
Imports GalraNo.Epm.Components.SignificantEvents
Imports Galrano.Shared.MedNecAPI
Imports GalraNo.Epm.Components.EventSettings
Imports System.Runtime.InteropServices
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Shared.PersonLookup
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.Printer
Imports System.Web.Services.Description
Imports GalraNo.Shared.MemClean
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.Tasks.Action
Imports System.ComponentModel.Design
Imports GalraNo.Shared.Letters
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.EMR.Data

Partial Friend Class frmUserPrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    '********************
    '********************

    ' ----------------------------------------------------------------------
    '    Declarations
    ' ----------------------------------------------------------------------

    '*------------------------------------------*
    '* Module Variables
    '*------------------------------------------*

    '*------------------------------------------*
    '* Form Events
    '*------------------------------------------*

    ' ----------------------------------------------------------------------
    '    cmdOK_Click
    '
    '    This event is used to save the user preferences from all the
    ' ----------------------------------------------------------------------
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim clsPrinterPrefs As Epm.Components.Printer.PrinterPreference
        Dim objPlaybook As Epm.Components.Playbook.MITAREXPlayBook
        Dim lPBCallType As Epm.Components.Playbook.QBCalls, vPBCallBack As Object

        ' When no dirty flag is set and the form is not in default-preference mode, OK acts
        ' exactly like Cancel and nothing is written.
        If Not mbDirty And Not mbAdvisorDirty And Not mbCustomChartsDirty And Not mbDefaultUserPrefMode Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub
        End If
        ' Each exit path after this point that returns early restores the default cursor itself.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        If mbDefaultUserPrefMode Then 'to fix defect 99715
            ' Only in default-preference mode must the preference name pass validation. On failure
            ' nothing is saved and the form stays open.
            If ValidateData(True) Then
                ' mbNewRecord picks an insert for a record that does not exist yet and an update
                ' otherwise.
                If mbNewRecord Then

                    SQL(mmInsertData)

                Else
                    SQL(mmUpdateData)
                End If
            Else
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        Else
            ' Outside default-preference mode the main record is written without calling
            ' ValidateData.
            If mbNewRecord Then

                SQL(mmInsertData)

            Else
                SQL(mmUpdateData)
            End If
        End If
        ' The advisor table order is saved only after the main record, and its flag is cleared
        ' once saved.
        If mbAdvisorDirty Then
            SQL(mmSaveAdvisorTableDisplay)
            mbAdvisorDirty = False
        End If
        ' Writes the custom chart order built by the promote and demote handlers.
        If mbCustomChartsDirty Then
            SQL(mmSaveCustomCharts)
        End If
        ' Each printer preference held in the temporary list is saved on its own. When the list is
        ' Nothing, the printing tab writes nothing.
        If mabTabDirty(mmTabPrinting) Then
            If modPreferences.tmpPrinterPrefsList IsNot Nothing Then
                For Each clsPrinterPrefs In modPreferences.tmpPrinterPrefsList
                    Epm.Components.Printer.PrinterPreferences.SavePrintingPreferences(clsPrinterPrefs)
                Next
            End If
        End If
        ' Auto-flow settings are written only when their tab was changed.
        If mabTabDirty(mmTabAutoFlow) Then
            MMSaveAutoFlowInfo()
        End If
        ' mbDirty is cleared only after every write has been issued. The preference cache is then
        ' reset so the saved values are not shadowed by cached ones.
        mbDirty = False
        'CHECK CACHE
        modPass.gcOdbc.ResetCache(Epm.Components.App.PrefCacheID.gePreferences)
        ' The toolbar recalculation message is posted only when mbToolbarPrefs is set.
        If mbToolbarPrefs Then 'To let QuickBar know to re-question for the User Preference Name
            objPlaybook = modPreferences.gcPlaybook
            lPBCallType = Epm.Components.Playbook.QBCalls.cmPBCallGalraNo_Message_Recalc_Toolbar
            vPBCallBack = Nothing
            objPlaybook.MMPostMessage(lPBCallType, vPBCallBack)
        End If
        'to fix defect 74455: refresh all MDI when the pref is updated
        lPBCallType = Epm.Components.Playbook.QBCalls.cmPBCallGalraNo_Message_Refresh_Preferences
        ' Unlike the toolbar message, the refresh message is posted on every save that reaches
        ' this point, with no callback object.
        vPBCallBack = Nothing
        modPreferences.gcPlaybook.MMPostMessage(lPBCallType, vPBCallBack)
        ' The form closes before the cursor is restored, so the wait cursor covers the whole save.
        Me.Close()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns the result of gcMisc.ValidateForm only in default-preference mode. Otherwise the
    ''' function keeps its default value of False. bFlag is passed through unchanged to
    ''' ValidateForm.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        ' These arrays hold two elements each (indexes 0 and 1), but only index 1 is filled. The
        ' name text box and its label are paired by matching index.
        Dim aCtls(1) As Object
        Dim aLabels(1) As Object

        If mbDefaultUserPrefMode Then
            aCtls(1) = txtUserPrefName
            aLabels(1) = lblUserPrefName
            ValidateData = gcMisc.ValidateForm(aCtls, aLabels, bFlag)
        End If

        ' Clears the control and label references once validation has finished.
        System.Array.Clear(aCtls, 0, aCtls.Length)
        System.Array.Clear(aLabels, 0, aLabels.Length)
    End Function

    Private Sub cmdCustomChartDemote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCustomChartDemote.ClickEvent
        ' The Demote buttons form a control array. Index 0 moves the item one step down, and index
        ' 1 moves it to the bottom.
        Dim nIndex As Short = cmdCustomChartDemote.GetIndex(eventSender) 'to fix run-time error std 20
        Dim iSelIndex As Short
        iSelIndex = CShort(mclstCustomCharts.ListIndex)
        ' A ListIndex of -1 means nothing is selected, and the click is ignored without a message.
        If iSelIndex >= 0 Then

            ' The last item cannot move down. This check covers both buttons, so "to bottom" on
            ' the last item also shows the message.
            If iSelIndex = mclstCustomCharts.ListCount - 1 Then ' Fix for 61576. It was incorrect.
                gcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
            Else
                With mclstCustomCharts
                    'When "Demote" is clicked
                    If nIndex = 0 Then
                        ' The item below is moved into the selected slot, so the selected item
                        ' ends one lower. For example, with item 2 selected, item 3 moves to 2 and
                        ' the selection becomes 3.
                        .MoveItem(iSelIndex + 1, iSelIndex)
                        .ListIndex = CInt(iSelIndex + 1)
                        .Selected(iSelIndex + 1) = True
                    ElseIf nIndex = 1 Then
                        ' Moves the selected item to the last position, and the selection follows
                        ' it to ListCount - 1.
                        .MoveItem(iSelIndex, CInt(.ListCount - 1))
                        .MoveItem(.ListCount - 1, .ListCount - 1)
                        .ListIndex = .ListCount - 1
                        .Selected(.ListCount - 1) = True
                    End If
                End With
                ' Marks the chart order for saving by cmdOK_Click.
                mbCustomChartsDirty = True
            End If
        End If
    End Sub

    Private Sub cmdCustomChartPromote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCustomChartPromote.ClickEvent
        ' Promote index 0 moves the item one step up, and index 1 moves it to the top.
        Dim nIndex As Short = cmdCustomChartPromote.GetIndex(eventSender) 'to fix run-time error std 20
        Dim iSelIndex As Short
        iSelIndex = CShort(mclstCustomCharts.ListIndex)
        If iSelIndex >= 0 Then

            ' The first item cannot move up with either button.
            If iSelIndex = 0 Then
                gcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
            Else
                With mclstCustomCharts
                    If nIndex = 0 Then
                        .MoveItem(iSelIndex, iSelIndex - 1)
                        .ListIndex = iSelIndex - 1
                        .Selected(iSelIndex - 1) = True
                    ElseIf nIndex = 1 Then
                        ' Moves the selected item to index 0, so it becomes the first chart.
                        .MoveItem(iSelIndex, 0)
                        .ListIndex = 0
                        .Selected(0) = True
                    End If
                End With
                mbCustomChartsDirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The advisor lists have a single promote button that moves the selected item one step up. For
    ''' example, with item 3 selected, it moves to 2 and stays selected.
    ''' </summary>
    Private Sub cmdLeftAdvPromote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLeftAdvPromote.ClickEvent
        Dim iSelIndex As Short
        iSelIndex = CShort(mclstTableLeft.ListIndex)
        If iSelIndex >= 0 Then

            If iSelIndex = 0 Then
                gcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
            Else
                With mclstTableLeft
                    .MoveItem(iSelIndex, iSelIndex - 1)
                    .ListIndex = iSelIndex - 1
                    .Selected(iSelIndex - 1) = True
                End With
                ' Any reorder of either advisor list sets the same flag, so OK saves both lists
                ' through mmSaveAdvisorTableDisplay.
                mbAdvisorDirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Swaps the selected item with the one below it, in the same way as the custom chart demote.
    ''' </summary>
    Private Sub cmdLeftAdvDemote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLeftAdvDemote.ClickEvent
        Dim iSelIndex As Short
        iSelIndex = CShort(mclstTableLeft.ListIndex)
        If iSelIndex >= 0 Then

            ' The last item, at ListCount - 1, cannot move down.
            If iSelIndex = mclstTableLeft.ListCount - 1 Then
                gcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
            Else
                With mclstTableLeft
                    .MoveItem(iSelIndex + 1, iSelIndex)
                    .ListIndex = iSelIndex + 1
                    .Selected(iSelIndex + 1) = True
                End With
                mbAdvisorDirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like the left-list promote, but on mclstTableRight.
    ''' </summary>
    Private Sub cmdRightAdvPromote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRightAdvPromote.ClickEvent
        Dim iSelIndex As Short
        iSelIndex = CShort(mclstTableRight.ListIndex)
        If iSelIndex >= 0 Then

            If iSelIndex = 0 Then
                gcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
            Else
                With mclstTableRight
                    .MoveItem(iSelIndex, iSelIndex - 1)
                    .ListIndex = iSelIndex - 1
                    .Selected(iSelIndex - 1) = True
                End With
                mbAdvisorDirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like the left-list demote, but on mclstTableRight. With no selection, nothing happens.
    ''' </summary>
    Private Sub cmdRightAdvDemote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRightAdvDemote.ClickEvent
        Dim iSelIndex As Short
        iSelIndex = CShort(mclstTableRight.ListIndex)
        If iSelIndex >= 0 Then

            If iSelIndex = mclstTableRight.ListCount - 1 Then
                gcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
            Else
                With mclstTableRight
                    .MoveItem(iSelIndex + 1, iSelIndex)
                    .ListIndex = iSelIndex + 1
                    .Selected(iSelIndex + 1) = True
                End With
                mbAdvisorDirty = True
            End If
        End If
    End Sub

End Class
