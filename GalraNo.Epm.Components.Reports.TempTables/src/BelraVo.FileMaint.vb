''' <summary>The table types 043's file maintenance reports set by name (TempTblType, 134 ReportTempTbls).</summary>
Partial Public Class BelraVo

  ''' <summary>
  ''' Tables of the payer secondary-reference report: payers and practices take their 134 codes;
  ''' the other two no code names, so they take numbers only needed to be unique (235, 236: 043's
  ''' range above every 134 code; TempTblType is a Byte).
  ''' </summary>
  Public Enum TableTypes As Byte
    SELECTED_PAYERS = 13                          ' mmPayerTempTbl
    SELECTED_PRACTICES = 6                        ' mmPracticeTempTbl
    SELECTED_PAYER_MASTER_SECONDARY_REFS = 235
    SELECTED_CMS_1500_COLUMN_DEFINITIONS = 236
  End Enum

  ''' <summary>The "PA" work table of the medication reports: mmCustomTempTbl.</summary>
  Public Enum eTempTableType As Byte
    ePermanent = 1
  End Enum

  ''' <summary>modLocation's "FI" table: mmCustomTempTbl.</summary>
  Public Enum TempTblTypes As Byte
    FilterTempTable = 1
  End Enum

End Class
