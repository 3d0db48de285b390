' Gives callers access to the report module's shared global state. Each array method copies a
' global array (columns, filter fields, temp tables, transaction SQL) into the caller's array, and
' the properties read gcTrans or set gobjMisc and gobjODBC. The constructor rebuilds gcTrans and
' gcReportMisc, so creating any new instance resets that shared state for every user of the
' globals.
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables

<ProgId("ZALRONIXReportSQL_NET.ZALRONIXReportSQL")> _
Public Class ZALRONIXReportSQL

    Private mobjUtility As New Utility

    Public Sub ReportFilterSQLType(ByRef ayFilterSQLType() As Byte)

        ayFilterSQLType = CType(Microsoft.VisualBasic.Compatibility.VB6.Support.CopyArray(gayFilterSQLType), Byte())

    End Sub

    Public Sub ReportColumns(ByRef acColumns() As MITAREXReportColumns)
        Dim hi As Short
        Dim row As Short

        ' The copy loop starts at 1, so slot 0 of the returned array stays empty in the 1-based
        ' layout. When GetUpper gives a value below 0, the caller's array is left as it was
        ' passed. The three methods below follow the same pattern.
        hi = mobjUtility.GetUpper(gacColumns)

        If hi < 0 Then Exit Sub

        ReDim acColumns(hi)

        For row = 1 To hi
            acColumns(row) = New MITAREXReportColumns
            acColumns(row) = gacColumns(row)
        Next

    End Sub

    Public Sub ReportFilterFields(ByRef acFilterFields() As MITAREXRptFilterFields)
        Dim hi As Short
        Dim row As Short

        hi = mobjUtility.GetUpper(gacFilterFields)

        If hi < 0 Then Exit Sub

        ReDim acFilterFields(hi)

        For row = 1 To hi
            acFilterFields(row) = New MITAREXRptFilterFields
            acFilterFields(row) = gacFilterFields(row)
        Next

    End Sub

    Public Sub TempTables(ByRef acTempTbls() As BelraVo)
        Dim hi As Short
        Dim row As Short

        hi = mobjUtility.GetUpper(gacTempTbls)

        If hi < 0 Then Exit Sub

        ReDim acTempTbls(hi)

        For row = 1 To hi
            acTempTbls(row) = New BelraVo
            acTempTbls(row) = gacTempTbls(row)
        Next

    End Sub

    Public Sub TransSQL(ByRef acTransTS() As MITAREXTransTSType)
        Dim hi As Short
        Dim row As Short

        hi = mobjUtility.GetUpper(gacTransTS)

        If hi < 0 Then Exit Sub

        ReDim acTransTS(hi)

        For row = 1 To hi
            acTransTS(row) = New MITAREXTransTSType
            acTransTS(row) = gacTransTS(row)
        Next

    End Sub

    Public ReadOnly Property TransType() As MITAREXTransType
        Get

            TransType = gcTrans

        End Get
    End Property
    Public WriteOnly Property MMMisc() As MITAREXMisc
        Set(ByVal value As MITAREXMisc)
            'this property accepts the User (gobjMisc) values of the current session
            gobjMisc = value

        End Set
    End Property
    Public WriteOnly Property MMODBC() As NGEPMCDB
        Set(ByVal value As NGEPMCDB)
            'this property accepts the ODBC (gobjODBC) values of the current session
            gobjODBC = value
        End Set
    End Property


    Sub New()
        gcTrans = New MITAREXTransType
        ' gcReportMisc is built from gobjMisc, gobjODBC and the other globals as they stand at
        ' this point. Values assigned later through MMMisc or MMODBC do not change the arguments
        ' it was given.
        gcReportMisc = New MITAREXReportMisc(gobjMisc, gobjODBC, gobjODBCRS, _
                                            gobjPlayBook, gobjEventsSettings, _
                                            gobjSecurity)

    End Sub

    Public Sub RptPatientAll(Optional ByRef CreateTempTables As Boolean = False)
        Dim row As Short

        ' SetupPatientAll runs first, and then every column from index 1 up to the upper bound is
        ' marked Checked.
        SetupPatientAll(CreateTempTables)

        For row = 1 To mobjUtility.GetUpper(gacColumns)
            gacColumns(row).Checked = True
        Next row

    End Sub

End Class
