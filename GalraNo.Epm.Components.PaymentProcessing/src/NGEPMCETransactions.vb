' Keeps a set of NGEPMCETransaction objects keyed by string ID, with lookup by position or key,
' add and remove, and a grouped view that pairs each transaction with its associated one. Add uses
' the key as the member's ID, generating a GUID when no key is given, and hands the member the
' collection's Parent. Add and Remove both renumber members through RefreshIndexes so each Index
' matches its place in the enumeration. The constructor runs Clear, which destroys existing
' members and recreates the empty collection and timestamp object. Errors are reported through
' gcMisc.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc


Public Class NGEPMCETransactions
      Implements System.Collections.IEnumerable
      ''' <summary>
      ''' Holds the members keyed by their ID string; Remove relies on that key being equal to each
      ''' member's ID.
      ''' </summary>
      Private mcolETransactions As GalraNo.Epm.Collections.ValueKeyCollection
      Private mobjCurrent As NGEPMCETransaction
      ''' <summary>
      ''' Copied onto each member created by Add, but only while it is set.
      ''' </summary>
      Private mobjParent As Object
      ''' <summary>
      ''' Replaced by a new instance on every Clear.
      ''' </summary>
      Private mobjTimeStamp As GalraNo.Epm.Components.Odbc.MITAREXTransTSType

      ''' <summary>
      ''' For Each over this class walks the underlying keyed collection directly, in the same order
      ''' RefreshIndexes numbers the members.
      ''' </summary>
      Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Dim myEnum As System.Collections.IEnumerator
            myEnum = mcolETransactions.GetEnumerator
            GetEnumerator = myEnum
      End Function

      Private Sub InstantiateObjects()
            mcolETransactions = New GalraNo.Epm.Collections.ValueKeyCollection
            mobjTimeStamp = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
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

      Default Public Property Item(ByVal vKey As Object) As NGEPMCETransaction
            Get
                  ' Any failed lookup jumps to the end, so a missing key or an out-of-range
                  ' position returns Nothing instead of raising.
                  On Error GoTo hell
                  ' Short and Integer values are positions; anything else is converted to a string
                  ' key, so a Long 3 looks up the key "3", not the third item.
                  If VarType(vKey) = VariantType.Short Then
                        Item = mcolETransactions.Item(CShort(vKey))
                  ElseIf VarType(vKey) = VariantType.Integer Then
                        Item = mcolETransactions.Item(CInt(vKey))
                  Else
                        Item = mcolETransactions.Item(CStr(vKey))
                  End If
hell:
            End Get
            Set(ByVal Value As NGEPMCETransaction)
                  ' Setter failures likewise end silently with nothing changed.
                  On Error GoTo hell
                  If VarType(vKey) = VariantType.Short Then
                        mcolETransactions.Item(CShort(vKey)) = Value
                  ElseIf VarType(vKey) = VariantType.Integer Then
                        mcolETransactions.Item(CInt(vKey)) = Value
                  Else
                        mcolETransactions.Item(CStr(vKey)) = Value
                  End If
hell:
            End Set
      End Property

      Public ReadOnly Property ItemSet() As Collection
            Get
                  ' Resume Next turns the lookup below into a membership test that is read through
                  ' Err.Number.
                  On Error Resume Next

                  Dim colReturnValue As Collection
                  colReturnValue = New Collection

                  Dim colTemp As Collection
                  Dim objETransaction As NGEPMCETransaction
                  Dim vTest As Object

                  For Each objETransaction In mcolETransactions
                        vTest = colReturnValue.Item(objETransaction.ID)
                        ' Error 5 means the ID is not yet a key in the result. If A's associated
                        ' transaction is B, the pair {A, B} is stored under B's ID. When B is
                        ' reached later, its own ID is found, so B is not added a second time.
                        If Err.Number = 5 Then  'Not Found!
                              'Need to determine if this is a multi-line object...
                              If objETransaction.AssociatedETransaction Is Nothing Then
                                    'Single line object.
                                    colReturnValue.Add(objETransaction, objETransaction.ID)
                                    Err.Clear()
                              Else
                                    Err.Clear()
                                    colTemp = New Collection
                                    colTemp.Add(objETransaction, objETransaction.ID)
                                    colTemp.Add(objETransaction.AssociatedETransaction, objETransaction.AssociatedETransaction.ID)
                                    colReturnValue.Add(colTemp, objETransaction.AssociatedETransaction.ID)
                                    colTemp = Nothing
                              End If
                        ElseIf Err.Number Then
                              ItemSet = Nothing
                              GoTo hell
                        End If
                  Next

                  ItemSet = colReturnValue

CleanUp:
                  colTemp = Nothing
                  vTest = Nothing
                  colReturnValue = Nothing

                  gcMisc.ReRaiseError()
                  Exit Property

hell:
                  gcMisc.MMErrorMsg(Err, TypeName(Me), "ItemSet")
                  GoTo CleanUp
            End Get
      End Property

      Private Sub Class_Initialize_Renamed()
            Clear()
      End Sub


      Public Sub New()
            MyBase.New()
            Class_Initialize_Renamed()
      End Sub

      Public Sub Clear()
            Destroy()
            InstantiateObjects()
      End Sub

      Public Sub Destroy()
            Dim objETransaction As NGEPMCETransaction
            mobjParent = Nothing
            mobjCurrent = Nothing
            If Not mcolETransactions Is Nothing Then
                  For Each objETransaction In mcolETransactions
                        objETransaction.Destroy()
                        objETransaction = Nothing
                  Next
            End If
            ' From here the collection is Nothing until InstantiateObjects runs, so Clear, not
            ' Destroy alone, must come before the collection is reused.
            mcolETransactions = Nothing
            mobjTimeStamp = Nothing
            objETransaction = Nothing
      End Sub

      ''' <summary>
      ''' Releases references only; unlike Destroy, it does not call Destroy on the members.
      ''' </summary>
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
            On Error GoTo hell

            Dim objNewMember As NGEPMCETransaction
            ' Members are built with the shared gcMisc and gcODBC objects.
            objNewMember = New NGEPMCETransaction(gcMisc, gcODBC)

            ' An empty key is replaced with a GUID from gcODBC, so every member gets a key, and
            ' its ID is set to the same value.
            If Len(sKey) = 0 Then
                  sKey = gcODBC.CreateGUID
            End If

            If Not IsNothing(vBefore) Then
                  mcolETransactions.Add(objNewMember, sKey)
            ElseIf Not IsNothing(vAfter) Then
                  mcolETransactions.Add(objNewMember, sKey)
            Else
                  mcolETransactions.Add(objNewMember, sKey)
            End If

            If Me.Parent IsNot Nothing Then
                  objNewMember.Parent() = Me.Parent
            End If

            objNewMember.ID = sKey

            ' Passing False lets a caller add several members and then renumber once by calling
            ' RefreshIndexes itself.
            If bRefreshIndex Then
                  RefreshIndexes()
            End If

            Add = objNewMember

CleanUp:
            objNewMember = Nothing

            Call gcMisc.ReRaiseError()
            Exit Function

hell:
            ' Error 457 is a duplicate key. The member already stored under that key takes the
            ' place of the new one, and execution resumes after the If block. The existing member
            ' then has its Parent and ID reassigned and is returned.
            If Err.Number = 457 Then
                  objNewMember = mcolETransactions.Item(sKey)
                  Resume Next
            End If
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
            Add = Nothing
            GoTo CleanUp

      End Function

      Public Sub RefreshIndexes()

            ' Refreshes the Index Values for the Collection
            Dim objOldMember As NGEPMCETransaction
            Dim objCurrentMember As NGEPMCETransaction
            Dim iCounter As Short
            Dim iSubIndex As Short

            objCurrentMember = Nothing
            objOldMember = Nothing

            ' Each member's Index becomes its 1-based place in enumeration order, so three members
            ' get 1, 2 and 3.
            For Each objCurrentMember In mcolETransactions
                  iSubIndex += 1
                  If objOldMember Is Nothing Then  'First Item...
                        iCounter += 1
                  Else
                        If objOldMember Is objCurrentMember Then
                              'Do Nothing
                        Else  'New Transaction...Increment
                              iCounter += 1
                        End If
                  End If
                  objCurrentMember.Index = iSubIndex
                  objOldMember = objCurrentMember.AssociatedETransaction
            Next

            objCurrentMember = Nothing
            objOldMember = Nothing

            gcMisc.ReRaiseError()

      End Sub

      Public Function Remove(ByVal vValue As Object) As Boolean
            On Error GoTo hell

            Dim iOldIndex As Short
            Dim objCurrent As NGEPMCETransaction

            objCurrent = Nothing

            ' Lookup goes through Item, which swallows its errors. An unknown key or position
            ' therefore yields Nothing, nothing is removed, and the result is still True.
            If mcolETransactions.Count > 0 Then
                  ' Only Short and Integer positions and String keys are looked up here. With any
                  ' other type, nothing is removed and the result is still True.
                  If VarType(vValue) = VariantType.Short Then
                        objCurrent = Me.Item(CShort(vValue))
                  ElseIf VarType(vValue) = VariantType.Integer Then
                        objCurrent = Me.Item(CInt(vValue))
                  ElseIf VarType(vValue) = VariantType.String Then
                        objCurrent = Me.Item(CStr(vValue))
                  End If

                  If Not objCurrent Is Nothing Then
                        With objCurrent
                              iOldIndex = .Index
                              ' Removal uses the member's ID, which Add set equal to its key. The
                              ' removed member is then destroyed and the remaining members are
                              ' renumbered.
                              mcolETransactions.Remove(.ID)
                              .Destroy()
                        End With
                        RefreshIndexes()
                  End If

            End If

            Remove = True

CleanUp:
            objCurrent = Nothing

            gcMisc.ReRaiseError()
            Exit Function

hell:
            ' False is returned only when an error reaches this handler.
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
            Remove = False
            GoTo CleanUp

      End Function

      Private Function GetSingleTransObject(ByVal lCurrentIndex As Integer, ByVal objSource As Object, Optional ByVal bOptimized As Boolean = True) As String
            Dim sXML As String

            Return sXML

      End Function

End Class
