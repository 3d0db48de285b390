'BEGIN: these 2 enums are for task_h and for transdocs_h; thus the companies; TaskSourceTypes
'it determines which from which to select an value during task creation; sets the general source type
Public Enum TaskSourceType
    ''' <summary>
    ''' Values 1 to 10 line up with the codes "AA" to "JJ" in MITAREXTaskMisc. There is no 0
    ''' member, so an unset variable matches no case there.
    ''' </summary>
    ngTaskSourceAccount = 1
    ngTaskSourceChart = 2
    ngTaskSourceAppt = 3
    ngTaskSourceEncounter = 4
    ngTaskSourceInvoice = 5
    ngTaskSourceClaim = 6
    ngTaskSourceWaitlist = 7
    ngTaskSourceUser = 8
    ngTaskSourceApptRequest = 9
    ngTaskSourceTranAppr = 10
    ' Another version's names (211 TaskAction): the account, and a third-party source that no
    ' code maps to.
    mmSTypeAcct = ngTaskSourceAccount
    mmSType3rdPty = 11
End Enum

Public Enum TaskColumns
    ''' <summary>
    ''' This enum is zero-based, while TaskSourceColumns starts at 1, so similar names carry
    ''' different numbers. For example, the due date sort column is 15 here and 14 there.
    ''' </summary>
    ngTaskListColTaskID = 0
    ngTaskListColSourceID1 = 1
    ngTaskListColSourceID2 = 2
    ngTaskListColSourceID2Formatted = 3
    ngTaskListColSourceID3 = 4
    ngTaskListColTaskDetails = 5
    ngTaskListColTaskSourceTypeID = 6
    ngTaskListColTaskCheckBox = 7
    ngTaskListColTaskSourceType = 8
    ngTaskListColTaskSourceNbr = 9
    ngTaskListColTaskType = 10
    ngTaskListColTaskSubject = 11
    ngTaskListColTaskStatus = 12
    ngTaskListColTaskPriority = 13
    ngTaskListColTaskAssignedTo = 14
    ngTaskListColTaskDueDateSort = 15
    ngTaskListColTaskStartDateSort = 16
    ngTaskListColTaskFollowUpDateSort = 17
    ngTaskListColTaskExpirationDateSort = 18
    ngTaskListColTaskDueDate = 19
    ngTaskListColTaskStartDate = 20
    ngTaskListColTaskFollowUpDate = 21
    ngTaskListColTaskExpirationDate = 22
    ngTaskListColTaskValue = 23
    ngTaskListColTaskSubGrp1 = 24
    ngTaskListColTaskSubGrp2 = 25
End Enum
'END: these 2 enums are for task_h and for transdocs_h; thus the companies; TaskSourceTypes

' TaskSourceColumns indicates the column references for the Task grids - in the Task Source Grid of the CMTask screen
Public Enum TaskSourceColumns
''' <summary>
''' Every value is explicit, so moving lines does not renumber them. A new member needs its
''' own unused number.
''' </summary>
ngTaskColDelete = 1
ngTaskColSourceTypeID = 2
ngTaskColSource1ID = 3
ngTaskColSource2ID = 4
ngTaskColPicStatus = 5
ngTaskColPicHide = 6
ngTaskColSourceType = 7
ngTaskColSourceNbr = 8
ngTaskColTaskType = 9
ngTaskColSubject = 10
    ngTaskColStatus = 11
    ngTaskColPriority = 12
ngTaskColAssignedTo = 13
    ngTaskColDueDateSort = 14
    ngTaskColStartDateSort = 15 ' has not been set up yet
    ngTaskColFollowUpDateSort = 16
    ngTaskColCompletionDateSort = 17 'has not been set up yet
    ngTaskColExpirationDateSort = 18
    ngTaskColDueDate = 19
    ngTaskColStartDate = 20 ' nada; not set up yet
    ngTaskColFollowUpDate = 21
ngTaskColCompletedBy = 22 ' nada; not set up yet
    ngTaskColCompletionDate = 23
    ngTaskColExpirationDate = 24
    ngTaskColTaskValue = 25
    ngTaskColCompletionReason = 26
    ngTaskColTaskSubGrp1 = 27 'number for AddTextToStringGrid (sets column visibility) for the connection to the task_subgroups_h table (follow-up type is first)
    ngTaskColTaskSubGrp2 = 28 'number for AddTextToStringGrid (sets column visibility) for the connection to the task_subgroups_h table (completion reason is 2nd)
End Enum

''' <summary>
''' A larger value means a higher priority. There is no 0 member, so a default-initialised
''' TaskPriority is not Low.
''' </summary>
Public Enum TaskPriority
ngTaskPriorityLow = 1
ngTaskPriorityNormal = 2
ngTaskPriorityHigh = 3
End Enum

Public Enum TaskMode
ngNewTask = 1
ngOpenTask = 2
ngNewTasks = 3
ngOpenTasks = 4
    ngNewEMRTask = 5
End Enum

''' <summary>
''' Completed (2) comes before InProgress (3), so numeric order is not the order of progress.
''' Compare by member, not by size.
''' </summary>
Public Enum TaskStatus
ngTaskStatusNotStarted = 1
ngTaskStatusCompleted = 2
ngTaskStatusInProgress = 3
End Enum
#Region " "
#End Region
