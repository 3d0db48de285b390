Imports System.Runtime.InteropServices

''' <summary>
''' Keyed collection of reports, keyed on "Key" unless another member is given. XmlInclude lets
''' XmlSerializer write ZALRONIXReport items.
''' </summary>
<Serializable(), ProgId("ZALRONIXReports_NET.ZALRONIXReports"), System.Xml.Serialization.XmlInclude(GetType(ZALRONIXReport))> _
Public Class ZALRONIXReports : Inherits KeyedCollectionBase

    Public Enum GlobalReportType
        NoType = 0
        Detail = 1
        Summary = 2
        SummaryDetail = 3
        ' Another version's names (010 ReportDesigner): report types that no source numbers; new values (only uniqueness matters).
        zalroNixProblemListReport = 10001
        zalroNixOrdersReport = 10002
        zalroNixPatientChartReport = 10003
        modJobListing = 10004
        FlowSheet = 10005
        ngEMRSummaryRpt = 10006
        ngrptStagingEMR = 10007
    End Enum

    Dim meGlobalReportType As GlobalReportType
    Dim miCurrentReportIndex As Short

    Public Function Add(ByVal Item As ZALRONIXReport) As Integer

        Add = MyBase.Add(Item)

    End Function

    Public Function Add(ByVal Item As ZALRONIXReport, ByVal Key As Object) As Integer

        Add = MyBase.Add(Item, Key)

    End Function


    Default Public ReadOnly Property Item(ByVal Key As String) As ZALRONIXReport
        Get
            Item = MyBase.Item(Key)
        End Get
    End Property


    Default Public ReadOnly Property Item(ByVal Index As Integer) As ZALRONIXReport
        Get
            Item = MyBase.Item(Index)
        End Get
    End Property

    Public Sub Remove(ByVal Item As ZALRONIXReport)

        MyBase.Remove(Item)

    End Sub
    Public Sub Insert(ByVal Key As Object, ByVal Item As ZALRONIXReport)

        MyBase.Insert(IndexOf(Key), Item)

    End Sub

    Public Sub Insert(ByVal Index As Integer, ByVal Item As ZALRONIXReport)

        MyBase.Insert(Index, Item)

    End Sub

    Public Overloads Function Contains(ByVal Item As ZALRONIXReport) As Boolean

        Contains = MyBase.Contains(Item)

    End Function

    Sub New()
        MyBase.New("Key")
    End Sub

    Sub New(ByVal KeyMember As String)
        MyBase.New(KeyMember)
    End Sub

    Public Sub Delete(ByVal Index As Integer)

        Me.RemoveAt(Index)

    End Sub

    Public Sub Delete(ByVal Index As String)

        Me.RemoveAt(Index)

    End Sub

    Public Sub Delete(ByVal Index As Object)

        MyBase.Remove(Index)

    End Sub


    ''' <summary>
    ''' Add a report to the Collection of Reports.  Will create a report at the same level as the ParentIndex report
    ''' Also copies report properties, columns, group by, sort fields, filter criteria, joins, and datarange defined for the parent
    ''' </summary>
    ''' <param name="ParentIndex"></param>
    ''' <returns>New report object</returns>
    ''' <remarks>
    '''Called by the topReport object when adding a New report to the collection of accumulated reports.
    ''' </remarks>
    Public Function Add(ByVal ParentIndex As Int16, Optional ByVal ReportName As String = "") As ZALRONIXReport
        ' ParentIndex is 1-based, and 0 means no parent. A parent of 2 clones item 1 and gets
        ' ReportIndex 3.
        Dim objReport As ZALRONIXReport = Nothing
        If ParentIndex > 0 Then
            ' The clone gets a new GUID, so it does not share the parent's ReportID.
            objReport = Me.Item(ParentIndex - 1).Clone
            objReport.ReportID = Guid.NewGuid.ToString
        Else
            objReport = New ZALRONIXReport
            objReport.SyncGlobalReport()
        End If

        With objReport
            ' The name is always overwritten, with "" when none is given.
            .ReportName = ReportName
            .ParentIndex = ParentIndex
            .ReportIndex = ParentIndex + 1
        End With

        MyBase.Add(objReport)

        Return objReport

    End Function

    ''' <summary>
    ''' Adds an existing report to the collection.
    ''' </summary>
    ''' <param name="objReport"></param>
    ''' <param name="ReportIndex"></param>
    ''' <remarks></remarks>
    Public Sub AddReportToCollection(ByRef objReport As ZALRONIXReport, ByRef ReportIndex As Int16)
        ' ReportIndex is not used. The report is appended at the end.
        MyBase.Add(objReport)
    End Sub

    ''' <summary>
    ''' Adds a new empty report to the collection under the given key.
    ''' </summary>
    ''' <param name="ReportID">The key of the report being added.</param>
    ''' <returns>New report object</returns>
    ''' <remarks></remarks>
    Function CollectionAddMethod(Optional ByVal ReportID As String = "") As ZALRONIXReport
        ' Adds an empty report under ReportID, which is "" by default.
        Dim objrpt As ZALRONIXReport
        objrpt = New ZALRONIXReport
        MyBase.Add(objrpt, ReportID)

        Return objrpt

    End Function

    Public Property ReportType() As GlobalReportType
        Get
            Return meGlobalReportType
        End Get
        Set(ByVal value As GlobalReportType)
            meGlobalReportType = value
        End Set
    End Property

    Public Property CurrentReportIndex() As Int16
        Get
            Return miCurrentReportIndex
        End Get
        Set(ByVal value As Int16)
            miCurrentReportIndex = value
        End Set
    End Property
End Class
