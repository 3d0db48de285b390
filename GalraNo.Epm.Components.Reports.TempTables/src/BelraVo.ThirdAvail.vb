''' <summary>The table types the third-available report (219 modThirdAvail) sets by name.</summary>
Partial Public Class BelraVo

  ''' <summary>
  ''' TempTblType codes (134 ReportTempTbls), as the part's other reports set them as numbers on
  ''' tables of the same names.
  ''' </summary>
  Public Enum TempTblTypeENUM As Byte
    FINAL_TABLE = 1       ' the report's own FA and FS tables: mmCustomTempTbl
    RES_AVAIL_TABLE = 3   ' "RS": mmResourceTempTbl
    EVENTS_TABLE = 4      ' "EV": mmEventTempTbl
    PROVIDERS_TABLE = 6   ' "PR": mmPracticeTempTbl
    LOCATION_TABLE = 12   ' "LO": mmLocationTempTbl
    LIST1_TABLE = 41      ' "L1": mmLocationSubgrouping1TempTbl
    LIST2_TABLE = 42      ' "L2": mmLocationSubgrouping2TempTbl
  End Enum

End Class
