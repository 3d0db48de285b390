''' <summary>
''' Holds the MITAREXMisc and NGEPMCDB objects that the component's code shares.
''' </summary>
Friend Module modPass

    Public gcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    Public gcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB

End Module
