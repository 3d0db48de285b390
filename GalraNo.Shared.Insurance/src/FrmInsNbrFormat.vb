Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Read-only view of one format_mstr record and its format_detail rows, selected by KeyID.
''' </summary>
Friend Class frmInsNbrFormat
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	' ************************************************************************************************
	' ** Name of program:  frmInsNbrFormat
	' **
	' ** Program type:  Form
	' **
	' ** Narrative description of program:  This form details an Insurance Number Format's table
	' **                                      and its note.
	' **
	' ************************************************************************************************

	Private mclstListing As New GalraNo.Epm.Components.ListBox.MITAREXListBox

    Private msKeyID As String = String.Empty

    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, _
     ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB, ByVal oEventSettings As GalraNo.Epm.Components.EventSettings.MITAREXEventSettings, _
      ByVal oPlaybook As GalraNo.Epm.Components.Playbook.MITAREXPlayBook, ByVal oLicense As GalraNo.Shared.Licensing.License.ZENREROLicense, _
       ByVal oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity, ByVal oSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents)
        MyBase.New(oMisc, oODBC, Nothing, oPlaybook, oEventSettings, oSecurity, oSigEvents, oLicense)
        InitializeComponent()
    End Sub

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    Private Sub SetTabOrder()
        ' The order of these calls sets the resulting tab sequence, so keep it when adding
        ' controls.
        MyBase.SetToTopTabIndex(cmdClose)
        MyBase.SetToTopTabIndex(txtNote)
        MyBase.SetToTopTabIndex(lstListing)
        MyBase.SetToTopTabIndex(txtFormatName)
    End Sub

    Public Property KeyID As String
        Get
            KeyID = msKeyID
        End Get

        Set(ByVal Value As String)
            msKeyID = Value
        End Set
    End Property

	''' <summary>
	''' The form is shown modally, so this returns only after it closes. KeyID must be set first,
	''' because Load queries by it.
	''' </summary>
	Public Sub Go()
		' ************************************************************************************************
		' ** Description: Called from Case 9 of the According to statement.  The purpose is to
		' **               call the load functions for the form variables.
		' ** Returns: Nothing needs to be returned.
		' ************************************************************************************************
		Me.ShowDialog()
	End Sub

	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		' ************************************************************************************************
		' ** Description: Occurs when the cmdClose button is chosen from the form.  The purpose
		' **               of this procedure is to close the form.
		' ** Parameters: None.
		' ** Returns: Nothing needs to be returned.
		' ************************************************************************************************
		Me.Close()
	End Sub

	Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWhoWhen.ClickEvent
		' ************************************************************************************************
		' ** Description: Occurs when the cmdWhoWhen button is chosen from the form.  The purpose
		' **               of this procedure is to call the click routine of the cmdWhoWhen command button.
		' ** Parameters: None.
		' ** Returns: Nothing needs to be returned.
		' ************************************************************************************************
        Dim vRow As Integer
		Dim vReturnSet(,) As String
		Dim vColumn As Short
		Dim oLookup As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim sSQL As String = String.Empty
        Dim oForm As GalraNo.Epm.Components.WhoWhen.MITAREXWhoWhen

		'** Initialize variables
		vReturnSet = Nothing

		oLookup = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		oForm = New GalraNo.Epm.Components.WhoWhen.MITAREXWhoWhen(mcMisc, mcODBC)

		With oLookup
			.Init()
            If mcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.Oracle Then
                .Trans = "SELECT "
            Else
                .Trans = "SELECT TOP 1"
            End If
            ' The four columns are read back by position: 1 is the creator's name, 2 is the last
            ' modifier's name, 3 is the create time and 4 is the latest detail modify time. Keep
            ' FormatCol and the vReturnSet indexes below in step with this order.
            .Columns = "u1.first_name " + mcODBC.GetDBConcat + " ' ' " & mcODBC.GetDBConcat & " u1.last_name, u2.first_name " + mcODBC.GetDBConcat + " ' ' " + mcODBC.GetDBConcat + " u2.last_name, f.create_timestamp, max(fd.modify_timestamp)"
            .Table = "format_mstr f, format_detail fd, user_mstr u1, user_mstr u2"
            ' Single quotes in the key are doubled so that it stays one string literal. Both
            ' tables are joined on the key, so a format with no detail rows returns no row and the
            ' popup is never shown.
            ' Only detail rows carrying the latest modify time are kept, so the row limit and the
            ' grouping below both yield the last modifier and that time.
            .Where = "WHERE f.format_id = " & "'" & Replace(msKeyID, "'", "''") & "'" & "  AND " & "fd.format_id = " & "'" & Replace(msKeyID, "'", "''") & "'" & "  AND " & "u1.user_id = f.created_by and u2.user_id = fd.modified_by " & " AND fd.modify_timestamp = (SELECT max(fd2.modify_timestamp) FROM format_detail fd2 WHERE fd2.format_id = fd.format_id) "
            ' Oracle has no TOP, so its row limit is added to the WHERE clause here instead.
            If mcODBC.DBMS = GalraNo.Epm.Components.Odbc.DBMSList.Oracle Then .Where = .Where & " and rownum = 1 "
            ' Every column outside max(fd.modify_timestamp) has to be listed here, because the max
            ' folds all detail rows of the format into one result row.
            .Where = .Where & " GROUP BY u1.first_name, u1.last_name, u2.first_name, u2.last_name, f.create_timestamp "
            .FormatCol(3) = GalraNo.Epm.Components.Odbc.TransTypeFormat.MMFormatDateTime
            .FormatCol(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.MMFormatDateTime
		End With

        mcMisc.Process(mcODBC.DBLoadArray(oLookup, vReturnSet, vColumn, vRow))

        ' vRow is the returned row count. The popup opens only when at least one row came back.
        If vRow > 0 Then
            With oForm
                ' Row 1 is the first returned row. The create date comes from column 3, not column
                ' 2.
                .CreateName = vReturnSet(1, 1)
                .CreateDate = vReturnSet(3, 1)
                .ModifyName = vReturnSet(2, 1)
                .ModifyDate = vReturnSet(4, 1)
                .Go()
            End With
        End If

        oLookup = Nothing
		oForm = Nothing

	End Sub

	Private Sub frmInsNbrFormat_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated

        ' This check runs on every activation, for example on returning from the who/when popup,
        ' so the heading matches the list contents.
        ValidateListBox()

    End Sub

	Private Sub frmInsNbrFormat_FormClosed(ByVal sender As System.Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
		' ************************************************************************************************
		' ** Description: Occurs when the form is closed.  The purpose of
		' **               this procedure is reset the form variable back to nothing.
		' ** Parameters: None.
		' ** Returns: Nothing needs to be returned.
		' ************************************************************************************************

        mclstListing = Nothing

	End Sub

	Private Sub frmInsNbrFormat_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
		' ************************************************************************************************
		' ** Description: Occurs when the form's load procedure is instantiated.  The purpose of
		' **               this procedure is to set up the list box and load the form's data.
		' ** Parameters: None.
		' ** Returns: Nothing needs to be returned.
        ' ************************************************************************************************

		' *** Set Default cursor
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing)

		' *** Set form defaults and read-only properties
        mcMisc.SetFormDefaults(Me, True)
        mcMisc.SetReadOnlyForm(Me)
		SetTabOrder()

        ' *** Set button pictures
        With mcMisc
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdClose, "")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgFormat, "FORMATS")
            GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")
        End With

        ' This builds the form icon from imgFormat, so it must run after SetupImage has loaded
        ' that picture. If Image is Nothing, the GetHicon call fails.
        Dim hIcon As IntPtr = CType(imgFormat.Image, System.Drawing.Bitmap).GetHicon()
        Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

		' *** Set MiscSetDefault list box to the Name listbox
		mclstListing = lstListing
        ' The designer list replaces the instance created at declaration. All later list setup
        ' goes through mclstListing.
        mclstListing.SetDefault(lstListing)

        ' *** Set multi-columns list box
        With mclstListing
            .MMMisc = mcMisc
            .MMODBC = mcODBC

            .Columns = 3
            .ColumnText(1) = "Format"
            .ColumnText(2) = "Example"
            ' Width 0 hides column 0, which holds format_dtl_id, the first column of the detail
            ' query. Format and example appear in columns 1 and 2.
            .ColumnWidth(0) = 0
            ' For example, a list 369 wide gives a Format column of about 184.
            .ColumnWidth(1) = lstListing.Width / 2
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

		' ** Load form data
		SQL("LOAD")
        SQL("SELECT")

        ' *** Setup various properties
        cmdWhoWhen.Enabled = True
        cmdWhoWhen.Visible = True
        ' FromOle reads the value as BGR, so &HC0FFFF gives red 255, green 255 and blue 192. This
        ' is the same color the designer sets on the panel.
        pnlHelpNote.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
        _lblHelpText_0.BackColor = System.Drawing.Color.Transparent
        _lblHelpText_1.BackColor = System.Drawing.Color.Transparent
        _lblHelpText_2.BackColor = System.Drawing.Color.Transparent
        _lblHelpText_3.BackColor = System.Drawing.Color.Transparent
        _lblHelpText_4.BackColor = System.Drawing.Color.Transparent
        _lblHelpText_5.BackColor = System.Drawing.Color.Transparent
        _lblHelpText_6.BackColor = System.Drawing.Color.Transparent
        _lblHelpText_7.BackColor = System.Drawing.Color.Transparent
        _lblHelpText_8.BackColor = System.Drawing.Color.Transparent
        _lblHelpText_0.ForeColor = System.Drawing.SystemColors.ControlText
        _lblHelpText_1.ForeColor = System.Drawing.SystemColors.ControlText
        _lblHelpText_2.ForeColor = System.Drawing.SystemColors.ControlText
        _lblHelpText_3.ForeColor = System.Drawing.SystemColors.ControlText
        _lblHelpText_4.ForeColor = System.Drawing.SystemColors.ControlText
        _lblHelpText_5.ForeColor = System.Drawing.SystemColors.ControlText
        _lblHelpText_6.ForeColor = System.Drawing.SystemColors.ControlText
        _lblHelpText_7.ForeColor = System.Drawing.SystemColors.ControlText
        _lblHelpText_8.ForeColor = System.Drawing.SystemColors.ControlText
        recHelpShadow.BackColor = System.Drawing.Color.Black

		' ** Set default cursor
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub

    ''' <summary>
    ''' LOAD sets the length limits of the text boxes and SELECT fills the form for msKeyID.
    ''' </summary>
    Private Sub SQL(ByRef Activity As String)
        ' ************************************************************************************************
        ' ** Description: All SQL Is Executed from this subroutine
        ' ** Parameters: ACTIVITY - SQL to be executed
        ' **             Examples: LOAD - when form is first loaded
        ' **                       SELECT - load the format and its details
        ' ** Returns: None.
        ' ************************************************************************************************

        Dim vBind() As Object
        Dim Row As Short
        Dim lCount As Integer
        Dim oLookup As New GalraNo.Epm.Components.Odbc.MITAREXTransType

        Dim error_Renamed As Short

        Select Case Activity
            Case "LOAD"
                ReDim vBind(2)

                With oLookup
                    .Init()
                    .Table = "format_mstr"
                    .Columns = "description, note"
                End With

                ' Binding positions 1 and 2 match the order of "description, note" in Columns.
                vBind(1) = txtFormatName
                vBind(2) = txtNote

                mcMisc.Process(mcODBC.DBSetMaxLengths(vBind, oLookup))

            Case "SELECT"

                ReDim vBind(3)

                '*** txtFormatName
                vBind(1) = txtFormatName
                ' Binding order must follow Columns: the description goes to txtFormatName and the
                ' note to txtNote.
                vBind(2) = txtNote

                With oLookup
                    .Init()
                    .Trans = "SELECT"
                    .Table = "format_mstr"
                    .Columns = "description, note"
                    .Where = "WHERE format_id = " & "'" & Replace(msKeyID, "'", "''") & "'"
                End With

                mcMisc.Process(mcODBC.DBTransSingle(vBind, oLookup))

                With oLookup
                    .Init()
                    .Trans = "SELECT"
                    .Table = "format_detail"
                    .Columns = "format_dtl_id, format_value, example"
                    .Where = "WHERE format_id = " & "'" & Replace(msKeyID, "'", "''") & "'"
                End With

                ' Each returned detail row fills one list line, in the column order that was set
                ' up in Load.
                error_Renamed = mcMisc.Process(mcODBC.DBTransMulti(mclstListing, oLookup, Row, lCount))

                ' An empty detail list shows the heading in bold red, which flags a format that
                ' has no accepted patterns. ValidateListBox applies the same rule.
                If mclstListing.ListCount < 1 Then
                    With lblFormats
                        .Font = VB6.FontChangeBold(.Font, True)
                        .ForeColor = System.Drawing.Color.Red
                    End With
                Else
                    With lblFormats
                        .Font = VB6.FontChangeBold(.Font, False)
                        .ForeColor = System.Drawing.Color.Black
                    End With
                End If

            ' Any activity other than LOAD or SELECT runs no SQL and only shows an error message.
            Case Else
                mcMisc.ShowMessageBox("An unexpected event has occurred." & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Critical, "")

        End Select

        vBind = Nothing
        oLookup = Nothing

    End Sub

    Private Sub ValidateListBox()

        If mclstListing.ListCount < 1 Then
            With lblFormats
                .Font = VB6.FontChangeBold(.Font, True)
                .ForeColor = System.Drawing.Color.Red
            End With
        Else
            With lblFormats
                .Font = VB6.FontChangeBold(.Font, False)
                .ForeColor = System.Drawing.Color.Black
            End With
        End If

    End Sub

    Private Sub _lblHelpText_2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles _lblHelpText_2.Click

    End Sub

End Class
