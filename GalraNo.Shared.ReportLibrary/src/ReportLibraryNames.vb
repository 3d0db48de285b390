' Names the report library's modules read that none of its files declares (gaps of this part).

''' <summary>
''' glNGApplication as the patient SQL reads it. It holds ZALRONIXTab.ApplicationTab codes
''' (NGApplicationTab writes it): next (1) keeps only web-enrolled patients, exclude (4) leaves
''' them out, all (0) adds no clause.
''' </summary>
Public Enum NGAppTypes
    Enterprise_Portal = ZALRONIXTab.ApplicationTab.all_type
    Web = ZALRONIXTab.ApplicationTab.next_type
    v5_Client = ZALRONIXTab.ApplicationTab.exclude_type
End Enum

Module modReportClass
    ''' <summary>
    ''' A report's ReportType (136 MITAREXRptProperties, a Byte): the CI markup kind, which has no
    ''' counterpart among the report types here.
    ''' </summary>
    Public Enum eReportType As Byte
        CIMarkupReport = 250
    End Enum
End Module

''' <summary>
''' The host application's settings the report library reads: appSettings of its config file.
''' </summary>
Friend NotInheritable Class BaseApp
    Friend NotInheritable Class Configuration
        ''' <summary>
        ''' A report saved as a single ZALRONIXReport XML is read through the XML serializer only
        ''' when appSettings UseNewReportEngineIfAvaiable is "true"; unset means False.
        ''' </summary>
        Friend Shared ReadOnly Property UseNewReportEngineIfAvaiable() As Boolean
            Get
                Return String.Equals(System.Configuration.ConfigurationManager.AppSettings("UseNewReportEngineIfAvaiable"), "true", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property
    End Class
End Class
