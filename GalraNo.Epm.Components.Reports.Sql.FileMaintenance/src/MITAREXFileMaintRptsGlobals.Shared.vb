Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' The helpers MITAREXFileMaintRpts' constructor and InitCom set, which the setup modules read
' (as MITAREXFileMaintRptsGlobals.gcODBC or plainly gcODBC).
Partial Module MITAREXFileMaintRptsGlobals
    Friend gcMisc As MITAREXMisc
    Friend gcODBC As NGEPMCDB
End Module
