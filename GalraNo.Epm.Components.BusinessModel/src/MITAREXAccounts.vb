' Keeps an ordered, optionally keyed list of MITAREXAccount objects in a ValueKeyCollection and
' adds a movable cursor on top of it. Item reads by zero-based position when given a Short or
' Integer, and by string key otherwise. First, Last, Next_ and Previous move the cursor held in
' mobjCurrent. The cursor members use each account's Index as its position, and Remove renumbers
' the accounts after a removal to keep that true. Destroy tears down every account and drops the
' list, so Clear, which the constructor also runs, must come before the list can hold accounts
' again.
Imports GalraNo.Epm.Collections

Public Class MITAREXAccounts
    Implements System.Collections.IEnumerable

#Region "Private Variables"
    ''' <summary>
    ''' Set True by Destroy and back to False by Clear.
    ''' </summary>
    Private mbDestroy As Boolean '-> Did we destroy the object

    ''' <summary>
    ''' The cursor. Nothing means no position, and the Current getter then falls back to First.
    ''' </summary>
    Private mobjCurrent As BusinessModel.MITAREXAccount

    ''' <summary>
    ''' Nothing between a Destroy and the next Clear. Count still returns 0 then, but Add and Item
    ''' fail into their error handlers.
    ''' </summary>
    Private mcolAccounts As ValueKeyCollection
#End Region

#Region "Public Properties"

    Public ReadOnly Property Count() As Short
        Get
            ' When the collection is Nothing, the Short result keeps its default of 0.
            If mcolAccounts Is Nothing = False Then
                Count = mcolAccounts.Count
            End If
        End Get
    End Property

    Public Property Current() As BusinessModel.MITAREXAccount
        Get
            ' With no cursor set, reading Current yields the first account without storing it, so
            ' mobjCurrent stays Nothing until something assigns it.
            If mobjCurrent Is Nothing = True Then
                If Count > 0 Then
                    Current = First
                Else
                    Current = Nothing
                End If
            Else
                Current = mobjCurrent
            End If
        End Get
        Set(value As BusinessModel.MITAREXAccount)
            mobjCurrent = value
        End Set
    End Property

    Public ReadOnly Property First() As BusinessModel.MITAREXAccount
        Get
            If mcolAccounts Is Nothing = False Then
                If Count > 0 Then
                    First = mcolAccounts.Item(0)
                Else
                    First = Nothing
                End If
            Else
                First = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Last() As BusinessModel.MITAREXAccount
        Get
            If mcolAccounts Is Nothing = False Then
                If Count > 0 Then
                    ' Moves the cursor to the final account and returns it, but returns Nothing
                    ' when the cursor is already there. For example, with 3 accounts and the
                    ' cursor at position 2, Last returns Nothing and leaves the cursor unchanged.
                    If Not mobjCurrent Is mcolAccounts.Item(CInt(Count) - 1) Then
                        Last = mcolAccounts.Item(CInt(Count) - 1)
                        mobjCurrent = mcolAccounts.Item(CInt(Count) - 1)
                    Else
                        Last = Nothing
                    End If
                Else
                    Last = Nothing
                End If
            Else
                Last = Nothing
            End If
        End Get
    End Property

    Default Public Property Item(ByVal vKey As Object) As BusinessModel.MITAREXAccount
        Get
            On Error GoTo ProcError

            If mcolAccounts.Count > 0 Then
                ' Short and Integer keys are positions, and any other type, including Long,
                ' becomes a string key. For example, Item(CShort(0)) gives the first account,
                ' while Item("0") looks up the key "0".
                If VarType(vKey) = VariantType.Short Then
                    Item = mcolAccounts.Item(CInt(vKey))
                ElseIf VarType(vKey) = VariantType.Integer Then
                    Item = mcolAccounts.Item(CInt(vKey))
                Else
                    Item = mcolAccounts.Item(CStr(vKey))
                End If
            Else
                Item = Nothing
            End If

ProcExit:
            Exit Property

' Any failure returns Nothing instead of raising, such as a missing key, an out-of-range position
' or a collection dropped by Destroy.
ProcError:
            Item = Nothing
            GoTo ProcExit
        End Get
        Set(value As BusinessModel.MITAREXAccount)
            On Error GoTo ProcError

            If VarType(vKey) = VariantType.Short Then
                mcolAccounts.Item(CInt(vKey)) = value
            ElseIf VarType(vKey) = VariantType.Integer Then
                mcolAccounts.Item(CInt(vKey)) = value
            Else
                mcolAccounts.Item(CStr(vKey)) = value
            End If

ProcExit:
            Exit Property
' Errors in the setter are swallowed, so assigning to a missing key or position does nothing and
' reports nothing.
ProcError:
            GoTo ProcExit
        End Set
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mcolAccounts.GetEnumerator
    End Function

    Public ReadOnly Property Next_() As BusinessModel.MITAREXAccount
        Get
            If mcolAccounts Is Nothing = False Then
                If Count > 0 Then
                    If Not Current Is Nothing Then
                        ' At the last account this returns Nothing and clears the cursor, so the
                        ' next Current read falls back to First. For example, with 3 accounts, a
                        ' cursor at Index 2 gives Nothing, and Current then gives Index 0.
                        If Current.Index < Count - 1 Then
                            Next_ = mcolAccounts.Item(CInt(Current.Index + 1))
                            Current = mcolAccounts.Item(CInt(Current.Index + 1))
                        Else
                            Next_ = Nothing
                            Current = Nothing
                        End If
                    Else
                        Next_ = First
                    End If
                Else
                    Next_ = Nothing
                End If
            Else
                Next_ = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Previous() As BusinessModel.MITAREXAccount
        Get
            If mcolAccounts Is Nothing = False Then
                If Count > 0 Then
                    If Not Current Is Nothing Then
                        ' At Index 0 this returns Nothing and leaves the cursor on the first
                        ' account, unlike Next_, which clears it.
                        If Current.Index >= 1 Then
                            Previous = mcolAccounts.Item(CInt(Current.Index - 1))
                            Current = mcolAccounts.Item(CInt(Current.Index - 1))
                        Else
                            Previous = Nothing
                        End If
                    Else
                        Previous = First
                    End If
                Else
                    Previous = Nothing
                End If
            Else
                Previous = Nothing
            End If
        End Get
    End Property
#End Region

#Region "Class Initialization and Termination"
    Public Sub New()
        Clear()
    End Sub

    Private Sub InstantiateObjects()
        ' The only place the collection is created. It is reached through Clear.
        mcolAccounts = New ValueKeyCollection
    End Sub
#End Region

#Region "Object Functions"

    Public Function Add(Optional ByVal sKey As String = "", Optional ByVal objAccount As MITAREXAccount = Nothing) As MITAREXAccount
        On Error GoTo ProcError

        If objAccount Is Nothing = True Then
            objAccount = New MITAREXAccount
        End If

        ' A Nothing key and an empty key both add the account without a key, so it can then be
        ' reached only by position.
        If IsNothing(sKey) = True Then
            mcolAccounts.Add(objAccount)
        Else
            If Len(sKey) > 0 Then
                mcolAccounts.Add(objAccount, sKey)
            Else
                mcolAccounts.Add(objAccount)
            End If
        End If
        Add = objAccount
ProcExit:
        Exit Function
ProcError:
        If Err.Number = 457 Then
            'this error happens when a dup key is added.  Just add to the existing object in this case
            objAccount = mcolAccounts.Item(sKey)
            ' Resume Next continues after the failed Add, so the caller gets the account already
            ' stored under sKey rather than the new one.
            Resume Next
        End If
        ' In silent mode the error is re-raised to the caller as 30003, so the lines after it run
        ' only when the message is shown instead.
        If gcMisc.SilentMode = True Then
            Err.Raise(30003, TypeName(Me) & ".Add", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
        End If
        gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Add"
        Add = Nothing
        GoTo ProcExit

    End Function

    Public Sub Clear()
        'To clean up
        Destroy()

        'Re-initialize
        InstantiateObjects()
        mbDestroy = False
    End Sub

    Public Sub Destroy()

        Dim objAccount As MITAREXAccount

        mobjCurrent = Nothing

        If mcolAccounts Is Nothing = False Then
            ' Each account's own Destroy runs before the list itself is dropped.
            For Each objAccount In mcolAccounts
                objAccount.Destroy()
                objAccount = Nothing
            Next
            mcolAccounts = Nothing
            mobjCurrent = Nothing
        End If
        mbDestroy = True
    End Sub

    Public Function Remove(ByVal vValue As Object) As Boolean
        On Error GoTo ProcError
        Dim i As Short
        Dim lIndex As Short

        If mcolAccounts.Count > 0 Then
            ' Before removing, the cursor steps forward once through Next_, which has already
            ' updated the cursor by the time it returns.
            Current = Next_
            ' Only Short and String keys remove anything. Other types, including Integer, fall
            ' through and still return True.
            If VarType(vValue) = VariantType.Short Then
                lIndex = Item(vValue).Index
                mcolAccounts.Item(CInt(vValue)).Destroy()
                mcolAccounts.Remove(vValue)
            ElseIf VarType(vValue) = VariantType.String Then
                lIndex = Item(vValue).Index
                mcolAccounts.Item(CStr(vValue)).Destroy()
                mcolAccounts.Remove(vValue)
            End If

            If VarType(vValue) = VariantType.Short Or VarType(vValue) = VariantType.String Then
                ' Renumbers from the removed position up to the new Count. For example, removing
                ' position 1 from 4 accounts leaves 3, and the accounts formerly at 2 and 3 get
                ' Index 1 and 2. Because i is Short, Item(i) reads by position.
                For i = lIndex To Count - 1
                    Item(i).Index = i
                Next i
            End If
        End If
        Remove = True
        Exit Function

ProcError:
        ' Failures are handled as in Add: re-raised as 30003 in silent mode, otherwise shown and
        ' appended to gsErrorMessage, and the method returns False.
        If gcMisc.SilentMode = True Then
            Err.Raise(30003, TypeName(Me) & ".Remove", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        End If
        gsErrorMessage &= vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"
        Remove = False
    End Function
#End Region

End Class
