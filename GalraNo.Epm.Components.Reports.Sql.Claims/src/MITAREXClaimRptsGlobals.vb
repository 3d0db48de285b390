Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc

''' <summary>
''' State shared by MITAREXClaimRpts and the NGSetup* modules (the code names it as
''' MITAREXClaimRptsGlobals.gcODBC): InitCom sets the helpers, each MMRpt call fills the arrays
''' and gcTrans, and the accessors read them back.
''' </summary>
Module MITAREXClaimRptsGlobals
    Friend gcMisc As MITAREXMisc
    Friend gcODBC As NGEPMCDB
    Friend gcReportMisc As MITAREXReportMisc
    Friend gcTransMisc As MITAREXTransMisc
    Friend gcTrans As MITAREXTransType
    Friend gacTempTbls() As BelraVo
    Friend gacTransTS() As MITAREXTransTSType
    Friend gacColumns() As MITAREXReportColumns
    Friend gacFilterFields() As MITAREXRptFilterFields
    Friend gayFilterSQLType() As Byte

    ' Win32 DrawText alignment flags (winuser.h), which modClaimStatus4050 sets as ColumnAlign;
    ' they equal 134 ReportAlignment left (0) and right (2).
    Friend Const DT_LEFT As Byte = 0
    Friend Const DT_RIGHT As Byte = 2

    ''' <summary>MITAREXReportColumns.ColumnAlign (modClaimStatus); 134 ReportAlignment.</summary>
    Public Enum eAlignType As Byte
        Left = 0    ' mmReportAlignLeft; modClaimStatus4050.vb sets DT_LEFT on the same columns
        Right = 2   ' mmReportAlignRight
        ' No source gives CenterLeft's value (the host knows 0-3 only), so it takes 201, outside them.
        CenterLeft = 201
    End Enum

    ''' <summary>MITAREXReportColumns.FilterType (modClaimStatus).</summary>
    Public Enum eFilterTypes As Byte
        ' modClaimStatus4050.vb sets 6 as every column's default (134 ReportFilterType.mmReportCharType).
        Strings = 6
        ' modClaimStatus4050.vb sets 2 on payment_date (134 ReportFilterType.mmReportDateType).
        DateTimeRanges = 2
    End Enum
End Module
