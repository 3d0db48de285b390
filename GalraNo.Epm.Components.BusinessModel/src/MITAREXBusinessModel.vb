' Defines payment, transaction-type, card-vendor, check-type and account-type codes, plus a keyed
' collection of NGEPMCETransaction objects that handles their creation, removal and positional
' indexing. Add stores an item under the caller's key or a new GUID, and gives it the collection's
' Parent and that key as its ID. Remove looks an item up, drops it by ID and destroys it. Add (by
' default) and Remove both finish with RefreshIndexes, so each item's Index follows its position.
' ItemSet regroups items into pairs with their associated transactions, and Clear, run by the
' constructor, rebuilds the storage that Destroy releases.
Option Strict Off
Option Explicit On

Imports System.Diagnostics
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc


Public Enum PayMethods
    mmCreditCard = 0
    mmDebitCard = 1
    mmETCheck = 2
End Enum

Public Enum ETranTypes
    mmETranTypeSale = 0
    mmETranTypeVoid = 1
    mmEtranTypeCredit = 2
End Enum

''' <summary>
''' Vendor codes start at 1, while the other codes here start at 0.
''' </summary>
Public Enum ETVendors
    mmVisa = 1
    mmMasterCard = 2
    mmAmericanExpress = 3
    mmDiscover = 4
End Enum

Public Enum ETCheckType
    mmPersonal = 0
    mmBusiness = 1
End Enum

Public Enum ETAcctType
    mmChecking = 0
    mmSavings = 1
    mmNone = 2
End Enum


Public Class NGEPMCETransactions
    Implements IEnumerable

    Private mcolETransactions As GalraNo.Epm.Collections.ValueKeyCollection
    Private mobjCurrent As NGEPMCETransaction
    Private mobjParent As Object
    Private mobjTimeStamp As MITAREXTransTSType

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = mcolETransactions.GetEnumerator
    End Function
    ''' <summary>
    ''' Called from Clear after Destroy has released the old collection and timestamp, so the
    ''' rebuilt instance starts with empty storage.
    ''' </summary>
    Private Sub InstantiateObjects()
        mcolETransactions = New GalraNo.Epm.Collections.ValueKeyCollection
        mobjTimeStamp = New MITAREXTransTSType
    End Sub

    Public Property Current() As NGEPMCETransaction
        Get
            Current = mobjCurrent
        End Get
        Set(ByVal Value As NGEPMCETransaction)
            mobjCurrent = Value
        End Set
    End Property

    Public Property Parent() As Object
        Get
            Parent = mobjParent
        End Get
        Set(ByVal Value As Object)
            mobjParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Short and Integer keys are treated as positions, and anything else is converted to a string
    ''' key. Any lookup failure returns Nothing instead of raising, so callers must test the result.
    ''' </summary>
    Default Public Property Item(ByVal vKey As Object) As NGEPMCETransaction
        Get
            On Error GoTo ErrorHandler
            If VarType(vKey) = vbInteger Then Item = CType(mcolETransactions.Item(CShort(vKey)), [NGEPMCETransaction]) Else If VarType(vKey) = vbLong Then Item = CType(mcolETransactions.Item(CInt(vKey)), [NGEPMCETransaction]) Else Item = CType(mcolETransactions.Item(CStr(vKey)), [NGEPMCETransaction])
            Exit Property
ErrorHandler:
            Return Nothing
        End Get
        Set(ByVal value As NGEPMCETransaction)
            ' Failures while assigning, such as an unknown key, are swallowed without any report.
            On Error GoTo ErrorHandler
            If VarType(vKey) = vbInteger Then mcolETransactions.Item(CShort(vKey)) = Value Else If VarType(vKey) = vbLong Then mcolETransactions.Item(CInt(vKey)) = Value Else mcolETransactions.Item(CStr(vKey)) = Value
ErrorHandler:
            Return
        End Set
    End Property

    ''' <summary>
    ''' Builds a new Collection where a standalone transaction is keyed by its own ID. A transaction
    ''' with an associated transaction is stored as a two-item sub-collection keyed by the
    ''' associated transaction's ID. Example: A (associated with B) comes first, so the pair {A, B}
    ''' is added under B's ID. When B comes up, its ID is already present, so it is skipped.
    ''' </summary>
    Public ReadOnly Property [ItemSet]() As Collection
        Get
            On Error Resume Next
            Dim clNewCollection As New Collection
            Dim colIndexCollection As Collection
            Dim objETransaction As NGEPMCETransaction
            Dim objItem As Object
            Dim objEnum As IEnumerator = mcolETransactions.GetEnumerator
            Do While objEnum.MoveNext
                objETransaction = CType(objEnum.Current, NGEPMCETransaction)
                ' This lookup is only a probe. Error 5 means no entry uses this ID yet, while a
                ' successful lookup means the transaction is already present, alone or as a
                ' partner, and nothing is added.
                objItem = clNewCollection.Item(objETransaction.ID)
                If Err.Number = 5 Then
                    If objETransaction.AssociatedETransaction Is Nothing Then
                        Call clNewCollection.Add(objETransaction, objETransaction.ID)
                        Call Err.Clear()
                    Else
                        Call Err.Clear()
                        colIndexCollection = New Collection
                        Call colIndexCollection.Add(objETransaction, objETransaction.ID)
                        Call colIndexCollection.Add(objETransaction.AssociatedETransaction, objETransaction.AssociatedETransaction.ID)
                        Call clNewCollection.Add(colIndexCollection, objETransaction.AssociatedETransaction.ID)
                        colIndexCollection = Nothing
                    End If
                ElseIf Err.Number Then
                    ItemSet = Nothing
                    GoTo ErrorHandler
                End If
            Loop
            If TypeOf objEnum Is IDisposable Then
                TryCast(objEnum, IDisposable).Dispose()
            End If
            ItemSet = clNewCollection
ExitHandler:
            colIndexCollection = Nothing
            objItem = Nothing
            clNewCollection = Nothing
            Call gcMisc.ReRaiseError()
            Exit Property
ErrorHandler:
            Call gcMisc.MMErrorMsg(Err, TypeName(Me), "ItemSet")
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".ItemSet"
            GoTo ExitHandler
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        Call Clear()
    End Sub
    ''' <summary>
    ''' The constructor runs Clear, so storage exists as soon as the object is built.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Public Sub Clear()
        Call Destroy()
        Call InstantiateObjects()
    End Sub

    ''' <summary>
    ''' Releases every item through its own Destroy and leaves the collection and timestamp set to
    ''' Nothing. Add and Remove then report errors and enumeration fails until Clear rebuilds the
    ''' storage.
    ''' </summary>
    Public Sub Destroy()
        mobjParent = Nothing
        mobjCurrent = Nothing
        Dim clsETransaction As MITAREXTransaction
        If Not mcolETransactions Is Nothing Then
            For Each clsETransaction In mcolETransactions
                clsETransaction.Destroy()
                clsETransaction = Nothing
            Next
        End If
        mcolETransactions = Nothing
        mobjTimeStamp = Nothing
        clsETransaction = Nothing
    End Sub

    Private Sub Class_Terminate_Renamed()
        mcolETransactions = Nothing
        mobjCurrent = Nothing
        mobjTimeStamp = Nothing
        mobjParent = Nothing
    End Sub

    Public ReadOnly Property TimeStamp() As MITAREXTransTSType
        Get
            TimeStamp = mobjTimeStamp
        End Get
    End Property

    Public Function Add(Optional ByVal sKey As String = "", Optional ByVal vBefore As Object = Nothing, Optional ByVal vAfter As Object = Nothing, Optional ByVal bRefreshIndex As Boolean = True) As NGEPMCETransaction
        On Error GoTo ErrorHandler
        Dim clsNewETransaction As New NGEPMCETransaction
        ' An empty key gets a new GUID, so each item has a non-empty key that also becomes its ID.
        ' Remove relies on the ID matching that key.
        If Len(sKey) = 0 Then sKey = gcODBC.CreateGUID()

        If Not IsNothing(vBefore) Then
            mcolETransactions.Add(clsNewETransaction, sKey)
        ElseIf Not IsNothing(vAfter) Then
            mcolETransactions.Add(clsNewETransaction, sKey)
        Else
            mcolETransactions.Add(clsNewETransaction, sKey)
        End If
        ' Parent is copied only when one has been assigned to the collection.
        If Not Parent Is Nothing Then clsNewETransaction.Parent = Parent
        clsNewETransaction.ID = sKey

        ' Callers adding many items can pass False here and call RefreshIndexes once at the end.
        If bRefreshIndex = True Then Call RefreshIndexes()

        Add = clsNewETransaction
ExitHandler:
        clsNewETransaction = Nothing
        Call gcMisc.ReRaiseError()
        Exit Function
ErrorHandler:
        ' Error 457 is treated as a duplicate key. The item already stored under sKey takes the
        ' place of the new one, and Resume Next continues after the failed add. The caller then
        ' receives the existing item with Parent and ID reapplied. Any other error is reported and
        ' returns Nothing.
        If Err.Number = 457 Then
            clsNewETransaction = CType(mcolETransactions.Item(sKey), NGEPMCETransaction)
            Resume Next
        End If
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
        Add = Nothing
        GoTo ExitHandler
    End Function

    ''' <summary>
    ''' Gives each item a 1-based Index equal to its position in enumeration order. For example,
    ''' after the second of three items is removed, the former third item becomes Index 2. The
    ''' counters are Short, so positions are limited to 32767.
    ''' </summary>
    Public Sub RefreshIndexes()
        Dim iID As Short
        Dim iCount As Short
        Dim objCurrent As NGEPMCETransaction = Nothing
        Dim objParent As NGEPMCETransaction = Nothing

        For Each objCurrent In mcolETransactions
            iCount = iCount + 1
            If objParent Is Nothing Then
                iID = iID + 1
            ElseIf objParent IsNot objCurrent Then
                iID = iID + 1
            End If
            objCurrent.Index = iCount
            objParent = objCurrent.AssociatedETransaction
        Next

        objCurrent = Nothing
        objParent = Nothing
        Call gcMisc.ReRaiseError()
    End Sub

    ''' <summary>
    ''' Accepts a Short position or a string key; other types, and keys that match nothing, only
    ''' trip a debug assertion. It returns True whenever no error is raised, even when nothing was
    ''' removed, and returns False after a reported error.
    ''' </summary>
    Public Function Remove(ByVal vValue As Object) As Boolean
        On Error GoTo ErrorHandler
        Dim objTarget As NGEPMCETransaction = Nothing
        Dim objPrevious As NGEPMCETransaction
        Dim iIndex As Short
        If mcolETransactions.Count > 0 Then
            If VarType(vValue) = vbInteger Then
                objTarget = Me.Item(CShort(vValue))
            ElseIf VarType(vValue) = vbString Then
                objTarget = Me.Item(CStr(vValue))
            Else
                Debug.Assert(False, "Type mismatch")
            End If
            If Not objTarget Is Nothing Then
                objPrevious = objTarget
                iIndex = objPrevious.Index()
                ' Removing by ID relies on the ID equalling the collection key, which Add ensures.
                ' The item is destroyed only after it has left the collection, and the remaining
                ' items are then renumbered.
                mcolETransactions.Remove(objPrevious.ID)
                objPrevious.Destroy()
                objPrevious = Nothing
                Call RefreshIndexes()
            Else
                Debug.Assert(False)
            End If
        End If
        Remove = True
ExitHandler:
        objTarget = Nothing
        Call gcMisc.ReRaiseError()
        Exit Function
ErrorHandler:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"
        Remove = False
        GoTo ExitHandler
    End Function

    Private Function GetSingleTransObject(ByVal lCurrentIndex As Integer, ByVal objSource As Object, Optional ByVal bOptimized As Boolean = True) As String
        Return Nothing
    End Function

End Class
