''' <summary>
''' Codes of the BBP setting types (bbp_setting_type.setting_type_code) that the support class reads
''' by name.
''' </summary>
Public Enum SettingType
    ngPrinterName = 1
    ngStatementRunReportPrinterName = 2
    ngClaimProductionStatusReportPrinterName = 3
    ngElectronicSendReportPrinterName = 4
End Enum

''' <summary>
''' Where a setting's value comes from (bbp_setting_type.setting_data_source_code): the submitter
''' profiles are rows of library_mstr.
''' </summary>
Public Enum SettingDataSource
    ngSubmitterProfileList = 1
End Enum
