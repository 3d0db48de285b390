Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports OL = Microsoft.Office.Interop.Outlook

''' <summary>
''' Exports the user's open tasks into the default Outlook task list, tagged with the category
''' "ZendeZa" like the appointments. Set OutlookApplication and OutlookNameSpace before calling
''' LoadTasks.
''' </summary>
Friend Class MITAREXTasks
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mobjApp As OL.Application
    Private mobjMAPI As OL.NameSpace
    Private mcTrans As New MITAREXTransType
    Private mlNumberOfTasksAdded As Integer

    Public ReadOnly Property NumberOfTasksAdded() As Integer
        Get
            NumberOfTasksAdded = mlNumberOfTasksAdded
        End Get
    End Property

    Public WriteOnly Property OutlookNameSpace() As OL.NameSpace
        Set(ByVal Value As OL.NameSpace)
            mobjMAPI = Value
        End Set
    End Property

    Public WriteOnly Property OutlookApplication() As OL.Application
        Set(ByVal Value As OL.Application)
            mobjApp = Value
        End Set
    End Property

    Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        MyBase.New()
        mcMisc = oMisc
        mcODBC = oODBC
        mlNumberOfTasksAdded = 0
    End Sub

    ''' <summary>
    ''' Adds one Outlook task for each open task (status 1 or 3) of which the user is a recipient in
    ''' this practice.
    ''' </summary>
    Public Sub LoadTasks()
        On Error GoTo LocalError

        Dim iReturnCode As Short
        Dim hReturnCode As Short
        Dim lRecordCount As Integer
        Dim i As Integer
        Dim masData(,) As String
        Dim oTask As OL.TaskItem

        mlNumberOfTasksAdded = 0
        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "task_mstr t, task_user_xref tu"
            .Columns = "t.subject, t.start_date, t.due_date, t.task_details"
            .Where = "where t.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and tu.practice_id = t.practice_id and tu.task_id = t.task_id and tu.task_recipient_ind = 'Y' and tu.user_id = '" & Replace(mcMisc.User, "'", "''") & "' and t.task_status in (1,3) and isnull(t.delete_ind,'N') = 'N'"
            .OrderBy = "order by t.due_date"
            hReturnCode = mcODBC.DBLoadArray(mcTrans, masData, iReturnCode, lRecordCount)
            iReturnCode = mcMisc.Process(hReturnCode)
        End With

        For i = 1 To lRecordCount
            oTask = mobjApp.CreateItem(OL.OlItemType.olTaskItem)
            With oTask
                .Categories = "ZendeZa"
                .Subject = masData(1, i)
                .Body = masData(4, i)
                If masData(2, i) <> vbNullString Then .StartDate = FormatDate(masData(2, i))
                If masData(3, i) <> vbNullString Then .DueDate = FormatDate(masData(3, i))
                .Save()
            End With
            mlNumberOfTasksAdded = mlNumberOfTasksAdded + 1
        Next i

LocalExit:
        masData = Nothing
        oTask = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

LocalError:
        mcMisc.MMErrorMsg(Err, "NGEPMTasks", "LoadTasks")
        Resume LocalExit
    End Sub

End Class
