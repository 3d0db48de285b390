Option Strict Off
Option Explicit On
Public Enum DBMSList
  ngSqlServer = 0
  ngOracle = 1
  ngAccess = 2
  ngSybase = 3
  ngTimesTen = 4
  ngSQLNative = 5
  DBMS_RBS = 6
  DB2 = 7
  ' Another version's names for the same systems (017 ActiveStations, 013 BbpSupport).
  ORACLE = ngOracle
  eSQL = ngSqlServer
  ' Another version's name (113 BusinessModel).
  ngDBMSOracle = ngOracle
  ' Another version's name (216 Search).
  kOracle = ngOracle
  ' Another version's name (166 SystemSetup).
  DBMS_ORCL = ngOracle
  ' Another version's names (100 EligibilityReferral); PostgreSQL has no counterpart here.
  SQLServer = ngSqlServer
  POSTGRES = 9601
  ' Another version's names (022 Sql.Ics).
  eSQLServer = ngSqlServer
  eMSSQL = ngSqlServer
  ORACLE_DB = ngOracle
  ' Another version's name (219 Sql.Scheduling).
  Oracle10g = ngOracle
  Access = ngAccess
    ' Person lookup (094): names its screens use.
    OLEDB = 9401
    Sql = ngSqlServer
    ' Another version's names (029 Sql.Claims). AE has no counterpart here: it takes a number of
    ' its own, which only needs to be unique.
    MSACCESS = ngAccess
    Ae = 29001
    ' General reports (082 Sql.General): other names for the same systems; Pervasive has none above,
    ' so it takes 82201 (only unique).
    SQLSvr = ngSqlServer
    MSSQL = ngSqlServer
    MSSQLServer = ngSqlServer
    dbmsMSSQL = ngSqlServer
    dbmsOracle = ngOracle
    odbcORACLE = ngOracle
    DBMS_ORACLE = ngOracle
    cePervasive = 82201
  ' Another version's names (243 Sql.Financial); os400 takes the Oracle SQL there.
  SQL_Server = ngSqlServer
  DBMS_MSSQL = ngSqlServer
  ORACLE11G = ngOracle
  os400 = ngOracle
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    mmOracle = ngOracle
    ' Another version's names (010 ReportDesigner): no source gives its number; a new value (only uniqueness matters).
    MySQL = 10001
End Enum
''' <summary>
''' How a request reaches the database (MITAREXTransType.DBSys); 0 is the plain ODBC path that Init sets.
''' </summary>
Public Enum DBSystem
  DB_ODBC = 0
End Enum
''' <summary>
''' Column types a FormatCol entry can carry (compared Mod 1000). Numbered from 500, above the
''' TransTypeFormat display formats, so the two never match each other.
''' </summary>
Public Enum TransTypeColumns
  mmColBigInt = 500
  mmColLongInt = 501
  mmColDateTime = 502
  mmColDecimal = 503
  mmColNumeric = 504
  mmColDouble = 505
  mmColInteger = 506
  mmColLongText = 507
  mmColReal = 508
  mmColTinyInt = 509
  mmColBit = 510
  mmColChar = 511
  mmColMemo = 512
  mmColMoney = 513
  mmColSmallInt = 514
  mmColText = 515
  mmColTime = 516
  mmColTimeStamp = 517
  mmColVarChar = 518
  mmColVarChar2000 = 519
  mmColVarChar2500 = 520
  mmColVarChar3000 = 521
  mmColVarChar3500 = 522
  mmColVarChar4000 = 523
  mmColVarCharRaw = 524
End Enum
''' <summary>
''' Later members count up from 1, so GetUpdatesSQL is 2 and Print is 5.
''' </summary>
Public Enum CounterMode
  ngCounterModeGetNext = 1
  ngCounterModeGetUpdatesSQL
  ngCounterModeDatabase
  ngCounterModeDisplay
  ngCounterModePrint
  ' Another version's name (003 ListBox) for taking the next number of a counter.
  ckCounterGetNext = ngCounterModeGetNext
  ' The counter's current number, not taken (113 BusinessModel, for the alert service).
  cmGetCurrent = 101
End Enum
Public Enum CounterType
  ngCounterEncounterInvoice = 1
  ngCounterMedRec
  ngCounterAccount
  ngCounterGrpCnrlNbr
  ngCounterICSBatchNbr
  ngCounterICSDocumentNbr
  ngCounterClaimIdNbr
  ngCounterApptNbr
  ' The alert-type and source counters the business model reads for the alert service (113).
  ctAlertTypes = 101
  SourceID = 102
End Enum
