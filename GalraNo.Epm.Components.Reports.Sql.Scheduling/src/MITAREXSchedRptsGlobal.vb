Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc

''' <summary>
''' State shared by MITAREXSchedRpts and the NGSetup* modules: InitCom sets the helpers, each
''' MMRpt call fills the arrays and gcTrans, and the accessors read them back.
''' </summary>
Module MITAREXSchedRptsGlobal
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
End Module
