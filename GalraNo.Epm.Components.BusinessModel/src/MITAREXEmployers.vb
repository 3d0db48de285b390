' Wraps a ValueKeyCollection of employers, looked up by position or by string key. The collection
' is not created here; it must be supplied through Items before Item, First, Remove or Destroy can
' do anything. Item never raises errors: any failure yields Nothing on read and is ignored on
' write. Remove instead reports failures through gcMisc and the shared error message, and returns
' False.
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc

Public Class MITAREXEmployers

    Private mcolEmployers As ValueKeyCollection

    Default Public Property Item(ByVal vKey As Object) As MITAREXEmployer
        '---------------------------------------------------------------------------------------
        Get
            ' With the handler in place, an unset collection or a missing key also ends at GetErr
            ' and returns Nothing.
            On Error GoTo GetErr
            'note: this routine does not raise ANY errors
            If mcolEmployers.Count > 0 Then
                ' Short or Integer keys are used as positions; any other key is converted to a
                ' string key. So the string "3" is a key here, as it is in Remove.
                If VarType(vKey) = VariantType.Short Then
                    Item = CType(mcolEmployers.Item(CShort(vKey)), MITAREXEmployer)
                ElseIf VarType(vKey) = VariantType.Integer Then
                    Item = CType(mcolEmployers.Item(CInt(vKey)), MITAREXEmployer)
                Else
                    Item = CType(mcolEmployers.Item(CStr(vKey)), MITAREXEmployer)
                End If
            Else
                Item = Nothing
            End If
            Exit Property

GetErr:
            Item = Nothing
        End Get
        Set(ByVal Value As MITAREXEmployer)
            '---------------------------------------------------------------------------------------
            On Error GoTo SetErr
            'note: this routine does not raise ANY errors
            If VarType(vKey) = VariantType.Short Then
                ' The assignment goes to the collection, and any error it raises is discarded, so
                ' a failed store is silent.
                mcolEmployers.Item(CShort(vKey)) = Value
            ElseIf VarType(vKey) = VariantType.Integer Then
                mcolEmployers.Item(CInt(vKey)) = Value
            Else
                mcolEmployers.Item(CStr(vKey)) = Value
            End If

SetDone:
            Exit Property

SetErr:
            GoTo SetDone
        End Set

    End Property
#Region " Properties "
    '- properties -------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------
    Public Property Items() As ValueKeyCollection
        '---------------------------------------------------------------------------------------
        Get
            Items = mcolEmployers
        End Get
        Set(ByVal Value As ValueKeyCollection)
            mcolEmployers = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public ReadOnly Property Count() As Short
        '---------------------------------------------------------------------------------------
        Get
            If Not mcolEmployers Is Nothing Then
                ' Left at its default of 0 when no collection has been supplied.
                Count = CShort(mcolEmployers.Count)
            End If
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    Public ReadOnly Property First() As MITAREXEmployer
        '---------------------------------------------------------------------------------------
        Get
            If Not mcolEmployers Is Nothing Then
                If Count > 0 Then
                    ' Passes position 0 to the collection; which element that is depends on how
                    ' ValueKeyCollection numbers its items.
                    First = CType(mcolEmployers.Item(0), MITAREXEmployer)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region


#Region " Methods "
    '- methods ----------------------------------------------------------------------------

    '---------------------------------------------------------------------------------------
    Public Function Remove(ByVal vValue As Object) As Boolean
        '---------------------------------------------------------------------------------------
        On Error GoTo ErrHandler

        ' A Short is a position and any other value a string key, so an employer keyed by a
        ' numeric ID, e.g. "1045", is removed by that key.
        If VarType(vValue) = VariantType.Short Then
            Call mcolEmployers.Remove(CShort(vValue))
        Else
            Call mcolEmployers.Remove(CStr(vValue))
        End If

        ' Reached only if the collection removed the item without error.
        Remove = True

Done:
        ' Clears the pending error state before returning, so the caller does not see it.
        On Error GoTo -1
        Exit Function

ErrHandler:
        ' Failure is reported twice: through gcMisc.MMErrorMsg and by appending to the shared
        ' gsErrorMessage text.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        gsErrorMessage &= vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Remove"
        Remove = False
        Resume Done
    End Function
    '---------------------------------------------------------------------------------------

    Public Sub Destroy()
        '---------------------------------------------------------------------------------------
        Dim oEmployer As MITAREXEmployer

        If mcolEmployers IsNot Nothing Then

            ' Destroys each employer, but the employers stay in the collection and the collection
            ' reference is kept.
            For Each oEmployer In mcolEmployers
                oEmployer.Destroy()
                oEmployer = Nothing
            Next
        End If

    End Sub
#End Region

End Class
