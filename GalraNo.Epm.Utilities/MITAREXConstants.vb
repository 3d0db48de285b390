''' <summary>Report temp-table and filter constants.</summary>
Public NotInheritable Class MITAREXConstants

    Private Sub New()
    End Sub

    ''' <summary>Temp table type of a report's location temp table.</summary>
    Public Const NGTEMPTBLLOC As Integer = 1

    ''' <summary>Filter SQL type: the filter goes into the WHERE clause.</summary>
    Public Const NGFILTERWHERE As Integer = 1

End Class
