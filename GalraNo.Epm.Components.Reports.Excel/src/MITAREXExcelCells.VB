Option Strict Off
Option Explicit On

Imports System.IO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class MITAREXExcelCells

    Dim macCells(,) As MITAREXExcelCell
    Dim macHeaderCells(,) As MITAREXExcelCell
    Dim mlRow As Integer
    Dim mlcol As Integer
    Dim msTempDir As String = String.Empty

    Dim miMode As Integer

    Dim miStartAutoFit As Integer
    Dim masColumnFormats() As String
    Dim maiColumnAlignments() As Integer
    Dim mlColTitleRow As Integer
    Dim masCSVFiles() As String
    Dim mbCSVsWritten As Boolean = False

    Public Sub SetVersionMaxRows()
        If mExcelVer < 12 Then
            MAXROWS = 65532
        Else
            MAXROWS = 1048576
        End If
    End Sub

    Default Public ReadOnly Property ColumnFormat(ByVal lCol As Integer) As String
        Get
            ColumnFormat = masColumnFormats(lCol)
        End Get
    End Property

    Dim masReloadICD91(,) As String
    Dim masReloadICD92(,) As String
    Dim masReloadICD93(,) As String
    Dim masReloadICD94(,) As String

    Dim masReloadColumns(,) As String = New String(3, 0) {}

    Public Sub ReloadColumns(ByVal sFilterColumn As String, ByVal sColname As String, ByVal iGroupByCol As Integer)
        Dim lColumnCount As Integer = UBound(masReloadColumns, 2)
        lColumnCount = lColumnCount + 1
        ReDim Preserve masReloadColumns(3, lColumnCount)
        masReloadColumns(1, lColumnCount) = sFilterColumn
        masReloadColumns(2, lColumnCount) = sColname
        masReloadColumns(3, lColumnCount) = iGroupByCol
    End Sub

    Public Function GetReloadColumn(ByVal sColumnName As String) As String
        Dim lIndex As Integer
        GetReloadColumn = Nothing
        For lIndex = 1 To UBound(masReloadColumns, 2)
            If sColumnName = masReloadColumns(2, lIndex) Then
                GetReloadColumn = masReloadColumns(1, lIndex)
                Exit For
            End If
        Next
    End Function

    Public Function GetReloadGroupByColumn(ByVal sFilterColumn As String) As Integer
        Dim lIndex As Integer
        GetReloadGroupByColumn = -1
        For lIndex = 1 To UBound(masReloadColumns, 2)
            If sFilterColumn = masReloadColumns(1, lIndex) Then
                GetReloadGroupByColumn = masReloadColumns(3, lIndex)
                Exit For
            End If
        Next
    End Function

    ' BUG 10335 
    Public ReadOnly Property ReloadColumn(ByVal sColumn As String) As String(,)
        Get
            Select Case sColumn
                Case "icd9cm_code_id_1", "icd9cm_code_id"
                    ReloadColumn = masReloadICD91
                Case "icd9cm_code_id_2"
                    ReloadColumn = masReloadICD92
                Case "icd9cm_code_id_3"
                    ReloadColumn = masReloadICD93
                Case "icd9cm_code_id_4"
                    ReloadColumn = masReloadICD94
                Case Else
                    ReloadColumn = Nothing
            End Select
        End Get
    End Property

    Public WriteOnly Property ColTitleRow() As Integer
        Set(ByVal Value As Integer)
            mlColTitleRow = Value
        End Set
    End Property

    Public ReadOnly Property ColumnDataTypes() As Integer()
        Get
            Dim macIntTypes() As Integer
            Try
                ReDim macIntTypes(Cols)
                Dim lIndex As Integer
                For lIndex = 0 To UBound(macIntTypes) - 1
                    macIntTypes(lIndex) = CInt(IIf(masColumnFormats(lIndex + 1) = "@", 2, 1))
                Next
                ColumnDataTypes = VB6.CopyArray(macIntTypes)
            Finally
                macIntTypes = Nothing
            End Try
        End Get
    End Property

    Public ReadOnly Property ColumnAlignment(ByVal lCol As Integer) As Integer
        Get
            ColumnAlignment = maiColumnAlignments(lCol)
        End Get
    End Property

    Public Property StartAutoFitColumn() As Integer
        Get
            StartAutoFitColumn = miStartAutoFit
        End Get
        Set(ByVal Value As Integer)
            miStartAutoFit = Value
        End Set
    End Property

    Public Property ExcelVersion() As Integer
        Get
            ExcelVersion = mExcelVer
        End Get
        Set(ByVal Value As Integer)
            mExcelVer = Value
        End Set
    End Property

    Public WriteOnly Property Mode() As Modes
        Set(ByVal Value As Modes)
            miMode = Value
        End Set
    End Property

    Dim MAXROWS As Integer
    Dim mExcelVer As Integer

    Public ReadOnly Property Sheets() As Integer
        Get
            Sheets = ((Rows - CInt(IIf(Rows = 0, 0, 1))) \ MAXROWS) + 1
        End Get
    End Property

    Public ReadOnly Property CSVFile(ByVal lFile As Integer) As String
        Get
            Dim sFilename As String = String.Empty
            Dim iThisFile As Integer
            Dim iFileNum As Integer
            Dim bBreak As Boolean

            Dim lGroupByCol1 As Integer = -1
            Dim lGroupByCol2 As Integer = -1
            Dim lGroupByCol3 As Integer = -1
            Dim lGroupByCol4 As Integer = -1
            Dim lGroupByCol5 As Integer = -1
            Dim lGroupByRow1 As Integer = 0
            Dim lGroupByRow2 As Integer = 0
            Dim lGroupByRow3 As Integer = 0
            Dim lGroupByRow4 As Integer = 0

            Dim bHasData As Boolean
            Dim lFileRow As Integer
            Dim lIndex As Integer
            Dim lRow As Integer

            Dim oCell As MITAREXExcelCell
            Dim oLine As MITAREXStringBuilder
            Dim sFilter As String = Nothing

            Try

                If Not mbCSVsWritten Then
                    oLine = New MITAREXStringBuilder

                    ReDim masCSVFiles(Sheets)
                    lFileRow = 1

                    For iThisFile = 1 To Sheets
                        sFilename = msTempDir & VB6.Format((Now()), "mmddyyyyhhmmss") & "_" & GetGUID() & "_ExcelExport" & CStr(iThisFile) & ".csv"
                        If File.Exists(sFilename) Then
                            File.Delete(sFilename)
                        End If
                        iFileNum = FreeFile()
                        FileOpen(iFileNum, sFilename, OpenMode.Append)

                        For lIndex = 1 To Cols
                            sFilter = Nothing
                            If Not macCells(mlColTitleRow, lIndex) Is Nothing Then
                                sFilter = GetReloadColumn(macCells(mlColTitleRow, lIndex).Value)
                            End If

                            If sFilter = "icd9cm_code_id" Or InStr(sFilter, "icd9cm_code_id_1") > 0 Then
                                lGroupByCol1 = lIndex
                            End If
                            If sFilter = "icd9cm_code_id_2" Or InStr(sFilter, "icd9cm_code_id_2") > 0 Then
                                lGroupByCol2 = lIndex
                            End If
                            If sFilter = "icd9cm_code_id_3" Or InStr(sFilter, "icd9cm_code_id_3") > 0 Then
                                lGroupByCol3 = lIndex
                            End If
                            If sFilter = "icd9cm_code_id_4" Or InStr(sFilter, "icd9cm_code_id_4") > 0 Then
                                lGroupByCol4 = lIndex
                            End If
                        Next

                        For lIndex = 1 To Cols
                            lGroupByCol5 = -1
                            If macCells(mlColTitleRow, lIndex) Is Nothing Then
                                If lGroupByCol1 = -1 Then
                                    If GetReloadGroupByColumn("icd9cm_code_id") = lIndex Then
                                        lGroupByCol1 = lIndex
                                    End If
                                End If
                                If lGroupByCol2 = -1 Then
                                    If GetReloadGroupByColumn("icd9cm_code_id_2") = lIndex Then
                                        lGroupByCol2 = lIndex
                                    End If
                                End If
                                If lGroupByCol3 = -1 Then
                                    If GetReloadGroupByColumn("icd9cm_code_id_3") = lIndex Then
                                        lGroupByCol3 = lIndex
                                    End If
                                End If
                                If lGroupByCol4 = -1 Then
                                    If GetReloadGroupByColumn("icd9cm_code_id_4") = lIndex Then
                                        lGroupByCol4 = lIndex
                                    End If
                                End If
                            End If
                        Next

                        If lGroupByCol1 <> -1 Then
                            ReDim masReloadICD91(UBound(macCells), 1)
                        End If
                        If lGroupByCol2 <> -1 Then
                            ReDim masReloadICD92(UBound(macCells), 1)
                        End If
                        If lGroupByCol3 <> -1 Then
                            ReDim masReloadICD93(UBound(macCells), 1)
                        End If
                        If lGroupByCol4 <> -1 Then
                            ReDim masReloadICD94(UBound(macCells), 1)
                        End If
                        ' end 10335

                        For lRow = lFileRow To Rows

                            bBreak = IIf((lRow Mod MAXROWS = 0), True, False)
                            bHasData = False

                            If lRow <= mlColTitleRow Then
                                bHasData = True
                            Else
                                For lIndex = 1 To Cols
                                    oCell = macCells(lRow, lIndex)
                                    If Not oCell Is Nothing Then
                                        If Not oCell.Hidden Then
                                            bHasData = True
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If

                            If bHasData Then
                                For lIndex = 1 To Cols
                                    oCell = macCells(lRow, lIndex)
                                    If Not oCell Is Nothing Then
                                        oLine.Append(Chr(200) & Convert.ToString(macCells(lRow, lIndex).Value) & Chr(200))
                                    End If
                                    If Not (oCell Is Nothing) Then
                                        If lRow >= mlColTitleRow Then
                                            If lGroupByCol1 = lIndex Then
                                                masReloadICD91(lGroupByRow1, 0) = oCell.Value
                                                lGroupByRow1 = lGroupByRow1 + 1
                                            End If
                                            If lGroupByCol2 = lIndex Then
                                                masReloadICD92(lGroupByRow2, 0) = oCell.Value
                                                lGroupByRow2 = lGroupByRow2 + 1
                                            End If
                                            If lGroupByCol3 = lIndex Then
                                                masReloadICD93(lGroupByRow3, 0) = oCell.Value
                                                lGroupByRow3 = lGroupByRow3 + 1
                                            End If
                                            If lGroupByCol4 = lIndex Then
                                                masReloadICD94(lGroupByRow4, 0) = oCell.Value
                                                lGroupByRow4 = lGroupByRow4 + 1
                                            End If
                                        End If
                                    Else
                                        If lRow >= mlColTitleRow Then
                                            If lGroupByCol1 = lIndex Then
                                                masReloadICD91(lGroupByRow1, 0) = CStr(Nothing)
                                                lGroupByRow1 = lGroupByRow1 + 1
                                            End If
                                            If lGroupByCol2 = lIndex Then
                                                masReloadICD92(lGroupByRow2, 0) = CStr(Nothing)
                                                lGroupByRow2 = lGroupByRow2 + 1
                                            End If
                                            If lGroupByCol3 = lIndex Then
                                                masReloadICD93(lGroupByRow3, 0) = CStr(Nothing)
                                                lGroupByRow3 = lGroupByRow3 + 1
                                            End If
                                            If lGroupByCol4 = lIndex Then
                                                masReloadICD94(lGroupByRow4, 0) = CStr(Nothing)
                                                lGroupByRow4 = lGroupByRow4 + 1
                                            End If
                                        End If
                                    End If

                                    oLine.Append(",")
                                    If Not lRow = mlColTitleRow Then
                                        macCells(lRow, lIndex) = Nothing
                                    End If
                                Next
                            End If

                            If ((oLine.Length > 2000) Or (lRow = Rows)) Then
                                oLine.ReplaceString(Chr(200), """")
                                PrintLine(iFileNum, oLine.ConvertToString(0, 0))
                                mlRow = lRow
                                RaiseEvent CellWritten()
                                oLine.Remove(1, oLine.Length)
                            Else
                                If bHasData Then
                                    oLine.Append(vbLf)
                                End If
                            End If

                            lFileRow = lFileRow + 1
                            If bBreak Then
                                Exit For
                            End If
                        Next

                        FileClose(iFileNum)
                        masCSVFiles(iThisFile) = sFilename
                    Next
                    mbCSVsWritten = True
                End If
                CSVFile = masCSVFiles(lFile)
            Finally
                oCell = Nothing
                oLine = Nothing
            End Try
        End Get
    End Property

    Public WriteOnly Property TempDirectory() As String
        Set(ByVal Value As String)
            msTempDir = Value
        End Set
    End Property

    Public ReadOnly Property Rows() As Integer
        Get
            If miMode = 0 Then
                Rows = UBound(macCells)
            Else
                Rows = UBound(macHeaderCells)
            End If
        End Get
    End Property

    Public ReadOnly Property Cols() As Integer
        Get
            Cols = UBound(macCells, 2)
        End Get
    End Property

    Public Event CellWritten()

    Public ReadOnly Property CellRange(Optional ByVal lRow As Integer = 0, Optional ByVal lCol As Integer = 0) As String
        Get
            Dim lTempCol As Integer
            Dim lTempRow As Integer
            Dim sLetter1 As String = String.Empty
            Dim sLetter2 As String = String.Empty

            If lRow = 0 Or lCol = 0 Then
                lTempCol = mlcol
                lTempRow = mlRow
            Else
                lTempCol = lCol
                lTempRow = lRow
            End If

            If lTempCol <= 26 Then
                sLetter1 = Nothing
            ElseIf 26 < lTempCol And lTempCol <= 52 Then
                sLetter1 = "A"
            ElseIf 52 < lTempCol And lTempCol <= 78 Then
                sLetter1 = "B"
            ElseIf 78 < lTempCol And lTempCol <= 104 Then
                sLetter1 = "C"
            ElseIf 104 < lTempCol And lTempCol <= 130 Then
                sLetter1 = "D"
            ElseIf 130 < lTempCol And lTempCol <= 156 Then
                sLetter1 = "E"
            ElseIf 156 < lTempCol And lTempCol <= 182 Then
                sLetter1 = "F"
            ElseIf 182 < lTempCol And lTempCol <= 208 Then
                sLetter1 = "G"
            ElseIf 208 < lTempCol And lTempCol <= 234 Then
                sLetter1 = "H"
            ElseIf 234 < lTempCol And lTempCol <= 260 Then
                sLetter1 = "I"
            End If
            sLetter2 = Chr(CInt(IIf(lTempCol Mod 26 = 0, 26, lTempCol Mod 26)) + 64)
            CellRange = sLetter1 & sLetter2 & CStr(lTempRow)
        End Get
    End Property

    Public ReadOnly Property CurrentRow() As Integer
        Get
            CurrentRow = mlRow
        End Get
    End Property

    Public ReadOnly Property Cell() As MITAREXExcelCell
        Get
            If miMode = 0 Then
                Cell = macCells(mlRow, mlcol)
            Else
                Cell = macHeaderCells(mlRow, mlcol)
            End If
        End Get
    End Property

    Public Sub Dimension(ByVal lRows As Integer, ByVal lCols As Integer)
        ReDim macCells(lRows, lCols)
        ReDim macHeaderCells(4, lCols)
        ReDim masColumnFormats(lCols)
        ReDim maiColumnAlignments(lCols)
    End Sub

    Public Sub SetLocation(ByVal lRow As Integer, ByVal lCol As Integer)
        mlcol = lCol
        mlRow = lRow
    End Sub

    Public Sub Add(ByRef oCell As MITAREXExcelCell)
        If miMode = 0 Then
            If oCell.ColumnFormat <> CStr(Nothing) Then
                masColumnFormats(mlcol) = oCell.ColumnFormat
            ElseIf oCell.HorizontalAlignment <> 0 Then
                maiColumnAlignments(mlcol) = oCell.HorizontalAlignment
            End If
            macCells(mlRow, mlcol) = oCell
        Else
            macHeaderCells(mlRow, mlcol) = oCell
        End If
    End Sub

    Public Sub RemoveEmptyColumns()
        Dim ocells(,) As MITAREXExcelCell
        Dim masColFormats() As String
        Dim maiAlignments() As Integer
        Try
            ocells = New MITAREXExcelCell(0, 0) {}
            masColFormats = New String(0) {}
            maiAlignments = New Integer(0) {}

            Dim lCell As Integer
            Dim lRow As Integer
            Dim lCol As Integer
            Dim bHasData As Boolean = False

            For lCell = 1 To UBound(macCells, 2)
                bHasData = False
                For lRow = 1 To UBound(macCells, 1)
                    If Not macCells(lRow, lCell) Is Nothing Then
                        bHasData = True
                        Exit For
                    End If
                Next

                If bHasData Then
                    If UBound(ocells, 1) = 0 Then
                        ReDim ocells(UBound(macCells, 1), 1)
                        ReDim masColFormats(1)
                        ReDim maiAlignments(1)
                    Else
                        ReDim Preserve ocells(UBound(ocells, 1), UBound(ocells, 2) + 1)
                        ReDim Preserve masColFormats(UBound(ocells, 2))
                        ReDim Preserve maiAlignments(UBound(ocells, 2))
                    End If
                    masColFormats(UBound(masColFormats)) = masColumnFormats(lCell)
                    maiAlignments(UBound(maiAlignments)) = maiColumnAlignments(lCell)
                    For lCol = 1 To UBound(macCells, 1)
                        ocells(lCol, UBound(ocells, 2)) = macCells(lCol, lCell)
                    Next
                End If
            Next

            ReDim macHeaderCells(4, UBound(ocells, 2))
            macCells = VB6.CopyArray(ocells)
            masColumnFormats = VB6.CopyArray(masColFormats)
            maiColumnAlignments = VB6.CopyArray(maiAlignments)
        Finally
            ocells = Nothing
            masColFormats = Nothing
            maiAlignments = Nothing
        End Try
    End Sub

    Public Sub New()
        MyBase.New()
        ReDim macCells(0, 0)
        ReDim macHeaderCells(0, 0)
    End Sub

    Private Function GetGUID() As String
        GetGUID = System.Guid.NewGuid.ToString().ToUpper
    End Function
End Class
