' Keeps a small cache of up to five active objects, each stored under a string key and carrying
' its own zero-based Index. The constructor stores the three shared services in gcMisc, gcODBC and
' gcPlaybook, which Add uses to build a new object when none is passed in. Add first drops any
' entry whose account or person ID equals the new key. If five entries remain, it then evicts the
' oldest and renumbers the rest. Clear and Destroy reset or release the underlying collection.
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook

Public Class ZENREROActiveObjects : Implements IEnumerable

    ''' <summary>
    ''' When Add finds exactly this many entries, it removes one before adding, so the cache never
    ''' grows past five.
    ''' </summary>
    Const mmMaxCount As Int16 = 5

    Private mbDestroy As Boolean
    Private mcolActiveObjects As ValueKeyCollection


    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlayBook As MITAREXPlayBook)

        ' Clear creates the empty collection that Add and Item rely on.
        Call Clear()

        gcMisc = oMisc
        gcODBC = oODBC
        gcPlaybook = oPlayBook

    End Sub
    Public ReadOnly Property Count() As Int16
        Get
            ' Once Destroy has run, the collection is Nothing and Exit Property leaves the default
            ' of 0.
            If mcolActiveObjects Is Nothing Then Exit Property
            Count = mcolActiveObjects.Count
        End Get
    End Property

    Public ReadOnly Property First As ZENREROActiveObject
        Get
            If mcolActiveObjects Is Nothing Then Exit Property
            If Count > 0 Then
                First = mcolActiveObjects.Item(0)
            Else
                First = Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property Last() As ZENREROActiveObject
        Get
            If mcolActiveObjects Is Nothing Then Exit Property
            If Count > 0 Then 'Count is 1+, so last Item is Count-1 (since zero-based)
                Last = mcolActiveObjects.Item(Count - 1)
            Else
                Last = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' A Short or Integer key selects by zero-based position, and any other key is converted to a
    ''' string key. Any error jumps to Block_Exit, so the getter returns Nothing and the setter does
    ''' nothing.
    ''' </summary>
    Default Public Property Item(ByVal vKey As Object) As ZENREROActiveObject
        Get
            On Error GoTo Block_Exit
            If mcolActiveObjects.Count > 0 Then
                Select Case VarType(vKey)
                    Case VariantType.Short
                        Item = mcolActiveObjects.Item(CInt(CShort(vKey)))
                    Case vbInteger
                        Item = mcolActiveObjects.Item(CInt(vKey))
                    Case Else
                        Item = mcolActiveObjects.Item(CStr(vKey))
                End Select
            Else
                Item = Nothing
            End If
Block_Exit:
            Exit Property
        End Get
        Set(ByVal Value As ZENREROActiveObject)
            On Error GoTo Block_Exit
            Select Case VarType(vKey)
                Case VariantType.Short
                    mcolActiveObjects.Item(CInt(CShort(vKey))) = Value
                Case vbInteger
                    mcolActiveObjects.Item(CInt(vKey)) = Value
                Case Else
                    mcolActiveObjects.Item(CStr(vKey)) = Value
            End Select
Block_Exit:
            Exit Property
        End Set
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolActiveObjects.GetEnumerator
    End Function
    ''' <summary>
    ''' Because cActiveObject is ByRef, a Nothing argument is replaced by a newly built object, and
    ''' the caller sees that object afterwards.
    ''' </summary>
    Public Function Add(ByRef sKey As String, ByRef cActiveObject As ZENREROActiveObject) As ZENREROActiveObject

        Dim iIndex As Int16
        Dim iFirst As Int16
        Dim oActiveObject As ZENREROActiveObject
        Dim vItem As Object

        On Error GoTo Block_Err

        If cActiveObject Is Nothing Then
            cActiveObject = New ZENREROActiveObject(gcMisc, gcODBC, gcPlaybook)
        End If

        ' Search if person is already in our active object list
        '---------------------------------------------------------------------------------------
        If mcolActiveObjects.Count > 0 Then
            Dim ayRemove As New ArrayList
            Dim iPos As Int16 = 0

            For Each oActiveObject In mcolActiveObjects
                ' A match on either the account or the person ID counts as already listed. Only
                ' the first match is removed, using its position in the list.
                If oActiveObject.AccountID = sKey Or oActiveObject.PersonID = sKey Then
                    ' The position is recorded rather than removed here, so the collection is not
                    ' changed while it is being enumerated.
                    ayRemove.Add(iPos)
                    Exit For
                End If
                iPos = iPos + 1
            Next
            oActiveObject = Nothing

            If Not mcolActiveObjects Is Nothing Then
                For Each vItem In ayRemove
                    If Not vItem Is Nothing Then
                        Call mcolActiveObjects.Remove(CShort(vItem))
                    End If
                Next
                vItem = Nothing
            End If
        End If
        '---------------------------------------------------------------------------------------

        ' Remove the first if we are going to have more than our maximum objects cached
        '---------------------------------------------------------------------------------------
        If mcolActiveObjects.Count = mmMaxCount Then
            iFirst = 0
            mcolActiveObjects.Remove(iFirst)
            For iIndex = iFirst To Me.Count - 1
                Me.Item(iIndex).Index = iIndex
            Next
        End If
        '---------------------------------------------------------------------------------------
        mcolActiveObjects.Add(cActiveObject, sKey)
        ' Count has already grown by one here, so Count - 1 is the new object's zero-based
        ' position.
        cActiveObject.Index = Me.Count - 1
        Add = cActiveObject

Block_Exit:
        Exit Function

Block_Err:
        ' On error 457, the object already stored under sKey is placed in cActiveObject and
        ' execution continues with the next statement.
        If Err.Number = 457 Then
            cActiveObject = mcolActiveObjects.Item(sKey)
            Resume Next
        End If
        ' In silent mode the error is raised again as 30003, with source ZENREROActiveObjects.Add.
        ' Otherwise a message is shown and Add returns Nothing.
        If gcMisc.SilentMode Then
            Err.Raise(30003, TypeName(Me) & ".Add", Err.Description)
        Else
            Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
        End If
        Add = Nothing
        GoTo Block_Exit

    End Function
    ''' <summary>
    ''' Releases the current contents and starts a fresh, empty collection, so the cache can be used
    ''' again after Destroy.
    ''' </summary>
    Public Sub Clear()

        Call Destroy()

        mcolActiveObjects = New ValueKeyCollection
        mbDestroy = False

    End Sub
    Public Sub Destroy()

        Dim cActiveObject As ZENREROActiveObject

        If Not mcolActiveObjects Is Nothing Then

            For Each cActiveObject In mcolActiveObjects
                cActiveObject = Nothing
            Next

            cActiveObject = Nothing
            ' After this, Count returns 0, First and Last return Nothing, Item getter calls fail
            ' into Nothing, and Add errors until Clear is called.
            mcolActiveObjects = Nothing

        End If

        mbDestroy = True

    End Sub

End Class
