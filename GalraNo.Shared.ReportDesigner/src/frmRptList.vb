' Holds the state and helpers for a form that lists reports. The constructor hands its components
' to the base form and builds an ICS report SQL object from them. Write-only properties let a
' caller preset memorized-report parameters, the transaction, the designer mode and a batch ID
' before the form is used. MMSortListing re-applies the sort shown by a column header picture, or
' falls back to column 2 ascending. MMGetFormattedDate starts from the database server's current
' date, then shifts and formats it according to a selection code and a DateAdd interval.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports System.Windows.Forms

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Ics

Partial Friend Class frmRptList
    Inherits NGEPMBaseForm


#Region "Constructors"
    ''' <summary>
    ''' The three trailing arguments are optional and default to Nothing. oODBCRS is passed only to
    ''' the base form and is not kept anywhere in this class.
    ''' </summary>
    Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, ByVal oODBC As Epm.Components.Odbc.NGEPMCDB, Optional ByVal oODBCRS As Epm.Components.Odbc.NGEPMCDB = Nothing, Optional ByVal oPlaybook As Epm.Components.Playbook.MITAREXPlayBook = Nothing, Optional ByVal oEventSettings As Epm.Components.EventSettings.MITAREXEventSettings = Nothing, Optional ByVal oSecurity As Epm.Components.Security.MITAREXSecurity = Nothing)
        MyBase.New(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity)
        ' The ICS SQL object is built from the inherited mcMisc, mcODBC, mcPlaybook,
        ' mcEventSettings and mcSecurity members, so it must be created after MyBase.New. It is
        ' created before InitializeComponent.
        mcRptICSSQL = New Epm.Components.Reports.Sql.Ics.NGICSCReports(Me.mcMisc, Me.mcODBC, Me.mcPlaybook, Me.mcEventSettings, Me.mcSecurity)
        InitializeComponent()

    End Sub

#End Region

    'Supported date selections
    Private Const mmTodaysDate As Short = 1
    Private Const mmCurBeginMonth As Short = 2
    Private Const mmCurEndMonth As Short = 3
    Private Const mmCurBeginYear As Short = 4
    Private Const mmCurEndYear As Short = 5
    ''' <summary>
    ''' mmQuarterEnd is used with the "q" interval, where MMGetFormattedDate steps back one day to
    ''' land on a quarter's last day.
    ''' </summary>
    Private Const mmQuarterEnd As Short = 6
    ''' <summary>
    ''' These three codes are resolved in MMGetFormattedDate's "w" branch and its weekend check.
    ''' </summary>
    Private Const mmLastWeek As Short = 7
    Private Const mmNextWeek As Short = 8
    Private Const mmNextWeekDay As Short = 9

#Region "========> Mem Properties <========"

    '*******************************************************************************
    '* Mem Properties Beginning - these properties are set'NGEPMCaller (frmListBox)
    '*******************************************************************************
    Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType

    ''' <summary>
    ''' The upper bound is 1, so this array has two slots, indexes 0 and 1.
    ''' </summary>
    Private moTrans(1) As Object

    Private miNumCols As Short
    Private mlNumRows As Integer
    Private mbLoading As Boolean

    Private msTempTableChanges As String 'Let caller know temp table changes were made
    Private msTempTableModification As String ' holds name of Temp table user modified
    Private msColumnChanges As String 'Let caller know column changes were made
    Private msFilterColumnChanges As String 'Let caller know column changes were made
    Private msMemSystemReportParm1 As String ' system reports parm 1
    Private msMemSystemReportParm2 As String ' system reports parm 2
    Private msMemSystemReportParm3 As String ' system reports parm 3
    Private msMemSystemReportParm4 As String ' system reports parm 4
    Private msMemSystemReportParm5 As String ' system reports parm 5
    Private msSystemReportStrObjParm2() As String 'dim to hold any variable length parms
    Private mbMemSystemReportClaimInMem As Boolean 'Say if we have to use a memorized title
    Private mbMemSystemReportAutoFlow As Boolean ' true if we have to run report w/out user 
    Private mbMemSystemReportBoolParm1 As Boolean
    Private msButtonType As String
    Private miSortCol As Short
    Private moSettingBBPReportSettings As NGCBBPReportSettings
    Private miMemReportType As Short
    Private msBatchPracID As String = Nothing 'Means we will use this rptid for a batch
    Private mbReportServerEXE As Boolean = False '=====> CR 33882 <=====

    '****************************************************************************
    '* Mem Properties End 
    '****************************************************************************

#End Region
    '*****************************************************************************
    '* Form Level Variables - These replace global variables of these names
    '*****************************************************************************
    Private mclstSelect As New Epm.Components.ListBox.MITAREXListBox
    Private macTransTS() As Epm.Components.Odbc.MITAREXTransTSType
    Private macTempTbls() As Epm.Components.Reports.TempTables.BelraVo
    Private macColumns() As Epm.Components.Reports.Columns.MITAREXReportColumns
    Private macReorderedColumns() As Epm.Components.Reports.Columns.MITAREXReportColumns
    Private macFilterFields() As Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
    ''' <summary>
    ''' One byte per entry; it is declared without bounds, so it must be ReDim'd before use.
    ''' </summary>
    Private mayFilterSQLType() As Byte
    Private mcRptProps As New Epm.Components.Reports.Properties.MITAREXRptProperties
    Private mcOrigTrans As New Epm.Components.Odbc.MITAREXTransType
    Private moRptMemorizedParent As Object
    Private mbTempTableChanges As Boolean 'Let caller know temp table changes were made
    Private mbColumnChanges As Boolean 'Let caller know column changes were made
    Private mbFilterColumnChanges As Boolean 'Let caller know column changes were made
    ''' <summary>
    ''' These 1x1 bitmaps act only as markers. MMSortListing compares column pictures with Is, so a
    ''' column matches only when it holds these exact instances; a look-alike image will not match.
    ''' </summary>
    Private pSortAsc As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private pSortDesc As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
    Private mcReportFunctions As MITAREXReportFunctions
    Private mcRptFinSQL As Epm.Components.Reports.Sql.Financial.MITAREXFinancialRpts
    Private mcRptClaimSQL As Epm.Components.Reports.Sql.Claims.MITAREXClaimRpts
    Private mcRptSchedSQL As Epm.Components.Reports.Sql.Scheduling.MITAREXSchedRpts
    Private mcRptGenSQL As Epm.Components.Reports.Sql.General.MITAREXGeneralRpts
    Private mcRptFileMaintSQL As Epm.Components.Reports.Sql.FileMaintenance.MITAREXFileMaintRpts
    Private mcRptICSSQL As Epm.Components.Reports.Sql.Ics.NGICSCReports
    'Report Interface Object
    Private meRDMode As SydeNia.ReportDesignerMode

#Region "===> Properties <==="


    '-----------------
    'Mem Properties
    '-----------------
    Public WriteOnly Property ButtonType() As String '** Where the command button was pressed.
        Set(ByVal Value As String)
            msButtonType = Value
        End Set
    End Property
    Public WriteOnly Property RptMemorizedParent() As Object
        Set(ByVal Value As Object)
            moRptMemorizedParent = Value
        End Set
    End Property
    Public WriteOnly Property MemSystemReportBoolParm1() As Boolean
        Set(ByVal Value As Boolean)
            mbMemSystemReportBoolParm1 = Value
        End Set
    End Property
    ''' <summary>
    ''' The ReportTypes value is narrowed into a Short field, which Option Strict Off allows without
    ''' an explicit conversion.
    ''' </summary>
    Public WriteOnly Property MemMemorizedReportType() As ReportTypes
        Set(ByVal Value As ReportTypes)
            miMemReportType = Value
        End Set
    End Property

    '---------------
    Public WriteOnly Property RptDesignerMode() As SydeNia.ReportDesignerMode
        Set(value As SydeNia.ReportDesignerMode)
            Me.meRDMode = value
        End Set
    End Property
    '------------------



    Public WriteOnly Property MemTrans() As Epm.Components.Odbc.MITAREXTransType
        Set(ByVal Value As Epm.Components.Odbc.MITAREXTransType)
            'ATTENTION: NGEPMTransType has no Clone Method. Use the CopyTrans method.
            mcTrans = Nothing
            ' Value is a class reference, so mcTrans shares the caller's object and changes made
            ' through either one are seen by both.
            mcTrans = Value

            ' mcOrigTrans is a new, separate instance. It is Init'd and then filled with
            ' CopyTrans, so replacing mcTrans later does not replace it.
            mcOrigTrans = New Epm.Components.Odbc.MITAREXTransType
            With mcOrigTrans
                .Init()
                .CopyTrans(Value)
            End With
        End Set
    End Property

    ''' <summary>
    ''' Both Get and Set pass the MITAREXRptProperties reference itself, so the caller and the form
    ''' work on the same object.
    ''' </summary>
    Public Property MemReportProperties() As Epm.Components.Reports.Properties.MITAREXRptProperties
        Get
            MemReportProperties = mcRptProps
        End Get
        Set(ByVal Value As Epm.Components.Reports.Properties.MITAREXRptProperties)
            mcRptProps = Value
        End Set
    End Property

    Public WriteOnly Property MemSystemReportParm1() As String
        Set(ByVal Value As String)
            msMemSystemReportParm1 = Value
        End Set
    End Property

    Public WriteOnly Property MemSystemReportParm2() As String
        Set(ByVal Value As String)
            msMemSystemReportParm2 = Value
        End Set
    End Property

    Public WriteOnly Property MemSystemReportParm3() As String
        Set(ByVal Value As String)
            msMemSystemReportParm3 = Value
        End Set
    End Property

    Public WriteOnly Property MemSystemReportParm4() As String
        Set(ByVal Value As String)
            msMemSystemReportParm4 = Value
        End Set
    End Property

    Public WriteOnly Property MemSystemReportParm5() As String
        Set(ByVal Value As String)
            msMemSystemReportParm5 = Value
        End Set
    End Property

    Public WriteOnly Property MemSystemReportClaimInMem() As Boolean
        Set(ByVal Value As Boolean)
            mbMemSystemReportClaimInMem = Value
        End Set
    End Property
    Public WriteOnly Property MemSystemReportAutoFlow() As Boolean
        Set(ByVal Value As Boolean)
            mbMemSystemReportAutoFlow = Value
        End Set
    End Property
    ''' <summary>
    ''' msBatchPracID stays Nothing unless this is set.
    ''' </summary>
    Public WriteOnly Property BatchPracID() As String
        Set(ByVal Value As String)
            msBatchPracID = Value
        End Set
    End Property

#End Region


#Region "========> MMSortListing <========"


    ''' <summary>
    ''' Re-applies the current sort, for example after the list is refilled. The first column from
    ''' index 2 up whose header shows the ascending or descending marker decides the sort. The third
    ''' SortDependents argument is 0 for ascending and 1 for descending.
    ''' </summary>
    Private Sub MMSortListing()

        'Get the sort image

        Dim iCount As Short
        With mclstSelect
            ' Columns 0 and 1 are never checked. If Columns is 2 or less, the loop body does not
            ' run and the default below applies.
            For iCount = 2 To .Columns - 1
                If .ColumnPicture(iCount) Is pSortAsc Then
                    .SortDependents(-1, iCount, 0, False)
                    Exit Sub
                ElseIf .ColumnPicture(iCount) Is pSortDesc Then
                    .SortDependents(-1, iCount, 1, False)
                    Exit Sub
                End If
            Next
        End With

        ' This is reached only when no column carries a marker. Column 2 gets the ascending
        ' picture so the next call finds it, and miSortCol records it.
        mclstSelect.ColumnPicture(2) = pSortAsc 'Set org sort to Bank
        mclstSelect.SortDependents(-1, 2, 0, False) 'Force search of first name column
        miSortCol = 2
    End Sub

#End Region

    ''' <summary>
    ''' Returns a date built from a selection code, a DateAdd interval string, a count, an
    ''' end-of-month flag and a format flag. The result is mm/dd/yyyy when bFormatDate is True and
    ''' yyyymmdd otherwise. The start date always comes from the server through DBGetDateTime, not
    ''' from the local clock.
    ''' </summary>
    Private Function MMGetFormattedDate(ByVal iDateSelection As Short, ByVal sInterval As String, ByVal iNumber As Short, ByVal bEndOfYearMonth As Boolean, ByVal bFormatDate As Boolean) As String

        Dim sDate As String
        Dim iDayofWeek As Short
        Dim iDayDiff As Short


        '
        'Supported Dates on Today's Date report - Default 1

        'Today's Date - mmTodaysDate         1
        'Current Beginning Month - mmCurBeginMonth     2
        'Current Ending Month - mmCurEndMonth       3
        'Current Beginning Year - mmCurBeginYear      4
        'Current Ending Year - mmCurEndYear 5
        'Quarter End  - Move to front of Quarter Selected  - mmQuarterEnd      6
        'Last Week - starts with last Sunday  - mmLastWeek 7
        'Next Week - starts with next Sunday  - mmNextWeek 8
        'Next Week Day - starts the next work day    - mmNextWeekDay 9

        'SQL Server accepts date in YYYYMMDD format

        Select Case iDateSelection
            Case mmTodaysDate
                sDate = mcODBC.DBGetDateTime("YYYYMMDD")

            Case mmCurBeginMonth, mmCurEndMonth
                ' Keeps the year and month digits and sets the day to 01. mmCurEndMonth also
                ' starts here and reaches the month's end only through bEndOfYearMonth.
                sDate = VB.Left(mcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"

            Case mmCurBeginYear
                sDate = VB.Left(mcODBC.DBGetDateTime("YYYYMMDD"), 4) & "0101"

            Case mmCurEndYear
                sDate = VB.Left(mcODBC.DBGetDateTime("YYYYMMDD"), 4) & "1231"

            Case mmLastWeek
                sDate = mcODBC.DBGetDateTime("YYYYMMDD")

            Case mmQuarterEnd
                ' Quarter end starts from January 1 of the current year. With interval "q" and
                ' iNumber 2, the date moves to July 1, and the one-day step back gives June 30.
                sDate = VB.Left(mcODBC.DBGetDateTime("YYYYMMDD"), 4) & "0101"

            Case mmNextWeek, mmNextWeekDay
                sDate = mcODBC.DBGetDateTime("YYYYMMDD")

            ' Any other selection lands here with today's date.
            Case Else
                sDate = mcODBC.DBGetDateTime("YYYYMMDD")
        End Select

        'Add or subtract intervals

        sDate = VB6.Format(sDate, "####/##/##")

        Select Case sInterval
            Case "d", "m", "yyyy"
                ' The interval string goes straight to DateAdd, with iNumber as the signed count.
                sDate = VB6.Format(DateAdd(sInterval, iNumber, CDate(sDate)), "mm/dd/yyyy")
            ' The "w" branch ignores iNumber. Last and next week move seven days back or forward;
            ' every selection then moves back to the Sunday of that week.
            Case "w"
                If iDateSelection = mmLastWeek Then
                    sDate = VB6.Format(DateAdd(DateInterval.WeekOfYear, -1, CDate(sDate)), "mm/dd/yyyy")
                End If
                If iDateSelection = mmNextWeek Then
                    sDate = VB6.Format(DateAdd(DateInterval.WeekOfYear, 1, CDate(sDate)), "mm/dd/yyyy")
                End If

                iDayofWeek = Weekday(CDate(sDate))
                ' Weekday returns 1 for Sunday through 7 for Saturday. Subtracting (day - 1) days
                ' lands on Sunday, so a Wednesday (4) moves back 3 days.
                iDayofWeek = iDayofWeek - 1
                sDate = VB6.Format(DateAdd(DateInterval.Day, -iDayofWeek, CDate(sDate)), "mm/dd/yyyy")
            Case "q"
                ' Adds iNumber quarters, that is, three months each.
                sDate = VB6.Format(DateAdd(sInterval, iNumber, CDate(sDate)), "mm/dd/yyyy")
                If iDateSelection = mmQuarterEnd Then
                    sDate = VB6.Format(DateAdd(DateInterval.Day, -1, CDate(sDate)), "mm/dd/yyyy")
                End If
            Case Else
                ' Any other interval, including an empty one, leaves the date unchanged in its
                ' slash form.
                sDate = sDate
        End Select

        'Check for weekend and add days
        If iDateSelection = mmNextWeekDay Then
            ' Moves to the next weekday. Friday (6) adds 3, Saturday (7) adds 2 and Sunday (1)
            ' adds 1, so all three reach Monday; any other day adds 1.
            iDayofWeek = Weekday(CDate(sDate))
            If (iDayofWeek = 6 Or iDayofWeek = 7 Or iDayofWeek = 1) Then
                Select Case iDayofWeek
                    Case 6
                        iDayDiff = 3
                    Case 7
                        iDayDiff = 2
                    Case 1
                        iDayDiff = 1
                End Select
                sDate = VB6.Format(DateAdd(DateInterval.Day, iDayDiff, CDate(sDate)), "mm/dd/yyyy")
            Else
                sDate = VB6.Format(DateAdd(DateInterval.Day, 1, CDate(sDate)), "mm/dd/yyyy")
            End If
        End If
        'Find EndOfMonth
        If bEndOfYearMonth = True Then
            ' Adding a month and then subtracting a day turns a first-of-month date into that
            ' month's last day. For example, February 1 becomes March 1 and then the last day of
            ' February, whether that is the 28th or 29th.
            sDate = VB6.Format(DateAdd(DateInterval.Month, 1, CDate(sDate)), "mm/dd/yyyy")
            sDate = VB6.Format(DateAdd(DateInterval.Day, -1, CDate(sDate)), "mm/dd/yyyy")
        End If

        ' mm/dd/yyyy is used for display; yyyymmdd matches the format the server was queried with
        ' above.
        If bFormatDate Then
            sDate = VB6.Format(sDate, "mm/dd/yyyy")
        Else
            sDate = VB6.Format(sDate, "yyyymmdd")
        End If

        MMGetFormattedDate = sDate


    End Function
End Class
