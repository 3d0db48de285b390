' Wraps one layer of significant events in an add-then-save cycle: QuickAdd empties the first
' layer's event list and returns one fresh event for the caller to fill, and QuickSave writes that
' list and empties it. The Misc and ODBC objects live in module fields shared by every instance,
' so setting MMMisc or MMODBC on one instance changes them for all. Once both are set, each setter
' reloads the encounter status descriptions. Event messages are loaded once into a shared
' collection that EventMessages exposes.
Option Explicit On
<ComClass(MITAREXSigEvents.ClassId, MITAREXSigEvents.InterfaceId, MITAREXSigEvents.EventsId)>
Public Class MITAREXSigEvents


    ''' <summary>
    ''' Matches the last ID LoadEventMessages loads (0 to 211). MMODBC adds the client-defined names
    ''' only when the shared collection holds fewer entries than this and is not empty.
    ''' </summary>
    Private Const mmMaxEnums As Short = 211

    Private mcLayers As MITAREXLayers
    Private mcLayer As MITAREXLayer
    Private mcEvents As MITAREXEvents
    Private mcEvent As MITAREXEvent

    ''' <summary>
    ''' Points at the shared gcEventMsgs, so every instance sees one collection and a change made
    ''' through any of them shows in all.
    ''' </summary>
    Public EventMessages As Collection

    Public Sub InitCom(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc,
                       ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        gcMisc = oMisc
        gcODBC = oODBC
        MMODBC = oODBC
    End Sub

    ''' <summary>
    ''' Me.New() runs first, so the message load and layer setup happen before these objects are
    ''' stored; the MMODBC assignment then runs its setter.
    ''' </summary>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc,
                   ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        Me.New()
        gcMisc = oMisc
        gcODBC = oODBC
        MMODBC = oODBC
    End Sub

    Public Property MMMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
        Get
            MMMisc = gcMisc
        End Get
        Set(value As GalraNo.Epm.Components.Misc.MITAREXMisc)
            gcMisc = value
            If Not gcMisc Is Nothing Then
                If Not gcODBC Is Nothing Then

                    LoadEncounterStatusDesc()

                End If
            End If
        End Set
    End Property
    Public WriteOnly Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            gcODBC = value
            If Not gcODBC Is Nothing Then
                If Not gcMisc Is Nothing Then

                    LoadEncounterStatusDesc()

                    ' Each client-defined event is keyed by its ID as a string. For example,
                    ' mmClientDefined5Change goes under "49" with preference 4051, or else the
                    ' text "Client Defined 5". IIf evaluates both branches, so each preference is
                    ' read twice.
                    If gcEventMsgs.Count < mmMaxEnums And gcEventMsgs.Count <> 0 Then
                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4008, False) <> Nothing, gcODBC.GetEnterprisePref(4008, False), "Client Defined 1"), CStr(EventIDConstants.mmClientDefined1Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4009, False) <> Nothing, gcODBC.GetEnterprisePref(4009, False), "Client Defined 2"), CStr(EventIDConstants.mmClientDefined2Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4010, False) <> Nothing, gcODBC.GetEnterprisePref(4010, False), "Client Defined 3"), CStr(EventIDConstants.mmClientDefined3Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4011, False) <> Nothing, gcODBC.GetEnterprisePref(4011, False), "Client Defined 4"), CStr(EventIDConstants.mmClientDefined4Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4051, False) <> Nothing, gcODBC.GetEnterprisePref(4051, False), "Client Defined 5"), CStr(EventIDConstants.mmClientDefined5Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4052, False) <> Nothing, gcODBC.GetEnterprisePref(4052, False), "Client Defined 6"), CStr(EventIDConstants.mmClientDefined6Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4053, False) <> Nothing, gcODBC.GetEnterprisePref(4053, False), "Client Defined 7"), CStr(EventIDConstants.mmClientDefined7Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4054, False) <> Nothing, gcODBC.GetEnterprisePref(4054, False), "Client Defined 8"), CStr(EventIDConstants.mmClientDefined8Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4055, False) <> Nothing, gcODBC.GetEnterprisePref(4055, False), "Client Defined 9"), CStr(EventIDConstants.mmClientDefined9Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4056, False) <> Nothing, gcODBC.GetEnterprisePref(4056, False), "Client Defined 10"), CStr(EventIDConstants.mmClientDefined10Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4129, False) <> Nothing, gcODBC.GetEnterprisePref(4129, False), "Client Defined 11"), CStr(EventIDConstants.mmClientDefined11Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4130, False) <> Nothing, gcODBC.GetEnterprisePref(4130, False), "Client Defined 12"), CStr(EventIDConstants.mmClientDefined12Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4131, False) <> Nothing, gcODBC.GetEnterprisePref(4131, False), "Client Defined 13"), CStr(EventIDConstants.mmClientDefined13Change))

                        gcEventMsgs.Add(IIf(gcODBC.GetEnterprisePref(4132, False) <> Nothing, gcODBC.GetEnterprisePref(4132, False), "Client Defined 14"), CStr(EventIDConstants.mmClientDefined14Change))

                    End If
                End If
            End If
        End Set
    End Property
    Public ReadOnly Property MMLayers() As MITAREXLayers
        Get
            MMLayers = mcLayers
        End Get
    End Property

    ''' <summary>
    ''' Builds one layer and keeps its event list; QuickAdd and QuickSave work only on that list.
    ''' </summary>
    Public Sub New()

        glRefCount = glRefCount + 1
        LoadEventMessages()
        EventMessages = gcEventMsgs

        mcLayers = New MITAREXLayers

        mcLayer = mcLayers.Add
        mcEvents = mcLayer.MMEvents
    End Sub


    ''' <summary>
    ''' Sets the source ID slots back to a single space and drops unsaved events before adding, so
    ''' each call starts from one empty event; call QuickSave before the next QuickAdd to keep it.
    ''' </summary>
    Public Function QuickAdd() As MITAREXEvent
        With mcEvents
            If Not .MMSourceIDs Is Nothing Then
                .MMSourceIDs.Reset_Renamed()
            End If
            .Clear()
        End With

        mcEvent = mcEvents.Add
        QuickAdd = mcEvent

    End Function

    ''' <summary>
    ''' Saves, then clears, so the list is empty for the next QuickAdd.
    ''' </summary>
    Public Sub QuickSave()
        mcEvents.Save()
        mcEvents.Clear()
    End Sub

#Region "COM Support Stuff Added by the Class Builder"

    ' COM Plumbing Layer for class MITAREXSigEvents

    Public Const ClassId As String = "61C1672A-A559-41D9-B0F7-16A1BF913B98"
    ''' <summary>
    ''' These GUIDs identify the class to COM clients through ComClass; changing them breaks clients
    ''' bound to the old ones.
    ''' </summary>
    Public Const InterfaceId As String = "B052676C-F6BC-4138-BE69-518F31769E00"
    Public Const EventsId As String = "8244B3F8-37FB-4773-BDD8-3B537F190AEE"

#End Region

End Class
