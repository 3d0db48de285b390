' Holds the shared component references (misc, two database connections, event settings, playbook,
' security, significant events and license) that derived classes reach through protected fields.
' The constructor forwards to Init, and Init can be called again later, because a Nothing argument
' leaves the matching field as it is. Init never clears a field, so any reference that was never
' supplied stays Nothing.
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Shared.Licensing.License

Public Class NGEPMBase
    Protected mcMisc As MITAREXMisc
    ''' <summary>
    ''' mcODBC and mcODBCRS are both NGEPMCDB and are filled from separate arguments, so they can
    ''' hold one instance or two.
    ''' </summary>
    Protected mcODBC As NGEPMCDB
    Protected mcODBCRS As NGEPMCDB
    Protected mcEventSettings As MITAREXEventSettings
    Protected mcPlaybook As MITAREXPlayBook
    Protected mcSecurity As MITAREXSecurity
    Protected mcSigEvents As MITAREXSigEvents
    Protected mcLicense As ZENREROLicense

    Public Sub New(Optional oMisc As MITAREXMisc = Nothing, Optional oODBC As NGEPMCDB = Nothing, Optional oODBCRS As NGEPMCDB = Nothing, Optional oPlaybook As MITAREXPlayBook = Nothing, Optional oEventSettings As MITAREXEventSettings = Nothing, Optional oSecurity As MITAREXSecurity = Nothing, Optional oSigEvents As MITAREXSigEvents = Nothing, Optional oLicense As ZENREROLicense = Nothing)
        Init(oMisc, oODBC, oODBCRS, oPlaybook, oEventSettings, oSecurity, oSigEvents, oLicense)
    End Sub

    ''' <summary>
    ''' Merges rather than replaces: calling Init(oSecurity:=x) after construction swaps in x and
    ''' keeps the other seven references.
    ''' </summary>
    Public Sub Init(Optional oMisc As MITAREXMisc = Nothing, Optional oODBC As NGEPMCDB = Nothing, Optional oODBCRS As NGEPMCDB = Nothing, Optional oPlaybook As MITAREXPlayBook = Nothing, Optional oEventSettings As MITAREXEventSettings = Nothing, Optional oSecurity As MITAREXSecurity = Nothing, Optional oSigEvents As MITAREXSigEvents = Nothing, Optional oLicense As ZENREROLicense = Nothing)
        If oMisc IsNot Nothing Then
            mcMisc = oMisc
        End If
        If oODBC IsNot Nothing Then
            mcODBC = oODBC
        End If
        If oODBCRS IsNot Nothing Then
            mcODBCRS = oODBCRS
        End If
        If oPlaybook IsNot Nothing Then
            mcPlaybook = oPlaybook
        End If
        If oEventSettings IsNot Nothing Then
            mcEventSettings = oEventSettings
        End If
        If oSecurity IsNot Nothing Then
            mcSecurity = oSecurity
        End If
        If oSigEvents IsNot Nothing Then
            mcSigEvents = oSigEvents
        End If
        If oLicense IsNot Nothing Then
            mcLicense = oLicense
        End If
    End Sub

End Class
