Option Strict Off
Option Explicit On

''' <summary>
''' Shared objects for every component in this module; MMInitPass copies them onto each component.
''' </summary>
Module modPass

    Friend gcMisc As Misc.MITAREXMisc
    Friend gcODBC As odbc.NGEPMCDB
    ' These are the recommended calls....Contact Support Before Adding Any Additional Ones

  Public Function MMDllSet() As Boolean
    '-- See if this DLL has been passed anything
    MMDllSet = Not (gcMisc Is Nothing Or gcODBC Is Nothing)
  End Function

  Public Sub MMInitPass(ByVal oTmp As Object)
    '-- You can initialize anything in here.....But please leave the required objects alone
    On Error Resume Next
    With oTmp
      '-- Misc init, for MMError, GetSetting, etc..
      .MMMisc = gcMisc
      '-- This is for SQL database access (Pass in something like DB2ODBC for DB2 ODBC drivers)
      .MMODBC = gcODBC
      '-- Any other settings should be initiliazed with the standard by adding below here
      '-- END STANDARD INIT
    End With
  End Sub

    Public Sub MMKillPass(ByVal oTmp As Object)
        '-- Use this to release any resources allocated at startup
        '   Note...This is called on the exit of every DLL object
        '   so make sure that you do not try to set the MMDB object
        '   to nothing, or else you will corrupt your services
        On Error Resume Next
        ' Only the component's own references are cleared. The shared gcMisc and gcODBC stay set
        ' for other components.
        With oTmp
            '-- Kill off your required common member variables (for MMError, etc)
            .MMMisc = Nothing
            '-- This is for SQL database access
            .MMODBC = Nothing
            '-- Any other setting should be destroyed in this function
            .MMPlayBook = Nothing
            .MMEventsSettings = Nothing
            '-- END STANDARD DESTROY
            '-- Any Special destruction code, place it below this comment
            '-- END SPECIAL DESTROY CODE
        End With

    End Sub
End Module
