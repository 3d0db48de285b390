' Lets one group of address boxes on an insurance form edit either a main address or a refund
' address, and reads two payer settings from the database. The two radio-button handlers call
' MainAddressOptionChanged and RefundAddressOptionChanged. Each one either loads its stored fields
' into the boxes and combos or saves the boxes back into those fields. Every field-change handler
' sets mbDirty and writes the edit into whichever address set is selected. The two query functions
' fill a MITAREXTransType, pass it to mcODBC.DBLoadArray and return cell (1, 1) of the result.
' InitializeDrarivan sets up the ImageGear library at most once per form instance.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components
Imports ImageGear.Windows.Forms
Imports ImageGear.Formats
Imports ImageGear.Core
Imports GalraNo.[Shared].ImGear

Partial Friend Class frmAMIns
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private Enum CoverageTypes
        ngCoverageTypeUndefined = 0
        ngCoverageTypeMedical = 1
        ngCoverageTypeDental = 2
        ngCoverageTypeEye = 3
        ngCoverageTypePrescription = 4
        'UPGRADE_NOTE: Workmens ha sido actualizado a ngCoverageTypeWorkmens. Haga clic aquí para obtener más información: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        ngCoverageTypeWorkmens = 5
    End Enum

    ''' <summary>
    ''' Query kinds numbered 1 to 17; their numbers are explicit, so inserting a member does not
    ''' renumber the others.
    ''' </summary>
    Private Enum SQLCallTypes
        ngSQLLoadInfo = 1
        ngSQLSelectPayerMaster = 2
        ngSQLSelectPersonPayers = 3
        ngSQLUpdatePersonPayers = 4
        ngSQLInsertPersonPayers = 5
        ngSQLGetInsCard = 6
        ngSQLSelectActivationDate = 7
        ngSQLUpdateActivationDate = 8
        ngSQLInsertActivationDate = 9
        ngSQLGetAuthorizations = 10
        ngSQLGetEligRef = 11
        ngSQLInsertInsCard = 12
        ngSQLUpdateInsCard = 13
        ngSQLDeleteCopay = 14
        ngSQLGetReferrals = 15
        ngSQLGetEligibilityBenefit = 16
        ngSQLGetFinanacialInfo = 17
    End Enum
    ''' <summary>
    ''' No explicit values, so members count up from 0 in the order declared; reordering them
    ''' changes every value after the move.
    ''' </summary>
    Private Enum TabPages
        ngDetail
        ngDetail_2
        ngInsCards
        ngBenefitInfo
        ngAuthorization
        ngReferrals
        ngEligReferral
        ngWebsite
        ngExternal
    End Enum
    ''' <summary>
    ''' Starts at 1, unlike TabPages, so values cannot be mixed with the zero-based tab enum.
    ''' </summary>
    Public Enum RelationsColumns
        ngPolicyNbr = 1
        ngDetail2 = 2
        ngCard = 3
        ngBenefit = 4
        ngAuth = 5
        ngRefer = 6
        ngElig = 7
    End Enum
    Public Enum InsListMode
        ngModeUndefined
        ngModeNew
        ngModeOpen
    End Enum
    ''' <summary>
    ''' The Static flag is kept per form instance. It is set before the Try, so a failed
    ''' initialization is not retried on a later call.
    ''' </summary>
    Public Sub InitializeDrarivan()
        Static cnitialized As Boolean

        If cnitialized Then Exit Sub
        cnitialized = True

        Try
            License.InitilazeImageGearLicense()
            ' Colour profiles are initialized only when the activation mode reads back as
            ' read-only; in any other mode the existing profile state is left alone.
            If (ImGearColorProfileSettings.GetActivationMode = ImGearColorProfileActivationMode.imgcpReadOnly) Then
                ImGearColorProfileSettings.InitializeAndEnableProfiles()
            End If
            ImGearColorBookSettings.InitializeColorBooks()
            ImGearCommonFormats.Initialize()
        Catch ex As ImGearException
            ' A missing-connection ImageGear error is swallowed silently; every other ImageGear
            ' error is reported through MMErrorMsg.
            If ex.ErrorCode <> ImGearErrorCodes.IG_ERROR_NO_CONNECTION_PRESENT Then
                mcMisc.MMErrorMsg(ex, "NGEPMAMIns", "InitializeDrarivan")
            End If
        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, "NGEPMAMIns", "InitializeDrarivan")
        End Try

    End Sub

    ''' <summary>
    ''' When checked, copies the stored main-address fields into the shared boxes, and picks state,
    ''' country and county by string lookup. When unchecked, saves the boxes into the main fields
    ''' first, so the refund handler can overwrite the boxes without losing main edits.
    ''' </summary>
    Private Sub MainAddressOptionChanged()
        If opt_MainAddress.Checked Then
            txtAddress1.Text = MainAddress1
            txtAddress2.Text = MainAddress2
            txtCity.Text = MainCity
            Call mcMisc.ComboFindString(cboState, Me.MainState, Nothing)
            txtZip.Text = MainZip
            Call mcMisc.ComboFindString(cboCountry, Me.MainCountry, Nothing)
            Call mcMisc.ComboFindString(cboCounty, Me.MainCounty, Nothing)
            GroupBox1.Text = "Main Address"
        Else
            MainAddress1 = txtAddress1.Text
            MainAddress2 = txtAddress2.Text
            MainCity = txtCity.Text
            ' Reads the value at the combo's current ListIndex rather than its display text; this
            ' is the same call the combo Change handlers use.
            MainState = mcMisc.MMGetCurrentComboValue(cboState, 1, cboState.ListIndex)
            MainZip = txtZip.Text
            MainCountry = mcMisc.MMGetCurrentComboValue(cboCountry, 1, cboCountry.ListIndex)
            MainCounty = mcMisc.MMGetCurrentComboValue(cboCounty, 1, cboCounty.ListIndex)
            GroupBox1.Text = "Refund Address"
            ' Clears the combo selections so a stale main-address state or country does not stay
            ' shown under the refund caption.
            cboState.ListIndex = -1
            cboCountry.ListIndex = -1
            cboCounty.ListIndex = -1
        End If
        ' With neither option checked, re-checking main raises CheckedChanged again, which reloads
        ' the main address into the boxes.
        If Not opt_MainAddress.Checked And Not opt_RefAddress.Checked Then opt_MainAddress.Checked = True
    End Sub

    ''' <summary>
    ''' Mirror of MainAddressOptionChanged for the RefAddr fields. It has no fallback that re-checks
    ''' an option.
    ''' </summary>
    Private Sub RefundAddressOptionChanged()
        If opt_RefAddress.Checked Then
            txtAddress1.Text = RefAddrAddress1
            txtAddress2.Text = RefAddrAddress2
            txtCity.Text = RefAddrCity
            Call mcMisc.ComboFindString(cboState, Me.RefAddrState, Nothing)
            txtZip.Text = RefAddrZip
            Call mcMisc.ComboFindString(cboCountry, Me.RefAddrCountry, Nothing)
            Call mcMisc.ComboFindString(cboCounty, Me.RefAddrCounty, Nothing)
            GroupBox1.Text = "Refund Address"
        Else
            RefAddrAddress1 = txtAddress1.Text
            RefAddrAddress2 = txtAddress2.Text
            RefAddrCity = txtCity.Text
            RefAddrState = mcMisc.MMGetCurrentComboValue(cboState, 1, cboState.ListIndex)
            RefAddrZip = txtZip.Text
            RefAddrCountry = mcMisc.MMGetCurrentComboValue(cboCountry, 1, cboCountry.ListIndex)
            RefAddrCounty = mcMisc.MMGetCurrentComboValue(cboCounty, 1, cboCounty.ListIndex)
            GroupBox1.Text = "Main Address"
            cboState.ListIndex = -1
            cboCountry.ListIndex = -1
            cboCounty.ListIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Returns payer_mstr.AltClmSendAuthRef for one payer, skipping rows whose delete_ind is not
    ''' 'N'. A non-empty sPayerID wins. Otherwise the payer is found through encounter_payer by
    ''' person payer and encounter. If both sPayerID and sEncounterID are empty, no query runs and
    ''' vbNullString comes back.
    ''' </summary>
    Public Function AltClmSendAuthRefPayerSetup(ByVal sPersonPayerID As String, _
                                     ByVal sEncounterID As String, _
                                     Optional ByVal sPayerID As String = "") As String
        On Error GoTo ErrHandlerErr
        Dim rs_MstrClmSend(,) As String
        Dim lRecs_MstrClmSend As Short
        Dim lRetVal As Short
        Dim lCols_MstrClmSend As Short
        AltClmSendAuthRefPayerSetup = vbNullString
        Dim oTrans As New MITAREXTransType()
        With oTrans
            .Init()
            .GenSQL = 2
            ' Each value is placed inside the SQL literal with its single quotes doubled, so
            ' O'Neil becomes O''Neil and the string still parses.
            If Not String.IsNullOrEmpty(sPayerID) Then
                .Sql = "select AltClmSendAuthRef" & " from payer_mstr" _
                    & " where delete_ind = 'N'" _
                    & " and payer_id = '" & Replace(sPayerID, "'", "''") & "' "
                lRetVal = mcMisc.Process(mcODBC.DBLoadArray(oTrans, rs_MstrClmSend, lCols_MstrClmSend, lRecs_MstrClmSend, Nothing))
            ElseIf Not String.IsNullOrEmpty(sEncounterID) Then
                ' The subquery must yield at most one payer_id for the person-payer and encounter
                ' pair, because it is compared with =.
                .Sql = "select AltClmSendAuthRef" & " from payer_mstr" _
                    & " where delete_ind = 'N'" _
                    & " and payer_id = (" _
                    & "select payer_id from encounter_payer where person_payer_id = '" & Replace(sPersonPayerID, "'", "''") & "' and enc_id = '" & Replace(sEncounterID, "'", "''") & "')"

                lRetVal = mcMisc.Process(mcODBC.DBLoadArray(oTrans, rs_MstrClmSend, lCols_MstrClmSend, lRecs_MstrClmSend, Nothing))
            End If
        End With
        ' The record count stays 0 when no branch ran or nothing matched, leaving the vbNullString
        ' set at the start. The array is one-based, so (1, 1) is the first column of the first
        ' row.
        If lRecs_MstrClmSend > 0 Then
            AltClmSendAuthRefPayerSetup = rs_MstrClmSend(1, 1)
        End If
ErrHandler:
        oTrans = Nothing
        Exit Function
' Errors are reported and then fall through the cleanup label. The caller still gets the
' vbNullString result assigned at the top.
ErrHandlerErr:
        mcMisc.MMErrorMsg(Err, "NGEPMAMINS", "AltClmSendAuthRefPayerSetup")
        GoTo ErrHandler
    End Function
    ''' <summary>
    ''' Returns pp.delete_ind of the person_payer row matching msPersonID, msPayerID and
    ''' msPersonPayerID. No return value is assigned when no row matches, so the String default
    ''' Nothing comes back, as it also does after an error.
    ''' </summary>
    Public Function IsPayerHidden() As String
        On Error GoTo ErrHandlerErr
        Dim rs_PayerHidden(,) As String
        Dim lRecs_PayerHidden As Short
        Dim lRetVal As Short
        Dim lCols_PayerHidden As Short
        Dim oPayerMstr As New MITAREXTransType

        With oPayerMstr
            .Init()
            ' Builds the query from Trans, Table, Columns and Where parts instead of a raw Sql
            ' string. Where must carry its own WHERE keyword.
            .Trans = "SELECT"
            .Table = "person_payer pp"
            .Columns = "pp.delete_ind"
            .Where = "WHERE pp.person_id = " & "'" & Replace(msPersonID, "'", "''") & "'" _
                & " AND pp.payer_id = " & "'" & Replace(msPayerID, "'", "''") & "'" _
                & "  AND pp.person_payer_id = " & "'" & Replace(msPersonPayerID, "'", "''") & "' "

        End With
        lRetVal = mcMisc.Process(mcODBC.DBLoadArray(oPayerMstr, rs_PayerHidden, lCols_PayerHidden, lRecs_PayerHidden, Nothing))
        If lRecs_PayerHidden > 0 Then
            IsPayerHidden = rs_PayerHidden(1, 1)
        End If
ErrHandler:
        oPayerMstr = Nothing
        Exit Function

ErrHandlerErr:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "IsPayerHidden")
        GoTo ErrHandler
    End Function

    Private Sub opt_MainAddress_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt_MainAddress.CheckedChanged
        Call MainAddressOptionChanged()
    End Sub

    Private Sub opt_RefAddress_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt_RefAddress.CheckedChanged
        Call RefundAddressOptionChanged()
    End Sub

    ''' <summary>
    ''' Marks the form dirty and writes the edit straight into the selected address set, so
    ''' switching options keeps it. With neither option checked, only the dirty flag changes.
    ''' </summary>
    Private Sub txtAddress1_Change1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddress1.Change
        mbDirty = True
        If opt_MainAddress.Checked Then
            MainAddress1 = txtAddress1.Text
        ElseIf opt_RefAddress.Checked Then
            RefAddrAddress1 = txtAddress1.Text
        End If
    End Sub

    ''' <summary>
    ''' Same write-through rule as txtAddress1, for the second address line.
    ''' </summary>
    Private Sub txtAddress2_Change1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAddress2.Change
        mbDirty = True
        If opt_MainAddress.Checked Then
            MainAddress2 = txtAddress2.Text
        ElseIf opt_RefAddress.Checked Then
            RefAddrAddress2 = txtAddress2.Text
        End If
    End Sub

    ''' <summary>
    ''' Same write-through rule, for the city.
    ''' </summary>
    Private Sub txtCity_Change1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCity.Change
        mbDirty = True
        If opt_MainAddress.Checked Then
            MainCity = txtCity.Text
        ElseIf opt_RefAddress.Checked Then
            RefAddrCity = txtCity.Text
        End If
    End Sub

    ''' <summary>
    ''' Same write-through rule, for the zip code.
    ''' </summary>
    Private Sub txtZip_Change1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtZip.Change
        mbDirty = True
        If opt_MainAddress.Checked Then
            MainZip = txtZip.Text
        ElseIf opt_RefAddress.Checked Then
            RefAddrZip = txtZip.Text
        End If
    End Sub



    ''' <summary>
    ''' Stores the selected combo value, not its text, into the active set's country field.
    ''' </summary>
    Private Sub cboCountry_Change1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.Change
        mbDirty = True
        If opt_MainAddress.Checked Then
            MainCountry = mcMisc.MMGetCurrentComboValue(cboCountry, 1, cboCountry.ListIndex)
        ElseIf opt_RefAddress.Checked Then
            RefAddrCountry = mcMisc.MMGetCurrentComboValue(cboCountry, 1, cboCountry.ListIndex)
        End If
    End Sub

    ''' <summary>
    ''' Same as the country handler, for the county field.
    ''' </summary>
    Private Sub cboCounty_Change1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.Change
        mbDirty = True
        If opt_MainAddress.Checked Then
            MainCounty = mcMisc.MMGetCurrentComboValue(cboCounty, 1, cboCounty.ListIndex)
        ElseIf opt_RefAddress.Checked Then
            RefAddrCounty = mcMisc.MMGetCurrentComboValue(cboCounty, 1, cboCounty.ListIndex)
        End If
    End Sub

    ''' <summary>
    ''' Same as the country handler, for the state field.
    ''' </summary>
    Private Sub cboState_Change1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.Change
        mbDirty = True

        If opt_MainAddress.Checked Then
            MainState = mcMisc.MMGetCurrentComboValue(cboState, 1, cboState.ListIndex)
        ElseIf opt_RefAddress.Checked Then
            RefAddrState = mcMisc.MMGetCurrentComboValue(cboState, 1, cboState.ListIndex)
        End If
    End Sub


    ''' <summary>
    ''' Column order has its own dirty flag, apart from mbDirty, so a layout change alone is tracked
    ''' without marking the insurance data changed.
    ''' </summary>
    Private Sub lstEligibilityBenefit_ColumnsReordered() Handles lstEligibilityBenefit.ColumnsReordered
        mbColumnEligibilityBenefitDirty = True
    End Sub

    ''' <summary>
    ''' Same separate column-order flag, for the financial-info list.
    ''' </summary>
    Private Sub lstFinancialInfo_ColumnsReordered() Handles lstFinancialInfo.ColumnsReordered
        mbColumnFinancialInfoDirty = True
    End Sub

    ''' <summary>
    ''' Only marks the form dirty; the override value itself is not copied into any field here.
    ''' </summary>
    Private Sub DateOfBirthOverride_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateOfBirthOverride.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Toggling the override only sets mbDirty.
    ''' </summary>
    Private Sub chkRTSOverride_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRTSOverride.CheckedChanged
        mbDirty = True
    End Sub
End Class
