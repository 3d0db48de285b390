''' <summary>
''' Ordered set of MITAREXBatch objects with a cursor, Current, used by First, Previous, Next_ and
''' Last. Navigation finds batch number n at the zero-based position n - 1 in mcolBatches, so
''' numbers have to stay in step with positions. Remove renumbers the later batches to keep them
''' that way.
''' </summary>
Public Class MITAREXBatches
    Implements System.Collections.IEnumerable

#Region "Class Variables"
    Private mcolBatches As Collections.ValueKeyCollection
    Private mobjCurrent As MITAREXBatch
    Private mobjParent As MITAREXBatchGroup
#End Region

#Region "Events"
    Public Event Refresh()
#End Region
#Region "Public Interface"


    ''' <summary>
    ''' Returns 0 while the collection is Nothing, as after Destroy. The Short result overflows once
    ''' more than 32767 batches are held.
    ''' </summary>
    Public ReadOnly Property Count() As Short
        Get
            If Not mcolBatches Is Nothing Then
                Count = mcolBatches.Count
            End If
        End Get
    End Property
    ''' <summary>
    ''' A lookup takes two tries. A Short key is tried as Short, then as Integer. An Integer key is
    ''' tried as a position, then as its text, so 5 falls back to "5". Any other key is tried as a
    ''' string both times. Only an error from the second try reaches the caller.
    ''' </summary>
    Default Public Property Item(ByVal vKey As Object) As MITAREXBatch
        Get

            On Error GoTo tryByString
            If VarType(vKey) = VariantType.Short Then
                Item = mcolBatches.Item(CShort(vKey))
            ElseIf VarType(vKey) = vbInteger Then
                Item = mcolBatches.Item(CInt(vKey))
            Else
                Item = mcolBatches.Item(CStr(vKey))
            End If
            Exit Property

tryByString:
            ' Error handling is off from here, so a failure in the fallback lookup is raised to
            ' the caller.
            On Error GoTo 0

            'multi-key types can't handle a ShortTime type
            If VarType(vKey) = VariantType.Short Then
                Item = mcolBatches.Item(CInt(vKey))
            ElseIf VarType(vKey) = vbInteger Then
                Item = mcolBatches.Item(CStr(vKey))
            Else
                Item = mcolBatches.Item(CStr(vKey))
            End If
        End Get
        Set(ByVal value As MITAREXBatch)

            ' Uses the same two-try order as the getter, applied to assignment.
            On Error GoTo tryByString
            If VarType(vKey) = VariantType.Short Then
                mcolBatches.Item(CShort(vKey)) = value
            ElseIf VarType(vKey) = vbInteger Then
                mcolBatches.Item(CInt(vKey)) = value
            Else
                mcolBatches.Item(CStr(vKey)) = value
            End If
            Exit Property

tryByString:
            On Error GoTo 0

            'multi-key types can't handle a ShortTime type
            If VarType(vKey) = VariantType.Short Then
                mcolBatches.Item(CInt(vKey)) = value
            ElseIf VarType(vKey) = vbInteger Then
                mcolBatches.Item(CStr(vKey)) = value
            Else
                mcolBatches.Item(CStr(vKey)) = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Needs mcolBatches to exist. Between Destroy and Clear it is Nothing, and this call throws.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolBatches.GetEnumerator
    End Function
    ''' <summary>
    ''' Builds a new Collection on every read, keyed by batch ID, holding only batches whose Posted
    ''' flag is set. Two posted batches with the same ID make Collection.Add throw.
    ''' </summary>
    Public ReadOnly Property Posted() As Collection
        Get

            '******************************************************************************
            'Description:  These are only those which are posted, can't distinguish
            'deleted, bad probably.
            '
            'Parameters:   None
            '
            'Returns:      Batches in a collection
            'Modifications:
            'Date     Reason
            '2/13/02  Put it in
            '******************************************************************************
            Dim objBatch As MITAREXBatch
            Dim colPosted As Collection
            Posted = New Collection
            For Each objBatch In mcolBatches
                If objBatch.Posted Then
                    Posted.Add(objBatch, objBatch.ID)
                End If
            Next
            colPosted = Posted
            objBatch = Nothing
            Posted = Nothing
            Posted = colPosted
        End Get
    End Property
    ''' <summary>
    ''' Always read from gcMisc, not from the parent group's EntPracticeID.
    ''' </summary>
    Public ReadOnly Property PracticeID() As Object
        Get
            PracticeID = gcMisc.PracticeID
        End Get
    End Property
    ''' <summary>
    ''' Cursor moved by First, Previous, Next_, Last and Remove. Nothing means navigation has not
    ''' started.
    ''' </summary>
    Public Property Current() As MITAREXBatch
        Get
            Current = mobjCurrent
        End Get
        Set(ByVal Value As MITAREXBatch)
            mobjCurrent = Value
        End Set
    End Property
    ''' <summary>
    ''' Reading this moves Current to the first batch as a side effect.
    ''' </summary>
    Public ReadOnly Property First() As MITAREXBatch
        Get
            If Not mcolBatches Is Nothing Then
                If Count > 0 Then
                    First = mcolBatches.Item(0)
                    Current = mcolBatches(0)
                Else
                    First = Nothing
                End If
            Else
                First = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Reading moves Current back one number, e.g. from batch 3 to batch 2. At number 1 it returns
    ''' Nothing and leaves Current where it is. With no Current it starts at First.
    ''' </summary>
    Public ReadOnly Property Previous() As MITAREXBatch
        Get
            If Not mcolBatches Is Nothing Then
                If Count > 0 Then
                    If Not Current Is Nothing Then
                        If CInt(Current.BatchNumber) > 1 Then
                            Previous = mcolBatches.Item(CInt(Current.BatchNumber) - 2)
                            ' Current still holds the old batch here, so this selects the same
                            ' element as the line above. Swapping the two lines would make
                            ' Previous step back twice.
                            Current = mcolBatches(CInt(Current.BatchNumber) - 2)
                        Else
                            Previous = Nothing
                        End If
                    Else
                        Previous = First
                        Current = First
                    End If
                Else
                    Previous = Nothing
                End If
            Else
                Previous = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Named with a trailing underscore because Next is a keyword. Reading moves Current forward
    ''' one number. When the current number is Count or more, e.g. batch 4 of 4, it returns Nothing
    ''' and Current stays.
    ''' </summary>
    Public ReadOnly Property Next_() As MITAREXBatch
        Get
            If Not mcolBatches Is Nothing Then
                If Count > 0 Then
                    If Not Current Is Nothing Then
                        If CInt(Current.BatchNumber) < Count Then
                            Next_ = mcolBatches.Item(CInt(Current.BatchNumber))
                            Current = mcolBatches(CInt(Current.BatchNumber))
                        Else
                            Next_ = Nothing
                        End If
                    Else
                        Next_ = First
                        Current = First
                    End If
                Else
                    Next_ = Nothing
                End If
            Else
                Next_ = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Reading this moves Current to the last element, at position Count - 1, as a side effect.
    ''' </summary>
    Public ReadOnly Property Last() As MITAREXBatch
        Get
            If Not mcolBatches Is Nothing Then
                If Count > 0 Then
                    Last = mcolBatches.Item(Count - 1)
                    Current = mcolBatches(Count - 1)
                Else
                    Last = Nothing
                End If
            Else
                Last = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Handed to each batch created by Add. Destroy and Clear set it back to Nothing.
    ''' </summary>
    Public Property Parent() As MITAREXBatchGroup
        Get
            Parent = mobjParent
        End Get
        Set(ByVal Value As MITAREXBatchGroup)
            mobjParent = Value
        End Set
    End Property
    ''' <summary>
    ''' Clear here both drops any parent and creates the empty collection, so a new instance starts
    ''' with Count 0.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        '********************************************************************************
        'Description:  Class constructor
        '
        'Parameters:   None
        '
        'Modifications:
        'Date      Reason
        '********************************************************************************

        'Create the collections
        Clear()
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()

        '********************************************************************************
        'Description:  Release any objects and call the Destroy method to release
        '              object references
        '
        'Parameters:   None
        '
        'Modifications:
        'Date      Reason
        '********************************************************************************

        'Release the collections
        Destroy()
    End Sub
    ''' <summary>
    ''' Adds a new batch. When the add fails with error 457, the batch stored under sKey is returned
    ''' instead. The batch number comes from gcMisc.StringParse(sKey, ",", 2, 2). If that is empty
    ''' or no key is given, the new Count is used, so a third keyless batch added after two others
    ''' is numbered 3.
    ''' </summary>
    Public Function Add(Optional ByVal sKey As String = "") As MITAREXBatch

        '********************************************************************************
        'Description:  Add a new batch to the collection
        '
        'Parameters:   Key string
        '
        'Returns:      New batch object
        '
        'Modifications:
        'Date      Reason
        'Jan. 2001 Give it a whirl.
        '********************************************************************************

        Dim objBatch As MITAREXBatch
        Dim sItem As String

        '------------------------------------------------------------------------------
        'Create the new batch object
        '------------------------------------------------------------------------------
        objBatch = New MITAREXBatch

        '------------------------------------------------------------------------------
        'Add the batch to the collection
        '------------------------------------------------------------------------------
        On Error GoTo tryByNo
        ' Reset so that a keyless add falls through to numbering by Count.
        sItem = String.Empty
        If Len(sKey) > 0 Then
            mcolBatches.Add(objBatch, sKey)
            sItem = gcMisc.StringParse(sKey, ",", 2, 2)
        Else
            'no key, don't try to use ID
            mcolBatches.Add(objBatch, Nothing)
        End If
        'Set the Batch object's parent reference.
        If Not Parent Is Nothing Then
            objBatch.Parent = Parent
        End If

        'Give the Batch object it's number
        If Len(sItem) > 0 Then
            objBatch.BatchNumber = sItem
        Else
            ' Count already includes the new batch, so it gets the highest number.
            objBatch.BatchNumber = Count
        End If

        'Return a reference to the new batch object
        Add = objBatch


        'Clean up references
EarlyExit:
        ' Reached on success as well as after an error, so gcMisc.ReRaiseError runs on both paths.
        objBatch = Nothing

        gcMisc.ReRaiseError()
        Exit Function

tryByNo:
        ' With error 457 the batch stored under sKey replaces the new object. Resume Next then
        ' continues at the key parse, so that batch is given the parent and number and is
        ' returned.
        If Err.Number = 457 Then
            objBatch = mcolBatches.Item(sKey)
            Resume Next
        End If

        ' Any other error is reported through MMErrorMsg, and Add returns Nothing.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
        Add = Nothing
        GoTo EarlyExit
    End Function
    ''' <summary>
    ''' Destroy also clears Parent, so after Clear the owner must set Parent again before Add can
    ''' pass it to new batches.
    ''' </summary>
    Public Sub Clear()

        '********************************************************************************
        'Description:  Clears the collections and sets the current object as Nothing
        '
        'Parameters:   None
        '
        'Modifications:
        'Date      Reason
        '********************************************************************************

        'Destroy the current collections
        Destroy()

        'Instantiate the collection objects
        InstantiateObjects()
    End Sub
    ''' <summary>
    ''' Calls Destroy on every batch, then drops the collection. Until Clear runs, Count is 0,
    ''' navigation returns Nothing, and Add, Remove and GetEnumerator have no collection to work on.
    ''' </summary>
    Public Sub Destroy()

        '********************************************************************************
        'Description:  Clears the collections and sets the current object as Nothing
        '
        'Parameters:   None
        '
        'Modifications:
        'Date      Reason
        '********************************************************************************

        Dim objBatch As MITAREXBatch

        'Set the current batch to nothing
        mobjCurrent = Nothing
        mobjParent = Nothing

        'Destroy the batch collection
        If Not mcolBatches Is Nothing Then

            'Destroy the batch objects
            For Each objBatch In mcolBatches
                objBatch.Destroy()
                objBatch = Nothing
            Next objBatch
            objBatch = Nothing
        End If
        mcolBatches = Nothing
    End Sub

    ''' <summary>
    ''' Raises Refresh to listeners. Nothing assigns the result, so it always returns False.
    ''' </summary>
    Public Function Refresh_Renamed() As Boolean

        '------------------------------------------------------------------------------
        ' Parameters:
        '
        ' Returns: a Boolean
        '
        ' Modifications:
        '   Date      Reason
        ' 10/28/05   Added this procedure header
        '------------------------------------------------------------------------------
        RaiseEvent Refresh()
    End Function
    ''' <summary>
    ''' Only Short and String keys remove anything. Other key types, Integer included, leave the set
    ''' unchanged and still return True. After a removal, each later batch is numbered its position
    ''' plus one; removing number 2 of 5 renumbers the batches at positions 1 to 3 as 2 to 4.
    ''' </summary>
    Public Function Remove(ByVal vValue As Object) As Boolean

        '********************************************************************************
        'Description:  Remove a batch from the batches collection.
        '
        'Parameters:   Id
        '
        'Returns:      True if successful
        'Modifications:
        'Date      Reason
        '********************************************************************************
        Dim sSequence As Short
        Dim iIterator As Short

        'Search the batches by key and remove the match
        On Error GoTo handler
        If mcolBatches.Count > 0 Then

            ' Reading Next_ moves the cursor one step forward, or to First when none is set,
            ' before anything is removed.
            Current = Next_

            'Find the sequence number of the batch to removed
            If VarType(vValue) = VariantType.Short Then
                sSequence = Item(CShort(vValue)).BatchNumber
                Call mcolBatches.Item(CShort(vValue)).Destroy()
                mcolBatches.Remove(CShort(vValue))
            ElseIf VarType(vValue) = VariantType.String Then
                sSequence = Item(CStr(vValue)).BatchNumber
                Call mcolBatches.Item(CStr(vValue)).Destroy()
                mcolBatches.Remove(CStr(vValue))
            End If

            'Renumber
            If sSequence Then
                For iIterator = sSequence - 1 To Count - 1
                    Item(iIterator).BatchNumber = iIterator + 1
                Next iIterator
            End If

        End If

        Remove = True

EarlyExit:
        gcMisc.ReRaiseError()

        Exit Function

        'Error handler
handler:
        ' Besides the message, the error text is appended to the global gsErrorMessage and the
        ' result is False.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        Remove = False
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"
        GoTo EarlyExit
    End Function
    ''' <summary>
    ''' Only Clear calls this, and it always starts from an empty collection.
    ''' </summary>
    Private Sub InstantiateObjects()

        '********************************************************************************
        'Description:  Instantiates the objects in the collection
        '
        'Parameters:   None
        '
        'Modifications
        'Date      Reason
        '********************************************************************************
        mcolBatches = New Collections.ValueKeyCollection

    End Sub
#End Region
End Class
