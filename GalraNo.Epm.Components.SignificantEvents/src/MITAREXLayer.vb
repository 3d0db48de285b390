' Holds one layer's events object, which is created when the layer is constructed, plus a position
' number and a link to the owning MITAREXLayers; the collection's Add assigns both of these.
Option Strict Off
Option Explicit On

Imports GalraNo.Core.CoreHelper
''' <summary>
''' One layer with its own events; created, numbered and parented by MITAREXLayers.
''' </summary>
Public Class MITAREXLayer

    Private mcEvents As MITAREXEvents

    Private mlIndex As Integer

    Private mvarParent As MITAREXLayers 'Contained in Collection
    Friend Property Parent() As MITAREXLayers
        Get
            Parent = mvarParent
        End Get
        Set(value As MITAREXLayers)
            mvarParent = value
        End Set
    End Property


    ''' <summary>
    ''' This is the 1-based position in the owning collection. Add sets it, and Remove renumbers it
    ''' so it keeps matching the position.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Index = mlIndex
        End Get
        Set(Value As Integer)
            mlIndex = Value
        End Set
    End Property


    Public ReadOnly Property MMEvents() As MITAREXEvents
        Get
            MMEvents = mcEvents
        End Get
    End Property


    Private Sub Class_Initialize_Renamed()

        mcEvents = New MITAREXEvents

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()

        mcEvents = Nothing

        mvarParent = Nothing

    End Sub

End Class
