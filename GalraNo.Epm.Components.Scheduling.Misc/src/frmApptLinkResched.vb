' Shows a modal dialog that lists the appointments tied to one appointment, either through a
' shared chain ID or through a shared link ID. The caller builds the form with the misc, ODBC and
' playbook objects and then calls Go with the three IDs. Go opens the form only when at least one
' ID is non-empty. On Load both list boxes are set up, MMLoadApptData fills the labels for the
' selected appointment and then fills each list from its own query, and empty lists are disabled.
' Only the Close button sets ActionTaken to True, and FormClosed drops the query objects and
' clears the IDs.
Option Strict Off
Option Explicit On
Imports GalraNo.Shared.MemClean
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook

Friend Class frmApptLinkResched
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	

	''' <summary>
	''' Transaction descriptor shared by all three queries; each query calls Init first so settings
	''' from the previous query do not carry over.
	''' </summary>
	Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
	''' <summary>
	''' Output targets for the single-row query. Slots 1 and 2 hold the date and event labels in the
	''' same order as Columns, and slot 0 is not set.
	''' </summary>
	Private moTrans(2) As Object
	Private miNumCols As Short
	Private mlNumRows As Integer
	''' <summary>
	''' Result grid from DBLoadArray, indexed as (column, row) with rows from 1 to mlNumRows. Both
	''' list queries share it, so the link query overwrites the chain results.
	''' </summary>
	Private masSQLData(,) As String
    ''' <summary>
    ''' Set by Go and cleared in FormClosed; an empty chain or link ID skips that list's query
    ''' altogether.
    ''' </summary>
    Private msApptDate, msApptChainID, msApptLinkID, msApptID As String
    Private msResourceID As String
	Private mbResult As Boolean
	
	Private mclstChained As GalraNo.Epm.Components.ListBox.MITAREXListBox
	Private mclstLinked As GalraNo.Epm.Components.ListBox.MITAREXListBox

    '''''''''''''''''''''''''''''''''''''
    ' Form standard events
    '''''''''''''''''''''''''''''''''''''
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	''' <summary>
	''' Load uses these objects for list setup, the queries and the status message, so the form
	''' should be built through this constructor.
	''' </summary>
	Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook)
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
	End Sub
	
	''' <summary>
	''' Points the wrapper fields at the designer list boxes and gives both the same two-column
	''' date/time and event layout with fixed widths.
	''' </summary>
	Private Sub MMSetupLinkedListBox()

        mclstChained = lstChained
        With mclstChained
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .SetDefault(lstChained)
            .Columns = 2

            .ColumnWidth(0) = 113
            .ColumnWidth(1) = 180

            .ColumnText(0) = "Date/Time"
            .ColumnText(1) = "Event"

            Call .SetHeader()
            Call .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        mclstLinked = lstLinked
        With mclstLinked
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .SetDefault(lstLinked)
            .Columns = 2

            .ColumnWidth(0) = 113
            .ColumnWidth(1) = 180

            .ColumnText(0) = "Date/Time"
            .ColumnText(1) = "Event"

            Call .SetHeader()
            Call .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
    End Sub
	
	Private Sub MMFormUseObjects()
		GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdClose, "")
	End Sub
	
	'''''''''''''''''''''''''''''''''''''
	' Subscription Processing Area
	'''''''''''''''''''''''''''''''''''''
    Public Sub MMProcessMessage(ByRef MsgID As QBCalls, ByRef objCaller As Object, ByVal ParamArray avParms() As Object)

    End Sub
	
	'''''''''''''''''''''''''''''''''''''
	' Local functions
	'''''''''''''''''''''''''''''''''''''
	
	
	Private Sub SetTabOrder()
        'Form Stuff Handled
        SetToTopTabIndex(cmdClose)
    End Sub
    Private Sub MMPositionControls()
        ' Covers a list that stays empty because its ID was blank and no query ran. A query with
        ' no rows has already added a blank item and disabled its list.
        If lstChained.ListCount < 1 Then
            lstChained.Enabled = False
        End If
        If lstLinked.ListCount < 1 Then
            lstLinked.Enabled = False
        End If

    End Sub
	
	''' <summary>
	''' True only after the Close button; Load resets it to False.
	''' </summary>
	Public Property ActionTaken() As Boolean
		Get
			ActionTaken = mbResult
		End Get
		Set(ByVal value As Boolean)
			mbResult = value
		End Set
	End Property

    Public WriteOnly Property ResourceID() As String
        Set(ByVal value As String)
            msResourceID = value
        End Set
    End Property
	
	''' <summary>
	''' The IDs are copied to fields before ShowDialog because Load runs inside ShowDialog and reads
	''' them there.
	''' </summary>
	Public Sub Go(ByRef sApptID As String, ByRef sApptChainID As String, ByRef sApptLinkID As String)
        msApptID = sApptID
        msApptChainID = sApptChainID
        msApptLinkID = sApptLinkID
        ' With all three IDs empty the form is never shown, and ActionTaken keeps whatever value
        ' it had.
        If msApptID = vbNullString And msApptChainID = vbNullString And msApptLinkID = vbNullString Then
            Exit Sub
        End If

        Call Me.ShowDialog()

    End Sub

    Private Function SqlText(ByVal sValue As String) As String
        ' Doubles each single quote so a value stays inside the quoted literals below, e.g. a'b
        ' becomes a''b.
        SqlText = Replace(sValue, "'", "''")
    End Function
	
	Private Sub MMLoadApptData()
		
		Dim lRows As Integer
        Dim s As String = String.Empty
        Dim iRow As Short
		Dim iRetval As Short
		
		' Set Transaction Parameters
		With mcTrans
            Call .Init()
            .Trans = "select"
            .Table = "appointments ap, events e"
            .Columns = "appt_date, event"
            ' These come back in mcTrans.Vars in this order: the date, the start time and the end
            ' time used below.
            .VarColumns = "appt_date, begintime, endtime"
            ' Joins the appointment to its event, keeps both sides to the current practice and
            ' selects the one appointment by its ID.
            .Where = "where ap.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and e.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and appt_id = '" & SqlText(msApptID) & "' and e.event_id = ap.event_id "

            .FormatCol(1) = TransTypeFormat.mmFormatDate
            .FormatCol(2) = TransTypeFormat.mmFormatTimeChar4
            .VarFormat(2) = TransTypeFormat.mmFormatText
            .VarFormat(3) = TransTypeFormat.mmFormatText
        End With
        
		moTrans(1) = lblDate
        moTrans(2) = lblEvent
        iRetval = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        
		' Recover date
        msApptDate = Trim(mcTrans.Vars((1)))
		' Example: start 0900 and end 0930 give "0900 thru 0930", which is then passed through
		' mcMisc.ClipText together with the label.
		lblApptTime.Text = Trim(mcTrans.Vars((2))) & " thru " & Trim(mcTrans.Vars((3)))
        lblApptTime.Text = mcMisc.ClipText((lblApptTime.Text), lblApptTime)
        
		' Load arrays
        If (msApptChainID <> vbNullString) Then
            ' Set Transaction Parameters
            With mcTrans
                Call .Init()
                .Trans = "select"
                .Table = "appointments a, events e"
                .Columns = "a.appt_date, begintime, e.event"
                ' Same chain, excluding the selected appointment and any row whose resched, cancel
                ' or delete flag is 'Y'. The IS NULL tests keep unflagged rows, because a NULL
                ' compared with <> is not true in SQL.
                .Where = "where a.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and a.appt_chain_id = '" & SqlText(msApptChainID) & "' and e.event_id = a.event_id  and a.appt_id <> '" & SqlText(msApptID) & "' and (a.resched_ind IS NULL or a.resched_ind <> 'Y')  and (a.cancel_ind IS NULL or a.cancel_ind <> 'Y')  and (a.delete_ind IS NULL or a.delete_ind <> 'Y') "
                .OrderBy = "order by a.appt_date, a.begintime"
                                
                .FormatCol(1) = TransTypeFormat.mmFormatDate
                .FormatCol(2) = TransTypeFormat.mmFormatText
            End With
            
            iRetval = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))
			
            If (mlNumRows > 0) Then
				With mclstChained
					For iRow = 1 To mlNumRows
                        lRows = iRow
                        ' Each row becomes date, slash, begin time, a tab, then the event. For
                        ' example, D, 0900 and Review give "D/0900", a tab, then "Review", and the
                        ' tab separates the two columns.
                        s = Trim(masSQLData((1), (iRow))) & "/" & Trim(masSQLData((2), (iRow))) & ControlChars.Tab & Trim(masSQLData((3), (iRow)))
                        Call .AddItem(s, -333)
					Next iRow
				End With
            Else
				With mclstChained
                    ' With no rows, one blank item is added and the list is disabled, so
                    ' MMPositionControls sees a count of 1 and leaves the list alone.
                    s = vbNullString
                    Call .AddItem(s, -333)
					lstChained.Enabled = False
				End With
			End If
        End If
        
        If (msApptLinkID <> vbNullString) Then
            ' Set Transaction Parameters
            With mcTrans
                Call .Init()
                .Trans = "select"
                .Table = "appointments a, events e"
                .Columns = "a.appt_date, begintime, e.event"
                .Where = "where a.practice_id = '" & SqlText(mcMisc.PracticeID) & "' and a.appt_link_id = '" & SqlText(msApptLinkID) & "' and e.event_id = a.event_id  and a.appt_id <> '" & SqlText(msApptID) & "' and (a.resched_ind IS NULL or a.resched_ind <> 'Y')  and (a.cancel_ind IS NULL or a.cancel_ind <> 'Y')  and (a.delete_ind IS NULL or a.delete_ind <> 'Y') "

                If (msApptChainID <> vbNullString) Then
                    ' Leaves out appointments already shown in the chain list, so one that shares
                    ' both IDs appears only there. The is null branch keeps linked rows that have
                    ' no chain.
                    .Where = .Where & " and (a.appt_chain_id <> '" & SqlText(msApptChainID) & "' or a.appt_chain_id is null) "
                End If

                .OrderBy = "order by a.appt_date, a.begintime"

                .FormatCol(1) = TransTypeFormat.mmFormatDate
                .FormatCol(2) = TransTypeFormat.mmFormatText
            End With
        
            iRetval = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))
            If (mlNumRows > 0) Then
                With mclstLinked
                    For iRow = 1 To mlNumRows
                        lRows = iRow
                        s = Trim(masSQLData((1), (iRow))) & "/" & Trim(masSQLData((2), (iRow))) & ControlChars.Tab & Trim(masSQLData((3), (iRow)))
                        Call .AddItem(s, -333)
                    Next iRow
                End With
            Else
                With mclstLinked
                    s = vbNullString
                    Call .AddItem(s, -333)
                    lstLinked.Enabled = False
                End With
            End If
        End If
    End Sub
	
	Private Sub cmdCancel_Click()
		Me.Close()
	End Sub
	
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' Closing in any other way leaves the False that Load set.
        Me.ActionTaken = True
		Me.Close()
    End Sub

    Private Sub frmApptLinkResched_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim retval As Integer
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		Call mcMisc.SetFormDefaults(Me, True)
		Call SetTabOrder()
		MMFormUseObjects()
		' Add Controls
		mclstChained = New GalraNo.Epm.Components.ListBox.MITAREXListBox
		mclstLinked = New GalraNo.Epm.Components.ListBox.MITAREXListBox


		' Setup must run before loading, because rows are added through the wrappers configured
		' here. Positioning runs afterwards so that it sees the final item counts.
		Call MMSetupLinkedListBox()


		Call MMLoadApptData()
		' Re-Position controls based on available data
		Call MMPositionControls()
		
		
		' Reset so that a True from an earlier showing of this instance does not carry over.
		mbResult = False
		
		mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusUser, vbNullString)
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
    Private Sub frmApptLinkResched_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Drops the label references held for the single-row query before the descriptor itself is
        ' released.
        System.Array.Clear(moTrans, 0, moTrans.Length)

        mcTrans = Nothing
        mclstChained = Nothing
        mclstLinked = Nothing
		
        msApptID = vbNullString
        msApptChainID = vbNullString
        msApptLinkID = vbNullString

    End Sub
End Class
