' Copies per-column settings from a template's two-dimensional string table into the matching
' report column objects, storing seven byte-valued properties and treating an empty cell as zero.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Drawing.Printing
Imports GalraNo.Epm.Base
Imports System.Data.SqlClient
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Partial Friend Class frmRptList
    Inherits NGEPMBaseForm


#Region " Methods "
    ''' <summary>
    ''' asColumns is indexed (field row, column); index 0 of both arrays is never read, and table
    ''' columns past UBound(acColumns) are skipped.
    ''' </summary>
    Private Sub PopulateColumns(ByVal asColumns(,) As String, ByVal acColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns)
        'Purpose:   To populate a column object for each column for the selected report template
        'Define variables:
        Dim iLoop2 As Integer = 1
        Dim iLoop1 As Integer

        'Populate column object data here
        For iLoop2 = 1 To UBound(asColumns, 2)
            ' The upper bound equals iLoop2 or is smaller, so this runs once, on
            ' acColumns(iLoop2), or not at all; with 5 table columns and UBound(acColumns) = 3,
            ' columns 4 and 5 are ignored.
            For iLoop1 = iLoop2 To Math.Min(iLoop2, UBound(acColumns))
                With acColumns(iLoop1)
                    Dim TempForVarType As Object
                    ' IIf evaluates both branches, so CByte(Val(...)) always runs; Val keeps
                    ' leading digits ("12px" gives 12), and a value above 255 or a negative value
                    ' such as -1 throws OverflowException.
                    TempForVarType = IIf(asColumns(3, iLoop2) = vbNullString, 0, CByte(Val(asColumns(3, iLoop2))))
                    .ColumnAlign = CByte(TempForVarType)
                    Dim TempForVarType1 As Object
                    ' Each property reads a fixed field row: 3, 29, 18, 16, 14, 7 and 9, in the
                    ' order written here.
                    TempForVarType1 = IIf(asColumns(29, iLoop2) = vbNullString, 0, CByte(Val(asColumns(29, iLoop2))))
                    .ColumnTempTblType = CByte(TempForVarType1)
                    Dim TempForVarType2 As Object
                    TempForVarType2 = IIf(asColumns(18, iLoop2) = vbNullString, 0, CByte(Val(asColumns(18, iLoop2))))
                    .ColumnType = CByte(TempForVarType2)
                    Dim TempForVarType3 As Object
                    TempForVarType3 = IIf(asColumns(16, iLoop2) = vbNullString, 0, CByte(Val(asColumns(16, iLoop2))))
                    .FilterExp = CByte(TempForVarType3)
                    Dim TempForVarType4 As Object
                    TempForVarType4 = IIf(asColumns(14, iLoop2) = vbNullString, 0, CByte(Val(asColumns(14, iLoop2))))
                    .FilterType = CByte(TempForVarType4)
                    Dim TempForVarType5 As Object
                    TempForVarType5 = IIf(asColumns(7, iLoop2) = vbNullString, 0, CByte(Val(asColumns(7, iLoop2))))
                    .SubTotalType = CByte(TempForVarType5)
                    Dim TempForVarType6 As Object
                    TempForVarType6 = IIf(asColumns(9, iLoop2) = vbNullString, 0, CByte(Val(asColumns(9, iLoop2))))
                    .ReportTotalType = CByte(TempForVarType6)
                End With
            Next 'Each Column object
        Next 'Column loop
    End Sub
#End Region

End Class
