' Keeps the detail lines of one claim transaction in a keyed collection, loads them from
' claim_trans_Detail, and attaches each line's adjustments. Load needs Parent set and a source
' object that exposes ClaimTransId. It builds a SELECT through MITAREXTransType, reads the rows
' into a two-dimensional string array with gcODBC.DBLoadArray, and passes each row through Add
' under the key "claimTransId,chargeId". First, Previous, Next_, Last and Remove all move one
' shared Current pointer, and the navigation relies on each detail's Index matching its position.
' Dirty combines the collection's own flag, which Add and Remove set, with each detail's Dirty.
' With Option Strict Off, the calls on Parent and objSource bind at run time.
Option Strict Off
Option Explicit On

Public Class MITAREXClaimTransDetails
    Implements System.Collections.IEnumerable
    ''' <summary>
    ''' Set to True by Destroy, so Class_Terminate_Renamed does not destroy the details a second
    ''' time.
    ''' </summary>
    Private mbDestroy As Boolean

    ''' <summary>
    ''' The cursor that First, Previous, Next_, Last, Remove and Load read and move.
    ''' </summary>
    Private mobjCurrentDetail As MITAREXClaimTransDetail

    ''' <summary>
    ''' Late-bound owner. Load returns False without querying while it is Nothing, and it hands the
    ''' same object to each adjustments collection it creates.
    ''' </summary>
    Private mobjParent As Object

    ''' <summary>
    ''' These three form fields are only stored and returned; no other member of this class reads
    ''' them.
    ''' </summary>
    Private mbFormLoaded As Boolean
    Private moFormFloat As Object
    Private moFormPay As System.Windows.Forms.Form

    ''' <summary>
    ''' Set by Add and Remove and cleared at the end of Load, so the rows that Load inserts through
    ''' Add do not leave the collection marked dirty.
    ''' </summary>
    Private mbDirty As Boolean
    Private mcolDetails As GalraNo.Epm.Collections.ValueKeyCollection

    Public Property Parent() As Object
        Get
            Parent = mobjParent
        End Get
        Set(ByVal objParent As Object)
            mobjParent = objParent
        End Set
    End Property

    ''' <summary>
    ''' Narrows the collection count to Short, so a count above 32767 raises an overflow; Count2
    ''' returns the same number as Integer.
    ''' </summary>
    Public ReadOnly Property Count() As Short
        Get
            Count = mcolDetails.Count
        End Get
    End Property

    Public ReadOnly Property Count2() As Integer
        Get
            Count2 = mcolDetails.Count
        End Get
    End Property

	Public Property FormLoaded() As Boolean
		Get
			FormLoaded = mbFormLoaded
		End Get
		Set(ByVal bLoaded As Boolean)
			mbFormLoaded = bLoaded
		End Set
	End Property

	Public Property FormFloat() As Object
		Get
			FormFloat = moFormFloat
		End Get
		Set(ByVal vForm As Object)
			moFormFloat = vForm
		End Set
	End Property

    Public Property FormPay() As Object
        Get
            FormPay = moFormPay
        End Get
        Set(ByVal vForm As Object)
            moFormPay = vForm
        End Set
    End Property

    Public Property Current() As MITAREXClaimTransDetail
        Get
            Current = mobjCurrentDetail
        End Get
        Set(ByVal vIDetail As MITAREXClaimTransDetail)
            mobjCurrentDetail = vIDetail
        End Set
    End Property

	''' <summary>
	''' Returns the item at position 1, or Nothing when the collection is empty. Current is cleared
	''' only in the empty case and is otherwise left where it was.
	''' </summary>
	Public ReadOnly Property First() As MITAREXClaimTransDetail
		Get
            Dim oDetail As MITAREXClaimTransDetail = Nothing

			If Count > 0 Then
                oDetail = mcolDetails.Item(1)
			Else
                Current = Nothing
            End If

            Return oDetail
		End Get
	End Property

	''' <summary>
	''' A Short or Integer key looks up by position; any other key is converted to a string and
	''' looked up by key. Any lookup error returns Nothing instead of raising, so Item("77,999")
	''' with no such key gives Nothing.
	''' </summary>
	Default Public Property Item(ByVal vKey As Object) As MITAREXClaimTransDetail
		Get
			'note: called when element of this collection is referenced as follows:
			' MITAREXClaimTransDetails(vKey)
			On Error GoTo ErrorHandler

			If VarType(vKey) = VariantType.Short Then
				Item = mcolDetails.Item(CShort(vKey))
			ElseIf VarType(vKey) = VariantType.Integer Then
				Item = mcolDetails.Item(CInt(vKey))
			Else
				Item = mcolDetails.Item(CStr(vKey))
			End If

			Exit Property

ErrorHandler:
			Item = Nothing
		End Get
		Set(ByVal Value As MITAREXClaimTransDetail)
			'note: called when element of this collection appears on left side of assignment
			'statement as follows
			' MITAREXClaimTransDetails(vKey) = Value
			On Error GoTo ErrorHandler

			' The same key rules as the getter apply; a failed assignment is swallowed, and the
			' collection is left unchanged.
			If VarType(vKey) = VariantType.Short Then
				mcolDetails.Item(CShort(vKey)) = Value
			ElseIf VarType(vKey) = VariantType.Integer Then
				mcolDetails.Item(CInt(vKey)) = Value
			Else
				mcolDetails.Item(CStr(vKey)) = Value
			End If

SafeExit:
			Exit Property

ErrorHandler:
			GoTo SafeExit
		End Set
	End Property

	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		GetEnumerator = mcolDetails.GetEnumerator
	End Function
	''' <summary>
	''' Sums BilledAmount over every detail. When the collection is Nothing or empty, the result is
	''' the Decimal default of 0.
	''' </summary>
	Public ReadOnly Property Total() As Decimal
		Get
			'Calculates total of Amount for the Collection

			Dim mdecTotal As Decimal
			Dim objDetail As MITAREXClaimTransDetail

			If mcolDetails Is Nothing Then
				Exit Property
			End If

			For	Each objDetail In mcolDetails
				mdecTotal = mdecTotal + objDetail.BilledAmount
			Next objDetail

			Total = mdecTotal

			objDetail = Nothing

		End Get
	End Property

    ''' <summary>
    ''' Sums PayerPaidAmount the same way as Total, with the same result of 0 when the collection is
    ''' missing or empty.
    ''' </summary>
    Public ReadOnly Property TotalPayments() As Decimal
        Get


            Dim ldecValue As Decimal
            Dim objDetail As MITAREXClaimTransDetail

            If mcolDetails Is Nothing Then
                Exit Property
            End If

            For Each objDetail In mcolDetails
                With objDetail
                    ldecValue += .PayerPaidAmount
                End With
            Next objDetail

            TotalPayments = ldecValue

            objDetail = Nothing

        End Get
    End Property

    ''' <summary>
    ''' Uses Current.Index to move back one place: if Current has Index 3, item 2 becomes Current
    ''' and is returned. At Index 1 it returns Nothing and leaves Current unchanged. With no
    ''' Current, it starts at First.
    ''' </summary>
    Public ReadOnly Property Previous() As MITAREXClaimTransDetail
        Get
            Dim obj As MITAREXClaimTransDetail = Nothing
            If Not mcolDetails Is Nothing AndAlso Count() > 0 Then
                If Not Current Is Nothing Then
                    If Current.Index > 1 Then
                        obj = mcolDetails.Item(Current.Index - 1)
                        Current = mcolDetails.Item(Current.Index - 1)
                    End If
                Else
                    obj = First
                    Current = First
                End If
            End If
            Return obj
        End Get

    End Property

    ''' <summary>
    ''' The mirror of Previous: it steps forward one place by Index. At Index = Count it returns
    ''' Nothing and leaves Current unchanged, and with no Current it starts at First.
    ''' </summary>
    Public ReadOnly Property Next_() As MITAREXClaimTransDetail
        Get
            Dim obj As MITAREXClaimTransDetail = Nothing

            If Not mcolDetails Is Nothing AndAlso Count() > 0 Then
                If Not Current Is Nothing Then
                    If Current.Index < Count Then
                        obj = mcolDetails.Item(Current.Index + 1)
                        Current = mcolDetails.Item(Current.Index + 1)
                    End If
                Else
                    obj = First
                    Current = First
                End If
            End If
            Return obj

        End Get
    End Property

    ''' <summary>
    ''' The item at position Count becomes Current. An empty collection returns Nothing and leaves
    ''' Current unchanged.
    ''' </summary>
    Public ReadOnly Property Last() As MITAREXClaimTransDetail
        Get
            Dim obj As MITAREXClaimTransDetail = Nothing
            If Not mcolDetails Is Nothing AndAlso Count > 0 Then
                obj = mcolDetails.Item(Count)
                Current = mcolDetails.Item(Count)
            End If
            Return obj
        End Get
    End Property

    ''' <summary>
    ''' True when the collection's own flag is set, or when any detail's Dirty("") is True; every
    ''' detail is checked, with no early exit. On error, the message goes to MMErrorMsg and
    ''' gsErrorMessage, and the value set so far is returned.
    ''' </summary>
    Public ReadOnly Property Dirty() As Boolean
        Get
            On Error GoTo ErrorHandler

            Dim objDetail As MITAREXClaimTransDetail

            If mbDirty = True Then
                Dirty = True
            Else
                Dirty = False

                For Each objDetail In mcolDetails
                    If objDetail.Dirty("") Then
                        Dirty = True
                    End If
                Next objDetail

                objDetail = Nothing
            End If

SafeExit:

            objDetail = Nothing

            Exit Property

ErrorHandler:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Dirty")
            gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Dirty"

            GoTo SafeExit

        End Get
    End Property

    ''' <summary>
    ''' Clear runs Destroy before creating a new empty collection, so a fresh instance starts with
    ''' an empty collection rather than Nothing.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        Clear()

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Skips the work when Destroy has already run and set mbDestroy.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        If Not mbDestroy Then
            Destroy()
        End If

    End Sub

    ''' <summary>
    ''' Uses objValue when given, otherwise a new detail. A non-empty key is stored on the detail
    ''' and used as the collection key, and an empty key adds the detail with no key. A detail whose
    ''' Index is 0 gets Index = Count, its new position; a passed-in detail with a nonzero Index
    ''' keeps it.
    ''' </summary>
    Public Function Add(Optional ByVal sKey As String = "", Optional ByVal objValue As MITAREXClaimTransDetail = Nothing) As MITAREXClaimTransDetail
        On Error GoTo ErrorHandler

        Dim objDetail As MITAREXClaimTransDetail

        If objValue Is Nothing Then
            objDetail = New MITAREXClaimTransDetail
        Else
            objDetail = objValue
        End If

        If Len(sKey) = 0 Then
            mcolDetails.Add(objDetail, Nothing)
        ElseIf sKey <> vbNullString Then
            objDetail.Key = sKey
            mcolDetails.Add(objDetail, sKey)
        Else
            mcolDetails.Add(objDetail, Nothing)
        End If

        If objDetail.Index = 0 Then
            objDetail.Index = Count
        End If

        mbDirty = True

        Add = objDetail

ErrorSafeExit:
        objDetail = Nothing
        Exit Function

ErrorHandler:
        ' Error 457 is Visual Basic's duplicate-key error. The handler fetches the existing detail
        ' under sKey and resumes after the failed Add, so that existing detail is marked dirty and
        ' returned while objValue is discarded. In Load, a repeated "77,1024" row therefore
        ' overwrites the first detail's fields.
        If Err.Number = 457 Then
            Err.Clear()
            On Error Resume Next

            objDetail = mcolDetails.Item(sKey)

            On Error GoTo ErrorHandler

            Resume Next
        Else
            Add = Nothing
            GoTo ErrorSafeExit
        End If

    End Function

    ''' <summary>
    ''' Destroy runs first, so every old detail gets its Destroy call before the collection is
    ''' replaced by an empty one.
    ''' </summary>
    Public Sub Clear()

        Destroy()
        InstantiateObjects()

    End Sub

    ''' <summary>
    ''' Calls Destroy on each detail and then drops the collection. Until Clear runs again, members
    ''' that use mcolDetails without a Nothing check, such as Count and Add, fail.
    ''' </summary>
    Public Sub Destroy()
        Dim oDetail As MITAREXClaimTransDetail

        If Not mcolDetails Is Nothing Then
            For Each oDetail In mcolDetails
                oDetail.Destroy()
                oDetail = Nothing
            Next oDetail

            oDetail = Nothing
            mcolDetails = Nothing

        End If

        oDetail = Nothing
        mbDestroy = True
    End Sub

    ''' <summary>
    ''' Returns True only when the query succeeds and every row has been added. Errors are reported
    ''' to MMErrorMsg and gsErrorMessage, and Load then returns False.
    ''' </summary>
    Public Function Load(Optional ByVal objSource As Object = Nothing, Optional ByVal objCharges As MITAREXCharges = Nothing) As Boolean
        On Error GoTo ErrorHandler

        Dim asData(,) As String
        Dim lmCount As Short
        Dim llRows As Integer
        Dim lmCtr As Short
        Dim lmError As Short
        Dim oClaimtransAdjs As MITAREXClaimTransAdjs
        Dim objDetail As New MITAREXClaimTransDetail
        Dim oTransType As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim sChargeId As String
        Dim sChargeKey As String

        'make sure needed properites are set
        If Parent Is Nothing Then
            GoTo SafeExit
        End If

        With oTransType
            .Init()
            .Trans = "SELECT"
            .Table = "claim_trans_Detail ctd"
            .Columns = "ctd.claim_trans_id, ctd.trans_id, ctd.charge_id, ctd.svc01_2 as hcpcs_procedure_code, ctd.svc01_3 as modifier_1, " & "ctd.svc01_4 as modifier_2, ctd.svc01_5 as modifier_3, ctd.svc01_6 as modifier_4, isnull(ctd.svc02,0) as billed_amt, " & "isnull(ctd.svc03,0) as paid_amt, ctd.svc04 as revenue_code, ctd.svc05 as quantity, ctd.allowed_amt"
            ' ClaimTransId is read late-bound from objSource. Doubling single quotes keeps the
            ' value inside the string literal: O'Brien becomes O''Brien.
            .Where = "WHERE ctd.claim_trans_id = '" & Replace(CStr(objSource.ClaimTransId), "'", "''") & "'"
        End With 'oTransType

        ' The result of gcMisc.Process is compared with -1. Any other value leaves through
        ' SafeExit with Load still False and no rows added.
        lmError = gcMisc.Process(gcODBC.DBLoadArray(oTransType, asData, lmCount, llRows, Nothing))

        If lmError <> -1 Then
            GoTo SafeExit
        End If

        ' asData is indexed as (column, row), with columns 1 to 13 in SELECT order, from
        ' claim_trans_id to allowed_amt, and rows 1 to llRows.
        For lmCtr = 1 To llRows

            sChargeId = asData(3, lmCtr)
            ' The key takes claim_trans_id from row 1. The WHERE clause gives every row the same
            ' claim_trans_id, so a key looks like "77,1024".
            sChargeKey = asData(1, 1) & "," & sChargeId

            objDetail = Add(sChargeKey, Nothing)

            With objDetail
                .ClaimTransId = CStr(asData(1, lmCtr))
                .TransID = CStr(asData(2, lmCtr))
                .ChargeID = sChargeId
                .HCPCSProcedureCode = CStr(asData(4, lmCtr))
                .Modifier1 = CStr(asData(5, lmCtr))
                .Modifier2 = CStr(asData(6, lmCtr))
                .Modifier3 = CStr(asData(7, lmCtr))
                .Modifier4 = CStr(asData(8, lmCtr))
                ' The query wraps svc02 and svc03 in isnull(...,0), so CDec receives 0 for missing
                ' billed and paid amounts.
                .BilledAmount = CDec(asData(9, lmCtr))
                .PayerPaidAmount = CDec(asData(10, lmCtr))
                .RevenueCode = CStr(asData(11, lmCtr))
                .Quantity = CInt(asData(12, lmCtr))
                .AllowedAmount = CDec(asData(13, lmCtr))

                'load adjustments
                oClaimtransAdjs = New MITAREXClaimTransAdjs
                oClaimtransAdjs.Parent = Parent
                ' Item(sChargeKey) returns the detail just added, the same object as objDetail.
                ' The adjustments collection shares this collection's Parent.
                oClaimtransAdjs.Load(Me.Item(sChargeKey), Nothing)

                objDetail.ClaimTransAdjustments = oClaimtransAdjs

                ' Runs only after all thirteen fields and the adjustments collection have been
                ' assigned.
                .SetCheckPoint(Nothing)
            End With
        Next lmCtr

        If mcolDetails.Count > 0 Then
            mobjCurrentDetail = mcolDetails.Item(0)
        End If

        ' Clear the dirty flag
        mbDirty = False

        Load = True

SafeExit:

        oTransType = Nothing
        objDetail = Nothing
        oClaimtransAdjs = Nothing

        ' Runs on both the success path and the error path before the function returns.
        gcMisc.ReRaiseError()

        Exit Function

ErrorHandler:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Load"
        GoTo SafeExit
    End Function

    ''' <summary>
    ''' Moves Current forward first; when the removed item is the last one, Next_ returns Nothing
    ''' and Current becomes Nothing. Only a Short position or a String key removes anything. Any
    ''' other key type, such as Integer, removes nothing, yet the collection is still marked dirty
    ''' and True is returned.
    ''' </summary>
    Public Function Remove(ByVal vValue As Object) As Boolean
        On Error GoTo ErrorHandler

        Dim lmIndex As Short
        Dim lmCtr As Short

        If mcolDetails.Count > 0 Then

            Current = Next_

            If VarType(vValue) = VariantType.Short Then
                lmIndex = Item(CShort(vValue)).Index
                mcolDetails.Item(CShort(vValue)).Destroy()
                mcolDetails.Remove(CShort(vValue))
            ElseIf VarType(vValue) = vbString Then
                lmIndex = Item(CStr(vValue)).Index
                mcolDetails.Item(CStr(vValue)).Destroy()
                mcolDetails.Remove(CStr(vValue))
            End If

            ' A nonzero Short converts to True, so the Index values are rewritten only when the
            ' removed detail had a nonzero Index.
            If lmIndex Then
                For lmCtr = lmIndex - 1 To Count - 1
                    Item(lmCtr).Index = lmCtr + 1
                Next lmCtr
            End If

        End If

        ' Mark the collection as dirty
        mbDirty = True

        Remove = True

SafeExit:
        gcMisc.ReRaiseError()

        Exit Function

ErrorHandler:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Remove"

        Remove = False

        GoTo SafeExit

    End Function


    Private Sub InstantiateObjects()

        mcolDetails = New GalraNo.Epm.Collections.ValueKeyCollection

    End Sub

    ''' <summary>
    ''' On error, the message goes to MMErrorMsg and gsErrorMessage, and the function returns
    ''' through SafeExit.
    ''' </summary>
    Public Function ValidateData() As Integer
        On Error GoTo ErrorHandler

        Dim lmRCode As Integer
        Dim objDetail As MITAREXClaimTransDetail

        For Each objDetail In mcolDetails
            With objDetail


            End With 'objDetail
        Next objDetail

        objDetail = Nothing

        ' lmRCode is never assigned in this method, so the result is 0.
        ValidateData = lmRCode

SafeExit:

        objDetail = Nothing

        gcMisc.ReRaiseError()

        Exit Function

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")

        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".ValidateData"

        GoTo SafeExit

    End Function

    ''' <summary>
    ''' Calls UndoChanges on each detail but does not reset mbDirty, so Dirty still returns True
    ''' after an Add or Remove even once the details are undone.
    ''' </summary>
    Public Sub UndoChanges(Optional ByVal bDetailExempt As Boolean = False)
        On Error GoTo ErrorHandler

        Dim oDetail As MITAREXClaimTransDetail

        'Optimization: Detail not required to be undone as each charge object handles the undo
        If bDetailExempt Then
            Exit Sub
        End If

        If mcolDetails Is Nothing Then
            Exit Sub
        End If

        For Each oDetail In mcolDetails
            oDetail.UndoChanges()
        Next oDetail

        oDetail = Nothing

SafeExit:

        oDetail = Nothing

        gcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UndoChanges")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".UndoChanges"

        GoTo SafeExit

    End Sub

End Class
