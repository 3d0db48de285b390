' Returns a row count from a named report temp table, and fills a significant-event temp table
' with one row per event message. The count builds a select-count transaction, applies a filter
' for certain values of the shared myTempTblType field, and then clears that field. The event
' setup batches a delete followed by the inserts and runs them together. A private flag means the
' setup runs only once per instance.
#Region "Imports"

Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Images
#End Region

#Region " MITAREXReportMisc "

Partial Public Class MITAREXReportMisc
    Inherits GalraNo.Epm.Base.NGEPMBase

#Region " OLD CODE - MOVED TO FUNCTIONS [Leave for history for now]"


    '********************************************************************************************************
    '* Name: ReportTempTableCount
    '* Type: Function
    '* Date: 08.08.07
    '* Params: Temp table name
    '* Returns: Integer
    '********************************************************************************************************
    Public Function ReportTempTableCount(ByVal sTblName As String) As Integer

        Dim iStatus2 As Short, i2 As Short, Rows2 As Integer, aRowData2(,) As String
        Dim mcODBCTS As New MITAREXTransType

        On Error GoTo ErrorHandler

        Const iReportID As Integer = 0
        ' The result starts at 0, so an empty result set or the error path returns zero.
        ReportTempTableCount = iReportID
        aRowData2 = Nothing

        With mcODBCTS
            .Init()
            .Trans = "select"
            .Table = sTblName
            .Columns = "count (*)"
            ' For temp table types 2, 12, 13, 28 and 30 only, rows whose other_tab_ind is 'Y' are
            ' left out of the count.
            If myTempTblType = 2 Or myTempTblType = 12 Or myTempTblType = 13 Or myTempTblType = 28 Or myTempTblType = 30 Then
                .Where = "where other_tab_ind <> 'Y'"
            End If
        End With
        ' DBLoadArray fills aRowData2 and sets Rows2, and its status goes through mcMisc.Process.
        iStatus2 = mcMisc.Process(mcODBC.DBLoadArray(mcODBCTS, aRowData2, i2, Rows2, Nothing))
        If (Rows2 > 0) Then
            ' Cell (1,1) holds the count text, and Val turns text that is not numeric into 0.
            ReportTempTableCount = CInt(Val(Trim(aRowData2(1, 1))))
        End If

rExit:
        ' The temp table type is reset after every call, so a caller must set it again before each
        ' count that needs the filter.
        myTempTblType = Nothing
        aRowData2 = Nothing
        mcODBCTS = Nothing

        Exit Function
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "RptTempTableCount")

        GoTo rExit

    End Function

#End Region

#Region "Significant Event Setup"
    ''' <summary>
    ''' This flag is set once the table is filled, and later calls on the same instance skip the
    ''' delete and the inserts.
    ''' </summary>
    Private a As Boolean
    Private Sub SetupSigEventsMsgTempTbl(sTableName As String)
        Dim sSQL As String
        Dim iLcv As Integer, iRet As Short
        Dim mcSigEventX As MITAREXSigEvents
        Dim mcODBCTS() As MITAREXTransTSType

        sSQL = String.Empty

        On Error GoTo ErrorHandler

        mcSigEventX = New MITAREXSigEvents
        ' The upper bound Count+1 gives Count+2 slots. Slot 1 holds the delete, slots 2 onward
        ' hold the inserts, and slot 0 has no SQL; with 3 messages the slots run from 0 to 4.
        ReDim mcODBCTS(mcSigEventX.EventMessages.Count + 1)
        For iLcv = 0 To mcSigEventX.EventMessages.Count + 1
            mcODBCTS(iLcv) = New MITAREXTransTSType
        Next

        If a = False Then
            mcSigEventX = New MITAREXSigEvents
            mcODBCTS(1).Sql = "delete from " & sTableName

            For iLcv = 0 To mcSigEventX.EventMessages.Count - 1
                sSQL = "INSERT into " & sTableName & " VALUES ("

                ' Each row stores the message index as quoted text, for example '0', '1' and '2'
                ' for three messages.
                sSQL = sSQL & "'" & iLcv & "'" & ")"

                mcODBCTS(iLcv + 2).Sql = sSQL
            Next

            iRet = mcMisc.Process(mcODBC.DBExecManyTS(mcODBCTS, False, False))

            mcSigEventX = Nothing
            a = True
        End If
rExit:
        mcODBCTS = Nothing
        ' This runs on both the success path and the error path, after the transaction array is
        ' released.
        mcMisc.ReRaiseError()


        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SetupSigEventsMsgTempTbl")

        GoTo rExit

    End Sub
#End Region

End Class

#End Region
