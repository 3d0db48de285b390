' Loads and manages the reason codes linked to one transaction or one charge. Load picks its
' filter from the type of the source object and runs one joined select over reason_code_links and
' reason_code_mstr through the shared data layer. It turns each row into a member through Add,
' under a key built from the trans ID and the reason code ID. First, Next_, Last and Item move a
' shared cursor made of Current and Index, while For Each walks the collection without touching
' it. Add, Remove and Destroy mark the set dirty, and Load and construction clear that flag.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Odbc

''' <summary>
''' Reason codes for transactions and managed values.
''' Handles all transaction and charge level reason codes.
''' </summary>
Public Class MITAREXReasonCodes
    Implements System.Collections.IEnumerable

    'Columns and Rows in the array
    Private iNumCols As Short
    ''' <summary>
    ''' lNumRows receives the row count from DBLoadArray and bounds the row loop in Load; iNumCols
    ''' receives the column count alongside it.
    ''' </summary>
    Private lNumRows As Integer

    Private miRC As Short

	''' <summary>
	''' Set by Add, Remove and Destroy and cleared at the end of Load and of construction, so a set
	''' just read from the database starts clean.
	''' </summary>
	Private mbDirty As Boolean
	''' <summary>
	''' Cursor position shared by First, Next_, Last and numeric Item lookups; key lookups leave it
	''' unchanged.
	''' </summary>
	Private miIndex As Short
    ''' <summary>
    ''' Owns the members; Destroy calls Destroy on each one before dropping the collection, and
    ''' InstantiateObjects replaces it with an empty one.
    ''' </summary>
    Private mcolReasonCodes As ValueKeyCollection
	Private mobjParent As Object
	Private mobjCurrentReasonCode As MITAREXReasonCode
	Private mcTrans As MITAREXTransType

	''' <summary>
	''' A transaction source matches links of the trans-level and adjudication types for its
	''' practice and trans ID. A detail source matches detail-type links for its own charge and
	''' takes the trans ID from its parent transaction. Single quotes in the IDs are doubled so they
	''' stay inside the quoted literals. Rows are added to whatever the collection already holds; it
	''' is not cleared first.
	''' </summary>
	Function Load(ByVal objSource As Object) As Boolean
		Dim objReasonCode As MITAREXReasonCode
        Dim vaValues(,) As String
		Dim lRow As Integer
		Dim bObjExists As Boolean

        Dim sReasonCodeType As String = String.Empty
        Dim sPracticeID As String = String.Empty
        Dim sTransID As String = String.Empty
        Dim sCriteria As String = String.Empty
        Dim sKey As String = String.Empty

        objReasonCode = New MITAREXReasonCode
        vaValues = Nothing
        If TypeOf objSource Is MITAREXTransaction Then
            'TC No 191817 - Reversed from BT No 237521. 
            sReasonCodeType = "('" & BizTranslateReasonCodeTypeDBValue(ReasonCodeTypeConstants.mmReasonCodeTypeTrans) & "','" & BizTranslateReasonCodeTypeDBValue(ReasonCodeTypeConstants.mmReasonCodeTypeAdjudication) & "')"
            sTransID = CStr(objSource.ID)
            sPracticeID = CStr(objSource.PracticeID)
            ' Here sReasonCodeType holds a parenthesised list of two quoted values, so it is used
            ' with IN, whereas the detail branch quotes a single value and compares with =.
            sCriteria = "WHERE rcl.practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND rcl.trans_id = '" & Replace(sTransID, "'", "''") & "' AND " _
                & " rcl.reason_code_type in " & sReasonCodeType & " AND rc.reason_code_id = rcl.reason_code_id AND rc.library_id = rcl.library_id"
        ElseIf TypeOf objSource Is MITAREXTransDetail Then
            sReasonCodeType = BizTranslateReasonCodeTypeDBValue(ReasonCodeTypeConstants.mmReasonCodeTypeDetail)
            sTransID = objSource.ParentTransaction.ID
            sPracticeID = objSource.PracticeID
            sCriteria = "WHERE rcl.practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND rcl.trans_id = '" & Replace(sTransID, "'", "''") & "' AND " _
                & " rcl.charge_id = '" & Replace(CStr(objSource.ChargeID), "'", "''") & "' AND " _
                & " rcl.reason_code_type = '" & sReasonCodeType & "' AND rc.reason_code_id = rcl.reason_code_id AND rc.library_id = rcl.library_id"
        End If
        ' The two tables are joined on reason_code_id and library_id inside the where clause. The
        ' fifteen columns are read back by position, so their order here fixes the indices used in
        ' the row loop.
        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "reason_code_links rcl, reason_code_mstr rc"
            .Columns = "rcl.trans_id, rcl.charge_id, rcl.reason_code_id, rcl.reason_code_type, rcl.practice_id, "
            .Columns = .Columns & "rc.description, rc.trans_status_id, rc.writeoff_ind, rc.library_id, rcl.source_id, "
            .Columns = .Columns & "rc.reazon_code, rc.NYHCRA_exempt_ind, rc.pt_statements_ind, rc.cob_xref_reason_code, rc.remark_code_ind "
            .Where = sCriteria
        End With

		'get the data
        miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, vaValues, iNumCols, lNumRows, Nothing))

		' vaValues is indexed (column, row) from 1, in the column order above. The key is the
		' trans ID, a comma and the reason code ID, so trans 1234 with code 77 gives "1234,77".
		' The charge ID is not part of the key, so two rows that share a code under one trans
		' produce the same key.
		For lRow = 1 To lNumRows
            sKey = sTransID & "," & vaValues(3, lRow)
            objReasonCode = Add(sKey)
            With objReasonCode
                .KeyID = sKey
                .TransID = vaValues(1, lRow)
                .ChargeID = vaValues(2, lRow)
                .ReasonCodeID = vaValues(3, lRow)
                .ReasonCodeType = BizTranslateReasonCodeTypeValue(vaValues(4, lRow))
                .PracticeID = vaValues(5, lRow)
                .Description = vaValues(6, lRow)
                .TransAdjCode = vaValues(7, lRow)
                .WriteOffInd = vaValues(8, lRow)
                .LibraryID = vaValues(9, lRow)
                .SourceID = vaValues(10, lRow)
                .ReasonCode = vaValues(11, lRow)
                .NYHCRAExempt = vaValues(12, lRow)
                ' Only an exact "Y" gives True; any other value, including lowercase or empty,
                ' gives False.
                .PrintOnStatement = (IIf(vaValues(13, lRow) = "Y", True, False))
                .COBReasonXref = vaValues(14, lRow)
                .RemarkCodeInd = (IIf(vaValues(15, lRow) = "Y", True, False))
            End With
        Next lRow

        If Count > 0 Then
            Current = First
        End If

        ' Add marked the set dirty for every row, so the flag is reset here.
        mbDirty = False

        objReasonCode = Nothing
        Return bObjExists

    End Function

#Region "Init and Destroy"

    ''' <summary>
    ''' Clear runs Destroy, which sets the dirty flag, so the flag is cleared again for a new empty
    ''' instance.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Clear()
        mbDirty = False
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub InstantiateObjects()
        mcolReasonCodes = New ValueKeyCollection
        mcTrans = New MITAREXTransType
    End Sub

    ''' <summary>
    ''' Releases the current members and the parent, then creates a fresh empty collection and query
    ''' object. Load, Add and Count rely on these, so after a bare Destroy the instance needs Clear
    ''' before it is used again.
    ''' </summary>
    Public Sub Clear()
        Destroy()
        InstantiateObjects()
    End Sub

    Public Sub Destroy()

        Dim objTmp As MITAREXReasonCode

        If Not (mcolReasonCodes Is Nothing) Then
            For Each objTmp In mcolReasonCodes
                objTmp.Destroy()
                objTmp = Nothing
            Next objTmp

            mcolReasonCodes = Nothing
        End If

        mobjCurrentReasonCode = Nothing
        mobjParent = Nothing
        mcTrans = Nothing

        mbDirty = True

        objTmp = Nothing

    End Sub

    Private Sub Class_Terminate_Renamed()
        Destroy()
    End Sub

#End Region

    'Public Properties And Methods ------------------------------------------------------
    Public Function Add(Optional ByVal sKey As String = "", Optional ByVal objValue As MITAREXReasonCode = Nothing) As MITAREXReasonCode

        ' A passed object is added as it is; otherwise a new one is made. A non-empty key is also
        ' written to the member's KeyID, and an empty key adds the member with no key.
        Dim objNewMember As MITAREXReasonCode

        On Error GoTo ErrorHandler

        If objValue Is Nothing Then
            objNewMember = New MITAREXReasonCode
        Else
            objNewMember = objValue
        End If

        If Len(sKey) = 0 Then
            mcolReasonCodes.Add(objNewMember, Nothing)
        ElseIf Not sKey = Nothing Then
            objNewMember.KeyID = sKey
            mcolReasonCodes.Add(objNewMember, sKey)
        Else
            mcolReasonCodes.Add(objNewMember, Nothing)
        End If

        mbDirty = True

        'Return the object created
        Add = objNewMember

CleanUp:
        objNewMember = Nothing
        Exit Function


' Error 457 is the duplicate-key error of a VB collection. The member already stored under that
' key is fetched, and Resume Next continues after the failing Add, so the caller gets that
' existing member and the set is still marked dirty. In Load this means the later row's values
' overwrite the earlier one's. Any other error makes Add return Nothing.
ErrorHandler:
        'if the key was not unique, just don't add the item
        If Err.Number = 457 Then
            'this will happen if the key is not unique
            'if we want to raise an error, we could do it here
            Err.Clear()
            On Error Resume Next
            objNewMember = mcolReasonCodes.Item(sKey)
            On Error GoTo ErrorHandler
            Resume Next
        End If
        Add = Nothing
        GoTo CleanUp
    End Function 'Add

    ''' <summary>
    ''' Returns the member at position 0 and moves Current to it with Index 1. On an empty set,
    ''' Current becomes Nothing and Index becomes 0.
    ''' </summary>
    Public Overloads ReadOnly Property First() As MITAREXReasonCode
        Get
            If Me.Count > 0 Then
                First = mcolReasonCodes.Item(0)
                Me.Current = mcolReasonCodes.Item(0)
                Index = 1
            Else
                First = Nothing
                Me.Current = Nothing
                Index = 0
            End If
        End Get
    End Property

    Public Property Current() As MITAREXReasonCode
        Get
            Current = mobjCurrentReasonCode
        End Get
        Set(ByVal Value As MITAREXReasonCode)
            mobjCurrentReasonCode = Value
        End Set
    End Property

    ''' <summary>
    ''' With no current member it starts from First. Otherwise it raises Index by one and returns
    ''' the member at that position, until Index reaches Count. After that it returns Nothing and
    ''' leaves Current where it was.
    ''' </summary>
    Overloads ReadOnly Property Next_() As MITAREXReasonCode
        Get
            If mcolReasonCodes Is Nothing = False Then
                If Me.Count > 0 Then
                    If Me.Current Is Nothing = False Then
                        If Index < Me.Count Then
                            Index = CShort(Index + 1)
                            Next_ = mcolReasonCodes.Item(Index)
                            Me.Current = mcolReasonCodes.Item(Index)
                        Else
                            'at the end of the collection
                            Next_ = Nothing
                        End If
                    Else
                        'set to the first object in the collection
                        Next_ = Me.First
                        Me.Current = Me.First
                    End If
                Else
                    'no objects in the collection
                    Next_ = Nothing
                End If
            Else
                Next_ = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads the member at position Count and moves Current and Index there. An empty or missing
    ''' collection gives Nothing and leaves the cursor where it was.
    ''' </summary>
    Public Overloads ReadOnly Property Last() As MITAREXReasonCode
        Get
            If mcolReasonCodes Is Nothing = False Then
                If Me.Count > 0 Then
                    'set to the last object in the collection
                    Last = mcolReasonCodes.Item(Me.Count)
                    Me.Current = mcolReasonCodes.Item(Me.Count)
                    Index = Me.Count
                Else
                    'no objects in the collection
                    Last = Nothing
                End If
            Else
                Last = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property Count() As Short
        Get
            Count = CShort(mcolReasonCodes.Count)
        End Get
    End Property

    Public Property Parent() As Object
        Get
            Parent = mobjParent
        End Get
        Set(ByVal Value As Object)
            mobjParent = Value
        End Set
    End Property

    Public ReadOnly Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
    End Property

    ''' <summary>
    ''' Short and Integer arguments are positions and also move Index. Anything else, a Long
    ''' included, is converted to a string and looked up as a key, which moves Current but not
    ''' Index. A failed lookup returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vKey As Object) As MITAREXReasonCode
        Get
            On Error GoTo ErrorHandler
            'the argument vkey can be an index or a key to the collection.
            'numeric values are treated as an index, strings are treated as keys
            'the app should handle a trappable error if an object reference is passed
            If VarType(vKey) = VariantType.Short Then
                Item = mcolReasonCodes.Item(CShort(vKey))
                Me.Current = mcolReasonCodes.Item(CShort(vKey))
                Index = CShort(vKey)
            ElseIf VarType(vKey) = VariantType.Integer Then
                Item = mcolReasonCodes.Item(CInt(vKey))
                Me.Current = mcolReasonCodes.Item(CInt(vKey))
                Index = CShort(CInt(vKey))
            Else
                Item = mcolReasonCodes.Item(CStr(vKey))
                Me.Current = mcolReasonCodes.Item(CStr(vKey))
            End If
            Exit Property
ErrorHandler:
            'User passed an object reference instead of an index or a key
            'this will trap an invalid index access by the user
            Item = Nothing
        End Get
    End Property

    Private Property Index() As Short
        Get
            Index = miIndex
        End Get
        Set(ByVal Value As Short)
            miIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Hands out the collection's own enumerator, so For Each over this class visits the members
    ''' without changing Current or Index.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        GetEnumerator = mcolReasonCodes.GetEnumerator()

    End Function

    ''' <summary>
    ''' Looks for a second member that matches objReasonCode on reason code, charge and trans ID.
    ''' When one is found, that member's Amount becomes the first match's Amount plus
    ''' objReasonCode's Amount, and its 1-based position is returned. With fewer than two matches
    ''' the result is -1 and nothing changes.
    ''' </summary>
    Function FindCode(ByVal objReasonCode As MITAREXReasonCode) As Short

        Dim lCount As Short
        Dim bAlreadyFound As Boolean
        Dim lDupPos As Short
        Dim objTempReasonCode As MITAREXReasonCode
        Dim dTempAmount As Decimal

        lCount = 1
        bAlreadyFound = False
        lDupPos = 0
        FindCode = -1

        For Each objTempReasonCode In mcolReasonCodes
            'need to find an exact match (code, trans and charge id
            If objTempReasonCode.ReasonCodeID = objReasonCode.ReasonCodeID _
                And objTempReasonCode.ChargeID = objReasonCode.ChargeID _
                And objTempReasonCode.TransID = objReasonCode.TransID Then
                If Not bAlreadyFound Then
                    dTempAmount = objTempReasonCode.Amount
                End If

                lDupPos = CShort(lDupPos + 1)
                bAlreadyFound = True
            End If

            ' Example: with matches at positions 1 (Amount 10) and 3, and objReasonCode.Amount 5,
            ' position 3 is set to 15 and 3 is returned.
            If lDupPos > 1 Then
                objTempReasonCode.Amount = dTempAmount + objReasonCode.Amount
                FindCode = lCount
                GoTo CleanUp
            End If

            lCount = CShort(lCount + 1)
        Next objTempReasonCode

CleanUp:
        objTempReasonCode = Nothing

    End Function

    ''' <summary>
    ''' Current is moved on with Next_ before the removal. Only a Short position or a String key is
    ''' handled, so a value of any other type removes nothing. On an error the message is reported
    ''' and appended to gsErrorMessage, and the result is False.
    ''' </summary>
    Function Remove(ByVal vValue As Object) As Boolean

        On Error GoTo ErrorHandler

        If mcolReasonCodes.Count > 0 Then
            Me.Current = Me.Next_
            If VarType(vValue) = VariantType.Short Then
                'First destroy the object
                mcolReasonCodes.Item(CShort(vValue)).Destroy()
                mcolReasonCodes.Remove((CShort(vValue)))
            ElseIf VarType(vValue) = VariantType.String Then
                'First destroy the object
                mcolReasonCodes.Item(CStr(vValue)).Destroy()
                mcolReasonCodes.Remove((CStr(vValue)))
            End If
        End If

        mbDirty = True

        Remove = True

CleanUp:
        gcMisc.ReRaiseError()
        Exit Function

ErrorHandler:

		gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")

		gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"

		Remove = False
        GoTo CleanUp
    End Function

    ''' <summary>
    ''' Copies field by field only when both objects exist; otherwise it does nothing.
    ''' </summary>
    Public Sub Copy(ByVal Source As MITAREXReasonCode, ByVal Target As MITAREXReasonCode)

        On Error GoTo ErrorHandler

        If Not Source Is Nothing And Not Target Is Nothing Then
            With Target
                .ChargeID = Source.ChargeID
                .Description = Source.Description
                .KeyID = Source.KeyID
                .LibraryID = Source.LibraryID
                .NYHCRAExempt = Source.NYHCRAExempt
                .PracticeID = Source.PracticeID
                .PrintOnStatement = Source.PrintOnStatement
                .ReasonCode = Source.ReasonCode
                .ReasonCodeID = Source.ReasonCodeID
                .ReasonCodeType = Source.ReasonCodeType
                .SourceID = Source.SourceID
                .TransAdjCode = Source.TransAdjCode
                .WriteOffInd = Source.WriteOffInd
                .TransID = Source.TransID
                .GroupCode = Source.GroupCode
                .Amount = Source.Amount
                .CPT4 = Source.CPT4
                .Modifier1 = Source.Modifier1
                .Modifier2 = Source.Modifier2
                .Modifier3 = Source.Modifier3
                .UnitsOfService = Source.UnitsOfService
                .BeginDateOfService = Source.BeginDateOfService
                .EndDateOfService = Source.EndDateOfService
                .FileChargeKey = Source.FileChargeKey
                .SkipEraAdjustment = Source.SkipEraAdjustment
                .DefaultContractAllowedAmount = Source.DefaultContractAllowedAmount

                .TransStatusID = Source.TransStatusID
                .COBReasonXref = Source.COBReasonXref
            End With
        End If

CleanUp:
        gcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' Error 380, an invalid property value, skips only that one assignment and the copy
        ' carries on with the next field. Other errors are reported and end the copy.
        If Err.Number = 380 Then Resume Next
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Copy")
        Resume CleanUp
    End Sub

End Class
