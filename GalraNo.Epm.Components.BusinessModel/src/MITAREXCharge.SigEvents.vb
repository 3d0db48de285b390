Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.SignificantEvents

Partial Public Class MITAREXCharge

    ''' <summary>
    ''' Logs one significant event of this charge (a delete, or the diagnoses a mapping gave it):
    ''' the message is strMsg when the caller built one, else the charge's service item and
    ''' service date, followed by the encounter or invoice number.
    ''' </summary>
    Private Sub MMLogSigEvents(ByVal eEventID As EventIDConstants)
        Dim oEvent As MITAREXEvent
        Dim oEvents As MITAREXEvents
        Dim oLayer As MITAREXLayer
        Dim sMessage As String

        With gcSigEvents.MMLayers
            oLayer = .Add(Nothing)
            oEvents = oLayer.MMEvents
            With oEvents.MMSourceIDs
                If TypeOf Parent Is MITAREXEncounter Then
                    .Item(SourceIDConstants.PatientIDSource).ID = Parent.PersonID
                    .Item(SourceIDConstants.EncounterIDSource).ID = Parent.EncounterID
                Else
                    .Item(SourceIDConstants.PatientIDSource).ID = Parent.Parent.ID
                End If
            End With

            If Len(strMsg) > 0 Then
                sMessage = strMsg
            Else
                sMessage = "SIM: " & SIM & ", Service Date: " & BeginServiceDate
            End If

            oEvent = oEvents.Add(Nothing)
            With oEvent
                .ID = eEventID
                .PracticeID = gcMisc.PracticeID
                If TypeOf Parent Is MITAREXEncounter Then
                    .Message = sMessage & " - Encounter: " & Parent.EncounterNbr
                Else
                    .Message = sMessage & " - Invoice: " & Parent.InvoiceNbr
                End If
            End With
            With oEvents
                .Save()
                .Clear()
            End With
        End With
        gcSigEvents.MMLayers.Remove(oLayer.Index)

    End Sub

End Class
