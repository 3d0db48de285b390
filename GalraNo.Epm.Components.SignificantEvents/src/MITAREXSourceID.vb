Option Strict Off
Option Explicit On

'--------------------------------------------------------------------------------
'    Component	 : NGEPM
'    Class		 : MITAREXSourceID
'
'    Description : This class maps to the EventSourceID table. It is contained
'                  in the MITAREXSourceIDs collection.
'--------------------------------------------------------------------------------
''' <summary>
''' One source ID slot. Index is its 1-based position in the owning MITAREXSourceIDs, and the owner
''' keeps it in step.
''' </summary>
Public Class MITAREXSourceID
    '**********************************************************************
    ' Public Properties

    '**********************************************************************
    Dim mvID As Object

    Dim mlIndex As Integer
    ''' <summary>
    ''' Set to Nothing by the owner's Clear and Remove when the item leaves the list.
    ''' </summary>
    Dim mvarParent As MITAREXSourceIDs

    '**********************************************************************

    Friend Property Parent() As MITAREXSourceIDs
        Get
            Parent = mvarParent
        End Get
        Set(ByVal Value As MITAREXSourceIDs)
            mvarParent = Value
        End Set
    End Property

    Public Property ID() As Object
        Get
            ID = mvID
        End Get
        Set(ByVal Value As Object)
            ' An error here is reported through gcMisc and not raised to the caller.
            On Error GoTo LocalError
            mvID = Value

LocalExit:
            Exit Property

LocalError:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "ID")
            Resume LocalExit

        End Set
    End Property

    Public Property Index() As Integer
        Get
            Index = mlIndex
        End Get
        Set(ByVal Value As Integer)
            mlIndex = Value
        End Set
    End Property

    Private Sub Class_Terminate_Renamed()

        mvarParent = Nothing

    End Sub
End Class
