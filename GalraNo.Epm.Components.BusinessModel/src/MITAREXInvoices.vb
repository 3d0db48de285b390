' Holds one account's invoices in a ValueKeyCollection, which Load fills once from the invoices,
' accounts and employer tables and which a cursor (mobjCurrent) walks through Current, First,
' Last, Next_ and Previous. The constructor runs Clear, which calls Destroy to tear down each
' invoice and drop the collection, then builds a new collection and resets the loaded flag. Load
' must therefore follow Clear before it will query again. Filter_Renamed picks the status codes
' Load asks for, through DBFilter. Errors are raised in silent mode, otherwise shown through
' gcMisc, and are always appended to gsErrorMessage.
Option Explicit On

Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Odbc

Public Class MITAREXInvoices
  Implements System.Collections.IEnumerable

  Private menumFilter As MITAREXBusinessEnums.InvoiceFilterConstants
  Private mbDestroy As Boolean
  ''' <summary>
  ''' Holds CStr(True) or CStr(False), and Load reads it back with CBool.
  ''' </summary>
  Private mbLoaded As String
  Private mobjCurrent As MITAREXInvoice
  Private mobjParent As MITAREXAccount
  Private mcolInvoices As ValueKeyCollection


  ''' <summary>
  ''' Returns 0 when the collection is Nothing, because the result is never assigned. The count is
  ''' narrowed to Short, while Count2 returns the full Integer.
  ''' </summary>
  Public ReadOnly Property Count() As Short
    Get
      If mcolInvoices Is Nothing Then
      Else
        Count = CShort(mcolInvoices.Count)
      End If
    End Get
  End Property

  Public ReadOnly Property Count2() As Integer
    Get
      If mcolInvoices Is Nothing Then
      Else
        Count2 = mcolInvoices.Count
      End If
    End Get
  End Property

  ''' <summary>
  ''' With no cursor set, this falls back to First but does not store it, so mobjCurrent stays
  ''' Nothing until something assigns it.
  ''' </summary>
  Public Property Current() As MITAREXInvoice
    Get
      If mobjCurrent Is Nothing Then
        If Count2 > 0 Then
          Current = First
        Else
          Current = Nothing
        End If
      Else
        Current = mobjCurrent
      End If
    End Get
    Set(ByVal Value As MITAREXInvoice)
      mobjCurrent = Value
    End Set
  End Property

  ''' <summary>
  ''' Each set flag adds its quoted status code to a comma list, in the order B, U, R, A, H. For
  ''' example, Billed plus Unbilled gives "'B', 'U'". The None filter gives Nothing.
  ''' </summary>
  Public ReadOnly Property DBFilter() As String
    Get
      Dim sFilter As String = String.Empty
      If menumFilter = MITAREXBusinessEnums.InvoiceFilterConstants.mmInvoiceFilterNone Then
        DBFilter = Nothing
      Else
        If (menumFilter And MITAREXBusinessEnums.InvoiceFilterConstants.mmInvoiceFilterBilled) Then
          sFilter = "'B'"
        End If
        If (menumFilter And MITAREXBusinessEnums.InvoiceFilterConstants.mmInvoiceFilterUnbilled) Then
          sFilter = CStr(IIf(Len(sFilter) > 0, sFilter & ", " & "'U'", "'U'"))
        End If
        If (menumFilter And MITAREXBusinessEnums.InvoiceFilterConstants.mmInvoiceFilterRebilled) Then
          sFilter = CStr(IIf(Len(sFilter) > 0, sFilter & ", " & "'R'", "'R'"))
        End If
        If (menumFilter And MITAREXBusinessEnums.InvoiceFilterConstants.mmInvoiceFilterBadDebt) Then
          sFilter = CStr(IIf(Len(sFilter) > 0, sFilter & ", " & "'A'", "'A'"))
        End If
        If (menumFilter And MITAREXBusinessEnums.InvoiceFilterConstants.mmInvoiceFilterHistory) Then
          sFilter = CStr(IIf(Len(sFilter) > 0, sFilter & ", " & "'H'", "'H'"))
        End If
        DBFilter = sFilter
      End If
    End Get
  End Property

  Public Property Filter_Renamed() As MITAREXBusinessEnums.InvoiceFilterConstants
    Get
      Filter_Renamed = menumFilter
    End Get
    Set(ByVal Value As MITAREXBusinessEnums.InvoiceFilterConstants)
      menumFilter = Value
    End Set
  End Property

  Public ReadOnly Property First() As MITAREXInvoice
    Get
      If mcolInvoices Is Nothing Then
        First = Nothing
      Else
        If Count2 > 0 Then
          First = CType(mcolInvoices.Item(0), MITAREXInvoice)
        Else
          First = Nothing
        End If
      End If
    End Get
  End Property

  ''' <summary>
  ''' A Short key (VarType vbInteger) or an Integer key (VarType 3) indexes by position, and any
  ''' other key is converted to a String key. Any error, including a Nothing collection or a bad
  ''' key, jumps to InvalidInsert and yields Nothing.
  ''' </summary>
  Public Default Property Item(ByVal vKey As Object) As MITAREXInvoice
    Get
      ' Make sure key is valid
      On Error GoTo InvalidInsert
      If mcolInvoices.Count > 0 Then
        If VarType(vKey) = vbInteger Then
          Return CType(mcolInvoices.Item(CType(vKey, Short)), MITAREXInvoice)
        ElseIf VarType(vKey) = 3 Then
          Return CType(mcolInvoices.Item(CType(vKey, Integer)), MITAREXInvoice)
        Else
          Return CType(mcolInvoices.Item(CType(vKey, String)), MITAREXInvoice)
        End If
      Else
        Return Nothing
      End If
InvalidInsert:
      Item = Nothing
    End Get
    Set(ByVal Value As MITAREXInvoice)
      ' Make sure key is valid
      On Error GoTo InvalidInsert
      If VarType(vKey) = vbInteger Then
        mcolInvoices.Item(CShort(vKey)) = Value
      ElseIf VarType(vKey) = 3 Then
        mcolInvoices.Item(CInt(vKey)) = Value
      Else
        mcolInvoices.Item(CStr(vKey)) = Value
      End If
' Errors in the setter are swallowed, so a failed assignment leaves the collection unchanged
' without notice.
InvalidInsert:
    End Set
  End Property


  ''' <summary>
  ''' This moves the cursor to the last invoice and returns it. If Current, which may be First by
  ''' fallback, is already the last item, it returns Nothing and leaves the cursor where it is.
  ''' </summary>
  Public ReadOnly Property Last() As MITAREXInvoice
    Get
      If mcolInvoices Is Nothing Then
        Last = Nothing
      Else
        If Count2 > 0 Then
          If Not Current.Equals(mcolInvoices.Item(Count2 - 1)) Then

            Last = CType(mcolInvoices.Item(Count2 - 1), MITAREXInvoice)
            mobjCurrent = CType(mcolInvoices.Item(Count2 - 1), MITAREXInvoice)
          Else
            Last = Nothing
          End If
        Else
          Last = Nothing
        End If
      End If
    End Get
  End Property

  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    Return mcolInvoices.GetEnumerator
  End Function

  ''' <summary>
  ''' This depends on each invoice's Index matching its position. For example, with three invoices
  ''' and the cursor at Index 1, it returns item 2 and moves the cursor there. Another call at Index
  ''' 2 clears the cursor and returns Nothing.
  ''' </summary>
  Public ReadOnly Property Next_() As MITAREXInvoice
    Get
      If mcolInvoices Is Nothing Then
        Next_ = Nothing
      Else
        If Count2 > 0 Then
          If Not Current Is Nothing Then
            If Current.Index < Count2 - 1 Then
              Next_ = CType(mcolInvoices.Item(Current.Index + 1), MITAREXInvoice)
              Current = CType(mcolInvoices.Item(Current.Index + 1), MITAREXInvoice)
            Else
              Current = Nothing
              Next_ = Nothing
            End If
          Else
            Next_ = First
          End If
        Else
          Next_ = Nothing
        End If
      End If
    End Get
  End Property

  Public Property Parent() As MITAREXAccount
    Get
      Parent = mobjParent
    End Get
    Set(ByVal Value As MITAREXAccount)
      mobjParent = Value
    End Set
  End Property

  ''' <summary>
  ''' Unlike Next_, reaching Index 0 returns Nothing but keeps the cursor on the first item.
  ''' </summary>
  Public ReadOnly Property Previous() As MITAREXInvoice
    Get
      If mcolInvoices Is Nothing Then
        Previous = Nothing
      Else
        If Count2 > 0 Then
          If Not Current Is Nothing Then
            If Current.Index > 0 Then
              Previous = CType(mcolInvoices.Item(Current.Index - 1), MITAREXInvoice)
              Current = CType(mcolInvoices.Item(Current.Index - 1), MITAREXInvoice)
            Else
              Previous = Nothing
            End If
          Else
            Previous = First
          End If
        Else
          Previous = Nothing
        End If
      End If
    End Get
  End Property

  Public Sub New()
    ' Clear creates the collection, so the collection exists as soon as an instance is
    ' constructed.
    Clear()
  End Sub

  Private Sub InstantiateObjects()
    mcolInvoices = New ValueKeyCollection
  End Sub
   
  ''' <summary>
  ''' A non-empty key becomes the invoice Id and the collection key. An empty key adds the invoice
  ''' without a key.
  ''' </summary>
  Public Function Add(Optional ByVal sKey As String = "") As MITAREXInvoice
    On Error GoTo ErrorHandler

    Dim objInvoice As New MITAREXInvoice

    If Len(sKey) > 0 Then
      objInvoice.Id = sKey
      mcolInvoices.Add(objInvoice, sKey)
    Else
      mcolInvoices.Add(objInvoice)
    End If

    If Not Parent Is Nothing Then
      objInvoice.Parent = Parent
    End If
    Add = objInvoice
CleanUp:
    objInvoice = Nothing
    Exit Function
ErrorHandler:
    Select Case Err.Number
      ' On a duplicate key, the existing invoice replaces the new one, and Resume Next continues
      ' after the failed Add. The caller therefore gets the existing invoice, with Parent
      ' reattached.
      Case 457  'This key has already been added to this collection
        objInvoice = CType(mcolInvoices.Item(sKey), MITAREXInvoice)
        Resume Next
      Case Else
    End Select
    ' Any other error is reported, and the function returns Nothing.
    If gcMisc.SilentMode Then
      Err.Raise(30003, TypeName(Me) & ".Add", Err.Description)
    Else
      gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
    End If
    gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Add"
    Add = Nothing
    GoTo CleanUp
  End Function

  ''' <summary>
  ''' Destroy also clears Parent, so a caller must set Parent again after Clear. Load does this from
  ''' its account argument.
  ''' </summary>
  Public Sub Clear()
    Destroy()
    mbDestroy = False
    InstantiateObjects()
    mbDestroy = False
    mbLoaded = CStr(False)
  End Sub

  ''' <summary>
  ''' After this the collection is Nothing, so Count returns 0, Item returns Nothing and Add fails
  ''' into its error handler until Clear runs.
  ''' </summary>
  Public Sub Destroy()
    Dim objInvoice As MITAREXInvoice

    mobjCurrent = Nothing
    mobjParent = Nothing
    If mcolInvoices Is Nothing Then
    Else
      For Each objInvoice In mcolInvoices
        objInvoice.Destroy()
        objInvoice = Nothing
      Next

      mcolInvoices = Nothing
    End If

    objInvoice = Nothing
    mbDestroy = True
  End Sub

  ''' <summary>
  ''' When the data is already loaded, the query is skipped and the function returns False, because
  ''' Load is never assigned on that path.
  ''' </summary>
  Public Function Load(ByVal sPracticeID As String, ByVal objAccount As MITAREXAccount) As Boolean
    On Error GoTo ErrorHandler

    Dim sAcctID As String = String.Empty
    Dim objTransType As MITAREXTransType
    Dim vArray As String(,) = Nothing
    Dim iRows As Integer
    Dim iTmpRows As Integer
    Dim objGuar As _IGuarantor
    Dim objInvoice As MITAREXInvoice
    Dim iStatus As Short

    objTransType = New MITAREXTransType

    If CBool(mbLoaded) Then
    Else
      ' An account is required. Without one, error 30063 is raised or shown, and the function
      ' returns False.
      If objAccount Is Nothing Then
        If gcMisc.SilentMode Then
          Err.Raise(30063, TypeName(Me) & ".Load")
        Else
          gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
        End If
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Load"
        Load = False
        GoTo CleanUp
      Else
        sAcctID = objAccount.Id
        Parent = objAccount
      End If
      With objTransType
        .Init()
        .Trans = "SELECT"
        .Table = "invoices inv, accounts ac, employer_mstr em"
        .Columns = "inv.invoice_id, inv.create_timestamp, inv.status, inv.pre_list_ind, em.employer_id, em.name, inv.invoice_nbr, inv.tax_rate_ind, inv.inv_tax_rate_ind "
        ' The second column, create_timestamp, is formatted as a short date.
        .FormatCol(2) = TransTypeFormat.mmTransFormatDateShort

        ' Single quotes are doubled so the IDs stay inside the SQL literals. The join keeps only
        ' accounts whose guarantor type is 'E', matched to employer_mstr.
        .Where = "WHERE inv.practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND inv.acct_id = '" & Replace(sAcctID, "'", "''") & "' AND inv.acct_id = ac.acct_id AND ac.guar_type = 'E' AND ac.guar_id = em.employer_id"
        ' The bare status column name is used here, and DBFilter supplies the IN list.
        If Filter_Renamed <> MITAREXBusinessEnums.InvoiceFilterConstants.mmInvoiceFilterNone Then .Where = .Where & " AND status IN(" & DBFilter & ")"
        .OrderBy = "ORDER BY inv.create_timestamp DESC, inv.invoice_id DESC"
      End With
      ' The result of gcMisc.Process becomes the return value. vArray is read as (column, row),
      ' with both counting from 1 in the order of Columns. For example, vArray(7, r) is
      ' invoice_nbr.
      Load = gcMisc.Process(gcODBC.DBLoadArray(objTransType, vArray, iStatus, iRows))

      For iTmpRows = 1 To iRows

        objInvoice = New MITAREXInvoice

        With objInvoice
          .Id = vArray(1, iTmpRows)
          .InvoiceNbr = vArray(7, iTmpRows)
          .CreateDate = vArray(2, iTmpRows)
          ' "Y" in any case means True, and every other value means False. The same rule applies
          ' to PreListed.
          .TaxRate = CBool(IIf(UCase(vArray(8, iTmpRows)) = "Y", True, False))
          .SourceTaxRate = CBool(IIf(UCase(vArray(9, iTmpRows)) = "Y", True, False))

          ' Status codes other than the six listed leave Status unchanged.
          Select Case UCase(vArray(3, iTmpRows))
            Case "B"
              .Status = MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusBilled
            Case "U"
              .Status = MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusUnbilled
            Case "R"
              .Status = MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusRebilled
            Case "A"
              .Status = MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusBadDebt
            Case "H"
              .Status = MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusHistory
            Case vbNullString
              .Status = MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusNone
            Case Else
          End Select

          .PreListed = CBool(IIf(UCase(vArray(4, iTmpRows)) = "Y", True, False))

          ' The guarantor is built as an employer from employer_id (column 5) and name (column 6).
          objGuar = New MITAREXEmployer

          With objGuar
            .Id = vArray(5, iTmpRows)
            .CompanyName = vArray(6, iTmpRows)
          End With

          .Guarantor = objGuar
          .Parent = Parent
          ' Each invoice is keyed by its invoice_id. A repeated ID raises into ErrorHandler, and
          ' Load returns False.
          mcolInvoices.Add(objInvoice, .Id)
        End With

        objInvoice = Nothing
      Next iTmpRows
      ' Because of the ORDER BY, the cursor starts on the newest invoice.
      If mcolInvoices.Count > 0 Then
        mobjCurrent = CType(mcolInvoices.Item(0), MITAREXInvoice)
      End If

      mbLoaded = CStr(True)
    End If

CleanUp:
    objTransType = Nothing
    objInvoice = Nothing
    objGuar = Nothing
    Exit Function
ErrorHandler:
    If gcMisc.SilentMode Then
      Err.Raise(30003, TypeName(Me) & ".Load", Err.Description)
    Else
      gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
    End If
    gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Load"
    Load = False
    GoTo CleanUp
  End Function

  ''' <summary>
  ''' Accepts only a Short position or a String key. Any other key type removes nothing, but
  ''' renumbering still runs from position 0. The function returns True even when the collection is
  ''' empty.
  ''' </summary>
  Public Function Remove(ByVal vValue As Object) As Boolean
    On Error GoTo ErrorHandler

    Dim iIndex As Short
    Dim iTmpIndex As Short
    If mcolInvoices.Count > 0 Then
      ' The cursor moves off the current item first, so it does not stay on an invoice that is
      ' about to be destroyed. At the end of the list it becomes Nothing.
      Current = Next_
      If VarType(vValue) = vbInteger Then
        iIndex = Item(CType(vValue, Short)).Index
        mcolInvoices.Item(CType(vValue, Short)).Destroy()
        mcolInvoices.Remove(CType(vValue, Short))
      ElseIf VarType(vValue) = vbString Then
        iIndex = Item(CType(vValue, String)).Index
        mcolInvoices.Item(CType(vValue, String)).Destroy()
        mcolInvoices.Remove(CType(vValue, String))
      End If

      ' The invoices after the removed one are renumbered so that Index matches position again.
      ' For example, removing Index 1 from four invoices gives the last two Index values 1 and 2.
      If iIndex >= 0 Then
        For iTmpIndex = iIndex To Count2 - 1
          Item(iTmpIndex).Index = iTmpIndex
        Next iTmpIndex
      End If
    End If

    Remove = True
CleanUp:
    Exit Function
ErrorHandler:
    If gcMisc.SilentMode Then
      Err.Raise(30003, TypeName(Me) & ".Remove", Err.Description)
    Else
      gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
    End If
    gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Remove"
    Remove = False
    GoTo CleanUp
  End Function

End Class
