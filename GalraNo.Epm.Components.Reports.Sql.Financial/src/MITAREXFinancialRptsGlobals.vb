' Holds module-wide helper objects shared by the financial report builders in this project.
Imports System.Data.SqlClient
Imports System.Web
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Functions

Module MITAREXFinancialRptsGlobals
    Friend gcMisc As MITAREXMisc
    ''' <summary>
    ''' BuildPovertyPctSQL reads today's date through this object, so it must be assigned first.
    ''' </summary>
    Friend gcODBC As NGEPMCDB
End Module
