' Keeps an ordered layer collection, backed by a VB Collection with 1-based positions and optional
' string keys. Add creates each layer, stores it under the given key if there is one, and stamps
' it with its position and this owner. Item looks layers up by number or key and returns Nothing
' when the lookup fails. Remove empties a layer's events and source IDs, detaches the layer and
' renumbers the ones after it. Clear detaches and drops every layer.
Option Strict Off
Option Explicit On

Imports GalraNo.Core.CoreHelper
Public Class MITAREXLayers
    Implements IEnumerable

    Private mcolLayers As New Collection

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolLayers.Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal vKey As Object) As MITAREXLayer
        Get
            'used when referencing an element in the collection
            'vKey contains either the Index or Key to the collection
            On Error GoTo NotFnd

            ' Only Short and Integer values are used as positions. Any other type is converted to
            ' a string key, so a Long 2 is looked up as the key "2".
            Select Case VarType(vKey)
                Case VariantType.Short
                    Item = mcolLayers.Item(CShort(vKey))

                Case VariantType.Integer
                    Item = mcolLayers.Item(CInt(vKey))

                Case Else
                    Item = mcolLayers.Item(CStr(vKey))

            End Select

Not4:

            Exit Property


' Collection.Item raises an error for a missing position or key. This handler turns that error
' into a Nothing result.
NotFnd:

            Item = Nothing
            Resume Not4

        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator

        GetEnumerator = mcolLayers.GetEnumerator

    End Function
    Public Sub New()
        MyBase.New()

    End Sub
    Public Function Add(Optional ByRef vKey As Object = Nothing) As MITAREXLayer
        'create a new object
        On Error GoTo AddErr
        Dim objNewMember As MITAREXLayer

        objNewMember = New MITAREXLayer

        If Not IsNothing(vKey) Then
            mcolLayers.Add(objNewMember, CStr(vKey))
        Else
            mcolLayers.Add(objNewMember)

        End If

        ' Right after appending, the count equals the new layer's position. For example, the third
        ' layer added gets Index 3.
        objNewMember.Index = mcolLayers.Count
        objNewMember.Parent = Me

        Add = objNewMember


Exit4:
        objNewMember = Nothing

        Exit Function


AddErr:
        ' Error 457 means the key is already in use. In that case the layer already stored under
        ' that key is returned, and the newly created one is discarded.
        If Err.Number = 457 Then
            objNewMember = mcolLayers.Item(vKey)
            Add = objNewMember
            Resume Exit4
        End If

        Add = Nothing

        Resume Exit4

    End Function


    Public Sub Clear()
        Dim lCtr As Integer

        Dim lTo As Integer

        Dim oTemp As MITAREXLayer

        If mcolLayers Is Nothing Then Exit Sub

        lTo = mcolLayers.Count

        ' Position 1 is removed each time because the remaining items shift down after every
        ' removal. The loop runs once for each item counted at the start.
        For lCtr = 1 To lTo

            oTemp = mcolLayers.Item(1)
            oTemp.Parent = Nothing

            oTemp = Nothing

            mcolLayers.Remove(1)

        Next

    End Sub
    Public Function Remove(ByRef vKey As Object) As Boolean

        On Error GoTo ERROR_Renamed

        Dim oTemp As MITAREXLayer

        Dim lReset As Integer

        Dim lTo As Integer

        Dim lCtr As Integer


        If mcolLayers Is Nothing Then Exit Function

        If mcolLayers.Count <= 0 Then
            Remove = True
            Exit Function
        End If


        Select Case VarType(vKey)

            Case VariantType.Short
                lReset = CInt(vKey)

            Case VariantType.Integer
                lReset = CInt(vKey)

            Case VariantType.String
                lReset = Item(CStr(vKey)).Index

        End Select


        oTemp = Item(lReset)

        Call oTemp.MMEvents.Clear()
        oTemp.MMEvents.MMSourceIDs.Clear()

        oTemp.Parent = Nothing
        oTemp = Nothing

        mcolLayers.Remove(lReset)

        ' Removing position n shifts later layers down by one, so each is reset to its new
        ' position. For example, removing 2 of 4 layers gives the former 3 and 4 Index values 2
        ' and 3.
        If lReset <> 0 Then
            'Forget Items that have already been looked at

            For lCtr = lReset To Count

                Item(lCtr).Index = lCtr

            Next

        End If

        Remove = True


Exit3:

        Exit Function

ERROR_Renamed:


        ' Failures are reported through the shared gcMisc helper, and Remove then returns False.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")


        Remove = False

        Resume Exit3

    End Function

End Class
