Imports GalraNo.Epm.Components.Reports.Misc

''' <summary>
''' The report engine's codes under another version's names (declared by no part), joined to 134's codes
''' where 134 holds them. The statement, filter and temp-table codes are Bytes, so values that no source
''' gives take unused numbers from 200 up (only uniqueness matters).
''' </summary>
Public NotInheritable Class NGCRRReportEngineDeclarations

    ''' <summary>Statement types; 134 ReportSQL.</summary>
    Public Enum FilterTypes
        mmSQLFirstThirdApp = Global.GalraNo.Epm.Components.Reports.Misc.ReportSQL.mmReportThirdAvailStoredProc
        mmSQLManagedCareContract = Global.GalraNo.Epm.Components.Reports.Misc.ReportSQL.mmReportUseThisContract
    End Enum

    ''' <summary>
    ''' Column filter types that 134 ReportFilterType does not hold (the column kinds that a column's own filter
    ''' writes a WHERE for are 134's, as the filter screen sets them).
    ''' </summary>
    Public Enum ReportFilterType
        mmAppointmentFilters = 201
    End Enum

    ''' <summary>Temp table types; 134 ReportTempTbls.</summary>
    Public Enum TempTableTypes
        mmProviderLicenseTableType = ReportTempTbls.mmProviderLicenseTempTbl
        mmTempTableType = 250
    End Enum

End Class
