' Lets the user delete one appointment and, optionally, its later recurring instances, its chain
' members and the appointments linked to it. On load, the appointment's date, event and times go
' into labels, and its member resources, chain events, recurring instances and linked appointments
' go into four list boxes. Each option checkbox is disabled when its list has nothing to act on.
' On OK, after confirmation, MMKillAppointment builds an array of slot-freeing procedure calls and
' soft-delete updates (delete_ind = 'Y') and submits it in two batches. A chain unlink runs
' between the two batches.
Option Strict Off
Option Explicit On

#Region " Imports "

Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Images

#End Region

#Region " Imports "

#End Region

Friend Class frmApptDelete
       Inherits Epm.Base.NGEPMBaseForm

#Region " Interfaces Region "


#Region " Variables - Constants - Types "

       ''' <summary>
       ''' Indexes into the chkDelete control array, one per deletion option.
       ''' </summary>
       Private Const mmCheckResource As Short = 0
       Private Const mmCheckRecur As Short = 1
       Private Const mmCheckChain As Short = 2
       Private Const mmCheckGrouped As Short = 3

       ''' <summary>
       ''' One query builder shared by every select and update on the form; each use starts with
       ''' Init so settings from the previous query do not carry over.
       ''' </summary>
       Private mcTrans As New MITAREXTransType
       ''' <summary>
       ''' Target array passed to DBTransSingle; elements 1 and 2 hold the labels that receive the
       ''' loaded appointment's date and event.
       ''' </summary>
       Private moTrans(4) As Object

       ''' <summary>
       ''' Column and row counts written by the last DBLoadArray or DBTransMulti call;
       ''' MMKillAppointment sizes its statement array from mlNumRows right after each load.
       ''' </summary>
       Private miNumCols As Short
       Private mlNumRows As Integer
       ''' <summary>
       ''' Linked-appointment rows, indexed (column, row) from 1, with columns date, begin time,
       ''' event and appt_id.
       ''' </summary>
       Private masSQLData(,) As String

       ''' <summary>
       ''' Filled by MMLoadApptData from the appointment row and used to build every related query;
       ''' an empty chain or recur id means the appointment has no chain or series.
       ''' </summary>
       Private msChainID As String
       Private msRecurID As String
       Private msApptDate As String
       Private msApptLinkID As String

       ''' <summary>
       ''' Set once from the license check in MMFormUseObjects.
       ''' </summary>
       Private mbEMRLicensed As Boolean

       '--- pass in from calling screen ---
       Private msApptID, msResourceID As String
       ''' <summary>
       ''' Backs ActionTaken; reset to False on load and set True only after a successful delete.
       ''' </summary>
       Private mbResult As Boolean
       ''' <summary>
       ''' These wrappers are replaced by the form's list controls in MMSetupListBoxes, so they must
       ''' not be used before the form loads.
       ''' </summary>
       Private mclstGrouped As New MITAREXListBox
       Private mclstResource As New MITAREXListBox
       Private mclstChains As New MITAREXListBox
       Private mclstRecurring As New MITAREXListBox

#End Region

       ''' <summary>
       ''' Stores the shared helpers that every query, message box and status update on this form
       ''' goes through.
       ''' </summary>
       Public Sub New(ByVal oMisc As MITAREXMisc _
                      , ByVal oODBC As NGEPMCDB _
                      , ByVal oPlaybook As MITAREXPlayBook)

           'This call is required by the Windows Form Designer.
           InitializeComponent()

           'Add any initialization after the InitializeComponent call.
           mcMisc = oMisc
           mcODBC = oODBC
           mcPlaybook = oPlaybook

       End Sub

#Region " Form Specific "

       ''' <summary>
       ''' Binds each wrapper to its list control and sets its columns; this must run before
       ''' MMLoadApptData adds rows through the wrappers.
       ''' </summary>
       Private Sub MMSetupListBoxes()

           'defaults
           mclstRecurring = lstRecurring
           With mclstRecurring
               .MMMisc = mcMisc
               .MMODBC = mcODBC
               .SetDefault(lstRecurring)

               .Columns = 2
               .ColumnWidth(0) = 33
               ' A zero width hides the id column (appt_id for recurring rows, resource_id for
               ' resource rows) while keeping it in the row data.
               .ColumnWidth(1) = 0
               .SetHeader()

               .RecalcHorizontalExtent()
               .AutoRespond = False
               .ColHeaderAppearance = ListBoxHeaderAppearance.No3D
           End With

           mclstResource = lstResource
           With mclstResource
               .MMMisc = mcMisc
               .MMODBC = mcODBC
               .SetDefault(lstResource)

               .Columns = 2
               .ColumnWidth(0) = 33
               .ColumnWidth(1) = 0
               .SetHeader()

               .RecalcHorizontalExtent()
               .AutoRespond = False
               .ColHeaderAppearance = ListBoxHeaderAppearance.No3D
           End With

           mclstChains = lstChains
           With mclstChains
               .MMMisc = mcMisc
               .MMODBC = mcODBC
               .SetDefault(lstChains)

               .Columns = 1
               .ColumnWidth(0) = 33
               .SetHeader()

               .RecalcHorizontalExtent()
               .AutoRespond = False
               .ColHeaderAppearance = ListBoxHeaderAppearance.No3D
           End With

           mclstGrouped = lstGrouped
           With mclstGrouped
               .MMMisc = mcMisc
               .MMODBC = mcODBC
               .SetDefault(lstGrouped)

               ' Columns are: checkbox, "Date/Time", "Event", and a hidden appt_id that
               ' MMKillAppointment reads back with TextMatrix(row, 3).
               .Columns = 4
               .ColumnWidth(0) = 33
               .ColumnWidth(1) = 113
               .ColumnWidth(2) = 180
               .ColumnWidth(3) = 0
               .ColumnStyle(0) = 256
               .ColumnText(0) = vbNullString
               .ColumnText(1) = "Date/Time"
               .ColumnText(2) = "Event"
               .UseCheckBox(0)
               .SetHeader()

               .RecalcHorizontalExtent()
               .AutoRespond = False
           End With

       End Sub

       ''' <summary>
       ''' Sets the button images and records whether the EMR product is licensed; the license
       ''' object is released right after the check.
       ''' </summary>
       Private Sub MMFormUseObjects()

           Dim lcLicense As ZENREROLicense

           lcLicense = New ZENREROLicense(mcMisc, mcODBC)

           MITAREXImages.SetupCommandButton(cmdOK, "OK")
           MITAREXImages.SetupCommandButton(cmdCancel, "CANCEL")

           mbEMRLicensed = lcLicense.ValidateLicense(Product.ngEMR)

           lcLicense = Nothing

       End Sub

#End Region

#Region " Interface Implementation "

       ''' <summary>
       ''' Accepts messages from callers and ignores them.
       ''' </summary>
       Public Sub MMProcessMessage(ByRef MsgID As QBCalls, ByRef objCaller As Object, ParamArray avParms() As Object)
       End Sub

#End Region

#End Region


#Region " Internal Functions/Subs "

       Private Sub SetTabOrder()

           SetToTopTabIndex(CType(cmdCancel, Control))
           SetToTopTabIndex(CType(cmdOK, Control))
           SetToTopTabIndex(CType(chkDelete(3), Control))
           SetToTopTabIndex(CType(chkDelete(2), Control))
           SetToTopTabIndex(CType(chkDelete(1), Control))
           SetToTopTabIndex(CType(chkDelete(0), Control))

       End Sub

       ''' <summary>
       ''' Runs after the lists are filled, because each rule reads a list count to decide which
       ''' options the user may change.
       ''' </summary>
       Private Sub MMPositionControls()

           With chkDelete

               'Don't allow deletion of resources if there is only one member
               If (CBool(lstResource.ListCount < 2)) Then
                   With .Item(mmCheckResource)
                       .Enabled = False
                       ' Disabled and checked with fewer than two members, so MMKillAppointment
                       ' treats it as "delete the whole appointment" (bDoResource = Not Enabled).
                       ' For example, with one member the whole appointment is deleted, because
                       ' there is no other member to keep.
                       .[CheckState] = CheckState.Checked
                       .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                       .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                   End With
               End If

               'If there are no Chain members, disable the Chain option
               If (CBool(lstChains.ListCount < 1)) Then
                   ' Unchecked and disabled options are both read as false by MMKillAppointment,
                   ' so nothing is queried for these sets.
                   lstChains.Enabled = False
                   With .Item(mmCheckChain)
                       .Enabled = False
                       .[CheckState] = CheckState.Unchecked
                       .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                       .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                   End With
               End If

               'If there are no Recurring Appts, disable the Recurring option
               If (CBool(lstRecurring.ListCount < 1)) Then
                   lstRecurring.Enabled = False
                   With .Item(mmCheckRecur)
                       .Enabled = False
                       .[CheckState] = CheckState.Unchecked
                       .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                       .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                   End With
               End If

               'If there are no Grouped Appts, disable the Grouped option
               If (CBool(lstGrouped.ListCount < 1)) Then
                   lstGrouped.Enabled = False
                   With .Item(mmCheckGrouped)
                       .Enabled = False
                       .[CheckState] = CheckState.Unchecked
                       .BackColor = Color.FromName(mcMisc.mmDisabledBackground)
                       .ForeColor = Color.FromName(mcMisc.mmDisabledText)
                   End With
               End If
           End With

       End Sub

#End Region


#Region " Properties "

       ''' <summary>
       ''' Read by the caller after Go returns; True means the delete batches were submitted.
       ''' </summary>
       Public Property ActionTaken() As Boolean
           Get

               Return mbResult

           End Get
           Set(ByVal bResult As Boolean)

               mbResult = bResult

           End Set
       End Property

       ''' <summary>
       ''' Used only when the resource option is left unchecked, to delete just this resource's
       ''' appointment_members row.
       ''' </summary>
       Public WriteOnly Property ResourceID() As String
           Set(ByVal Value As String)

               msResourceID = Value

           End Set
       End Property

       Public WriteOnly Property ApptID() As String
           Set(ByVal Value As String)

               msApptID = Value

           End Set
       End Property

       ''' <summary>
       ''' Groups linked appointments; when empty, no linked rows are loaded and the grouped option
       ''' is disabled.
       ''' </summary>
       Public WriteOnly Property ApptLinkID() As String
           Set(ByVal Value As String)

               msApptLinkID = Value

           End Set
       End Property

#End Region


#Region " Public Functions/Subs "

       ''' <summary>
       ''' ApptID must be set before calling; otherwise a message is shown and the dialog never
       ''' opens.
       ''' </summary>
       Public Sub Go()

           If (msApptID = vbNullString) Then
               mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, vbNullString)
               Exit Sub
           End If

           Me.ShowDialog()

       End Sub

#End Region


       ''' <summary>
       ''' Returns False if the user cancels or AllowUnlinkDeleteAppt refuses. Otherwise it first
       ''' loads the ids of every appointment to delete, so that it can size one statement array. It
       ''' then submits the main appointment, recurring and chain statements as one batch, unlinks
       ''' the remaining chain if needed, and submits the grouped statements as a second batch on
       ''' the same array.
       ''' </summary>
       Private Function MMKillAppointment() As Boolean

           Dim sASQL(,) As String = Nothing
           Dim sBSQL(,) As String = Nothing
           Dim sCSQL(,) As String = Nothing

           Dim adRPC() As MITAREXTransTSType
           Dim liIndex As Integer
           Dim bDoResource As Boolean
           Dim bDoChain As Boolean
           Dim bDoRecur As Boolean
           Dim bDoGrouped As Boolean
           Dim bResult As Boolean
           Dim ctaAppt As MITAREXTaskAction
           Dim iSQLCount As Short
           Dim bUnlinkChain As Boolean
           Dim iMsg, iLoop As Short
           Dim iOffset As Short
           Dim iCount As Short
           Dim lAppt As MITAREXProcedure

           bResult = False

           Call Beep()
           ' The default button is Cancel, so pressing Enter does not delete anything.
           iMsg = mcMisc.ShowMessageBox("Confirm delete of this appointment?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2, vbNullString)
           If (iMsg <> MsgBoxResult.Ok) Then
           Else

               'Check to see if the user is an SP and if they are attempting to clear last appt
               ctaAppt = New MITAREXTaskAction(mcMisc, mcODBC)

               If (Not ctaAppt.AllowUnlinkDeleteAppt(mcMisc.PracticeID, vbNullString, msApptID, True)) Then
               Else
                   Cursor.Current = Cursors.WaitCursor

                   ' An enabled, unchecked box gives False and removes only this resource's
                   ' membership. A disabled box gives True, because it is disabled only when there
                   ' is a single member.
                   bDoResource = (chkDelete(mmCheckResource).Enabled And chkDelete(mmCheckResource).CheckState = CheckState.Checked)
                   If (bDoResource = True) Then
                       bDoResource = True
                   Else
                       bDoResource = Not chkDelete(mmCheckResource).Enabled
                   End If
                   ' Both also require Enabled, so unchecking the resource option (which disables
                   ' these boxes in chkDelete_CheckStateChanged) drops recurring and chain
                   ' deletion even if they stay checked.
                   bDoRecur = (chkDelete(mmCheckRecur).Enabled And chkDelete(mmCheckRecur).CheckState = CheckState.Checked)
                   bDoChain = (chkDelete(mmCheckChain).Enabled And chkDelete(mmCheckChain).CheckState = CheckState.Checked)
                   If (bDoChain = True) Then
                       bDoChain = True
                   Else
                       ' When the chain is kept but the appointment belongs to one, the remaining
                       ' chain members are detached after the first batch.
                       bUnlinkChain = CBool(msChainID <> vbNullString)
                       bDoChain = False
                   End If
                   ' Enabled is not tested here; a disabled grouped box was already unchecked by
                   ' MMPositionControls.
                   bDoGrouped = (chkDelete(mmCheckGrouped).CheckState = CheckState.Checked)

                   ' Slots 1 to 3 are for the main appointment and each extra appointment needs 3
                   ' (slot free, appointments update, members update). For example, 2 recurring
                   ' rows, 1 chain row and 1 checked grouped row give 4 + 6 + 3 + 3 = 16.
                   iOffset = 4
                   If (bDoRecur And msRecurID <> vbNullString) Then
                       With mcTrans
                           .Init()
                           .Trans = "select"
                           .Table = "appointments"
                           .Columns = "appt_id"
                           ' Only instances dated on or after this appointment's date are
                           ' selected, which matches the rows shown in lstRecurring.
                           .Where = "where practice_id = '" & mcMisc.PracticeID & "' and " & "appt_recur_id = '" & msRecurID & "' and appt_date >= '" & msApptDate & "'"
                       End With

                       iMsg = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sASQL, miNumCols, mlNumRows))
                       iOffset = iOffset + (mlNumRows * 3)
                   End If

                   If (bDoChain) Then
                       With mcTrans
                           .Init()
                           .Trans = "select"
                           .Table = "appointments"
                           .Columns = "appt_id"
                           .Where = "where practice_id = '" & mcMisc.PracticeID & "' and " & "appt_chain_id = '" & msChainID & "'"
                       End With

                       iMsg = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sBSQL, miNumCols, mlNumRows))
                       iOffset = iOffset + (mlNumRows * 3)
                   End If

                   If (bDoGrouped) Then
                       With mcTrans
                           .Init()
                           .Trans = "select"
                           .Table = "appointments"
                           .Columns = "appt_id"
                           .Where = "where practice_id = '" & mcMisc.PracticeID & "' and " & "appt_link_id = '" & msApptLinkID & "'"
                           ' Chain members that are kept are left out, so the grouped delete
                           ' cannot remove appointments the user chose to keep in the chain.
                           If (Not bDoChain And msChainID <> vbNullString) Then
                               .Where = .Where & " and (appt_chain_id IS NULL or appt_chain_id <> '" & msChainID & "')"
                           End If
                       End With

                       iMsg = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sCSQL, miNumCols, mlNumRows))
                       iOffset = iOffset + (mlNumRows * 3)
                   Else
                       ' When the grouped box is unchecked, only the rows ticked in lstGrouped are
                       ' reserved, using the same 3 slots per row.
                       mlNumRows = 0
                       For iLoop = 1 To lstGrouped.ListCount
                           liIndex = iLoop
                           If (mclstGrouped.Checked(liIndex - 1)) Then
                               mlNumRows = mlNumRows + 1
                           End If
                       Next iLoop
                       iOffset = iOffset + (mlNumRows * 3)
                   End If

                   ' Upper bound iOffset gives indexes 0 to iOffset, and only 1 to iOffset get
                   ' entries; the code fills from index 1 throughout.
                   ReDim adRPC(iOffset)
                   For iLoop = 1 To iOffset
                       adRPC(iLoop) = New MITAREXTransTSType
                   Next

                   ' Whole-appointment delete: free the slot, mark the appointment deleted and
                   ' mark all its members deleted.
                   If (bDoResource) Then
                       lAppt = adRPC(1).Procedure
                       With lAppt
                           .ProcedureName = "ng_update_slot_from_appt"
                           .AddParmVar("pi_practice_id", mcMisc.PracticeID, TransTypeFormat.mmFormatText)
                           .AddParmVar("pi_appt_id", msApptID, TransTypeFormat.mmFormatText)
                           .AddParmVar("pi_action", "FREE", TransTypeFormat.mmFormatText)
                       End With
                       adRPC(2).Sql = "update appointments set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & msApptID & "'"
                       adRPC(3).Sql = "update appointment_members set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' and appt_id = '" & msApptID & "'"
                   Else
                       ' Member-only delete: the slot is still freed, but only this resource's
                       ' member row is marked deleted and slot 3 gets no SQL.
                       lAppt = adRPC(1).Procedure
                       With lAppt
                           .ProcedureName = "ng_update_slot_from_appt"
                           .AddParmVar("pi_practice_id", mcMisc.PracticeID, TransTypeFormat.mmFormatText)
                           .AddParmVar("pi_appt_id", msApptID, TransTypeFormat.mmFormatText)
                           .AddParmVar("pi_action", "FREE", TransTypeFormat.mmFormatText)
                       End With
                       adRPC(2).Sql = "update appointment_members " & _
                                       "set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' " & _
                                       "and appt_id = '" & msApptID & _
                                       "' and resource_id = '" & msResourceID & "'"
                       adRPC(3).Sql = Nothing
                   End If

                   If (bDoRecur And msRecurID <> vbNullString) Then
                       ' Each row fills three consecutive slots: iOffset grows by 2 inside the
                       ' loop while iCount grows by 1. With iOffset 4, row 1 uses slots 5, 6 and
                       ' 7, and row 2 uses 8, 9 and 10.
                       iOffset = 4
                       For iCount = 1 To UBound(sASQL, 2)
                           lAppt = adRPC(iCount + iOffset).Procedure
                           With lAppt
                               .ProcedureName = "ng_update_slot_from_appt"
                               .AddParmVar("pi_practice_id", mcMisc.PracticeID, TransTypeFormat.mmFormatText)
                               .AddParmVar("pi_appt_id", Trim(sASQL(1, iCount)), TransTypeFormat.mmFormatText)
                               .AddParmVar("pi_action", "FREE", TransTypeFormat.mmFormatText)
                           End With
                           iOffset = iOffset + 1
                           With adRPC(iCount + iOffset)
                               .Sql = "update appointments " & _
                                       "set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' " & _
                                       "and appt_id = '" & Trim(sASQL(1, iCount)) & _
                                       "' and appt_recur_id = '" & msRecurID & "'"
                           End With
                           iOffset = iOffset + 1
                           With adRPC(iCount + iOffset)
                               .Sql = "update appointment_members " & _
                                       "set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' " & _
                                       "and appt_id = '" & Trim(sASQL(1, iCount)) & "'"
                           End With
                       Next

                       ' Adds the row count back so that iOffset ends at 4 + 3n, the last slot
                       ' used; with 2 rows that is 10, and the chain rows start at 11.
                       iOffset = iOffset + UBound(sASQL, 2)
                   Else
                       iOffset = 4
                   End If

                   ' Same three-slot layout as the recurring loop, starting after the recurring
                   ' slots, so all three groups land in the first batch.
                   If (bDoChain) Then
                       For iCount = 1 To UBound(sBSQL, 2)
                           adRPC(iCount + iOffset) = New MITAREXTransTSType
                           lAppt = adRPC(iCount + iOffset).Procedure
                           With lAppt
                               .ProcedureName = "ng_update_slot_from_appt"
                               .AddParmVar("pi_practice_id", mcMisc.PracticeID, TransTypeFormat.mmFormatText)
                               .AddParmVar("pi_appt_id", Trim(sBSQL(1, iCount)), TransTypeFormat.mmFormatText)
                               .AddParmVar("pi_action", "FREE", TransTypeFormat.mmFormatText)
                           End With
                           iOffset = iOffset + 1
                           With adRPC(iCount + iOffset)
                               .Sql = "update appointments " & _
                                       "set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' " & _
                                       "and appt_id = '" & Trim(sBSQL(1, iCount)) & _
                                       "' and appt_chain_id = '" & msChainID & "'"
                           End With
                           iOffset = iOffset + 1
                           With adRPC(iCount + iOffset)
                               .Sql = "update appointment_members " & _
                                       "set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' " & _
                                       "and appt_id = '" & Trim(sBSQL(1, iCount)) & "'"
                           End With
                       Next
                   End If
                   ' First batch: main appointment, recurring and chain statements. The array is
                   ' then refilled with fresh entries so the grouped statements can be built in it
                   ' as a separate batch.
                   iMsg = mcMisc.Process(mcODBC.DBExecManyTS(adRPC))
                   For iLoop = 1 To UBound(adRPC)
                       adRPC(iLoop) = New MITAREXTransTSType
                   Next

                   ' Clears appt_chain_id on every appointment still in the chain, so the kept
                   ' members are no longer chained to the deleted one.
                   If Not bDoChain And bUnlinkChain Then
                       With mcTrans
                           .Init()
                           .Trans = "update"
                           .Table = "appointments"
                           .VarColumns = "appt_chain_id"
                           .Where = "where practice_id = '" & mcMisc.PracticeID & "' and " & "appt_chain_id = '" & msChainID & "'"
                           .Signature = SignatureFormat.mmSigFull
                           .Vars(1) = vbNullString
                           .VarFormat(1) = TransTypeFormat.mmFormatDecrypt
                       End With

                       iMsg = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
                   End If

                   ' Grouped entries go into the refreshed array starting after the current
                   ' iOffset; the earlier slots now hold fresh entries.
                   If (bDoGrouped) Then
                       For iCount = 1 To UBound(sCSQL, 2)
                           adRPC(iCount + iOffset) = New MITAREXTransTSType
                           lAppt = adRPC(iCount + iOffset).Procedure
                           With lAppt
                               .ProcedureName = "ng_update_slot_from_appt"
                               .AddParmVar("pi_practice_id", mcMisc.PracticeID, TransTypeFormat.mmFormatText)
                               .AddParmVar("pi_appt_id", Trim(sCSQL(1, iCount)), TransTypeFormat.mmFormatText)
                               .AddParmVar("pi_action", "FREE", TransTypeFormat.mmFormatText)
                           End With
                           iOffset = iOffset + 1
                           With adRPC(iCount + iOffset)
                               .Sql = "update appointments " & _
                                       "set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' " & _
                                       "and appt_id = '" & Trim(sCSQL(1, iCount)) & _
                                       "' and appt_link_id = '" & msApptLinkID & "'"
                           End With
                           iOffset = iOffset + 1
                           With adRPC(iCount + iOffset)
                               .Sql = "update appointment_members " & _
                                       "set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' " & _
                                       "and appt_id = '" & Trim(sCSQL(1, iCount)) & "'"
                           End With
                       Next
                   Else
                       ' iSQLCount advances only on checked rows, so the checked appointments fill
                       ' consecutive three-slot blocks; the appt_id comes from the hidden column
                       ' 3.
                       iSQLCount = 1
                       For iLoop = 0 To lstGrouped.ListCount - 1
                           liIndex = iLoop
                           If (mclstGrouped.Checked(liIndex)) Then
                               lAppt = adRPC(iSQLCount + iOffset).Procedure
                               With lAppt
                                   .ProcedureName = "ng_update_slot_from_appt"
                                   .AddParmVar("pi_practice_id", mcMisc.PracticeID, TransTypeFormat.mmFormatText)
                                   .AddParmVar("pi_appt_id", mclstGrouped.TextMatrix(iLoop, 3), TransTypeFormat.mmFormatText)
                                   .AddParmVar("pi_action", "FREE", TransTypeFormat.mmFormatText)
                               End With
                               iOffset = iOffset + 1
                               With adRPC(iSQLCount + iOffset)
                                   .Sql = "update appointments " & _
                                           "set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' " & _
                                           "and appt_id = '" & mclstGrouped.TextMatrix(iLoop, 3) & _
                                           "' and appt_link_id = '" & msApptLinkID & "'"
                               End With
                               iOffset = iOffset + 1
                               With adRPC(iSQLCount + iOffset)
                                   .Sql = "update appointment_members " & _
                                           "set delete_ind = 'Y' where practice_id = '" & mcMisc.PracticeID & "' " & _
                                           "and appt_id = '" & mclstGrouped.TextMatrix(iLoop, 3) & "'"
                               End With
                               iSQLCount = iSQLCount + 1
                           End If
                       Next
                   End If
                   ' Second batch: the grouped deletes. bResult becomes True after this call.
                   iMsg = mcMisc.Process(mcODBC.DBExecManyTS(adRPC))
                   bResult = True
               End If

           End If

           adRPC = Nothing
           ctaAppt = Nothing

           ' Reset here as well as on the early-exit paths, since the wait cursor is set only
           ' after the permission check passes.
           Cursor.Current = Cursors.Default

           Return bResult

       End Function

#Region " Load Data "

       ''' <summary>
       ''' Loads in a fixed order, because later queries depend on earlier results: the appointment
       ''' row supplies msChainID, msRecurID and msApptDate, which decide whether the chain,
       ''' recurring and linked lists are queried at all.
       ''' </summary>
       Private Sub MMLoadApptData()

           Dim iLoop1 As Short
           Dim iLoop2 As Integer
           Dim iReturn As Short
           Dim sTemp As String

           With mcTrans
               .Init()
               .Trans = "select"
               .Table = "appointments ap, events e"
               .Columns = "appt_date, event"
               ' These values come back in mcTrans.Vars in this order, with begin and end time
               ' formatted as four-character times.
               .VarColumns = "appt_chain_id, appt_recur_id, appt_date, begintime, endtime"
               .Where = "where ap.practice_id = '" & mcMisc.PracticeID & "' " & _
                           "and e.practice_id = '" & mcMisc.PracticeID & "' " & _
                           "and appt_id = '" & msApptID & "' " & _
                           "and e.event_id = ap.event_id "

               .FormatCol(1) = TransTypeFormat.mmFormatDate
               .FormatCol(2) = TransTypeFormat.mmFormatText
               .VarFormat(4) = TransTypeFormat.mmFormatTimeChar4
               .VarFormat(5) = TransTypeFormat.mmFormatTimeChar4
           End With

           ' Sets the labels that receive the two Columns of this select.
           moTrans(1) = lblDate
           moTrans(2) = lblEvent
           mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
           ' Trimmed so that blank ids compare equal to vbNullString in the checks that follow.
           msChainID = Trim(mcTrans.Vars(1))
           msRecurID = Trim(mcTrans.Vars(2))
           msApptDate = Trim(mcTrans.Vars(3))
           ' Shown as "begin thru end", then clipped to fit the label.
           lblApptTime.Text = Trim(mcTrans.Vars(4)) & " thru " & Trim(mcTrans.Vars(5))
           lblApptTime.Text = mcMisc.ClipText(lblApptTime.Text, lblApptTime)

           'get members attached to appt
           With mcTrans
               .Init()
               .Trans = "select"
               .Table = "appointment_members apm, resources r"
               .Columns = "r.description, apm.resource_id"
               ' Only active members are listed, and MMPositionControls uses their count to decide
               ' whether the resource option can be unchecked.
               .Where = "where apm.practice_id = '" & mcMisc.PracticeID & "' " & _
                           "and apm.resource_id = r.resource_id " & _
                           "and apm.appt_id = '" & msApptID & "' " & _
                           "and (apm.delete_ind IS NULL or apm.delete_ind <> 'Y')"
               .OrderBy = "order by r.description"
           End With

           iReturn = mcMisc.Process(mcODBC.DBTransMulti(lstResource, mcTrans, miNumCols, mlNumRows))

           'get chain members attached to appt
           If (Not msChainID = vbNullString) Then
               With mcTrans
                   .Init()
                   ' Distinct event names, so the chain list shows each event once no matter how
                   ' many chain appointments share it.
                   .Trans = "select distinct"
                   .Table = "appointments ap, events e"
                   .Columns = "event"
                   .Where = "where ap.practice_id = '" & mcMisc.PracticeID & "' " & "and e.practice_id = '" & mcMisc.PracticeID & "' " & "and e.event_id = ap.event_id " & _
                             "and appt_chain_id = '" & msChainID & "' " & "and (ap.delete_ind IS NULL or ap.delete_ind <> 'Y')"
                   .OrderBy = "order by event"
               End With

               iReturn = mcMisc.Process(mcODBC.DBTransMulti(lstChains, mcTrans, miNumCols, mlNumRows))
           End If

           If (Not msRecurID = vbNullString) Then
               'get recurring instances attached to appt
               With mcTrans
                   .Init()
                   .Trans = "select"
                   .Table = "appointments"
                   .Columns = "appt_date, appt_id"
                   ' The same date filter as the recurring select in MMKillAppointment, plus
                   ' exclusion of rows already deleted.
                   .Where = "where practice_id = '" & mcMisc.PracticeID & "' " & _
                               "and appt_recur_id = '" & msRecurID & "' " & _
                               "and appt_date >= '" & msApptDate & "' " & _
                               "and (delete_ind IS NULL or delete_ind <> 'Y')"
                   .OrderBy = "order by appt_date"
                   .FormatCol(1) = TransTypeFormat.mmFormatDate
               End With

               iReturn = mcMisc.Process(mcODBC.DBTransMulti(lstRecurring, mcTrans, miNumCols, mlNumRows))
           End If

           'get linked appts attached to this appt
           If (Not msApptLinkID = vbNullString) Then
               With mcTrans
                   .Init()
                   .Trans = "select"
                   .Table = "appointments a, events e"
                   .Columns = "a.appt_date, a.begintime, e.event, a.appt_id"
                   ' Lists other active appointments with the same link id, leaving out this
                   ' appointment.
                   .Where = "where a.practice_id = '" & mcMisc.PracticeID & "' " & _
                               "and a.appt_link_id = '" & msApptLinkID & "' " & _
                               "and e.event_id = a.event_id " & _
                               "and a.appt_id <> '" & msApptID & "' " & _
                               "and (a.delete_ind IS NULL or a.delete_ind <> 'Y') "

                   ' Chain members are left out here because they are covered by the chain option
                   ' instead.
                   If (Not msChainID = vbNullString) Then
                       .Where = .Where & "and a.appt_chain_id <> '" & msChainID & "' "
                   End If

                   .OrderBy = "order by a.appt_date"
                   .FormatCol(1) = TransTypeFormat.mmFormatDate
                   .FormatCol(2) = TransTypeFormat.mmFormatTimeChar4
               End With

               iReturn = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))
               If (CBool(mlNumRows > 0)) Then
                   With mclstGrouped
                       For iLoop1 = 1 To mlNumRows
                           iLoop2 = iLoop1
                           ' The leading tab leaves the checkbox column empty, and the remaining
                           ' fields fill Date/Time ("date/begintime"), Event and the hidden
                           ' appt_id.
                           sTemp = vbTab & Trim(masSQLData(1, iLoop1)) & "/" & Trim(masSQLData(2, iLoop1)) & vbTab & Trim(masSQLData(3, iLoop1)) & vbTab & Trim(masSQLData(4, iLoop1))
                           .AddItem(sTemp)
                           ' Each row starts checked; masSQLData rows are 1-based while list rows
                           ' are 0-based.
                           mclstGrouped.Checked(iLoop2 - 1) = True
                       Next iLoop1
                   End With
               End If
           End If

       End Sub

#End Region


#Region " CONTROL ARRAY EVENTS "

       ''' <summary>
       ''' Only the resource option is handled. Unchecking it disables recurring and chain deletion,
       ''' because a member-only delete applies to this appointment alone. Checking it again
       ''' re-enables each of those options only if its list has entries.
       ''' </summary>
       Private Sub chkDelete_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDelete.CheckStateChanged

           Dim index As Short = chkDelete.GetIndex(eventSender)

           Select Case index

               Case mmCheckResource
                   If (chkDelete(index).CheckState = CheckState.Unchecked) Then
                       If (chkDelete(mmCheckRecur).Enabled) Then
                           chkDelete(mmCheckRecur).Enabled = False
                       End If
                       If (chkDelete(mmCheckChain).Enabled) Then
                           chkDelete(mmCheckChain).Enabled = False
                       End If
                   Else
                       If (CBool(lstRecurring.ListCount > 0)) Then
                           chkDelete(mmCheckRecur).Enabled = True
                       End If
                       If (CBool(lstChains.ListCount > 0)) Then
                           chkDelete(mmCheckChain).Enabled = True
                       End If
                   End If

           End Select

       End Sub

#End Region

#Region " EVENT PROCEDURES "

       Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

           Me.Close()

       End Sub

       ''' <summary>
       ''' Closes the form only when MMKillAppointment reports success, so a cancelled confirmation
       ''' leaves the dialog open.
       ''' </summary>
       Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

           If Not MMKillAppointment() Then
           Else
               ActionTaken = True
               Me.Close()
           End If

       End Sub

       ''' <summary>
       ''' Order matters: the lists are bound before they are filled, and the options are enabled or
       ''' disabled only once the list counts are known.
       ''' </summary>
       Private Sub frmApptDelete_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

           Cursor.Current = Cursors.WaitCursor

           mcMisc.SetFormDefaults(Me, True)

           SetTabOrder()

           MMFormUseObjects()
           MMSetupListBoxes()

           MMLoadApptData()
           MMPositionControls()

           ' Every linked appointment starts selected.
           mclstGrouped.CheckAll(True)

           ' Cleared so that ActionTaken reads True only after OK completes a delete during this
           ' showing.
           mbResult = False

           mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady)

           Cursor.Current = Cursors.Default

       End Sub

       ''' <summary>
       ''' Clears the label references held in moTrans and releases the list wrappers.
       ''' </summary>
       Private Sub frmApptDelete_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

           Array.Clear(moTrans, 0, moTrans.Length)
           mcTrans = Nothing

           mclstGrouped = Nothing
           mclstResource = Nothing
           mclstChains = Nothing
           mclstRecurring = Nothing

       End Sub

#End Region

#Region " Control Procedures "

#Region " List Box Procedures "

       ''' <summary>
       ''' Handles clicks in the grouped list's checkbox column. A header click toggles every row;
       ''' other clicks change the row at Index.
       ''' </summary>
       Private Sub lstGrouped_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short)

           Dim iIndex As Short

           If (mclstGrouped.ListCount = 0) Then
               Exit Sub
           End If

           Select Case ColNum
               Case 0  'Checkbox Column

                   ' A left click on the column header flips the check state of the whole column
                   ' and stops there, leaving the grouped option as it is.
                   If (CBool(AreaType = ListBoxAreaType.constColumn) And Button = 1) Then
                       'toggle all
                       mclstGrouped.ColumnChecked = Not mclstGrouped.ColumnChecked
                       Exit Sub
                   End If

                   If (CBool(AreaType = ListBoxAreaType.constText) And Button = 1) Then
                       'toggle each to opposite of header setting
                       mclstGrouped.Checked(Index) = Not mclstGrouped.Checked(Index)
                   End If

                   With mclstGrouped
                       iIndex = .ListIndex
                       If (.Checked(Index)) Then
                           .Checked(Index) = False
                       Else
                           .Checked(Index) = True
                       End If
                   End With

                   ' Any click on a row clears the grouped option, so MMKillAppointment deletes
                   ' only the rows that are ticked in the list.
                   chkDelete(3).[CheckState] = CheckState.Unchecked

           End Select

       End Sub

#End Region

#End Region

   End Class
