' Converts a claim status response string into an XmlDocument by passing it to a
' MITAREXClaimStatus reader with ResponseType 3. The constructor stores its misc and ODBC objects
' in module-wide globals that the shared code-lookup functions read, so construct one before those
' lookups run.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc


Public Class MITAREXConverter
	Inherits GalraNo.Epm.Base.NGEPMBase
    '=================================================================================
    '   Object:   MITAREXConverter
    '=================================================================================
    Public Function ConvertClaimStatusFile(ByVal sResponse As String) As System.Xml.XmlDocument
        Dim oReader As MITAREXClaimStatus
        Try
            oReader = New MITAREXClaimStatus
            oReader.ResponseType = 3
            Return oReader.ConvertResponse(sResponse)
        Finally
            oReader = Nothing
        End Try
    End Function

    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oOdbc As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        ' These globals are shared, so each new instance replaces the objects that every earlier
        ' instance and lookup uses.
        gcMisc = oMisc
        gcODBC = oOdbc
    End Sub
End Class
