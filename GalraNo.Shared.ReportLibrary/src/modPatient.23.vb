Imports GalraNo.Epm.Components.Reports.Columns

Partial Module modPatient
    ''' <summary>
    ''' Fills report columns for the Medication tab's temp table (Build's static columns read them
    ''' after the allergy columns).
    ''' </summary>
    Private Function MedicalStaticColumns(ByVal iStaticColumnNum As Short, ByVal sMedTmpTbl As String, ByVal iTotalColumns As Short) As Short
        MedicalStaticColumns = TabStaticColumns("Medication", iStaticColumnNum, sMedTmpTbl, iTotalColumns, "modPatient.MedicalStaticColumns")
    End Function

    ''' <summary>
    ''' Fills report columns for the immunization orders the Laboratory tab writes to its temp table
    ''' when its order type is Immunization (in place of LabStaticColumns).
    ''' </summary>
    Private Function ImmOrderStaticColumns(ByVal iStaticColumnNum As Short, ByVal sLabTmpTbl As String, ByVal iTotalColumns As Short) As Short
        ImmOrderStaticColumns = TabStaticColumns("Laboratory", iStaticColumnNum, sLabTmpTbl, iTotalColumns, "modPatient.ImmOrderStaticColumns")
    End Function

    ''' <summary>
    ''' As LabStaticColumns: nothing is touched unless the tab is dirty; then each column the tab
    ''' selects for the report, in the tab's column order, takes the next slot after iTotalColumns
    ''' (never past iStaticColumnNum), filtered on the temp table's column of that name. The last
    ''' slot reached is returned.
    ''' </summary>
    Private Function TabStaticColumns(ByVal sTabName As String, ByVal iStaticColumnNum As Short, ByVal sTmpTbl As String, ByVal iTotalColumns As Short, ByVal sSource As String) As Short
        On Error GoTo ErrorHandler

        Dim iColCtr As Short = iTotalColumns
        Dim cColumn As MITAREXReportColumns

        If gcReport Is Nothing Then GoTo ExitHere
        If gcReport.Tabs(sTabName).Dirty = False Then GoTo ExitHere

        For Each oTabColumn As ZALRONIXColumn In gcReport.Tabs(sTabName).Columns
            If oTabColumn.SelectedReportColumn Then
                iColCtr = iColCtr + 1
                If iColCtr > iStaticColumnNum Then GoTo ExitHere
                cColumn = gacColumns(iColCtr)
                cColumn.ColumnName = " " & oTabColumn.ColumnName
                cColumn.OrigColumnName = cColumn.ColumnName
                If cColumn.ColumnWidth <= 0 Then
                    cColumn.ColumnWidth = 0
                Else
                    cColumn.ColumnWidth = 2000
                End If
                cColumn.FilterColumn = sTmpTbl & "." & oTabColumn.ColumnName
                cColumn.ReportColumnName = oTabColumn.ColumnName
                cColumn.FilterType = oTabColumn.DataType
                cColumn = Nothing
            End If
        Next

ExitHere:
        TabStaticColumns = iColCtr
        Exit Function

ErrorHandler:
        Err.Source = sSource
        WriteErrorLog(Err, "")
        Resume ExitHere
    End Function
End Module
