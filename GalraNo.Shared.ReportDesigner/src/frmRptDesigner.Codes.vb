Imports GalraNo.Epm.Components.Reports.Misc

''' <summary>
''' The codes that the designer's partial files compare under another version's names (declared by no part),
''' joined to 134's codes where 134 holds the same one. The others take new values (only uniqueness matters): a
''' report that sets none of them takes none of those branches. The drill, column and statement types are
''' kept in Bytes, so theirs start at 201.
''' </summary>
Partial Public Class frmRptDesigner

    ''' <summary>The part of the report a font change covers: the form's own mmCell to mmIndent (0 to 6), as
    ''' the popup menu passes them.</summary>
    Private Enum RectLocation As Short
        mmWholeCell = mmCell
        mmWholeRow = mmRow
        mmWholeColumn = mmColumn
        mmLeft = mmReport
        mmLeftWithoutLayout = mmSub
        mmBottom = mmTotal
        mmTopWithoutLayout = mmIndent
    End Enum

    ''' <summary>The first report column (mmLeftAlignColumn).</summary>
    Private Enum ColLocation As Short
        mmPrimary = mmLeftAlignColumn
    End Enum

    ''' <summary>Statement types; 134 ReportSQL.</summary>
    Private Enum SQLFilter As Byte
        PayerSQL = Global.GalraNo.Epm.Components.Reports.Misc.ReportSQL.mmReportEncounterPayerSQL
        ClaimInvoice = Global.GalraNo.Epm.Components.Reports.Misc.ReportSQL.mmReportAgingInvoiceSQL
        AgingSQL = Global.GalraNo.Epm.Components.Reports.Misc.ReportSQL.mmReportAgingSQL
        ContractSQL = Global.GalraNo.Epm.Components.Reports.Misc.ReportSQL.mmReportGetContractInfo
        CashSQL = 201
        ClaimSQL = 202
        CollectionSQL = 203
    End Enum

    ''' <summary>Column total types; 134 ReportTotals (0: no total set).</summary>
    Private Enum MITAREXReportColumnCalcTypes As Byte
        NONE = 0
        NO_TOTAL = 0
        SUM = ReportTotals.mmReportSum
        COUNT = ReportTotals.mmReportCount
        AVERAGE = ReportTotals.mmReportAverage
        CONCATENATE = 201
    End Enum

    ''' <summary>Column filter types by their formats; 134 ReportFilterType.</summary>
    Private Enum EpmCTypeConst As Byte
        ngUnits = ReportFilterType.mmReportNumericType      ' whole numbers
        ngNumeric = ReportFilterType.mmReportMoneyType      ' money format
        ngPercent = ReportFilterType.mmReportDecimalType    ' two decimals
    End Enum

    ''' <summary>Drill types; 134 ReportDrill.</summary>
    Private Enum DrillType
        DCOE_ENCOUNTER = ReportDrill.mmReportDrillEncounter
        DCOE_CLAIMS = ReportDrill.mmReportDrillClaim
        DCOE_PRACTICE_DETAIL = ReportDrill.mmReportDrillPractice
        DCOE_SIGEVENT = ReportDrill.mmReportDrillSigEvents
        DataIntegrityReports = ReportDrill.mmReportDrillDataIntegrity
        DCOE_PATIENT = 201
        DCOE_CASEID = 202
        DCOE_BATCH = 203
        DCOE_CASEID_ENCOUNTER = 204
        DCOE_CASEID_PRICING = 205
        DCOE_CASEID_CLAIMS = 206
        DCOE_ACCOUNT_CLAIMS = 207
        DCOE_ACCOUNT_ENC = 208
        DCOE_ACCOUNT_HISTORY = 209
        DCOE_ACCOUNT_INFO = 210
        DCOE_ACCOUNT_NOTES = 211
        DCOE_BILLING = 212
        DCOE_BILLING_CLAIMS = 213
        DCOE_CLINICAL_ENCOUNTER = 214
        DCOE_CUSTOMER = 215
        DCOE_ENCTR_INSURED = 216
        DCOE_ICS = 217
        DCOE_PPS = 218
        DCOE_SERVICE_ENCOUNTER = 219
    End Enum

    ''' <summary>Column types; 134 ReportFields.</summary>
    Private Enum eColumnType
        ngDataIntegrityType = ReportFields.mmReportDIReportType
        ngAccount = 201
        ngBillingID = 202
        ngCaseID = 203
        ngContractID = 204
        ngEMPI = 205
        ngEMPIGDT = 206
        ngEMRGDTID = 207
        ngEncounterID = 208
        ngGuarantorID = 209
        ngICSLinkID = 210
        ngInsuredID = 211
        ngPatientID = 212
        ngPolicyID = 213
        ngPreRegID = 214
        ngServiceCode = 215
    End Enum

    ' Filter field data types; 134 ReportFilterFields: the date and check-box filters. The others have no
    ' counterpart there and take new values (only uniqueness matters).
    Private Const ngeDate As Short = Global.GalraNo.Epm.Components.Reports.Misc.ReportFilterFields.mmDateFilter
    Private Const ngeCheckbox As Short = Global.GalraNo.Epm.Components.Reports.Misc.ReportFilterFields.mmSingleCheckBoxFilter
    Private Const ngeIcd9 As Short = 10001
    Private Const ngeYesNo As Short = 10002
    Private Const ngeString As Short = 10003
    Private Const ngeListBox As Short = 10004
    Private Const ngeIcd10 As Short = 10005
    Private Const ngeTos As Short = 10006
    Private Const ngeDcode As Short = 10007
    Private Const ngeProcedure As Short = 10008
    Private Const ngeProvID As Short = 10009
    Private Const ngeCpt As Short = 10010
    Private Const ngeCptNonUb As Short = 10011
    Private Const ngeInsuranceCode As Short = 10012
    Private Const ngeCptModifier As Short = 10013
    Private Const ngeInsGrp As Short = 10014
    Private Const ngeNumeric As Short = 10015
    Private Const ngeDateRange As Short = 10016
    Private Const ngeFacility As Short = 10017
    Private Const ngeDcogsCode As Short = 10018
    Private Const ngeNdc As Short = 10019
    Private Const ngeCptNonUBMOD As Short = 10020
    Private Const ngeRvCode As Short = 10021
    Private Const ngeMSDRG As Short = 10022
    Private Const ngent As Short = 10023
    Private Const ngeMnc As Short = 10024
    Private Const ngeNcci As Short = 10025
    Private Const ngeApc As Short = 10026
    Private Const ngeDxFacByRange As Short = 10027
    Private Const ngeSpecialtyUDF As Short = 10028
    Private Const ngeCurrency As Short = 10029

    ' The grid's settings under the spread control's constant names (MITAREXSpread): twips, the arrow
    ' cursor (2) and the default cursor type (0); the background colour drawn under the grid lines is the
    ' spread's BackColorStyle 1.
    Private Const SS_CELL_UNIT_TWIPS As Integer = GalraNo.Epm.Components.UI.MITAREXSpread.UnitTypeConstants.UnitTypeTwips
    Private Const SS_CURSOR_STYLE_ARROW As Integer = 2
    Private Const SS_CURSOR_TYPE_DEFAULT As Integer = 0
    Private Const SS_BACKCOLORSTYLE_UNDERGRID As Integer = 1

    ' Report levels compared by another version's names; no source gives them, so new values.
    Private Const ngReportLevelPRAC As Integer = 10009
    Private Const ngReportLevelPRAC_EMPL As Integer = 10010
    Private Const ngReportLevelPRAC_PAT As Integer = 10011
    Private Const ngReportLevelPAT_PRAC_EMPL As Integer = 10012

    ' The person id column; 134 ReportFields.
    Private Const mmPersonID As Byte = Global.GalraNo.Epm.Components.Reports.Misc.ReportFields.mmReportPersonID
    ' The date prepared is formatted as a full date and time (170 TransTypeFormat).
    Private Const COMPLETETIME As Integer = Global.GalraNo.Epm.Components.Odbc.TransTypeFormat.MMFormatDateTime
    ' The mark of a count or total that no source value was found for; no count or total read takes it.
    Private Const cInvalid As Integer = -1

    ''' <summary>The practice security operation of the report rows; no source numbers it, so a new
    ''' value that no user holds (the practice list comes back empty).</summary>
    Private Enum PracticeSecOps
        sect_Report = 10033
    End Enum

    ' Columns of the large-report average tables (1-based, as CreateStatisticalAnalysisAverageTable and
    ' CreateTaskAnalysisAverageTable add them), each taken by the column its name names. No source gives
    ' the numbers; they are read only when the large-report bypass preference is on.
    Private Const cColumnAliasNumberApptsBooked As Integer = 1     ' Nbr Sched
    Private Const cColumnAliasOAATotalKeptActions As Integer = 2   ' Nbr Kept
    Private Const cColumnAliasOAACanceled As Integer = 4           ' Nbr Canc
    Private Const cColumnAliasOAANoShow As Integer = 6             ' Nbr NS
    Private Const cColumnAliasOANoShow As Integer = 6              ' Nbr NS
    Private Const cColumnAliasOANoShowRate As Integer = 7          ' Per NS
    Private Const cColumnAliasOAAExpired As Integer = 8            ' Nbr Exp
    Private Const cColumnAliasOAAPending As Integer = 10           ' Nbr Pnd
    Private Const cColumnAliasOpenSlots As Integer = 14            ' Slots Open
    Private Const cColumnAliasTASOpen As Integer = 2               ' Nbr Opn
    Private Const cColumnAliasTASCompleted As Integer = 4          ' Nbr Cmp
    Private Const cColumnAliasTASOverdue As Integer = 6            ' Nbr Ovr
    Private Const cColumnAliasTASNotStarted As Integer = 8         ' Nbr Not St
    Private Const cColumnAliasTASInProgress As Integer = 10        ' Nbr In Prg

End Class
