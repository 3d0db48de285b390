Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

''' <summary>
''' The report definition the setup modules build (as modReport.gacColumns or plainly gacColumns)
''' and MITAREXFileMaintRpts hands to the report designer: each setup fills the arrays and gcTrans,
''' the accessors read them back.
''' </summary>
Module modReport
    Friend gcReportMisc As MITAREXReportMisc
    Friend gcTrans As MITAREXTransType
    Friend gacTempTbls() As BelraVo
    Friend gacTransTS() As MITAREXTransTSType
    Friend gacColumns() As MITAREXReportColumns
    Friend gacFilterFields() As MITAREXRptFilterFields
    Friend gayFilterSQLType() As Byte
    Friend gcTransMisc As GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc

    ' The names the anesthesia reports give their filter codes (as FileMaintRptEnums.vb).
    Friend Const FILTER_CHAR_FIELD As Byte = ReportFilterType.mmReportCharType
    Friend Const FILTER_DATE_FIELD As Byte = ReportFilterType.mmReportDateType
    Friend Const FILTER_NUM_FIELD As Byte = ReportFilterType.mmReportNumericType
    Friend Const FILTER_WHERE_SQL As Byte = 1
    ' A filter on the main query (mcTrans) rather than a statement: the report designer reads -1
    ' as the main query (010 frmRptDesigner.25).
    Friend Const SQL_JOIN As Short = -1

    ' Subgrouping column labels (as the other report parts' modReport): the enterprise preference,
    ' or the default text when it is empty.
    Public Function MMGetLocationSubGrp1Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntLocationSubgrouping1, "Location SubGrp 1")
    End Function

    Public Function MMGetLocationSubGrp2Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntLocationSubgrouping2, "Location SubGrp 2")
    End Function

    Public Function MMGetProviderSubGrp1Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntProviderSubgrouping1, "Provider SubGrp 1")
    End Function

    Public Function MMGetProviderSubGrp2Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntProviderSubgrouping2, "Provider SubGrp 2")
    End Function

    Public Function MMGetReasonCodeSubGrp1Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntReasonCodeSub1, "Reason Code SubGrp 1")
    End Function

    Public Function MMGetReasonCodeSubGrp2Name() As String
        Return MMGetSubGrpName(EnterprisePreferenceKeyID.mmEntReasonCodeSub2, "Reason Code SubGrp 2")
    End Function

    Private Function MMGetSubGrpName(ByVal eKey As EnterprisePreferenceKeyID, ByVal sDefault As String) As String
        Dim sEnterprisePref As String = MITAREXFileMaintRptsGlobals.gcODBC.GetEnterprisePref(eKey, False)
        If Not sEnterprisePref = Nothing Then Return sEnterprisePref
        Return sDefault
    End Function
End Module
