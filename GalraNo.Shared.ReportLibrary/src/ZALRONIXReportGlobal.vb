<Serializable()> _
Public Class ZALRONIXReportGlobal

#Region "Enum's"


#End Region

#Region "Constants"


#End Region

#Region "Class Level Variables"

#End Region

#Region "Properties"
    ''' <kw>Holds information about the Top report i.e report level information</kw>
    Public Property TopReport() As ZALRONIXTopRpt
        Get
            Return gcTopReport
        End Get
        Set(ByVal Value As ZALRONIXTopRpt)
            gcTopReport = Value
        End Set
    End Property

    ''' <kw>Holds all information specific to each report </kw>
    Public Property GlobalReport() As ZALRONIXReport
        Get
            Return gcReport
        End Get
        Set(ByVal Value As ZALRONIXReport)
            gcReport = Value
        End Set
    End Property

    ''' <summary>
    ''' Each read creates a new ZALRONIXReportFilter, so changes made to one returned object are not
    ''' seen by the next read.
    ''' </summary>
    Public ReadOnly Property ReportFilter() As ZALRONIXReportFilter
        Get
            Dim oReportFilter As New ZALRONIXReportFilter()
            Return oReportFilter
        End Get
    End Property
#End Region

#Region "New"
    Public Sub New()
        ' Both objects exist from construction, so TopReport and GlobalReport return a usable
        ' object before any report setup.
        gcTopReport = New ZALRONIXTopRpt()    ' Create an instance of Reports, rather than waiting for Report Setup
        gcReport = New ZALRONIXReport()       '   which results in dangling object references
    End Sub
#End Region

#Region "Methods"
    ''' <summary>Loads the search values for the given query and field</summary>   
    Public Function G_LoadSearchValues(ByRef SQL_Query As String, ByRef FieldName As String) As String()
        ' Both arguments are passed ByRef straight to LoadSearchValues. This wrapper adds no
        ' checks of its own.
        Return LoadSearchValues(SQL_Query, FieldName)
    End Function

#End Region

#Region "Events"

#End Region

End Class
