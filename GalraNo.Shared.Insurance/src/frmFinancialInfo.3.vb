' Decides whether the encounter-number group is shown for a person's financial info, and sets up
' the lookup button image and tab order. ShowEncNumber reads two practice preferences and looks up
' the person's payers. If encounter mode and patient responsibility are both on, it then either
' loads the encounter tied to the financial info record or just reveals the group.
Option Explicit On

Imports GalraNo.Epm.Components.App

Partial Friend Class frmFinancialInfo
Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region ":  Variables"

    Private mbFlag As Boolean

#End Region

#Region ":  Controls"

#End Region

#Region ":  Private Routines"

    Private Sub ShowEncNumber()
        Dim lrsrecords(,) As String = Nothing
        Dim liRowCount As Integer
        Dim liret As Short
        Dim lirows As Integer
        Dim lstrshowencnum As String = String.Empty
        Dim lstrusefinancial As String = String.Empty

        mcTrans = New Epm.Components.Odbc.MITAREXTransType

        ' Preference values are trimmed and uppercased, so only a "Y" in any case turns the group
        ' on.
        lstrshowencnum = mcODBC.GetPracticePref(PreferenceKeyID.PP_PER_PAYER_ENC_NUM_HELP_DRAND, False).ToString.Trim.ToUpper
        lstrusefinancial = mcODBC.GetPracticePref(PreferenceKeyID.PP_PER_PAYER_FIN_INFO_TIED_TO_ENC, False).ToString.Trim.ToUpper

        If Not msPersonID = String.Empty Then
            With mcTrans
                .Init()
                .Trans = "Select"
                .Columns = "pp.payer_id"
                .Table = "person_payer pp inner join patient p on pp.person_id = p.person_id"
                ' Single quotes are doubled so the person ID stays inside the SQL string literal.
                .Where = "where pp.person_id = '" & Replace(msPersonID, "'", "''") & "'"
            End With

            liret = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, lrsrecords, liRowCount, lirows, Nothing))
            ' Once a person is known the group starts hidden, and the branches below may show it
            ' again.
            grpEncNumber.Visible = False
        End If

        ' When msPersonID is empty no query runs and lirows stays 0, so the group's visibility is
        ' left untouched.
        If lirows > 0 Then
            ' Only the payer_id in the first row is checked.
            If Not Trim(lrsrecords(1, 1)) = String.Empty And mbEncounterMode = True And mbPatResponsibiltyEnabled = True Then
                If Not msFinancialInfoID = String.Empty And msBenefitInfo = "Y" Then
                    With mcTrans
                        .Init()
                        .Trans = "Select"
                        .Columns = "enc_id"
                        .Table = "person_payer_fin_info"
                        .Where = "where financial_info_id = '" & Replace(msFinancialInfoID, "'", "''") & "'"
                    End With

                    ' This query reuses lrsrecords and lirows, so the payer results are
                    ' overwritten.
                    liret = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, lrsrecords, liRowCount, lirows, Nothing))

                    If lstrshowencnum = "Y" Then
                        grpEncNumber.Visible = True
                        cmdDrill.Enabled = True
                    End If

                    If lirows > 0 And Not lrsrecords(1, 1) = String.Empty Then
                        LoadEncFields(lrsrecords(1, 1), Nothing)
                    End If
                ElseIf (msFinancialInfoID = String.Empty Or msBenefitInfo = "Y") And lstrshowencnum = "Y" Then
                    grpEncNumber.Visible = True
                    cmdDrill.Enabled = True
                End If
            End If
        End If
    End Sub

    Private Sub InitializeVariables()
        ' note InitializeVariables is not calling InitializeControlArrayVariables like other forms.
        ' don't think it needs to be.

        With mcMisc
            ' The image is applied to the first lookup button only.
            Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdLookup(0), "FLASHLIGHT")
        End With
    End Sub

    Private Sub SetTabOrder()
        MyBase.SetToTopTabIndex(cmdCancel)
        MyBase.SetToTopTabIndex(cmdOK)
        MyBase.SetToTopTabIndex(txtNotes)
        MyBase.SetToTopTabIndex(sprInfo)
    End Sub

#End Region

End Class
