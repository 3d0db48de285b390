' Names the preference screens use and no part declares, written from their callers. Where no
' source gives a value and only uniqueness matters, the value is a new one (200001 and up).
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security

Friend Module PreferencesNames

    ' Scheduling operations the appointment preferences check: multi-view is the scheduling
    ' multi-view operation; multi-resource has no operation above (a new value).
    Friend Const P_SCHED_MULTIVIEW As PermPosOperation = PermPosOperation.ngSchedMultiviewSecure
    Friend Const P_SCHED_MULTIRESOURCE As PermPosOperation = CType(200101, PermPosOperation)

    ' The module of the user location preferences, whose update access the form checks.
    Friend Const kmodPrefUserlocations As PermPosModule = PermPosModule.ngMFUserPrefsLocationSecure

    ' The practice preference that lists the doc type 21 printers (a new key).
    Friend Const giPrice2 As PreferenceKeyID = CType(200201, PreferenceKeyID)

    ' The image the practice preferences' OK and Cancel buttons take: SetupCommandButton's default.
    Friend Const gERAIDImage As String = ""

    ' The action that opens a combo's list from the Down key.
    Friend Const e_valDropDown As EventAction = EventAction.ngEADownArrowCombo

    ' The spread's picture cell type.
    Friend Const SS_CELL_TYPE_PICTURE As Integer = UI.MITAREXSpread.CellTypeConstants.CellTypePicture

    ' Column formats of the enterprise preferences' numeric columns (new values in Short's range, as
    ' FormatCol keeps a Short; DBFormat's default case handles them). The database layer reads a
    ' format's last three digits as the base format, so these end in three digits no format has.
    ' The columns written with no delimiter (the external system's id and the two pricing region
    ' libraries, none chosen) take no quoted empty value: a blank is written as NULL.
    Friend Const clsTTFLoNumber As TransTypeFormat = CType(20901, TransTypeFormat)
    Friend Const clsTTFNumNoComma As TransTypeFormat = CType(20902, TransTypeFormat)
    Friend Const clsTTFNoDelim As TransTypeFormat = TransTypeFormat.NullIfEmpty
    Friend Const clsTTFNoDelimAndNumeric As TransTypeFormat = CType(20904, TransTypeFormat)

End Module

' The operation the printer defaults check for the multiple default printers (a new value).
Friend Enum SecurityClass
    gi1320MultipleDefaultPrinters = 200102
End Enum

' The report types of the report server list (report_server_reports.report_type); new values.
Friend Enum MITAREXRptSvrType
    RPTSVR_GEN = 200001
    RPTSVR_AR = 200002
    RPTSVR_AA = 200003
    RPTSVR_CO = 200004
    RPTSVR_SCH = 200005
    RPTSVR_SYS = 200006
    RPTSVR_DAILY = 200007
    RPTSVR_MONTHLY = 200008
    RPTSVR_EVENT = 200009
    RPTSVR_DOCMGMT = 200010
End Enum

' The payment processing vendors the practice preferences show fields for; new values.
Friend Enum MITAREXPayProcVendorTypes
    PAYVENDOR_NT = 200001
    PAYVENDOR_SA = 200002
End Enum

' Rows and the column of the required-field spreads: the SSN row of the appointment search
' spread (10) and of the chart spread (11), and the column holding the required mark (2), as
' their click handlers name them.
Friend Enum MITAREXPatInfoData
    INSPCTNS = 10
    COTS = 11
    cREQUIRED = 2
End Enum

' The practice preferences' tab list rows: ICD_DISPLAY is the general tab (0), whose tab picture
' the same check sets.
Friend Enum PFTABS
    ICD_DISPLAY = 0
End Enum

' The practice preferences' audit step for payer-specific person fields (a new SQL mode).
Friend Enum MITAREXAuditMaint
    AM_PRACT_PAYERS_PERSON = 200001
End Enum

' The application looks the practice preferences offer; new values.
Friend Enum MSOfficeTheme
    OFFICE3D = 200001
    STYLEXP = 200002
    VISUAL_STUDIO = 200003
    OFFICE12_AQUA = 200004
    OFFICE12_BLUE = 200005
    OFFICE12_SILVER = 200006
End Enum

' The spread's constants by their ActiveX names, as the user preferences' grid sets them.
Friend Enum SpreadConstants
    UnitTypeTwips = UI.MITAREXSpread.UnitTypeConstants.UnitTypeTwips
    ScrollBarsNone = UI.MITAREXSpread.ScrollBarsConstants.ScrollBarsNone
    HeaderDisplayBlank = UI.MITAREXSpread.HeaderDisplayConstants.DispBlank
    HeaderDisplayText = 200001
    UserResizeOff = UI.MITAREXSpread.UserResizeConstants.UserResizeNone
    UserResizeDefault = UI.MITAREXSpread.UserResizeConstants2.UserResizeDefault
    CellTypePictureCheckBox = UI.MITAREXSpread.CellTypeConstants.CellTypeCheckBox
End Enum
