' Imports a claim status file through an import form and then, when asked to, posts a claim status
' report request to the playbook. The constructor keeps the shared misc, database and playbook
' objects and builds the form, giving it the misc and database objects. Go passes this object to
' the form, and afterwards reads the report flag, version and temp table name, which are set only
' through the properties. A lookup helper turns acknowledgement element codes into descriptions
' from the code_tables table.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.UI

Public Class MITAREXClaimStatus

    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mcPlaybook As MITAREXPlayBook
    Private mfrmImport277u As frmImport277u
    Private mbReportResults As Boolean
    Private msImportFile As String
    Private msReportID As String
    Private msReportTypeID As String
    Private meReportType As ReportTypeConstants
    Private msReportVersion As String
    Private msRPCSTempTable As String

#Region " Constructor "
    Public Sub New(oMisc As MITAREXMisc, oODBC As NGEPMCDB, oPlaybook As MITAREXPlayBook)
        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mfrmImport277u = New frmImport277u(oMisc, oODBC)
    End Sub
#End Region

    Public Sub Go()

        ' The report choice below reads the fields after this call returns, so any property set
        ' during it takes effect.
        mfrmImport277u.Go(Me)

        ' Version "S" picks the 4050 report message; any other version, including one never set,
        ' falls to the general message. Both send the same ids and temp table name, and nothing is
        ' posted unless ReportResults was set True.
        If mbReportResults AndAlso msReportVersion = "S" Then
            mcPlaybook.MMPostMessage(QBCalls.mmWRRptClaimStatus4050, Me, msReportID, msReportTypeID, msRPCSTempTable)
        ElseIf mbReportResults Then
            mcPlaybook.MMPostMessage(QBCalls.mmWRRptClaimStatus, Me, msReportID, msReportTypeID, msRPCSTempTable)
        End If
        DropTempTables()
    End Sub

    Public Property ImportFileName() As String
        Get
            Return msImportFile
        End Get
        Set(ByVal Value As String)
            ' Surrounding spaces are removed, so " a.txt " is stored as "a.txt".
            msImportFile = Trim$(Value)
        End Set
    End Property

    Public WriteOnly Property ReportResults() As Boolean
        Set(ByVal Value As Boolean)
            mbReportResults = Value
        End Set
    End Property

    Public WriteOnly Property ReportVersion() As String
        Set(ByVal Value As String)
            msReportVersion = Value
        End Set
    End Property

    Public Property ReportTempTableName() As String
        Get
            Return msRPCSTempTable
        End Get
        Set(Value As String)
            msRPCSTempTable = Value
        End Set
    End Property

#Region " Helper functions  "
    ''' <summary>
    ''' Maps an element id to its code type, then looks up the code's description. For example,
    ''' "AK304" queries segment_error_code, while an unmapped id such as "ST01" returns an empty
    ''' string without a query.
    ''' </summary>
    Friend Function GetCodeTableValue(ByVal sElement As String, ByVal sValue As String) As String
        Dim sCodeTableType As String = String.Empty

        Select Case sElement
            Case "TA104", "AK501", "AK901"
                sCodeTableType = "acknowledgement_code"
            Case "TA105"
                sCodeTableType = "interchange_error_code"
            Case "AK304"
                sCodeTableType = "segment_error_code"
            Case "AK403"
                sCodeTableType = "element_error_code"
            Case "AK502", "AK905"
                sCodeTableType = "transaction_error_code"
        End Select

        If Not String.IsNullOrEmpty(sCodeTableType) Then
            Return ReturnCodeTableValue(sCodeTableType, sValue)
        Else
            Return String.Empty
        End If
    End Function

    Private Function ReturnCodeTableValue(ByVal sCodeType As String, ByVal sCode As String) As String
        Dim qTrans As New MITAREXTransType
        Dim dimVarParms(,) As String = Nothing
        Dim hCtr As Short
        Dim iNumParms As Integer
        Dim iRetVal As Short

        With qTrans
            .Init()
            .Trans = "SELECT"
            .Table = "code_tables"
            .Columns = "desc_30"
            ' Single quotes in both values are doubled so each value stays inside its SQL string
            ' literal; a'b becomes a''b.
            .Where = "WHERE code_type = '" & Replace(sCodeType, "'", "''") & "' AND code = '" & Replace(sCode, "'", "''") & "'"
        End With

        iRetVal = mcMisc.Process(mcODBC.DBLoadArray(qTrans, dimVarParms, hCtr, iNumParms, Nothing))
        qTrans = Nothing

        ' Only the first column of the first row is used; when no rows come back, the result is an
        ' empty string.
        If iNumParms > 0 Then
            Return Trim$(dimVarParms(1, 1))
        End If

        Return String.Empty
    End Function

#End Region

#Region " Temp Table Clean Up "
    Private Sub DropTempTables()

    End Sub
#End Region

#Region " Enums  "
    Enum ReportTypeConstants
        mmSystemReport = 1 'Results Report is only choice
    End Enum
#End Region

End Class
