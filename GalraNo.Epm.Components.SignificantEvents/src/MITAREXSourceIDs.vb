' Holds an event's source ID slots, each a MITAREXSourceID looked up by the 1-based position that
' SourceIDConstants names. New creates four slots set to a single space. Reset_Renamed blanks them
' again without removing them, while Clear and Remove take slots out. Add and Remove keep each
' slot's Index equal to its position.
Option Strict Off
Option Explicit On
Public Class MITAREXSourceIDs
    Implements System.Collections.IEnumerable
    '**********************************************************************
    ' Public Properties

    '**********************************************************************
    Dim mlMaxIDs As Integer
    Dim mobjCurrent As MITAREXSourceID
    Dim mcolSourceIDs As New Collection

    '**********************************************************************

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolSourceIDs.Count
        End Get
    End Property

    ''' <summary>
    ''' A numeric enum makes Collection.Item look up by position, not by key; a position past Count
    ''' raises an error.
    ''' </summary>
    Public Default ReadOnly Property Item(ByVal enumKey As SourceIDConstants) As MITAREXSourceID
        Get
            Item = mcolSourceIDs.Item(enumKey)
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolSourceIDs.GetEnumerator
    End Function

    ''' <summary>
    ''' Only New reads this; setting it later adds or removes no slot.
    ''' </summary>
    Public Property MaxIDs() As Integer
        Get
            MaxIDs = mlMaxIDs
        End Get
        Set(ByVal Value As Integer)
            mlMaxIDs = Value
        End Set
    End Property

    Public Sub New()
        Dim i As Integer

        mlMaxIDs = 4

        For i = 1 To mlMaxIDs
            Add()

            Me.Item(i).ID = " "
        Next
    End Sub

    Public Function Add(Optional ByVal vKey As Object = Nothing) As MITAREXSourceID
        Dim objNew As MITAREXSourceID

        On Error GoTo LocalError
        objNew = New MITAREXSourceID

        ' A key already in use raises error 457, which LocalError answers by returning the slot
        ' holding that key; any other error returns Nothing.
        If Not IsNothing(vKey) Then
            mcolSourceIDs.Add(Item:=objNew, Key:=vKey)
        Else
            mcolSourceIDs.Add(objNew)
        End If

        objNew.Index = mcolSourceIDs.Count
        objNew.Parent = Me

        Add = objNew

LocalExit:
        objNew = Nothing
        Exit Function

LocalError:
        If Err.Number = 457 Then
            Add = mcolSourceIDs.Item(vKey)
            Resume LocalExit
        End If

        Add = Nothing

        Resume LocalExit
    End Function

    Public Sub Clear()
        Dim lCounter As Integer
        Dim objSourceID As MITAREXSourceID

        If Not mcolSourceIDs Is Nothing Then
            ' The loop bound is read once, and removing item 1 each pass empties the collection;
            ' afterwards Item fails until slots are added again.
            For lCounter = 1 To mcolSourceIDs.Count
                objSourceID = mcolSourceIDs.Item(1)
                objSourceID.Parent = Nothing
                objSourceID = Nothing
                mcolSourceIDs.Remove(1)
            Next lCounter
        End If

        objSourceID = Nothing

    End Sub
    Public Sub Reset_Renamed()
        Dim objSourceID As MITAREXSourceID

        For Each objSourceID In mcolSourceIDs
            objSourceID.ID = " "
        Next

        objSourceID = Nothing

    End Sub

    Public Function Remove(ByVal enumKey As SourceIDConstants) As Boolean
        Dim lCounter As Integer
        Dim objSourceID As MITAREXSourceID

        On Error GoTo LocalError
        If mcolSourceIDs.Count > 0 Then
            objSourceID = Me(enumKey)
            objSourceID.Parent = Nothing
            objSourceID = Nothing
            mcolSourceIDs.Remove(enumKey)

            ' Later slots move down one place. Removing 2 of 4 makes the old 3 and 4 into
            ' positions 2 and 3, and this loop sets their Index to match; mmSourcePageID then
            ' reaches a different slot.
            For lCounter = enumKey To Me.Count
                Item(lCounter).Index = lCounter
            Next
        End If

        Remove = True

LocalExit:
        Exit Function

LocalError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        Remove = False
        Resume LocalExit

    End Function

End Class
