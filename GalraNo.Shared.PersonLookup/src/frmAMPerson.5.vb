Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.Security

Imports GalraNo.Epm.Components.PopupMenu
Imports ImageGear.Windows.Forms

Partial Friend Class frmAMPerson
    Inherits Epm.Base.NGEPMBaseForm


#Region "   Variables"

#End Region

#Region "   Properties"


    Property ExternalMPIMode() As Boolean
        Get
            Return mbExternalMPIMode
        End Get
        Set(ByVal Value As Boolean)
            mbExternalMPIMode = Value
        End Set
    End Property
#End Region

#Region "   Helper Functions"
    ' copied from frmAMPerson.mb.vb to avoid circular references
    Private Sub LockSelf()
        ' Purpose: Prevent the self relationship from being removed from themselves.
        ' This will cause major problems when trying to add a related person to their record.
        If Trim(msPersonID) = Trim(msPatientPersonID) Then
            ' Selects the combo entry matching "99" before disabling it, so a person who is the
            ' patient keeps that code and cannot change it.
            gcMisc.ComboFindString(cboRelation, "99", Nothing)
            cboRelation.Enabled = False
            cboRelation.ForeColor = System.Drawing.Color.FromName(gcMisc.mmDisabledText)
            cboRelation.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        End If
    End Sub
    ' copied from frmAMPerson.mb.vb to avoid circular references
    Private Sub SetupAddRelationship(ByRef sPersonID As String, ByRef sRelatedPersonID As String, ByRef iIndex As Short)
        ' Purpose: Insert the proper relationship and patient data into person_relationship
        With maobjTransTS(iIndex).Procedure
            ' Slot 1 always holds the person-to-patient call and slot 2 the reverse call, so
            ' maobjTransTS must already have room up to index 2.
            .ProcedureName = "ng_add_person_relationship"
            .AddParmVar("pi_person_id", sPersonID)
            .AddParmVar("pi_user_id", gcMisc.User, TransTypeFormat.NADefault)
            .AddParmVar("pi_related_person_id", sRelatedPersonID)
            ' The relation code comes from the combo's current selection, so the reverse link
            ' added for "01" gets "01" as well.
            .AddParmObject("pi_relation_code", cboRelation)
            .AddParmVar("pi_delete_ind", "N")
        End With
    End Sub
    ' copied from frmAMPerson.mb.vb to avoid circular references
    Private Sub SetupUpdateRelationship(ByRef sPersonID As String, ByRef sRelatedPersonID As String, ByRef iIndex As Short)
        ' Purpose: Update the proper relationship and patient data into person_relationship
        With maobjTransTS(iIndex).Procedure
            .ProcedureName = "ng_update_person_relationship"
            .AddParmVar("pi_person_id", sPersonID)
            .AddParmVar("pi_user_id", gcMisc.User, TransTypeFormat.NADefault)
            .AddParmVar("pi_related_person_id", sRelatedPersonID)
            .AddParmObject("pi_relation_code", cboRelation)
            .AddParmVar("pi_delete_ind", "N")
        End With
    End Sub
    ' copied from frmAMPerson.mb.vb to avoid circular references
    Private Sub ProcessPersonRelationship()
        ' Purpose: Process the relationship between the person and the patient.
        Dim rc As Short
        Dim aItems(,) As String

        ' Check to see if a relationship already exists between the two
        With mcTrans
            .Init()
            .Trans = "Select"
            .Table = "person_relationship"
            .Columns = "person_id"
            ' Single quotes are doubled so the IDs stay inside their SQL string literals. This is
            ' a check from person to patient, one direction only.
            .Where = "where person_id = '" & Replace(msPersonID, "'", "''") & "' and related_person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
            ' DBLoadArray sets mlNumRows, and that count alone decides below whether to add,
            ' update or stop.
            rc = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, aItems, miNumCols, mlNumRows))
        End With

        ' If no record exists then add it.
        If mlNumRows = 0 Then

            ' Add person relationship
            SetupAddRelationship(msPersonID, msPatientPersonID, 1)

            ' if there is no relationship between the patient and the person and the relationship of 
            ' the patient to the person is spouse, add in the reverse relationship; otherwise, do nothing.

            'MMGetCurentComboValue not MMGetCurentlistCode-Relation does not have list codes
            If gcMisc.MMGetCurrentComboValue(cboRelation, 1, cboRelation.ListIndex) = "01" Then

                With mcTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "person_relationship"
                    .Columns = "person_id"
                    ' This is the reverse direction, patient to person. It overwrites mlNumRows,
                    ' which is safe because the outer branch has already been chosen.
                    .Where = "where person_id = '" & Replace(msPatientPersonID, "'", "''") & "' and related_person_id = '" & Replace(msPersonID, "'", "''") & "'"
                    rc = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, aItems, miNumCols, mlNumRows))
                End With

                ' If no record exists then add it.
                If mlNumRows = 0 Then

                    ' Add person relationship
                    SetupAddRelationship(msPatientPersonID, msPersonID, 2)

                End If
            End If

            ' If a record does exist then update it to be in sync with what is on the screen
        ElseIf mlNumRows = 1 Then
            ' Reuses slot 1 so the stored code for the existing link follows the combo.
            SetupUpdateRelationship(msPersonID, msPatientPersonID, 1)

            ' If there is more than one relationship between the two then it is database integrity issue
            ' and should not be allowed to continue
        Else
            ' No call is queued on this path, so nothing is written for this pair.
            rc = gcMisc.ShowMessageBox("Database Integrity Issue: Single person with more than one relationship to a patient." & vbNewLine & vbNewLine & _
                                            "Person ID = " & msPatientPersonID, MsgBoxStyle.Critical)
        End If
    End Sub
    ' copied from frmAMPerson.mb.vb to avoid circular references
    Private Sub MenuPicture()
        ' Purpose: Control the popup menu used during picture capture.
        Dim cMnu As MITAREXPopupMenuList
        Dim iItem As Short
        Dim iStart As Short
        cMnu = New MITAREXPopupMenuList

        ' only work from person level
        If Not mcZip.ZipFocus AndAlso Not mcZip2.ZipFocus Then

            With cMnu
                .AddItem("&New...", 0, True, True, False)
                .AddItem("&Open...", 0, True, True, False)
            End With

            ' With no page loaded, item 2 is disabled and item 1 is the start. With a page loaded,
            ' it is the other way round.
            If igPic.Page Is Nothing Then
                cMnu.Item(2).Enabled = False
                iStart = 1
            Else
                cMnu.Item(1).Enabled = False
                iStart = 2
            End If

            iItem = cMnu.PopupMenu(iStart, Nothing)

            Select Case iItem
                ' Both menu items run the same scan, and any other return adds nothing.
                Case 1, 2

                    System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

                    ScanPerson()

                    System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

            End Select
        End If

        ' Runs whether or not the menu was shown.
        cMnu.Destroy()
        cMnu = Nothing
    End Sub

#End Region

End Class
