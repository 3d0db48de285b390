' Holds one enterprise batch grouping read from the enterprise_batch_groupings table, and runs the
' queries that manage its lifecycle across member practices. LoadSingleEntGrp fills a new instance
' from one table row. When asked, it also calls LoadMemberBatchList on that instance to gather the
' comma-joined practice list, and derives BatchCount from that list. ChangeEntGrpngStatus and
' CheckEntGrpngStat test whether batches under groupings are still open (status empty, null, '01'
' or '02'), and either mark or report completion ('03'); LogSigEvents records grouping activity
' through gcSigEvents. Every query fills the shared mcTrans description, runs through
' gcODBC.DBLoadArray into a string grid, and has its result turned into miRC by gcMisc.Process,
' where -1 means success.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
''' <summary>
''' Callers either build instances directly or get them from LoadSingleEntGrp, which returns a new
''' instance rather than filling the one it is called on.
''' </summary>
Public Class MITAREXEntBatchGrouping

    '************************************************************************************'
    ' Description:  Represents an enterprise batch grouping within the system.
    '************************************************************************************'

    ' Properties local to this Class.
    Private msEnterpriseID As String ' PK2
    ''' <summary>
    ''' Holds the number as the digits of a Short without padding, so setting "0007" stores "7" and
    ''' the EntBatchGrpNbr getter pads it back to four digits.
    ''' </summary>
    Private msEntBatchGrpNbr As String 'PK3
    Private mdtEntBatchGrpDate As Date 'PK1
    Private msDefaultTracking As String 'PK6
    Private msDescription As String
    ''' <summary>
    ''' Can hold a comma-joined list of practice IDs built by LoadMemberBatchList, which
    ''' LoadSingleEntGrp splits to count the batches.
    ''' </summary>
    Private msMemberPracticeID As String
    Private mdtDefaultDate As Date
    Private mdtAdjudicationDate As Date
    Private mdtProcessDate As Date 'PK4
    Private mdtCreateDate As Date
    Private msID As String

    Private mbBBP As Boolean
    Private mbBatchOwner As Boolean
    Private msTimeStamp As String
    Private miBatchCount As Integer
    Private msCreatedBy As String
    ''' <summary>
    ''' Keeps the grouping date as the raw string read from the database, so it can be put back into
    ''' WHERE clauses exactly as read instead of going through Date conversion.
    ''' </summary>
    Private msSEntBatchGrpDate As String
    Private miIndex As Short

    Private mbMemBatchesSecToUser As Boolean 'PL-1174 if the user has rights to view this membername then set the flag to true. 
    Private msEntTransCategory As String

    'Error control
    Private mcTrans As MITAREXTransType

    Private macTransTS() As MITAREXTransTSType 'enterprise_batches
    Dim miNumCols As Short
    Dim mlNumRows As Integer
    ''' <summary>
    ''' Column count, row count and result grid filled by DBLoadArray; the grid is indexed (column,
    ''' row) from 1, so masSQLData(2, 1) is the second column of the first row.
    ''' </summary>
    Dim masSQLData(,) As String
    ''' <summary>
    ''' Set from gcMisc.Process after each query; every caller here treats -1 as success.
    ''' </summary>
    Private miRC As Short
    Private mobjTimeStamp As MITAREXTransTSType
    ''' <summary>
    ''' Keyed by property name and filled once by BuildPropertyCollection during construction.
    ''' </summary>
    Private mcolProperties As Collection
    '*******************************************************************************************************
    ' Calendar dates should be initialized to very early date and checked when used.
    Const mmInitDate As Date = #1/1/0100#
    '*******************************************************************************************************
    Private mobjBatchGroups As MITAREXBatchGroups

    ' Properties available to users of the Class.
    Public Property EnterpriseID() As String
        'used 
        Get
            EnterpriseID = msEnterpriseID
        End Get
        Set
            ' RTrim removes only trailing spaces, so any leading spaces in the value are kept.
            msEnterpriseID = RTrim(Value)
        End Set
    End Property

    ''' <summary>
    ''' The setter converts through CShort, so "0007" and "7" both store "7" and the getter returns
    ''' "0007"; a non-numeric value, or one above 32767, raises a conversion error in the setter.
    ''' </summary>
    Public Property EntBatchGrpNbr() As String
        'used
        Get
            EntBatchGrpNbr = VB6.Format(msEntBatchGrpNbr, "0000")
        End Get
        Set
            msEntBatchGrpNbr = CStr(CShort(Value))
        End Set
    End Property

    Public Property EntBatchGrpDate() As Date
        'used
        Get
            EntBatchGrpDate = mdtEntBatchGrpDate
        End Get
        Set
            mdtEntBatchGrpDate = Value
        End Set
    End Property

    Public Property Description() As String
        'used
        Get
            Description = msDescription
        End Get
        Set
            msDescription = RTrim(Value)
        End Set
    End Property


    Public Property EntTransCategory() As String
        'used
        Get
            EntTransCategory = msEntTransCategory
        End Get
        Set
            msEntTransCategory = RTrim(Value)
        End Set
    End Property

    Public Property TimeStamp() As String
        'used
        Get
            TimeStamp = msTimeStamp
        End Get
        Set(ByVal Value As String)
            msTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Short and padded to four digits on read; the setter raises a conversion error
    ''' for text that CShort cannot parse.
    ''' </summary>
    Public Property Index() As String
        'used
        Get
            Index = VB6.Format(miIndex, "0000")
        End Get
        Set(ByVal Value As String)
            miIndex = CShort(Value)
        End Set
    End Property

    Public Property BatchCount() As Integer
        'used
        Get
            BatchCount = miBatchCount
        End Get
        Set(ByVal Value As Integer)
            miBatchCount = Value
        End Set
    End Property

    ''' <summary>
    ''' LoadMemberBatchList and MemberBatchSecuredtoUser both read this string, so it must be set
    ''' before either is called; LoadSingleEntGrp sets it from the row it reads.
    ''' </summary>
    Public Property SEntBatchGroupingDate() As String
        'used
        Get
            SEntBatchGroupingDate = msSEntBatchGrpDate
        End Get
        Set
            msSEntBatchGrpDate = Value
        End Set
    End Property

    Public Property DefaultTracking() As String
        'used
        Get
            DefaultTracking = msDefaultTracking
        End Get
        Set
            msDefaultTracking = Value
        End Set
    End Property

    Public Property DefaultDate() As Date
        'used
        Get
            DefaultDate = mdtDefaultDate
        End Get
        Set
            ' Any error in the assignment jumps to L1, which logs it and appends to
            ' gsErrorMessage, then rejoins L0; ReRaiseError at L0 runs on success and failure
            ' alike, leaving gcMisc to decide whether anything is raised.
            On Error GoTo L1
            mdtDefaultDate = Value
L0:
            gcMisc.ReRaiseError()
            Exit Property
L1:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "DefaultDate")
            gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".DefaultDate"
            GoTo L0

        End Set
    End Property

    Public Property AdjudicationDate() As Date
        Get
            AdjudicationDate = mdtAdjudicationDate
        End Get
        Set
            ' Follows the same L1 logging and L0 ReRaiseError path as DefaultDate.
            On Error GoTo L1
            mdtAdjudicationDate = Value
L0:
            gcMisc.ReRaiseError()
            Exit Property
L1:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "AdjudicationDate")
            gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".AdjudicationDate"
            GoTo L0

        End Set
    End Property

    Public Property BatchGroups() As MITAREXBatchGroups
        Get
            ' Created on first read with this grouping as Parent, so reading BatchGroups returns
            ' Nothing only if a caller has assigned Nothing through the setter.
            If mobjBatchGroups Is Nothing Then
                mobjBatchGroups = New MITAREXBatchGroups
                mobjBatchGroups.Parent = Me
            End If
            BatchGroups = mobjBatchGroups
        End Get
        Set(ByVal Value As MITAREXBatchGroups)
            mobjBatchGroups = Value
        End Set
    End Property

    Public Property ProcessDate() As Date
        Get
            ProcessDate = mdtProcessDate
        End Get
        Set
            ' Follows the same L1 logging and L0 ReRaiseError path as DefaultDate.
            On Error GoTo L1
            mdtProcessDate = Value
L0:
            gcMisc.ReRaiseError()
            Exit Property
L1:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessDate")
            gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".ProcessDate"
            GoTo L0

        End Set
    End Property

    Public Property Id() As String
        Get
            Id = msID
        End Get
        Set
            msID = Value
        End Set
    End Property

    Public Property CreatedBy() As String
        Get
            CreatedBy = msCreatedBy
        End Get
        Set
            msCreatedBy = Value
        End Set
    End Property

    Public Property CreateDate() As Date
        Get
            CreateDate = mdtCreateDate
        End Get
        Set
            ' Follows the same L1 logging and L0 ReRaiseError path as DefaultDate.
            On Error GoTo L1
            mdtCreateDate = Value
L0:
            gcMisc.ReRaiseError()
            Exit Property
L1:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "CreateDate")
            gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".CreateDate"
            GoTo L0

        End Set
    End Property

    Public Property BBP() As Boolean
        Get
            BBP = mbBBP
        End Get
        Set
            mbBBP = Value
        End Set
    End Property

    Public Property BatchOwner() As Boolean
        Get
            BatchOwner = mbBatchOwner
        End Get
        Set
            mbBatchOwner = Value
        End Set
    End Property

    ''' <summary>
    ''' Callers set this from outside the class; MemberBatchSecuredtoUser treats it as a grant that
    ''' holds without the owner check.
    ''' </summary>
    Public Property MemberBatchesSecuredToUser() As Boolean
        Get
            MemberBatchesSecuredToUser = mbMemBatchesSecToUser
        End Get
        Set
            mbMemBatchesSecToUser = Value
        End Set
    End Property

    Public Property MemberPractices() As String
        Get
            MemberPractices = msMemberPracticeID
        End Get
        Set
            msMemberPracticeID = RTrim(Value)
        End Set
    End Property

    ' Public functions available.
    Public Function ChangeEntGrpngStatus(ByVal EntBatchGrpngNbr As String, ByVal EntBatchGrpngDate As String) As Boolean
        ' *** ADDED 12-20-04 ***
        ' *****************************************************************************
        'Description:  This function reads batches assigned to the passed in enterprise batch
        '              groupings/date and if all the assigned batches are complete(ticket integrated), 
        '              then changes the enterprise batch grouping status to 'Complete' ('03').
        '   Modified:
        ' *****************************************************************************
        ' Intialize Locals and work variables
        Dim sSQL As String
        Dim lNumRows As Integer
        Dim iNumCols As Short
        Dim lRows As Integer
        Dim lRowCount As Integer
        Dim iRet As Short

        ' Returns True only when no open batch pair remains and the status UPDATE returns -1. It
        ' returns False when either argument is empty, when any open pair is found, when the
        ' UPDATE fails, or when an exception is caught.
        Try

            ' Default return value
            ChangeEntGrpngStatus = False

            ' Or evaluates both sides, and Len of Nothing is 0, so a missing argument exits here
            ' with the default False.
            If Len(EntBatchGrpngNbr) <= 0 Or Len(EntBatchGrpngDate) <= 0 Then
                'Flag in Presentation layer
                Exit Function
            End If

            ' *** "Clean" the OUTPUT BUFFER ***
            masSQLData = Nothing

            'Read batches assigned to the passed in enterprise batch grouping
            With mcTrans
                .Trans = "SELECT"
                .Table = "batch_groups bg, batches b"
                .Columns = "bg.batch_group_date, bg.batch_group_nbr, bg.batch_status, b.batch_status, b.practice_id  "
                ' The join pairs each batch_groups row with its batches rows on date, group number
                ' and both enterprise batch keys; a pair counts as open only when both statuses
                ' are empty, null, '01' or '02'.
                .Where = "WHERE bg.batch_group_date = b.batch_date and bg.batch_group_nbr = b.batch_group_nbr and bg.ent_batch_nbr = b.ent_batch_nbr and bg.ent_batch_date = b.ent_batch_date "
                .Where &= "and bg.ent_batch_nbr = '" & Replace(EntBatchGrpngNbr, "'", "''") & "' and bg.ent_batch_date = '" & Replace(EntBatchGrpngDate, "'", "''") & "'  and (bg.batch_status = '' or bg.batch_status is null or bg.batch_status = '02' or bg.batch_status = '01' ) "
                ' Limits the check to batches of gcMisc.EnterpriseID; single quotes in every value
                ' are doubled before being placed in the string.
                .Where &= "and (b.batch_status = '' or b.batch_status is null or b.batch_status = '02' or b.batch_status = '01' ) and b.enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
                ' Grouping by all five selected columns collapses duplicate pairs, so mlNumRows
                ' counts distinct open combinations, and any value above zero leaves the status
                ' unchanged.
                .Where &= "group by bg.batch_group_date, bg.batch_group_nbr, bg.Batch_status, b.batch_status, b.practice_id "
            End With

            ' Execute & Branch Based On Status
            With Me
                .miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))

                If mlNumRows > 0 Then
                    ' IN PROCESS - ENTERPRISE GROUP IS ALREADY IN BATCH GROUP.
                    Exit Function
                ElseIf mlNumRows = 0 Then

                    masSQLData = Nothing
                    ' COMPLETE - ENTERPRISE GROUP IS NO LONGER IN BATCH GROUP.
                    With mcTrans
                        .Init()
                        ' After Init, the whole UPDATE statement is carried in Trans and run by
                        ' the same DBLoadArray call; only miRC is used from this call.
                        .Trans = "UPDATE enterprise_batch_groupings SET batch_status = '03' WHERE ent_batch_nbr = '" & Replace(EntBatchGrpngNbr, "'", "''") & "' and ent_batch_date = '" & Replace(EntBatchGrpngDate, "'", "''") & "' "
                    End With
                    ' Execute & Branch Based On Status
                    With Me
                        .miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))

                        If .miRC = -1 Then
                            ' SUCCESS - ENT DATE WAS UPDATED
                            ChangeEntGrpngStatus = True
                        End If
                    End With
                End If
            End With

        Catch Exc As Exception

            'Log Error
            gcMisc.MMErrorMsg(Err, TypeName(Me), "ChangeEntGrpngStatus")
            gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".ChangeEntGrpngStatus"

        Finally
            'Clean up
            masSQLData = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns False only when the current practice still has an open batch under a grouping
    ''' already marked '03', or when an exception is caught; every other outcome returns True.
    ''' </summary>
    Public Function CheckEntGrpngStat() As Boolean
        ' *** ADDED 12-20-04 ***
        ' *****************************************************************************
        'Description:  This function determines if there is currently no longer an 
        '              enterprise batch grouping to work in.
        '   Modified:
        ' *****************************************************************************
        ' Intialize Locals and work variables
        Dim sSQL As String
        Dim lNumRows As Integer
        Dim iNumCols As Short
        Dim lRows As Integer
        Dim lRowCount As Integer
        Dim iRet As Short
        Dim bTakeBatchAction As Boolean
        Dim bDone As Boolean
        Dim sBatchGroupDate As String
        Dim sBatchActivity As String
        Dim sBatchName As String
        Dim sBatchGroupNbr As String
        Dim bFound As Boolean
        Dim bAllComplete As Boolean

        Dim sData(,) As String

        Dim lngMiscErr As Integer

        Try
            CheckEntGrpngStat = False

            bFound = False
            sData = Nothing

            ' Check if a completed group still has open batches.
            With mcTrans
                .Trans = "SELECT"
                ' Although written as a left join, the ebg.batch_status = '03' condition drops
                ' batches with no matching grouping, so only batches under completed groupings are
                ' returned.
                .Table = " batches b left join enterprise_batch_groupings ebg on ebg.ent_batch_nbr = b.ent_batch_nbr and ebg.ent_batch_date = b.ent_batch_date"
                .Columns = "b.practice_id "
                .Where = "where (b.batch_status = '' or b.batch_status is null or b.batch_status = '02' or b.batch_status = '01' ) and b.enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' "
                .Where &= " and ebg.batch_status = '03' "

            End With

            With Me
                .miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, sData, miNumCols, mlNumRows))

                If mlNumRows > 0 Then
                    For lRows = 1 To mlNumRows
                        ' Each returned practice_id is compared untrimmed with gcMisc.PracticeID.
                        ' For example, with rows P1 and P2, current practice P2 exits with False,
                        ' while current practice P3 runs the loop out and falls through to the
                        ' bFound check.
                        If sData(1, lRows) = gcMisc.PracticeID Then
                            Exit Function
                        End If
                    Next
                ElseIf mlNumRows = 0 Then
                    ' No completed groups that match practice.
                    CheckEntGrpngStat = True
                    Exit Function
                End If
            End With

            ' bFound is never set to True here, so finishing the loop without a match returns
            ' True.
            If bFound = False Then
                'No Completed groups
                CheckEntGrpngStat = True
            End If

        Catch Exc As Exception

            'Log Error
            gcMisc.MMErrorMsg(Err, TypeName(Me), "CheckEntGrpngStat")
            gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".CheckEntGrpngStat"

        Finally
            'Clean up
            sData = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Before any check, both the grouping number and its string date must be present, otherwise it
    ''' returns False. Access is then granted when MemberBatchesSecuredToUser is set, or when
    ''' BatchOwner is set and CreatedBy equals gcMisc.User.
    ''' </summary>
    Public Function MemberBatchSecuredtoUser() As Boolean
        ' PL-1174 adding a function to check if the user created this batch or if the user if in a group that has rights to view the batch
        ' Intialize Locals and work variables
        Dim lBatchNum As String
        Dim sMissingBatches As String

        Try
            MemberBatchSecuredtoUser = False
            sMissingBatches = ""

            If Len(Me.EntBatchGrpNbr) <= 0 Or Len(Me.SEntBatchGroupingDate) <= 0 Then
                'Flag in Presentation layer
                Exit Function
            End If

            ' And and Or do not short-circuit, so every property here is read even when the first
            ' flag is already True.
            If Me.MemberBatchesSecuredToUser Or (Me.BatchOwner And Me.CreatedBy = gcMisc.User) Then
                MemberBatchSecuredtoUser = True
            Else
                Exit Function
            End If

        Catch Exc As Exception

            'Log Error
            gcMisc.MMErrorMsg(Err, TypeName(Me), "MemberBatchSecuredtoUser")
            gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".MemberBatchSecuredtoUser"

        Finally
            'Clean up
            masSQLData = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds a description from the grouping number and date. For each of the four known activity
    ''' texts it adds and saves one event tied to gcMisc.PracticeID; any other activity text logs
    ''' nothing.
    ''' </summary>
    Public Sub LogSigEvents(ByVal sEntGrpNbr As String, ByVal sEntGrpDate As String, ByVal sActivity As String, Optional ByVal sPracName As String = vbNullString)
        ' *** ADDED 10-15-04 ***
        ' **************************************************************************************
        ' Description:  This Sub will determine the activity that is to be logged to the 
        '               significant events log and will add the listing to the database.
        '   Modified:
        ' **************************************************************************************

        Dim sDescr As String
        Dim objEvent As Epm.Components.SignificantEvents.MITAREXEvent

        On Error GoTo L1

        ' For number 0007 and activity CREATED in practice P1, the text becomes " Ent Grp Nbr:
        ' 0007 Ent Grp Date: ", then the date string, then " Created in Practice: P1".
        sDescr = " Ent Grp Nbr: " & sEntGrpNbr & ""
        sDescr &= " Ent Grp Date: " & sEntGrpDate & ""

        Select Case sActivity
            Case "CREATED"
                sDescr &= " Created in Practice: " & gcMisc.PracticeID & ""
                ' ADD SIGNIFICANT EVENT OBJECT
                objEvent = gcSigEvents.QuickAdd()
                With objEvent
                    .EnterpriseGroupDate = sEntGrpDate
                    .EnterpriseGroupNumber = sEntGrpNbr
                    .PracticeName = sPracName
                    .PracticeID = gcMisc.PracticeID
                    .ID = EventIDConstants.EnterpriseItemCreated
                    .NewData = sDescr
                End With
                ' SAVE THE SIGNIFICANT EVENT OBJECT
                gcSigEvents.QuickSave()
            Case "PRACBATCHADDED"
                ' Only this activity puts the practice name into the description text as well as
                ' into PracticeName.
                sDescr &= " Practice Batch for " & sPracName & ""
                sDescr &= " added in Practice: " & gcMisc.PracticeID & ""
                ' ADD SIGNIFICANT EVENT OBJECT
                objEvent = gcSigEvents.QuickAdd()
                With objEvent
                    .EnterpriseGroupDate = sEntGrpDate
                    .EnterpriseGroupNumber = sEntGrpNbr
                    .PracticeName = sPracName
                    .PracticeID = gcMisc.PracticeID
                    .ID = EventIDConstants.EnterprisePracticeAdded
                    .NewData = sDescr
                End With
                ' SAVE THE SIGNIFICANT EVENT OBJECT
                gcSigEvents.QuickSave()
            Case "COMPLETED"
                sDescr &= " Completed in Practice: " & gcMisc.PracticeID & ""
                ' ADD SIGNIFICANT EVENT OBJECT
                objEvent = gcSigEvents.QuickAdd()
                With objEvent
                    .EnterpriseGroupDate = sEntGrpDate
                    .EnterpriseGroupNumber = sEntGrpNbr
                    .PracticeName = sPracName
                    .PracticeID = gcMisc.PracticeID
                    .ID = EventIDConstants.EnterpriseItemCompleted
                    .NewData = sDescr
                End With
                ' SAVE THE SIGNIFICANT EVENT OBJECT
                gcSigEvents.QuickSave()
            Case "DELETED"
                sDescr &= " Deleted in Practice: " & gcMisc.PracticeID & ""
                ' ADD SIGNIFICANT EVENT OBJECT
                objEvent = gcSigEvents.QuickAdd()
                With objEvent
                    .EnterpriseGroupDate = sEntGrpDate
                    .EnterpriseGroupNumber = sEntGrpNbr
                    .PracticeName = sPracName
                    .PracticeID = gcMisc.PracticeID
                    .ID = EventIDConstants.EnterpriseItemDeleted
                    .NewData = sDescr
                End With
                ' SAVE THE SIGNIFICANT EVENT OBJECT
                gcSigEvents.QuickSave()
        End Select

' Reached on both success and error; objEvent is released and ReRaiseError runs either way.
L0:
        ' Destroy significant event object
        objEvent = Nothing

        ' RE-RAISE THE ERROR TO THE NEXT LEVEL FOR HANDLING
        gcMisc.ReRaiseError()
        Exit Sub
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LogSigEvents")
        GoTo L0
    End Sub

    ''' <summary>
    ''' Reads the one open grouping (batch_status null) of the current enterprise with the given
    ''' date and number into a new instance and returns it. Blank arguments, zero or several
    ''' matches, or an error still return a new instance that holds only the constructor defaults.
    ''' </summary>
    Public Function LoadSingleEntGrp(ByVal sBatchGroupingDate As String, ByVal sBatchGroupingNbr As String, ByVal bLoadMemberBatchList As Boolean) As MITAREXEntBatchGrouping
        ' Intialize Locals and work variables
        Dim sSplit() As String
        Dim lNumRows As Integer
        Dim oEntBatGrp As New MITAREXEntBatchGrouping
        Dim oBatchGroup As MITAREXBatchGroup

        Dim siNumCols As Short

        On Error GoTo L1
        ' Because of Trim, arguments made only of spaces are treated as blank.
        If Len(Trim(sBatchGroupingDate)) <= 0 Or Len(Trim(sBatchGroupingNbr)) <= 0 Then
            'Flag in Presentation layer
            GoTo L0
        End If

        ' *** "Clean" the OUTPUT BUFFER ***
        masSQLData = Nothing

        ' *** CREATE SQL STATEMENT ***
        With mcTrans
            .Trans = "SELECT"
            .Table = "enterprise_batch_groupings"
            .Columns = "ent_batch_date, ent_batch_nbr, description, def_tracking_desc, def_tran_date, def_adjudication_date, bbp_post_ind, row_timestamp, ent_batch_owner_ind, created_by"
            .Where = "WHERE enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "' and batch_status is null"
            .Where = .Where & " and ent_batch_date = '" & Replace(sBatchGroupingDate, "'", "''") & "' and ent_batch_nbr = '" & Replace(sBatchGroupingNbr, "'", "''") & "' "

            ' Asks DBLoadArray to return columns 5 and 6, def_tran_date and def_adjudication_date,
            ' in TDATE format.
            .FormatCol(5) = TransTypeFormat.TDATE
            .FormatCol(6) = TransTypeFormat.TDATE

        End With
        With Me
            .miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, lNumRows))

            ' Only an exactly-one-row result is copied; lNumRows is then 1, so masSQLData(c,
            ' lNumRows) reads column c of that single row.
            If .miRC = -1 Then

                ' SUCCESS - RECORD WAS FOUND
                If lNumRows = 0 Or lNumRows > 1 Then
                    GoTo L0
                End If

                Dim gen As String
                Dim gen2 As String
                Dim combined As String

                gen = masSQLData(1, lNumRows)
                gen2 = masSQLData(2, lNumRows)
                ' Id joins the raw date string and the raw number column with a comma, e.g. the
                ' date string followed by ",0007" when the number column holds 0007.
                combined = gen & "," & gen2
                With oEntBatGrp
                    .Id = combined
                    .EnterpriseID = gcMisc.EnterpriseID
                    ' The Date property gets the DBFormat-converted value, while
                    ' SEntBatchGroupingDate below keeps the raw string for later WHERE clauses.
                    .EntBatchGrpDate = gcODBC.DBFormat(gen, TransTypeFormat.TDATE, True)
                    .EntBatchGrpNbr = masSQLData(2, lNumRows)
                    .Description = masSQLData(3, lNumRows)
                    .DefaultTracking = masSQLData(4, lNumRows)
                    If Len(masSQLData(5, lNumRows)) > 0 Then
                        ' Assigning the string to a Date property relies on Option Strict Off
                        ' conversion, which follows the current culture.
                        .DefaultDate = masSQLData(5, lNumRows)
                        ' Formatting the date to US format gave the wrong date with long date selected
                    End If
                    ' Only the first 19 characters are formatted into a month-first string, which
                    ' the Date setter then converts back to a Date.
                    If Len(masSQLData(6, lNumRows)) > 0 Then .AdjudicationDate = VB6.Format(Left(masSQLData(6, lNumRows), 19), "mm/dd/yyyy hh:mm:ss")
                    ' Only an exact "Y" sets the flag; any other value, including an empty one,
                    ' gives False.
                    .BBP = CBool(IIf(masSQLData(7, lNumRows) = "Y", True, False))
                    If Len(masSQLData(8, lNumRows)) > 0 Then .TimeStamp = masSQLData(8, lNumRows)
                    .BatchOwner = CBool(IIf(masSQLData(9, lNumRows) = "Y", True, False))
                    .CreatedBy = masSQLData(10, lNumRows)
                    .SEntBatchGroupingDate = gen
                    ' Runs on the new instance and reads its EnterpriseID, padded EntBatchGrpNbr
                    ' and SEntBatchGroupingDate, so those three must be assigned above before this
                    ' call.
                    If bLoadMemberBatchList = True Then .LoadMemberBatchList()

                    'Split out the practices -added for the detail screen - MM-5001
                    If Len(.MemberPractices) > 0 Then
                        ' BatchCount is the number of comma-separated entries; "P1,P2,P3" gives
                        ' UBound 2 and a count of 3. With no practices the count stays at 0.
                        sSplit = Split(.MemberPractices, ",")
                        .BatchCount = UBound(sSplit) + 1
                    End If

                End With
                LoadSingleEntGrp = oEntBatGrp

            End If
        End With

L0:
        ' Clean up
        masSQLData = Nothing
        ' RE-RAISE ERROR TO HANDLE ANY VB GENERATED ERRORS NOT TRAPPED
        gcMisc.ReRaiseError()
        oBatchGroup = Nothing
        ' RE-RAISE ERROR TO HANDLE ANY VB GENERATED ERRORS NOT TRAPPED
        gcMisc.ReRaiseError()
        LoadSingleEntGrp = oEntBatGrp
        Exit Function
L1:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSingleEntGrp")
        gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".LoadSingleEntGrp"
        GoTo L0
    End Function

    Public Function LoadSingleEntGrp(Optional ByVal sBatchGroupingDate As String = vbNullString, Optional ByVal sBatchGroupingNbr As String = vbNullString) As MITAREXEntBatchGrouping
        Return LoadSingleEntGrp(sBatchGroupingDate, sBatchGroupingNbr, True)
    End Function

    ''' <summary>
    ''' Appends the trimmed practice_id of each open batch_groups row (status empty or null) of this
    ''' grouping to MemberPractices, comma-separated. For example, rows "P1 " and "P2" give "P1,P2"
    ''' when the list starts empty. A failed query or zero rows leaves the list as it was.
    ''' </summary>
    Public Function LoadMemberBatchList() As Boolean
        Dim lRows As Integer
        Dim sBatchNum As String
        Dim lLoop As Integer
        Dim iRet As Short
        Dim data() As String
        Try
            With mcTrans
                ' Init runs first because mcTrans is shared by every query method of this
                ' instance.
                .Init()
                .Trans = "SELECT"
                .Table = "batch_groups"
                .Columns = "practice_id"
                ' EntBatchGrpNbr is read through its getter, so the WHERE clause compares against
                ' the four-digit padded form such as '0007'.
                .Where = "where ent_batch_nbr = '" & Replace(EntBatchGrpNbr, "'", "''") & "' and ent_batch_date = '" & Replace(SEntBatchGroupingDate, "'", "''") & "' and enterprise_id = '" & Replace(EnterpriseID, "'", "''") & "'"
                .Where &= " AND (batch_status = '' OR batch_status is null) "
            End With
            With Me
                .miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows))
                If .miRC <> -1 Then
                    Exit Function
                End If
                ' SUCCESS - ODBC library Object WAS ABLE TO COMPLETE THE REQUEST
                If mlNumRows = 0 Then
                    Exit Function
                End If
                For lRows = 1 To mlNumRows
                    If lRows = 1 Then
                        ' Because values are appended, a second call on the same instance adds the
                        ' practices again.
                        MemberPractices = MemberPractices & Trim(masSQLData(1, lRows))
                    Else
                        MemberPractices = MemberPractices & "," & Trim(masSQLData(1, lRows))
                    End If
                Next lRows
            End With

        Catch Exc As Exception
            'Log Error
            gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadMemberBatchList")
            gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".LoadMemberBatchList"
        Finally
            'Clean up
            data = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Registers one MITAREXProperty per entry, pairing each property name with the SQL column or
    ''' expression at the same index, e.g. "ID" with "ent_batch_date + ent_batch_nbr". Both arrays
    ''' must keep the same length and order.
    ''' </summary>
    Private Sub BuildPropertyCollection()
        'PROPERTY LIST
        Dim lIdx As Short
        Dim env As String
        Dim sPropList As Object
        Dim sSQLCols As Object
        Dim oProp As MITAREXProperty
        sPropList = New Object() {"ID", "EntBatchGrpDate", "EntBatchGrpNbr", "Description", "DefaultTracking", "DefaultDate", "EnterpriseID", "AdjudicationDate", "BBP", "TimeStamp", "Index"}
        sSQLCols = New Object() {"ent_batch_date + ent_batch_nbr", "ent_batch_date", "ent_batch_nbr", "description", "def_tracking_desc_40", "def_tran_date", "enterprise_id", "def_adjudication_date", "bbp_post_ind", "row_timestamp", "ent_batch_nbr"} 'PL-1151

        For lIdx = 0 To UBound(sPropList)
            oProp = New MITAREXProperty
            oProp.Name = sPropList(lIdx)
            oProp.SQLColumn = sSQLCols(lIdx)
            ' Collection.Add with a Key raises an error on a duplicate name, so every name in the
            ' list must be unique.
            mcolProperties.Add(Item:=oProp, Key:=oProp.Name)
            oProp = Nothing
        Next lIdx
    End Sub

    Private Sub BalancePracBatches(ByVal mclstListing As Object, ByVal lstListing As Object)

    End Sub
    ''' <summary>
    ''' Clear runs before mcolProperties exists, and mcolProperties must be created before
    ''' BuildPropertyCollection adds to it.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        ' Clear all object data
        Clear()

        ' Create properties collection object and add properties
        mcolProperties = New Collection
        BuildPropertyCollection()

        ' Default property initialization on create
        CreateDate = #1/1/0100#
        ' -1 marks an instance with no position yet; the Index getter reads it back as "-0001".
        Index = CStr(-1)

    End Sub
    ''' <summary>
    ''' mcTrans is created before the initializer runs, so every query method has a transaction
    ''' description to fill.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mcTrans = New MITAREXTransType
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        mcolProperties = Nothing
    End Sub
    Public Sub Clear()
        ' Destroy related collections
        Destroy()
    End Sub

    ''' <summary>
    ''' The guard reads the field rather than the property, so Destroy does not create an empty
    ''' BatchGroups just to destroy it; the collection is told to Destroy before the reference is
    ''' dropped.
    ''' </summary>
    Public Sub Destroy()
        'Set the related collection object to nothing
        ' New code to handle collections in objects
        If Not mobjBatchGroups Is Nothing Then
            BatchGroups.Destroy()
            mobjBatchGroups = Nothing
        End If
    End Sub
End Class
