' Holds the ordered list of charge line items for one encounter or invoice. Load, Promote, Demote
' and Remove work to keep each charge's 1-based Index, its list position and the stored seq_nbr
' column in step. Load fills the list from the charges table once per Clear and builds one
' MITAREXCharge per result row. Add, Remove, Promote and Demote change the list in memory, and
' UpdateChargeSequence then writes the new order back in a single batch. A cursor in mobjCurrent
' is shared by Current, First, Last, Next_, Previous and Remove, so calling one of them can change
' what the others return.
Option Strict Off

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc

Partial Public Class MITAREXCharges
	Implements System.Collections.IEnumerable
	
	'local variable(s) to hold property value(s)
	
	Private mbLoaded As Boolean
	''' <summary>
	''' Set True by Destroy and back to False by Clear, which runs Destroy first and then builds a
	''' new list.
	''' </summary>
	Private mbDestroy As Boolean
	
       ''' <summary>
       ''' Key that FindItemByKey compares against. Item assigns it just before each List.Find or
       ''' FindIndex call, because a predicate passed with AddressOf receives only the charge and
       ''' has no other way to get the key.
       ''' </summary>
       Private msFindByKey As String
       ''' <summary>
       ''' Navigation cursor. Nothing means no charge has been picked yet, and the Current getter
       ''' then reports the first charge without storing it. Load points the cursor at the first
       ''' row, and Last, Next_, Previous and Remove move it.
       ''' </summary>
       Private mobjCurrent As MITAREXCharge
       ''' <summary>
       ''' Charges in display order. After renumbering, the charge at 0-based position p has Index p
       ''' + 1. The list is created by InstantiateObjects through Clear, which New calls, so members
       ''' that read Count directly expect it to exist.
       ''' </summary>
       Private mcolCharges As List(Of MITAREXCharge)
	''' <summary>
	''' Owning object, held as Object and used late-bound under Option Strict Off. The code branches
	''' on whether it is a MITAREXEncounter or a MITAREXInvoice, and reads members such as
	''' PracticeID, Payers and Diagnoses from it.
	''' </summary>
	Private mobjParent As Object
       ''' <summary>
       ''' Receives the FT1| segments that ParseMessages splits out, in the order they appear.
       ''' </summary>
       Private mcolMessages As Collection
	
       ''' <summary>
       ''' List size as a Short, or 0 when the list is Nothing. Count2 returns the same number as an
       ''' Integer and is the value that navigation, Add and reordering compare against.
       ''' </summary>
       Public ReadOnly Property Count() As Short
           Get
               If mcolCharges Is Nothing Then
                   Count = 0
               Else
                   Count = mcolCharges.Count
               End If
           End Get
       End Property
	
	Public ReadOnly Property Count2() As Integer
		Get
			If mcolCharges Is Nothing Then
				Count2 = 0
			Else
				Count2 = mcolCharges.Count
			End If
		End Get
	End Property
	
       ''' <summary>
       ''' Reads the cursor. When the cursor is unset and the list has charges, the getter falls
       ''' back to First but leaves mobjCurrent as Nothing, so the fallback is worked out again on
       ''' every read. The setter accepts any charge, including one that is not in this list, and
       ''' assigning Nothing clears the cursor.
       ''' </summary>
       Public Property Current() As MITAREXCharge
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
           Set(ByVal Value As MITAREXCharge)
               mobjCurrent = Value
           End Set
       End Property

       ''' <summary>
       ''' Counts the charges that appear as separate lines. A charge counts when its LinkID is
       ''' empty or equals its own Id, so a companion linked to another charge is left out. Example:
       ''' A with no link, B linked to B and C linked to B give 2. The total is held in a Short.
       ''' </summary>
       Public ReadOnly Property DisplayCount() As Short
           Get
               Dim lTotal As Short
               Dim cCharge As MITAREXCharge
               If mcolCharges IsNot Nothing Then
                   For Each cCharge In mcolCharges
                       If Len(cCharge.LinkID) = 0 Then
                           lTotal = lTotal + 1
                       Else
                           If cCharge.Id = cCharge.LinkID Then
                               lTotal = lTotal + 1
                           End If
                       End If
                   Next cCharge
                   cCharge = Nothing
               End If
               DisplayCount = lTotal
               cCharge = Nothing
           End Get
       End Property

       ''' <summary>
       ''' Counts the charges whose ParentTaxLinkID is empty, meaning charges not tied to another
       ''' charge through that link. With A and B unlinked and C linked to A, the result is 2.
       ''' </summary>
       Public ReadOnly Property ParentChargeCount() As Short
           Get
               Dim lTotal As Short
               Dim cCharge As MITAREXCharge

               If mcolCharges IsNot Nothing Then

                   For Each cCharge In mcolCharges

                       If Len(cCharge.ParentTaxLinkID) = 0 Then
                           lTotal = lTotal + 1
                       End If

                   Next cCharge
                   cCharge = Nothing
               End If
               ParentChargeCount = lTotal
               cCharge = Nothing
           End Get
       End Property
	
       ''' <summary>
       ''' Returns the charge at position 0 without moving the cursor. Returns Nothing when the list
       ''' is missing or empty.
       ''' </summary>
       Public ReadOnly Property First() As MITAREXCharge
           Get
               If mcolCharges Is Nothing Then
                   First = Nothing
               Else
                   If Count2 > 0 Then
                       First = mcolCharges.Item(0)
                   Else
                       First = Nothing
                   End If
               End If
           End Get
       End Property
	
       ''' <summary>
       ''' Moves the cursor to the final charge and returns it. When the cursor already holds that
       ''' charge, the getter returns Nothing and leaves the cursor alone, so a second call in a row
       ''' yields Nothing until the cursor moves elsewhere.
       ''' </summary>
       Public ReadOnly Property Last() As MITAREXCharge
           Get
               If mcolCharges Is Nothing Then
                   Last = Nothing
               Else
                   If Count2 > 0 Then
                       If (Not mobjCurrent Is mcolCharges.Item(Count2 - 1)) Then
                           Last = mcolCharges.Item(Count2 - 1)
                           mobjCurrent = mcolCharges.Item(Count2 - 1)
                       Else
                           Last = Nothing
                       End If
                   Else
                       Last = Nothing
                   End If
               End If
           End Get
       End Property
	
	''' <summary>
	''' Largest number of charges Add accepts: 1000 when the parent is an invoice, and 9999 for any
	''' other parent or when there is none. Add checks Count2 against this value before it creates a
	''' charge.
	''' </summary>
	Public ReadOnly Property Maximum() As Short
           Get
               Maximum = 9999
               If Parent IsNot Nothing Then
                   If TypeOf Parent Is MITAREXInvoice Then
                       Maximum = 1000
                   End If
               End If
           End Get
       End Property
	
       ''' <summary>
       ''' Looks up a charge by key. A Short or Integer key is a 0-based list position, so position
       ''' 0 holds the charge with Index 1. Any other key is converted to a string and matched
       ''' against the charge Id. An empty list, a position out of range or a failed conversion
       ''' yields Nothing through the error label. An unmatched Id yields Nothing from List.Find.
       ''' </summary>
       Public Default Property Item(ByVal vKey As Object) As MITAREXCharge
           Get
               On Error GoTo ItemError
               If Me.mcolCharges.Count > 0 Then
                   If VarType(vKey) = VariantType.Short Then
                       Item = Me.mcolCharges.Item(CShort(vKey))
                   ElseIf VarType(vKey) = VariantType.Integer Then
                       Item = Me.mcolCharges.Item(CInt(vKey))
                   Else
                       msFindByKey = vKey
                       Item = Me.mcolCharges.Find(AddressOf FindItemByKey)
                   End If
               Else
                   Item = Nothing
               End If

               Exit Property
ItemError:
               Item = Nothing
           End Get
           Set(ByVal Value As MITAREXCharge)
               ' Replaces the charge at a position, or the charge whose Id matches, using the same
               ' key rules as the getter. Any error is swallowed and leaves the list unchanged,
               ' including an Id with no match, where FindIndex gives -1.
               On Error GoTo ItemSetError
               If VarType(vKey) = VariantType.Short Then
                   Me.mcolCharges.Item(CShort(vKey)) = Value
               ElseIf VarType(vKey) = VariantType.Integer Then
                   Me.mcolCharges.Item(CInt(vKey)) = Value
               Else
                   msFindByKey = vKey
                   Me.mcolCharges.Item(Me.mcolCharges.FindIndex(AddressOf FindItemByKey)) = Value
               End If

               Exit Property
ItemSetError:
               Exit Property
           End Set
       End Property
	
       ''' <summary>
       ''' Predicate for List.Find and List.FindIndex. It compares the charge Id with msFindByKey
       ''' using plain string equality.
       ''' </summary>
       Private Function FindItemByKey(ByVal oCharge As MITAREXCharge) As Boolean
           If oCharge.Id = msFindByKey Then
               FindItemByKey = True
           Else
               FindItemByKey = False
           End If
	End Function
	
	''' <summary>
	''' Hands out the list's own enumerator, so For Each over this object walks the charges in
	''' position order. Adding or removing a charge while such a loop runs makes the enumerator
	''' throw.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
           GetEnumerator = CType(mcolCharges.GetEnumerator, System.Collections.IEnumerator)
	End Function
	
       ''' <summary>
       ''' Advances the cursor one position. Because Index is 1-based,
       ''' mcolCharges.Item(Current.Index) is the charge just after the current one: with A, B, C
       ''' and the cursor on B (Index 2), it returns C from position 2. When the current charge is
       ''' last (Index = Count2), the cursor is cleared and Nothing is returned. An unset cursor
       ''' reads as First through Current, so the first call returns the second charge.
       ''' </summary>
       Public ReadOnly Property Next_() As MITAREXCharge
           Get
               If mcolCharges Is Nothing Then
                   Next_ = Nothing
               Else
                   If Count2 > 0 Then
                       If Not Current Is Nothing Then
                           If Current.Index < Count2 Then
                               Next_ = mcolCharges.Item(Current.Index)
                               Current = mcolCharges.Item(Current.Index)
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
       ''' <summary>
       ''' Set by Load from its source object, and by Add from objSource when no parent exists yet.
       ''' No type check is made here.
       ''' </summary>
       Public Property Parent() As Object
           Get
               Parent = mobjParent
           End Get
           Set(ByVal Value As Object)
               mobjParent = Value
           End Set
       End Property
	
       ''' <summary>
       ''' Steps the cursor back one position. Index - 2 turns the current 1-based Index into the
       ''' 0-based position before it: with the cursor on C (Index 3), it returns B from position 1.
       ''' On the first charge, that same charge is returned and the cursor stays where it is. An
       ''' unset cursor reads as First, so it also returns the first charge.
       ''' </summary>
       Public ReadOnly Property Previous() As MITAREXCharge
           Get
               If mcolCharges Is Nothing Then
                   Previous = Nothing
               Else
                   If Count2 > 0 Then
                       If Not Current Is Nothing Then
                           If Current Is First Then
                               Previous = Current
                           Else
                               If Current.Index > 1 Then
                                   Previous = mcolCharges.Item(Current.Index - 2)
                                   Current = mcolCharges.Item(Current.Index - 2)
                               Else
                                   Previous = Nothing
                               End If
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

       ''' <summary>
       ''' Starts with an empty list, so members that read mcolCharges.Count directly can run before
       ''' Load.
       ''' </summary>
       Public Sub New()
           Clear()
       End Sub

       ''' <summary>
       ''' Copies each listed property from objSource onto objDestination, including Id, Index and
       ''' Parent. The destination therefore takes over the source's identity and position as well
       ''' as its values. Diagnoses are not shared: each one is added again to the destination's own
       ''' Diagnoses by ICD9 code. Properties not named here, such as Quadrant, Tooth and Surface,
       ''' keep the destination's values. That is why Promote and Demote save and restore those
       ''' three. SaveOriginalChargeFieldValues then records the copied values as the destination's
       ''' original field values.
       ''' </summary>
       Public Sub Copy(ByVal objSource As MITAREXCharge, ByVal objDestination As MITAREXCharge)
           Dim objDiagnosis As MITAREXDiagnosis
           Dim objNewDiagnosis As MITAREXDiagnosis
           With objDestination
               .Parent = objSource.Parent
               .Id = objSource.Id
               .AllowOverride = objSource.AllowOverride
               .AlternateCPT4 = objSource.AlternateCPT4
               .Amount = objSource.Amount
               .AmountDestination = objSource.AmountDestination
               .BeginServiceDate = objSource.BeginServiceDate
               .ClosingDate = objSource.ClosingDate
               .COB1Amount = objSource.COB1Amount
               .COB2Amount = objSource.COB2Amount
               .COB3Amount = objSource.COB3Amount
               .CPT4 = objSource.CPT4
               .CPT4Description = objSource.CPT4Description
               .CPT4Modifier1 = objSource.CPT4Modifier1
               .CPT4Modifier2 = objSource.CPT4Modifier2
               .CPT4Modifier3 = objSource.CPT4Modifier3
               .CPT4Modifier4 = objSource.CPT4Modifier4
               .Creator = objSource.Creator
               .CreateDate = objSource.CreateDate
               .Description1 = objSource.Description1
               .Description2 = objSource.Description2

               ' Each source diagnosis becomes a new entry in the destination's list. Only ICD9
               ' and Description are carried over; other diagnosis properties keep whatever Add
               ' gives them.
               For Each objDiagnosis In objSource.Diagnoses
                   objNewDiagnosis = .Diagnoses.Add(objDiagnosis.ICD9, False)
                   With objNewDiagnosis
                       .ICD9 = objDiagnosis.ICD9
                       .Description = objDiagnosis.Description
                   End With
               Next objDiagnosis
               objDiagnosis = Nothing

               .EndServiceDate = objSource.EndServiceDate
               .Id = objSource.Id
               .Index = objSource.Index
               .LinkID = objSource.LinkID
               .LocationID = objSource.LocationID
               .LocationName = objSource.LocationName
               .MidLevelID = objSource.MidLevelID
               .MidLevelName = objSource.MidLevelName
               .ReferringID = objSource.ReferringID
               .ReferringName = objSource.ReferringName
               .ModDate = objSource.ModDate
               .Signature = objSource.Signature
               .Narrative = objSource.Narrative
               .NewCharge = objSource.NewCharge
               .Note = objSource.Note
               .PatientAmount = objSource.PatientAmount
               .PatientBalIncDate = objSource.PatientBalIncDate
               .PendingTransactions = objSource.PendingTransactions
               .PlaceOfService = objSource.PlaceOfService
               .PlaceOfServiceCode = objSource.PlaceOfServiceCode
               .PracticeID = objSource.PracticeID
               .EnterpriseID = objSource.EnterpriseID
               .PriceOverride = objSource.PriceOverride
               .PrimaryPayer = objSource.PrimaryPayer
               .ProcClaimCOB1 = objSource.ProcClaimCOB1
               .ProcClaimCOB2 = objSource.ProcClaimCOB2
               .ProcClaimCOB3 = objSource.ProcClaimCOB3
               .Quantity = objSource.Quantity
               .RenderingID = objSource.RenderingID
               .RenderingName = objSource.RenderingName
               .RevenueCode = objSource.RevenueCode
               .RevenueCodeDescription = objSource.RevenueCodeDescription
               .OccurrenceCode = objSource.OccurrenceCode
               .ValueCode = objSource.ValueCode
               .ServiceType = objSource.ServiceType
               .SIM = objSource.SIM
               .SIMDescription = objSource.SIMDescription
               .SIMLibraryID = objSource.SIMLibraryID
               .Status = objSource.Status
               .TimeStamp = objSource.TimeStamp
               .UnitPrice = objSource.UnitPrice
               .ZeroBalanceDate = objSource.ZeroBalanceDate
               .CreditDate = objSource.CreditDate
               .UnitPrice = objSource.UnitPrice
               .PriceOverride = objSource.PriceOverride
               .Amount = objSource.Amount
               .Quantity = objSource.Quantity
               .OverrideClosingDate = objSource.OverrideClosingDate
               .EMRChargeConflict = objSource.EMRChargeConflict
               .ExtChargeConflict = objSource.ExtChargeConflict
               .EMRRecordID = objSource.EMRRecordID
               .EMRStatus = objSource.EMRStatus
               .EMRUniqID = objSource.EMRUniqID
               .LineItemCtl = objSource.LineItemCtl
               .DefaultedCharge = objSource.DefaultedCharge
               .AnesthesiaBillingInd = objSource.AnesthesiaBillingInd
               .BHBillingInd = objSource.BHBillingInd
               .BHBaseMinutes = objSource.BHBaseMinutes
               .StmtAgingDate = objSource.StmtAgingDate
               .CustomDunningMsg = objSource.CustomDunningMsg
               .BatchPostDunningMsgID = objSource.BatchPostDunningMsgID
               .OptikOrderId = objSource.OptikOrderId
               .UserDefined1Amt = objSource.UserDefined1Amt
               .UserDefined2Amt = objSource.UserDefined2Amt
               .RxOnFileInd = objSource.RxOnFileInd
               .ParentTaxLinkID = objSource.ParentTaxLinkID
               .NationalDrugCode = objSource.NationalDrugCode
               .Tax = objSource.Tax
               .TaxchgCount = objSource.TaxchgCount
               .SurgicalCPT4Cd = objSource.SurgicalCPT4Cd
               .SurgicalCPT4Desc = objSource.SurgicalCPT4Desc
               .ASACrosswalkLibId = objSource.ASACrosswalkLibId
               .MDAProviderID = objSource.MDAProviderID
               .AnesthesiaUnit = objSource.AnesthesiaUnit
               .AnesthesiaModifierUnit = objSource.AnesthesiaModifierUnit
               .AnesthesiaTimeBasedUnit = objSource.AnesthesiaTimeBasedUnit
               .BatchInfo = objSource.BatchInfo
               .SaveOriginalChargeFieldValues()
           End With
           objDiagnosis = Nothing
           objNewDiagnosis = Nothing
       End Sub

       ''' <summary>
       ''' Creates the empty list. Clear calls this after Destroy, so a cleared collection ends up
       ''' with a new list object rather than the old one.
       ''' </summary>
       Private Sub InstantiateObjects()
           mcolCharges = New List(Of MITAREXCharge)
       End Sub
       ''' <summary>
       ''' Writes each charge's in-memory Index into its row's seq_nbr, so the stored order matches
       ''' the list after Load renumbers rows or Promote and Demote move one. All statements run
       ''' through one DBExecManyTS call, and single quotes in the Id are doubled before it goes
       ''' into the SQL text. Callers must renumber Index first, because the value sent is whatever
       ''' Index holds at that moment.
       ''' </summary>
       Private Sub UpdateChargeSequence()
           On Error GoTo ErrorHandler

           Dim objChargeArray() As MITAREXTransTSType
           Dim intIndex As Short
           Dim objCharge As MITAREXCharge

           'Added code to check for existing of collection
           If mcolCharges.Count > 0 Then
               ' ReDim gives indexes 0 to Count, and the statements go into 1 to Count, leaving
               ' slot 0 unused. With three charges the array has four slots, and slots 1, 2 and 3
               ' hold the updates. Process fills its array the same way.
               ReDim objChargeArray(mcolCharges.Count)
               intIndex = 1

               For Each objCharge In mcolCharges
                   objChargeArray(intIndex) = New MITAREXTransTSType
                   With objChargeArray(intIndex)
                       .Sql = "UPDATE charges SET seq_nbr = " & objCharge.Index & " WHERE charge_id = '" & Replace(objCharge.Id, "'", "''") & "'"
                   End With

                   ' The checkpoint is taken on each charge as its statement is queued, before the
                   ' batch is executed.
                   Call objCharge.SetCheckPoint()
                   intIndex = intIndex + 1
               Next objCharge

               objCharge = Nothing

               Call gcMisc.Process(gcODBC.DBExecManyTS(objChargeArray))
           End If

' Both paths end here. The error handler first logs through gcMisc.MMErrorMsg and appends to
' gsErrorMessage, then jumps here. gcMisc.ReRaiseError runs on both paths before the exit. The
' other methods with an ExitHandler label follow the same pattern.
ExitHandler:
           objCharge = Nothing
           Erase objChargeArray
           Call gcMisc.ReRaiseError()
           Exit Sub

ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateChargeSequence")
           gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".UpdateChargeSequence"
           GoTo ExitHandler

       End Sub
	
       ''' <summary>
       ''' Creates a new charge, places it in the list and fills in defaults from the parent. The
       ''' key is sKey, else the Id of objCharge when one is passed, else a new GUID. An iAt from 0
       ''' to Count inserts at that position with Index iAt + 1; any other value appends with Index
       ''' equal to the new count. The charge returned is a fresh instance that objCharge was copied
       ''' into. Only the new charge's Index is set here, so the charges after an insert point keep
       ''' their old Index until the caller renumbers them.
       ''' </summary>
       Public Function Add(Optional ByVal sKey As String = "", Optional ByVal objCharge As MITAREXCharge = Nothing, Optional ByVal vBefore As Object = Nothing, Optional ByVal vAfter As Object = Nothing, Optional ByVal objSource As Object = Nothing, Optional ByVal objPrevChg As MITAREXCharge = Nothing, Optional ByVal bSkipDiag As Boolean = False, Optional ByVal bPromoteDemote As Boolean = False, Optional ByVal iAt As Integer = -1) As MITAREXCharge
           On Error GoTo ErrorHandler
           Dim sMsg, sTempID As String
           Dim objChargeNew As MITAREXCharge
           Dim objDiagnosis As MITAREXDiagnosis
           Dim objPrevDiagnosis As MITAREXDiagnosis

           Dim objNewDiagnosis As MITAREXDiagnosis
           Dim lDiags(,) As String
           Dim sMsg2 As String = String.Empty

           objChargeNew = New MITAREXCharge
           sTempID = String.Empty
           sMsg = String.Empty
           ' At the limit, the message goes into gsErrorMessage. It is then raised as error 30040
           ' in silent mode or shown in a message box otherwise, and Nothing is returned without
           ' touching the list.
           If Me.Count2 = Maximum Then
               sMsg2 = "The maximum charge limit of " & Me.Maximum & " has been reached."
               If Parent IsNot Nothing Then
                   If TypeOf Parent Is MITAREXInvoice Then
                       sMsg2 = sMsg2 & vbNewLine & "No additional charges may be entered for this invoice."
                   ElseIf TypeOf Parent Is MITAREXEncounter Then
                       sMsg2 = sMsg2 & vbNewLine & "No additional charges may be entered for this encounter."
                   End If
               End If
               gsErrorMessage = gsErrorMessage & vbNewLine & sMsg2
               If gcMisc.SilentMode Then
                   Err.Raise(30040, TypeName(Me), ".Add")
               Else
                   gcMisc.ShowMessageBox(sMsg2, MsgBoxStyle.Exclamation)
               End If
               Add = Nothing

           Else
               sTempID = sKey
               If Not objCharge Is Nothing Then
                   ' Copy also brings over the source's Id and Index. Both are overwritten just
                   ' below, by the chosen key and by the insert position.
                   Call Copy(objCharge, objChargeNew)
                   If Len(sKey) = 0 Then
                       sKey = objCharge.Id
                   End If
               End If

               ' Key fallback order: an explicit sKey, then the copied charge's Id, then a new
               ' GUID from gcODBC. After this line a key is present.
               If Len(sKey) = 0 Then sKey = gcODBC.CreateGUID()
               If Len(sKey) > 0 Then
                   objChargeNew.Id = sKey
               End If

               'Insert it at the specified location
               If iAt >= 0 AndAlso iAt <= mcolCharges.Count Then
                   ' Example: with three charges, iAt 1 puts the new charge at position 1 with
                   ' Index 2. The charges now at positions 2 and 3 still hold Index 2 and 3. An
                   ' iAt of 5, or the default -1, appends instead and gives Index 4.
                   mcolCharges.Insert(iAt, objChargeNew)
                   objChargeNew.Index = iAt + 1
               Else
                   mcolCharges.Add(objChargeNew)
                   objChargeNew.Index = Me.Count2
               End If

               ' sTempID keeps the sKey the caller passed. Comparing a String with Nothing
               ' compares it against the empty string, so this branch runs only when a key was
               ' passed and no parent is set yet. It then adopts objSource as the parent. Without
               ' objSource, it takes the just-added charge out again and reports error 30038,
               ' whose message text names Load.
               If Parent Is Nothing And sTempID <> Nothing Then
                   If objSource IsNot Nothing Then
                       Parent = objSource
                   Else
                       mcolCharges.Remove(objChargeNew)
                       sMsg = "Internal error: A valid Parent object is required by this procedure (" & TypeName(Me) & ".Load)." & vbNewLine & gcMisc.ErrorContactMsg
                       gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
                       If gcMisc.SilentMode Then
                           Err.Raise(30038, TypeName(Me), ".Load")
                       Else
                           gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
                       End If
                       Add = Nothing
                       GoTo ExitHandler
                   End If
               End If

               ' The parent's defaults overwrite values that Copy placed on the new charge:
               ' location, rendering, referring and MD/A provider, primary payer, and service
               ' dates. Diagnoses may also be added beside the copied ones. Promote and Demote
               ' restore several of these fields afterwards for that reason.
               If Parent IsNot Nothing Then
                   'Get charge defaults from the parent encounter
                   If TypeOf Parent Is MITAREXEncounter Then
                       objChargeNew.Parent = Parent
                       objChargeNew.LocationID = Parent.LocationID
                       objChargeNew.LocationName = Parent.LocationName

                       ' The charge's Diagnoses collection is pointed back at the charge before
                       ' any diagnosis is added below.
                       objChargeNew.Diagnoses.Parent = objChargeNew

                       If Len(Parent.RenderingID) > 0 Then
                           objChargeNew.RenderingID = Parent.RenderingID
                           objChargeNew.RenderingName = Parent.RenderingName
                       End If

                       'Added to default Referring ID at the service level.
                       If gcODBC.GetPracticePref(App.PreferenceKeyID.ReferringProvider) Then

                           ' The referring provider is inherited only when the practice preference
                           ' is on and the encounter has one. Otherwise the charge keeps any
                           ' referring values Copy gave it.
                           If Len(Parent.ReferringID) > 0 Then
                               objChargeNew.ReferringID = Parent.ReferringID
                               objChargeNew.ReferringName = Parent.ReferringName
                           End If

                       End If

                       'Added to default MD/A Provider ID at the service level.
                       If Len(Parent.MDAProviderId) > 0 Then
                           objChargeNew.MDAProviderID = Parent.MDAProviderId
                       End If

                       'bSkipDiag is called from IEncounter_Add
                       'after the User has chosen a billing person
                       If (Parent.Diagnoses IsNot Nothing) And Not (bSkipDiag) Then
                           'Copy the active diagnoses from the encounter to the charge


                           If gcODBC.GetPracticePref(App.PreferenceKeyID.ClosestDiagnosis) Then
                               ' With the ClosestDiagnosis preference on, only the encounter's
                               ' first diagnosis is added, and the move and previous-charge
                               ' branches below are not used.
                               If Me.Parent.Diagnoses.Count > 0 Then
                                   objNewDiagnosis = objChargeNew.Diagnoses.Add(, , , Me.Parent.Diagnoses.First)
                               End If
                           Else
                               If bPromoteDemote Then 'This was added to copy from charge level
                                   ' While a charge is being moved, its diagnoses are read back
                                   ' from its stored row by charge Id. lDiags is laid out as
                                   ' (column, row): columns 1 to 4 hold codes and columns 5 to 8
                                   ' hold their descriptions. The bound check requires exactly one
                                   ' row.
                                   lDiags = GetChargeDiags(sKey)
                                   If UBound(lDiags, 2) = 1 Then
                                       ' Takes codes in order until the first empty one, and at
                                       ' most four. Example: j = 2 reads the code from column 2
                                       ' and its description from column 6, and the diagnosis gets
                                       ' Index 1.
                                       For j As Short = 1 To UBound(lDiags)
                                           If lDiags(j, 1) = Nothing Or j > 4 Then Exit For

                                           objDiagnosis = New MITAREXDiagnosis
                                           With objDiagnosis
                                               .ICD9 = lDiags(j, 1)
                                               .DiagnosisType = MITAREXBusinessEnums.DiagnosisTypeConstants.mmDiagTypeDiagnostic
                                               .Description = lDiags(j + 4, 1)
                                               .Index = j - 1
                                           End With
                                           objNewDiagnosis = objChargeNew.Diagnoses.Add(, True, True, objDiagnosis)
                                           objDiagnosis = Nothing
                                       Next j
                                   End If

                               Else
                                   ' Without a previous charge, the first four encounter diagnoses
                                   ' are copied. With a previous charge, all of that charge's
                                   ' diagnoses are copied, with no limit.
                                   If objPrevChg Is Nothing Then
                                       Dim lCounter As Short = 0
                                       For Each objPrevDiagnosis In Parent.Diagnoses
                                           lCounter = lCounter + 1
                                           If lCounter > 4 Then Exit For
                                           objNewDiagnosis = objChargeNew.Diagnoses.Add(, , , objPrevDiagnosis)
                                       Next objPrevDiagnosis
                                       objPrevDiagnosis = Nothing
                                   Else
                                       For Each objPrevDiagnosis In objPrevChg.Diagnoses
                                           objNewDiagnosis = objChargeNew.Diagnoses.Add(, , , objPrevDiagnosis)
                                       Next objPrevDiagnosis
                                       objPrevDiagnosis = Nothing
                                   End If
                               End If

                           End If

                       End If

                       ' The encounter's first payer becomes the primary payer. With no payers,
                       ' the literal text "Patient" is stored instead.
                       If Parent.Payers.Count > 0 Then
                           objChargeNew.PrimaryPayer = Parent.Payers.First.Id
                       Else
                           objChargeNew.PrimaryPayer = "Patient"
                       End If


                       ' During a move the copied service dates are kept. Otherwise the begin date
                       ' becomes the encounter's DateTime, formatted through VB6.Format.
                       If Not bPromoteDemote Then objChargeNew.BeginServiceDate = VB6.Format(Parent.DateTime, "MM/DD/YYYY")

                   End If

                   'Get charge defaults from the parent invoice
                   If TypeOf Parent Is MITAREXInvoice Then
                       objChargeNew.Parent = Parent
                       If Not bPromoteDemote Then objChargeNew.BeginServiceDate = VB6.Format(Parent.CreateDate, "MM/DD/YYYY")
                   End If

                   ' The end date follows the begin date chosen above, so a new charge spans a
                   ' single date unless the service-date override below changes both.
                   If Not bPromoteDemote Then objChargeNew.EndServiceDate = objChargeNew.BeginServiceDate


                   ' When gcAppHelper reports a single location that differs from the charge's,
                   ' that location is forced and the name is cleared instead of being looked up.
                   If (gcAppHelper.SingleLocationID <> Nothing) And (gcAppHelper.SingleLocationID <> objChargeNew.LocationID) Then
                       objChargeNew.LocationID = gcAppHelper.SingleLocationID
                       objChargeNew.LocationName = Nothing
                   End If

                   'Check if there is a profession level service date.
                   If (gcMisc.ServiceDate <> Nothing) And Not bPromoteDemote Then
                       ' A service date set on gcMisc overrides the encounter and invoice dates
                       ' for new charges, but not during a move.
                       objChargeNew.BeginServiceDate = VB6.Format(gcMisc.ServiceDate, "mm/dd/yyyy")
                       objChargeNew.EndServiceDate = VB6.Format(gcMisc.ServiceDate, "mm/dd/yyyy")
                   End If
               End If
               Add = objChargeNew

           End If
ExitHandler:
           objChargeNew = Nothing
           objNewDiagnosis = Nothing
           objPrevDiagnosis = Nothing
           Call gcMisc.ReRaiseError()
           Exit Function

ErrorHandler:

           'Duplicates return err 457
           If Err.Number = 457 Then
               objChargeNew = mcolCharges.Item(CInt(sKey))
               Resume Next
           End If

           ' Any other error is logged, Add returns Nothing, and ExitHandler then calls
           ' gcMisc.ReRaiseError, as on the success path.
           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
           Add = Nothing
           gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Add"
           GoTo ExitHandler

       End Function

       ''' <summary>
       ''' Reads the four diagnosis codes and four descriptions stored on one charges row for the
       ''' current practice, with single quotes in the charge Id doubled. DBLoadArray returns the
       ''' result as a (column, row) array, and Add checks that it has exactly one row before
       ''' reading it.
       ''' </summary>
       Private Function GetChargeDiags(ByVal sChargeID As String) As String(,)
           Dim sSQLData(0, 0) As String
           On Error GoTo ErrorHandler
           Dim iCount As Integer
           Dim lTotal As Long
           Dim objTransType As MITAREXTransType

           objTransType = New MITAREXTransType()

           With objTransType
               .Init()
               .Trans = "SELECT"
               .Columns = "icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4"
               .Table = "charges"
               .Where = "WHERE charge_id = '" & Replace(sChargeID, "'", "''") & "' and practice_id = '" & gcMisc.PracticeID & "'"
           End With

           gcMisc.Process(gcODBC.DBLoadArray(objTransType, sSQLData, iCount, lTotal))
           GetChargeDiags = sSQLData
ExitHandler:
           objTransType = Nothing
           Erase sSQLData
           Call gcMisc.ReRaiseError()
           Exit Function

ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "GetChargeDiags")
           gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".GetChargeDiags"
           GoTo ExitHandler

       End Function

       ''' <summary>
       ''' Resets the collection to a new empty list and clears the loaded flag, which is what
       ''' allows Load to query the database again. New runs this once.
       ''' </summary>
       Public Sub Clear()
           Call Destroy()
           InstantiateObjects()
           mbDestroy = False
           mbLoaded = False
       End Sub
       ''' <summary>
       ''' Moves one charge one position later and saves the new order. The charge is removed by
       ''' position, then Add copies it into a new instance inserted one slot further on, with
       ''' bPromoteDemote set. Every Index is then renumbered to position + 1 and written by
       ''' UpdateChargeSequence. Nothing happens when the list is empty or sID is not found.
       ''' </summary>
       Public Sub Demote(ByVal sID As String)
           On Error GoTo ErrorHandler
           Dim objCurr As MITAREXCharge
           Dim lOldIdx, lIdx As Short
           Dim sChgLocId As String
           Dim sChgLocName As String
           Dim sChgQuadrant As String
           Dim sChgRenderingID As String
           Dim sChgRenderingName As String
           Dim sChgReferringID As String
           Dim sChgReferringName As String
           Dim sChgTooth As String
           Dim sChgSurface As String

           If mcolCharges Is Nothing Then

           Else
               If Count2 < 1 Then GoTo ExitHandler

               objCurr = Item(sID)
               ' The values the move would lose are captured first. Copy does not carry Quadrant,
               ' Tooth or Surface to the new instance, and Add applies the parent's defaults again
               ' to the location, rendering and referring fields.
               If objCurr Is Nothing Then GoTo ExitHandler

               'Save poss. user prof. changed location
               sChgLocId = objCurr.LocationID
               sChgLocName = objCurr.LocationName

               'Save poss. user prof. changed rendering id
               sChgRenderingID = objCurr.RenderingID
               sChgRenderingName = objCurr.RenderingName

               'Save poss. user prof. changed Referring id
               sChgReferringID = objCurr.ReferringID
               sChgReferringName = objCurr.ReferringName

               'Save current diagnosis
               sChgQuadrant = objCurr.Quadrant
               sChgTooth = objCurr.Tooth
               sChgSurface = objCurr.Surface

               With objCurr
                   lOldIdx = .Index - 1

                   ' Example: with A, B, C, demoting A gives lOldIdx 0. Removing A leaves B, C,
                   ' and inserting at position 1 gives B, A, C. Demoting C gives lOldIdx 2. After
                   ' the removal only two charges remain, so iAt 3 is out of range, Add appends,
                   ' and the order stays A, B, C.
                   If lOldIdx >= 0 AndAlso lOldIdx <= Count2 Then
                       Call Remove(lOldIdx)
                       'Add after previous item
                       Call Add(objCurr.Id, objCurr, , lOldIdx, , , , True, lOldIdx + 1)
                       'Update Index's in the collection
                       For lIdx = 0 To Count2 - 1
                           ' Renumbers every charge to position + 1. Add set only the inserted
                           ' charge's Index, and Remove renumbered only from the removed slot
                           ' onward. Example: after removing A and inserting it at position 1, the
                           ' list is B(1), A(2), C(2), and this loop moves C to 3.
                           If Me.Item(lIdx).Index - 1 <> lIdx Then
                               Me.Item(lIdx).Index = (lIdx + 1)
                           End If
                       Next lIdx

                       Call UpdateChargeSequence()
                       ' The moved charge is a new object, so the cursor is pointed at it again by
                       ' Id, and the saved values are written onto it.
                       Current = Item(sID)  'Set the current again

                       'Reset the saved user prof. changed location
                       Current.LocationID = sChgLocId
                       Current.LocationName = sChgLocName

                       'Reset the saved user prof. changed rendering id
                       Current.RenderingID = sChgRenderingID
                       Current.RenderingName = sChgRenderingName

                       'Reset the saved diagnosis
                       Current.Quadrant = sChgQuadrant
                       Current.Tooth = sChgTooth
                       Current.Surface = sChgSurface

                       'Added to Reset the user profile changes to Referring ID at the service level.
                       If (gcODBC.GetPracticePref(App.PreferenceKeyID.ReferringProvider)) And (TypeOf Parent Is MITAREXEncounter) Then

                           ' Referring values are restored under the same preference,
                           ' encounter-parent and non-empty referring-provider conditions under
                           ' which Add would have replaced them.
                           If (Len(Parent.ReferringID) > 0) Then

                               Current.ReferringID = sChgReferringID
                               Current.ReferringName = sChgReferringName

                           End If

                       End If

                   End If

               End With
           End If
ExitHandler:
           objCurr = Nothing
           Call gcMisc.ReRaiseError()
           Exit Sub
ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Demote")
           gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Demote"
           GoTo ExitHandler
       End Sub
	
	''' <summary>
	''' Empties the list in place and clears the cursor. The list object itself remains; Clear then
	''' replaces it.
	''' </summary>
	Public Sub Destroy()
           mobjCurrent = Nothing
		
		If Not mcolCharges Is Nothing Then
			Call mcolCharges.Clear()
               mobjCurrent = Nothing
		End If
		
           Dim clsNothing As MITAREXCharge = Nothing

           mbDestroy = True
	End Sub
	
       ''' <summary>
       ''' Fills the collection from the charges table for an encounter (source_type V) or an
       ''' invoice (source_type I), and returns the value from gcMisc.Process for the query.
       ''' sChargeFilter limits the load to listed charge ids. objDetails supplies transaction
       ''' details to attach to matching charges. bSkipDiagnosis skips building diagnoses for
       ''' encounter charges. sOptikOrderID and LoadblankCloseDtcharges narrow only the encounter
       ''' query.
       ''' </summary>
       Public Function Load(ByVal objSource As Object, Optional ByVal objDetails As MITAREXTransDetails = Nothing, Optional ByVal sChargeFilter As String = "", Optional ByVal bSkipDiagnosis As Boolean = False, Optional ByVal sOptikOrderID As String = "", Optional ByVal LoadblankCloseDtcharges As Boolean = True) As Boolean
           On Error GoTo ErrorHandler
           Dim sSQLData(,) As String
           Dim iCount As Short
           Dim lTotal As Integer
           Dim lIndex As Integer
           Dim bRearrange As Boolean

           Dim objCharge As MITAREXCharge
           Dim objTransType As MITAREXTransType
           Dim objTransDetail As MITAREXTransDetail
           Dim objNewTransDetail As MITAREXTransDetail
           Dim objNewDiagnosis As MITAREXDiagnosis
           Dim objPayer As MITAREXPayer

           Dim sDiagnosis As String = String.Empty
           Dim sMsg As String
           Dim sTransSource As String
           Dim sTitle As String


           objCharge = Nothing
           objTransDetail = Nothing
           objNewTransDetail = Nothing
           objNewDiagnosis = Nothing
           objPayer = Nothing

           sMsg = String.Empty
           sTransSource = String.Empty
           sTitle = String.Empty
           sSQLData = Nothing

           ' Loading happens once until Clear resets the flag. A repeat call returns the default
           ' False without touching the list.
           If mbLoaded Then
               Exit Function
           End If

           ' Encounters are identified by EncounterID and any other source by Id. A missing value
           ' reports error 30002 and leaves the collection unloaded.
           If TypeOf objSource Is MITAREXEncounter Then
               If objSource.EncounterID = Nothing Then
                   sMsg = "Internal error: A valid Encounter ID is required by this procedure (" & TypeName(Me) & ".Load)." & vbNewLine & gcMisc.ErrorContactMsg
                   gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
                   If gcMisc.SilentMode Then
                       Err.Raise(30002, TypeName(Me), ".Load")
                   Else
                       gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
                   End If
                   GoTo ExitHandler
               End If
           Else
               If objSource.Id = Nothing Then
                   sMsg = "Internal error: A valid ID is required by this procedure (" & TypeName(Me) & ".Load)." & vbNewLine & gcMisc.ErrorContactMsg
                   gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
                   If gcMisc.SilentMode Then
                       Err.Raise(30002, TypeName(Me), ".Load")
                   Else
                       gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
                   End If
                   GoTo ExitHandler
               End If
           End If

           objTransType = New MITAREXTransType

           ' Parent is replaced by the source, so every charge built below, and later Add calls,
           ' inherit it.
           If objSource IsNot Nothing Then
               Parent = objSource
           Else
               sMsg = "Internal error: A valid Parent object is required by this procedure (" & TypeName(Me) & ".Load)." & vbNewLine & gcMisc.ErrorContactMsg
               gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
               If gcMisc.SilentMode Then
                   Err.Raise(30038, TypeName(Me), ".Load")
               Else
                   gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
               End If
               GoTo ExitHandler
           End If

           ' The parent's own parent must also exist. For an encounter, a patient parent needs a
           ' PersonID and an account parent needs an Id. Each failure has its own error number,
           ' from 30044 to 30046.
           If Parent.Parent Is Nothing Then
               sMsg = "Internal Error:  A valid Parent.Parent object is required by this procedure (" & TypeName(Me) & ".Load)." & vbNewLine & gcMisc.ErrorContactMsg
               gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
               If gcMisc.SilentMode Then
                   Err.Raise(30044, TypeName(Me), ".Load")
               Else
                   gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
               End If
               GoTo ExitHandler
           ElseIf TypeOf Parent Is MITAREXEncounter Then

               If TypeOf Parent.Parent Is MITAREXPatient Then
                   If Len(Parent.Parent.PersonID) = 0 Then
                       sMsg = "Internal Error:  A valid MITAREXPatient.person_id is required by this procedure (" & TypeName(Me) & ".Load)." & vbNewLine & gcMisc.ErrorContactMsg
                       gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
                       If gcMisc.SilentMode Then
                           Err.Raise(30045, TypeName(Me), ".Load")
                       Else
                           gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
                       End If
                       GoTo ExitHandler
                   End If
               ElseIf TypeOf Parent.Parent Is MITAREXAccount Then
                   If Len(Parent.Parent.Id) = 0 Then
                       sMsg = "Internal Error:  A valid MITAREXAccount.ID is required by this procedure (" & TypeName(Me) & ".Load)." & vbNewLine & gcMisc.ErrorContactMsg
                       gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
                       If gcMisc.SilentMode Then
                           Err.Raise(30046, TypeName(Me), ".Load")
                       Else
                           gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
                       End If
                       GoTo ExitHandler
                   End If

               End If

           End If


           With objTransType
               ' The read indexes below depend on the layout of the two select lists. The invoice
               ' list puts null, null where the encounter list has the place-of-service code and
               ' text, and it adds invoice_desc_1 and invoice_desc_2 before link_id. From link_id
               ' on, each invoice read is therefore two higher (LinkID at 52 versus 50). The
               ' encounter list adds outsource_agency_id and enc_rate_ind, which brings both
               ' layouts back in line at 83, statement_aging_date.
               If TypeOf objSource Is MITAREXEncounter Then
                   sTransSource = "V"
                   .Trans = "SELECT"
                   .Table = "charges c "
                   .Table = .Table & "LEFT JOIN code_tables ct ON (c.place_of_service = ct.code AND ct.code_type = 'place_serv') "
                   .Table = .Table & "LEFT JOIN provider_mstr pm ON c.rendering_id = pm.provider_id "
                   .Table = .Table & "LEFT JOIN provider_mstr pm2 ON c.midlevel_id = pm2.provider_id "
                   .Table = .Table & "LEFT JOIN user_mstr um ON c.created_by = um.user_id "
                   .Table = .Table & "LEFT JOIN user_mstr um2 ON c.modified_by = um2.user_id "
                   .Table = .Table & "LEFT JOIN location_mstr lm ON c.location_id = lm.location_id "
                   .Table = .Table & "INNER JOIN cpt4_code_mstr cp ON c.cpt4_code_id = cp.cpt4_code_id "
                   .Columns = "c.charge_id, c.seq_nbr, c.begin_date_of_service, c.end_date_of_service, c.service_item_lib_id, c.service_item_id, (select distinct isnull(sm.description,'') from service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id), c.quantity, c.unit_price, c.override_ind, c.amt, cob1_amt, cob2_amt, cob3_amt, pat_amt, proc_claim_cob1_ind, proc_claim_cob2_ind, proc_claim_cob3_ind, null, c.cpt4_code_id, null, "
                   .Columns = .Columns & "c.closing_date, c.zero_bal_date, cp.type_of_service, lm.location_id, lm.location_name, c.modifier_1, c.modifier_2, c.modifier_3, c.modifier_4, c.status, ct.code, ct.description, c.icd9cm_code_id, c.icd9cm_code_desc, c.icd9cm_code_id_2, c.icd9cm_code_desc_2, c.icd9cm_code_id_3, c.icd9cm_code_desc_3, c.icd9cm_code_id_4, c.icd9cm_code_desc_4, c.rendering_id, pm.description, c.midlevel_id, pm2.description, c.narrative, c.note, (select distinct isnull(sm.revenue_code,'') from service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id), c.row_timestamp, c.link_id, um.first_name, um.mi, um.last_name, c.create_timestamp, c.create_timestamp_tz, um2.first_name, um2.mi, um2.last_name, c.modify_timestamp, c.modify_timestamp_tz, c.practice_id, c.exception_origin, "
                   .Columns = .Columns & "c.external_id, c.override_closing_date, c.batch_info, (select distinct isnull(r.description,'') from revenue_code_mstr r, service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id and sm.revenue_code = r.revenue_code_id), c.occur_code, c.value_code, c.tooth, c.surface, c.surface_description, c.quadrant, c.form, c.start_time, c.stop_time, c.total_time, c.base_unit, c.alt_code, c.anesthesia_billing_ind, (select distinct isnull(sm.no_patient_procedure_ind,'') from service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id), c.enterprise_id, c.emr_uniq_id, c.referring_id, c.referring_name, (select distinct isnull(sm.enc_billing_exempt_ind,'') from service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id), (select distinct sm.exempt_pat_adj_tran_code_id from service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id), c.outsource_agency_id, c.enc_rate_ind, c.statement_aging_date, c.custom_dunning_msg, c.batch_post_dunning_msg_id, c.optik_order_id, c.user_defined1_amt, c.user_defined2_amt, c.Rx_on_file_ind, c.parent_tax_link_id, c.national_drug_code, c.behavioral_billing_ind, (select distinct isnull(ct_bh.description,'') from service_item_mstr sm LEFT JOIN code_tables ct_bh ON (sm.behavioral_base_min = ct_bh.code AND ct_bh.code_type = 'behavioral_base_min_sim') where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id),c.user_defined1_unit_price, c.user_defined2_unit_price, c.user_defined1_override_ind, c.user_defined2_override_ind, "
                   .Columns = .Columns & "surgical_proc_code_id, surgical_proc_desc, asa_crosswalk_lib_id, anesthesia_units, medical_director_id, c.modifier_units, c.time_based_units, c.basis_of_measure, c.national_drug_units "
                   ' FormatCol marks columns by number for DBLoadArray. The invoice numbers for
                   ' the name and timestamp columns are two higher than the encounter ones because
                   ' of the same layout shift, for example 53 versus 51.
                   .FormatCol(3) = ttfDate
                   .FormatCol(4) = ttfDate
                   .FormatCol(22) = ttfDate
                   .FormatCol(23) = ttfDate
                   .FormatCol(47) = ttfDecimal
                   .FormatCol(49) = ttfNumber
                   .FormatCol(51) = TransTypeFormat.mmFormatFullName
                   .FormatCol(52) = TransTypeFormat.mmFormatDateTimeDateTimeTZ
                   .FormatCol(53) = TransTypeFormat.mmFormatFullName
                   .FormatCol(54) = TransTypeFormat.mmFormatDateTimeDateTimeTZ
                   .FormatCol(58) = ttfDate
                   .Where = "WHERE c.practice_id = '" & objSource.PracticeID & "' "
                   .Where = .Where & "AND c.source_id = '" & objSource.EncounterID & "' "
                   .Where = .Where & "AND c.source_type = 'V' "
                   .Where = .Where & "AND c.person_id = '" & objSource.PersonID & "' "

                   If Not LoadblankCloseDtcharges Then
                       .Where = .Where & "AND (c.status = 'I' OR c.closing_date is not null) "
                   End If
                   ' sChargeFilter is pasted inside IN ( ), so it must already be a
                   ' comma-separated list of quoted charge ids. Both the encounter and invoice
                   ' queries use it this way.
                   If Len(sChargeFilter) > 0 Then
                       .Where = .Where & "AND c.charge_id IN (" & sChargeFilter & ") "
                   End If

                   'added to filter charges based on order
                   If Not String.IsNullOrEmpty(sOptikOrderID) Then
                       .Where = .Where & "AND c.optik_order_id = '" & Replace(sOptikOrderID, "'", "''") & "' "
                   End If
                   ' Rows come back ordered by seq_nbr and then creation time. The list is built
                   ' in this order, and the Index check below relies on it.
                   .OrderBy = "ORDER BY c.seq_nbr, c.create_timestamp ASC"
               ElseIf TypeOf objSource Is MITAREXInvoice Then
                   sTransSource = "I"
                   .Trans = "SELECT"
                   .Table = "charges c "
                   .Table = .Table & "LEFT JOIN code_tables ct ON (c.place_of_service = ct.code AND ct.code_type = 'place_serv') "
                   .Table = .Table & "LEFT JOIN provider_mstr pm ON c.rendering_id = pm.provider_id "
                   .Table = .Table & "LEFT JOIN provider_mstr pm2 ON c.midlevel_id = pm2.provider_id "
                   .Table = .Table & "LEFT JOIN user_mstr um ON c.created_by = um.user_id "
                   .Table = .Table & "LEFT JOIN user_mstr um2 ON c.modified_by = um2.user_id "
                   .Table = .Table & "LEFT JOIN location_mstr lm ON c.location_id = lm.location_id "
                   .Table = .Table & "INNER JOIN cpt4_code_mstr cp ON c.cpt4_code_id = cp.cpt4_code_id "
                   .Columns = "c.charge_id, c.seq_nbr, c.begin_date_of_service, c.end_date_of_service, c.service_item_lib_id, c.service_item_id, (select distinct isnull(sm.description,'') from service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id), c.quantity, c.unit_price, c.override_ind, c.amt, cob1_amt, cob2_amt, cob3_amt, pat_amt, proc_claim_cob1_ind, proc_claim_cob2_ind, proc_claim_cob3_ind, null, c.cpt4_code_id, null, "
                   .Columns = .Columns & "c.closing_date, c.zero_bal_date, cp.type_of_service, lm.location_id, lm.location_name, c.modifier_1, c.modifier_2, c.modifier_3, c.modifier_4, c.status, null, null, c.icd9cm_code_id, c.icd9cm_code_desc, c.icd9cm_code_id_2, c.icd9cm_code_desc_2, c.icd9cm_code_id_3, c.icd9cm_code_desc_3, c.icd9cm_code_id_4, c.icd9cm_code_desc_4, c.rendering_id, pm.description, c.midlevel_id, pm2.description, c.narrative, c.note, (select distinct isnull(sm.revenue_code,'') from service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id), c.row_timestamp, c.invoice_desc_1, c.invoice_desc_2, c.link_id, um.first_name, um.mi, um.last_name, c.create_timestamp, c.create_timestamp_tz, um2.first_name, um2.mi, um2.last_name, c.modify_timestamp, c.modify_timestamp_tz, c.practice_id, c.exception_origin, "
                   .Columns = .Columns & "c.external_id, override_closing_date, batch_info, (select distinct isnull(r.description,'') from service_item_mstr sm, revenue_code_mstr r where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id and sm.revenue_code = r.revenue_code_id), c.occur_code, c.value_code, c.tooth, c.surface, c.surface_description, c.quadrant, c.form, c.start_time, c.stop_time, c.total_time, c.base_unit, c.alt_code, c.anesthesia_billing_ind, (select distinct isnull(sm.no_patient_procedure_ind,'') from service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id), c.enterprise_id, c.emr_uniq_id, c.referring_id, c.referring_name, (select distinct isnull(sm.enc_billing_exempt_ind,'') from service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id), (select distinct sm.exempt_pat_adj_tran_code_id from service_item_mstr sm where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id), "
                   .Columns = .Columns & " c.statement_aging_date, c.custom_dunning_msg, c.batch_post_dunning_msg_id, c.optik_order_id, c.user_defined1_amt, c.user_defined2_amt, c.Rx_on_file_ind, c.parent_tax_link_id, c.national_drug_code, c.behavioral_billing_ind, (select distinct isnull(ct_bh.description,'') from service_item_mstr sm LEFT JOIN code_tables ct_bh ON (sm.behavioral_base_min = ct_bh.code AND ct_bh.code_type = 'behavioral_base_min_sim') where c.service_item_id = sm.service_item_id and c.service_item_lib_id = sm.service_item_lib_id),c.user_defined1_unit_price, c.user_defined2_unit_price, c.user_defined1_override_ind, c.user_defined2_override_ind, "
                   .Columns = .Columns & "c.surgical_proc_code_id, c.surgical_proc_desc, c.asa_crosswalk_lib_id, c.anesthesia_units, c.medical_director_id, c.modifier_units, c.time_based_units, c.basis_of_measure, c.national_drug_units "
                   .FormatCol(3) = ttfDate
                   .FormatCol(4) = ttfDate
                   .FormatCol(22) = ttfDate
                   .FormatCol(23) = ttfDate
                   .FormatCol(47) = ttfDecimal
                   .FormatCol(49) = ttfNumber
                   .FormatCol(53) = TransTypeFormat.mmFormatFullName
                   .FormatCol(54) = TransTypeFormat.mmFormatDateTimeDateTimeTZ
                   .FormatCol(55) = TransTypeFormat.mmFormatFullName
                   .FormatCol(56) = TransTypeFormat.mmFormatDateTimeDateTimeTZ
                   .FormatCol(60) = ttfDate
                   .Where = "WHERE c.practice_id = '" & objSource.PracticeID & "' "
                   .Where = .Where & "AND c.source_id = '" & objSource.Id & "' "
                   .Where = .Where & "AND c.source_type = 'I' "
                   If Len(sChargeFilter) > 0 Then
                       .Where = .Where & "AND c.charge_id IN (" & sChargeFilter & ") "
                   End If
                   .OrderBy = "ORDER BY c.seq_nbr, c.create_timestamp ASC"
               End If
           End With


           ' For encounters, LoadExternalCharges and LoadEMRCharges run next, before the rows are
           ' turned into charges. LoadEMRCharges runs only when the source's ExtCharges is still
           ' Nothing.
           Load = gcMisc.Process(gcODBC.DBLoadArray(objTransType, sSQLData, iCount, lTotal))

           If TypeOf objSource Is MITAREXEncounter Then
               Call LoadExternalCharges()
           End If
           ' For Auto pos
           If TypeOf objSource Is MITAREXEncounter AndAlso objSource.ExtCharges Is Nothing Then
               Call LoadEMRCharges(objSource)
           End If

           ' With no rows, an encounter gets LoadDefaultCharges and an invoice stays empty. The
           ' details in objDetails are attached only in the Else branch, so they are not attached
           ' here.
           If lTotal = 0 Then

               If TypeOf objSource Is MITAREXEncounter Then
                   Call LoadDefaultCharges()
               End If

           Else

               ' Each row becomes one charge, read from sSQLData(column, row) with both indexes
               ' starting at 1.
               For lIndex = 1 To lTotal
                   objCharge = New MITAREXCharge
                   With objCharge
                       .Loading = True
                       .Parent = Parent
                       .Id = sSQLData(1, lIndex)

                       ' Without a filter, Index is the row number, and bRearrange records whether
                       ' any stored seq_nbr is blank or differs from it. Example: stored values 1,
                       ' 3, 4 give Index 1, 2, 3 and set the flag on row 2, so
                       ' UpdateChargeSequence later rewrites them as 1, 2, 3. With a filter only
                       ' some rows load, so the stored seq_nbr is used as Index unchanged.
                       If Len(sChargeFilter) = 0 Then
                           If Len(sSQLData(2, lIndex)) > 0 Then
                               If lIndex <> CDbl(sSQLData(2, lIndex)) Then
                                   bRearrange = True
                               End If
                           Else
                               bRearrange = True
                           End If
                           .Index = lIndex  'Set Index property based on the recordset
                       Else
                           .Index = CShort(sSQLData(2, lIndex))  'Set Index property based on the recordset
                       End If

                       ' Blank or unparseable dates become mmEmptyDate. The closing, zero-balance
                       ' and override closing dates below follow the same rule.
                       If IsDate(sSQLData(3, lIndex)) Then
                           .BeginServiceDate = CDate(sSQLData(3, lIndex))
                       Else
                           .BeginServiceDate = mmEmptyDate
                       End If

                       If IsDate(sSQLData(4, lIndex)) Then
                           .EndServiceDate = CDate(sSQLData(4, lIndex))
                       Else
                           .EndServiceDate = mmEmptyDate
                       End If

                       .SIMLibraryID = sSQLData(5, lIndex)
                       .SIM = sSQLData(6, lIndex)
                       .SIMDescription = sSQLData(7, lIndex)
                       ' Blank numeric columns become 0. Override and claim flags are True only
                       ' for Y, in either case.
                       .Quantity = IIf(Len(sSQLData(8, lIndex)) > 0, CSng(sSQLData(8, lIndex)), CSng(0))
                       .Amount = IIf(Len(sSQLData(11, lIndex)) > 0, sSQLData(11, lIndex), 0)
                       .UnitPrice = IIf(Len(sSQLData(9, lIndex)) > 0, sSQLData(9, lIndex), 0)
                       .PriceOverride = IIf(UCase(sSQLData(10, lIndex)) = "Y", True, False)

                       .COB1Amount = IIf(Len(sSQLData(12, lIndex)) > 0, sSQLData(12, lIndex), 0)
                       .COB2Amount = IIf(Len(sSQLData(13, lIndex)) > 0, sSQLData(13, lIndex), 0)
                       .COB3Amount = IIf(Len(sSQLData(14, lIndex)) > 0, sSQLData(14, lIndex), 0)
                       .PatientAmount = IIf(Len(sSQLData(15, lIndex)) > 0, sSQLData(15, lIndex), 0)
                       .ProcClaimCOB1 = IIf(UCase(sSQLData(16, lIndex)) = "Y", True, False)
                       .ProcClaimCOB2 = IIf(UCase(sSQLData(17, lIndex)) = "Y", True, False)
                       .ProcClaimCOB3 = IIf(UCase(sSQLData(18, lIndex)) = "Y", True, False)

                       .CPT4 = sSQLData(20, lIndex)

                       If IsDate(sSQLData(22, lIndex)) Then
                           .ClosingDate = CDate(sSQLData(22, lIndex))
                       Else
                           .ClosingDate = mmEmptyDate
                       End If

                       If IsDate(sSQLData(23, lIndex)) Then
                           .ZeroBalanceDate = CDate(sSQLData(23, lIndex))
                       Else
                           .ZeroBalanceDate = mmEmptyDate
                       End If

                       .ServiceType = sSQLData(24, lIndex)
                       .LocationID = sSQLData(25, lIndex)
                       .LocationName = sSQLData(26, lIndex)
                       .CPT4Modifier1 = sSQLData(27, lIndex)
                       .CPT4Modifier2 = sSQLData(28, lIndex)
                       .CPT4Modifier3 = sSQLData(29, lIndex)
                       .CPT4Modifier4 = sSQLData(30, lIndex)

                       Select Case UCase(sSQLData(31, lIndex))
                           Case "B"
                               .Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusBilled
                           Case "U"
                               .Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusUnbilled
                           Case "A"
                               .Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusBadDebt
                           Case "H"
                               .Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusHistory
                           Case "I"
                               .Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress
                       End Select

                       .PlaceOfServiceCode = sSQLData(32, lIndex)
                       .PlaceOfService = sSQLData(33, lIndex)

                       ' For encounters, the primary payer is the payer whose COB is 1. With
                       ' several such payers the last one wins; with none, PrimaryPayer is left
                       ' unset.
                       If TypeOf Parent Is MITAREXEncounter Then

                           For Each objPayer In Parent.Payers
                               If objPayer.COB = 1 Then
                                   .PrimaryPayer = objPayer.Id
                               End If
                           Next objPayer
                           objPayer = Nothing

                       End If

                       If TypeOf objSource Is MITAREXEncounter Then
                           .LinkID = sSQLData(50, lIndex)
                           .Creator = sSQLData(51, lIndex)
                           .CreateDate = sSQLData(52, lIndex)
                           .Signature = sSQLData(53, lIndex)
                           .ModDate = sSQLData(54, lIndex)
                           .PracticeID = sSQLData(55, lIndex)
                           .ExceptionOrigin = sSQLData(56, lIndex)
                           .ExternalID = sSQLData(57, lIndex)

                           If IsDate(sSQLData(58, lIndex)) Then
                               .OverrideClosingDate = CDate(sSQLData(58, lIndex))
                           Else
                               .OverrideClosingDate = mmEmptyDate
                           End If

                           .BatchInfo = sSQLData(59, lIndex)

                           ' Diagnoses come from the four code columns 34, 36, 38 and 40, each
                           ' followed by its description. i1 is the diagnosis Index: it advances
                           ' once per slot, and when Add returns Nothing the decrement cancels
                           ' that advance, so the next diagnosis takes the slot. Example: codes X
                           ' and Y in the first two slots, with X rejected, give Y Index 0.
                           If Not bSkipDiagnosis Then
                               .Diagnoses.Parent = objCharge

                               'Start of AutoCoding
                               Dim i1 As Short = 0

                               For j1 As Short = 34 To 41 Step 2
                                   ' A code that is empty after StripNulls and Trim is skipped
                                   ' without calling Add.
                                   sDiagnosis = Trim(StripNulls(sSQLData(j1, lIndex)))
                                   If Len(sDiagnosis) > 0 Then
                                       If (Not (Parent Is Nothing)) Then
                                           If TypeOf Parent Is MITAREXEncounter Then
                                               'Encounter date is mandatory for the Auto ICD-10 matching
                                               objNewDiagnosis = .Diagnoses.Add(sDiagnosis, True, True)
                                           End If
                                       End If

                                       If (Not (objNewDiagnosis Is Nothing)) Then
                                           With objNewDiagnosis
                                               .Description = StripNulls(Trim(sSQLData(j1 + 1, lIndex)))
                                               .Index = i1
                                           End With
                                       Else
                                           i1 = i1 - 1
                                       End If
                                   End If
                                   i1 = i1 + 1
                                   objNewDiagnosis = Nothing

                               Next j1

                               .Diagnoses.Parent = objCharge
                           End If

                           .RevenueCodeDescription = sSQLData(60, lIndex)
                           .OccurrenceCode = sSQLData(61, lIndex)
                           .ValueCode = sSQLData(62, lIndex)
                           .Tooth = sSQLData(63, lIndex)
                           .Surface = sSQLData(64, lIndex)
                           .SurfaceDescription = sSQLData(65, lIndex)
                           .Quadrant = sSQLData(66, lIndex)
                           .SIMForm = sSQLData(67, lIndex)
                           .StartTime = sSQLData(68, lIndex)
                           .StopTime = sSQLData(69, lIndex)
                           .TotalTime = sSQLData(70, lIndex)
                           .BaseUnit = sSQLData(71, lIndex)
                           .AltCode = sSQLData(72, lIndex)
                           .AnesthesiaBillingInd = sSQLData(73, lIndex)
                           ' EMRPatProc is True only when the looked-up indicator equals N. The
                           ' invoice branch applies the same test to its shifted column.
                           .EMRPatProc = (sSQLData(74, lIndex) = "N")
                           .EnterpriseID = sSQLData(75, lIndex)
                           .EMRUniqID = sSQLData(76, lIndex)

                           ' When a referring id is stored, the name is looked up from the
                           ' provider master and the id is kept. Otherwise only the free-text
                           ' referring_name column is used, and ReferringID is left unset.
                           If Trim(sSQLData(77, lIndex)) <> Nothing Then
                               .ReferringName = Trim(gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", Trim(sSQLData(77, lIndex)), 0))
                               .ReferringID = sSQLData(77, lIndex)
                           Else
                               .ReferringName = Trim(sSQLData(78, lIndex))
                           End If
                           .EncBillingExemptInd = sSQLData(79, lIndex)
                           .ExemptPatAdjTranCodeID = sSQLData(80, lIndex)
                           .OutsourceAgencyID = sSQLData(81, lIndex)
                           .EncRateInd = sSQLData(82, lIndex)
                       Else

                           ' Invoice rows carry two description columns and no outsource or
                           ' encounter-rate columns, so the reads here run two positions ahead of
                           ' the encounter branch up to column 82.
                           .AlternateCPT4 = Nothing

                           .Description1 = sSQLData(50, lIndex)
                           .Description2 = sSQLData(51, lIndex)
                           .LinkID = sSQLData(52, lIndex)
                           .Creator = sSQLData(53, lIndex)
                           .CreateDate = sSQLData(54, lIndex)
                           .Signature = sSQLData(55, lIndex)
                           .ModDate = sSQLData(56, lIndex)
                           .PracticeID = sSQLData(57, lIndex)
                           .ExceptionOrigin = sSQLData(58, lIndex)
                           .ExternalID = sSQLData(59, lIndex)

                           If IsDate(sSQLData(60, lIndex)) Then
                               .OverrideClosingDate = CDate(sSQLData(60, lIndex))
                           Else
                               .OverrideClosingDate = mmEmptyDate
                           End If

                           .BatchInfo = sSQLData(61, lIndex)

                           .RevenueCodeDescription = sSQLData(62, lIndex)
                           .OccurrenceCode = sSQLData(63, lIndex)
                           .ValueCode = sSQLData(64, lIndex)
                           .Tooth = sSQLData(65, lIndex)
                           .Surface = sSQLData(66, lIndex)
                           .SurfaceDescription = sSQLData(67, lIndex)
                           .Quadrant = sSQLData(68, lIndex)
                           .SIMForm = sSQLData(69, lIndex)
                           .StartTime = sSQLData(70, lIndex)
                           .StopTime = sSQLData(71, lIndex)
                           .TotalTime = sSQLData(72, lIndex)
                           .BaseUnit = sSQLData(73, lIndex)
                           .AltCode = sSQLData(74, lIndex)
                           .AnesthesiaBillingInd = sSQLData(75, lIndex)
                           .EMRPatProc = (sSQLData(76, lIndex) = "N")
                           .EnterpriseID = sSQLData(77, lIndex)
                           .EMRUniqID = sSQLData(78, lIndex)

                           If Trim(sSQLData(79, lIndex)) <> Nothing Then
                               .ReferringName = Trim(gcODBC.DBGetCodeFileDesc("mf_provider_mstr,description,provider_id", Trim(sSQLData(79, lIndex)), 0))
                               .ReferringID = sSQLData(79, lIndex)
                           Else
                               .ReferringName = Trim(sSQLData(80, lIndex))
                           End If
                           .EncBillingExemptInd = sSQLData(81, lIndex)
                           .ExemptPatAdjTranCodeID = sSQLData(82, lIndex)
                       End If
                       ' Columns up to 49, and from 83 on, sit at the same positions in both
                       ' layouts, so these reads are shared.
                       .RenderingID = sSQLData(42, lIndex)
                       .RenderingName = sSQLData(43, lIndex)
                       .MidLevelID = sSQLData(44, lIndex)
                       .MidLevelName = Trim(sSQLData(45, lIndex))
                       .Narrative = sSQLData(46, lIndex)
                       .Note = sSQLData(47, lIndex)
                       .RevenueCode = sSQLData(48, lIndex)
                       .TimeStamp = sSQLData(49, lIndex)
                       .StmtAgingDate = sSQLData(83, lIndex)
                       .CustomDunningMsg = sSQLData(84, lIndex)
                       .BatchPostDunningMsgID = sSQLData(85, lIndex)
                       .OptikOrderId = sSQLData(86, lIndex)
                       .UserDefined1Amt = IIf(Len(sSQLData(87, lIndex)) > 0, sSQLData(87, lIndex), .Amount)
                       .UserDefined2Amt = IIf(Len(sSQLData(88, lIndex)) > 0, sSQLData(88, lIndex), .Amount)
                       .RxOnFileInd = sSQLData(89, lIndex)
                       .ParentTaxLinkID = sSQLData(90, lIndex)
                       .NationalDrugCode = sSQLData(91, lIndex)
                       .BHBillingInd = sSQLData(92, lIndex)
                       .BHBaseMinutes = sSQLData(93, lIndex)
                       .UserDefined1UnitPrice = IIf(Len(sSQLData(94, lIndex)) > 0, sSQLData(94, lIndex), 0)
                       .UserDefined2UnitPrice = IIf(Len(sSQLData(95, lIndex)) > 0, sSQLData(95, lIndex), 0)
                       .UserDefined1PriceOverride = IIf(UCase(sSQLData(96, lIndex)) = "Y", True, False)
                       .UserDefined2PriceOverride = IIf(UCase(sSQLData(97, lIndex)) = "Y", True, False)
                       ' UserDefined1Amt and UserDefined2Amt are set twice, and these later lines
                       ' take effect. A blank stored amount therefore ends up as the user-defined
                       ' unit price read from column 94 or 95, which is itself 0 when blank.
                       .UserDefined1Amt = IIf(Len(sSQLData(87, lIndex)) > 0, sSQLData(87, lIndex), .UserDefined1UnitPrice)
                       .UserDefined2Amt = IIf(Len(sSQLData(88, lIndex)) > 0, sSQLData(88, lIndex), .UserDefined2UnitPrice)
                       .SurgicalCPT4Cd = sSQLData(98, lIndex)
                       .SurgicalCPT4Desc = sSQLData(99, lIndex)
                       .ASACrosswalkLibId = sSQLData(100, lIndex)
                       .AnesthesiaUnit = sSQLData(101, lIndex)
                       .MDAProviderID = sSQLData(102, lIndex)
                       .AnesthesiaModifierUnit = sSQLData(103, lIndex)
                       .AnesthesiaTimeBasedUnit = sSQLData(104, lIndex)
                       .BasisOfMeasure = sSQLData(105, lIndex)
                       .DrugUnitCount = sSQLData(106, lIndex)

                       ' The checkpoint and the original field values are taken only after every
                       ' property is filled, and Loading is cleared last. The loaded values
                       ' therefore form the charge's starting state.
                       Call .SetCheckPoint()
                       mcolCharges.Add(objCharge)

                       ' No changes have been made yet
                       .SaveOriginalChargeFieldValues()

                       .Loading = False
                   End With
               Next lIndex

               ' The renumbering is written back only after every row is in the list.
               If bRearrange Then
                   Call UpdateChargeSequence()
               End If

               ' Each transaction detail goes to the charge named by its ParentCharge, or by
               ' ChargeID when it has no ParentCharge. A copy is added to that charge's
               ' TransactionDetails, and the incoming detail's ParentCharge is repointed to the
               ' loaded charge. Details with no matching charge are skipped.
               If Not objDetails Is Nothing Then
                   For Each objTransDetail In objDetails
                       With objTransDetail
                           If .ParentCharge Is Nothing Then
                               objCharge = Item(.ChargeID)
                           Else
                               objCharge = Item(.ParentCharge.Id)
                           End If

                           If Not objCharge Is Nothing Then
                               .ParentCharge = objCharge
                               objNewTransDetail = objCharge.TransactionDetails.Add(.Id)
                               objCharge.TransactionDetails.Copy(objTransDetail, objNewTransDetail)
                           End If

                       End With
                   Next objTransDetail
                   objTransDetail = Nothing
               End If

           End If

           'Set to First item in collection
           If mcolCharges.Count > 0 Then
               ' The cursor starts on the first charge. mbLoaded is set only on this path, so an
               ' early exit or an error leaves the collection loadable again, and the error path
               ' returns False.
               mobjCurrent = mcolCharges.Item(0)
           End If

           mbLoaded = True
ExitHandler:
           objTransType = Nothing
           objCharge = Nothing
           objTransDetail = Nothing
           objNewTransDetail = Nothing
           objNewDiagnosis = Nothing
           objPayer = Nothing
           Call gcMisc.ReRaiseError()
           Exit Function
ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
           gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Load"
           Load = False
           GoTo ExitHandler
       End Function

       ''' <summary>
       ''' Saves all charges in one database batch. Each charge's Process(False, True) must succeed,
       ''' and the statement it leaves in its SQL property is gathered into a 1-based array. The
       ''' first failure stops the loop, and Process returns False without running the batch. The
       ''' batch result must be -1 for True. An empty list returns True without a database call.
       ''' </summary>
       Public Function Process() As Boolean
           Dim sTransSQLArray() As MITAREXTransTSType
           On Error GoTo ErrorHandler
           Dim objCharge As MITAREXCharge
           Dim iDetailCount As Short

           If Not mcolCharges Is Nothing Then
               If mcolCharges.Count > 0 Then

                   ' On an array not yet sized, ReDim Preserve just sizes it. Slot 0 stays unused,
                   ' as in UpdateChargeSequence.
                   ReDim Preserve sTransSQLArray(mcolCharges.Count)

                   iDetailCount = 1
                   For Each objCharge In mcolCharges
                       If objCharge.Process(False, True) Then
                           sTransSQLArray(iDetailCount) = New MITAREXTransTSType
                           sTransSQLArray(iDetailCount).Sql = objCharge.SQL.Sql
                           iDetailCount = iDetailCount + 1
                       Else
                           GoTo ExitHandler
                       End If
                   Next objCharge

                   objCharge = Nothing

                   ' gcMisc.Process must return -1 for the batch to count as a success. Any other
                   ' value ends with Process False.
                   If gcMisc.Process(gcODBC.DBExecManyTS(sTransSQLArray)) <> -1 Then
                       GoTo ExitHandler
                   End If
               End If
           End If

           Process = True
ExitHandler:
           objCharge = Nothing
           Erase sTransSQLArray
           Call gcMisc.ReRaiseError()
           Exit Function

ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
           gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Process"
           Process = False
           GoTo ExitHandler

       End Function
       ''' <summary>
       ''' Moves one charge one position earlier, mirroring Demote. The charge is removed by
       ''' position and added again through Add at lOldIdx - 1 with bPromoteDemote set. Every Index
       ''' is then renumbered, UpdateChargeSequence saves the order, and the fields that Copy and
       ''' Add would lose are restored. The first charge (lOldIdx 0) stays where it is.
       ''' </summary>
       Public Sub Promote(ByVal sID As String)
           On Error GoTo ErrorHandler
           Dim objCurr As MITAREXCharge
           Dim lOldIdx, lIdx As Short
           Dim sChgLocId As String
           Dim sChgLocName As String
           Dim sChgQuadrant As String
           Dim sChgRenderingID As String
           Dim sChgRenderingName As String
           Dim sChgReferringID As String
           Dim sChgReferringName As String
           Dim sChgTooth As String
           Dim sChgSurface As String

           If mcolCharges Is Nothing Then

           Else
               If Count2 < 1 Then GoTo ExitHandler

               objCurr = Item(sID)
               If objCurr Is Nothing Then GoTo ExitHandler

               'Save poss. user prof. changed location
               sChgLocId = objCurr.LocationID
               sChgLocName = objCurr.LocationName

               'Save poss. user prof. changed rendering id
               sChgRenderingID = objCurr.RenderingID
               sChgRenderingName = objCurr.RenderingName

               'Save poss. user prof. changed Referring id
               sChgReferringID = objCurr.ReferringID
               sChgReferringName = objCurr.ReferringName

               'Save current diagnosis
               sChgQuadrant = objCurr.Quadrant
               sChgTooth = objCurr.Tooth
               sChgSurface = objCurr.Surface

               With objCurr
                   lOldIdx = .Index - 1

                   ' Example: with A, B, C, promoting C gives lOldIdx 2. Removing C leaves A, B,
                   ' and inserting at position 1 gives A, C, B. The loop below then changes B's
                   ' Index from 2 to 3, since Add gave C Index 2.
                   If lOldIdx > 0 Then
                       Call Remove(lOldIdx)
                       'Add before previous item
                       Call Add(objCurr.Id, objCurr, lOldIdx - 1, , , , , True, lOldIdx - 1)
                       'Update Index's in the collection
                       For lIdx = 0 To Count2 - 1
                           If Me.Item(lIdx).Index - 1 <> lIdx Then
                               Me.Item(lIdx).Index = (lIdx + 1)
                           End If
                       Next lIdx

                       Call UpdateChargeSequence()
                       ' Looked up again by Id, because the list now holds the new instance that
                       ' Add created.
                       Current = Item(sID)  'Set the current again

                       'Reset the saved user prof. changed location
                       Current.LocationID = sChgLocId
                       Current.LocationName = sChgLocName

                       'Reset the saved user prof. changed rendering id
                       Current.RenderingID = sChgRenderingID
                       Current.RenderingName = sChgRenderingName

                       'Reset the saved diagnosis
                       Current.Quadrant = sChgQuadrant
                       Current.Tooth = sChgTooth
                       Current.Surface = sChgSurface

                       'Added to Reset the user profile changes to Referring ID at the service level.
                       If (gcODBC.GetPracticePref(App.PreferenceKeyID.ReferringProvider)) And (TypeOf Parent Is MITAREXEncounter) Then

                           If (Len(Parent.ReferringID) > 0) Then

                               Current.ReferringID = sChgReferringID
                               Current.ReferringName = sChgReferringName
                           End If
                       End If
                   End If
               End With
           End If

ExitHandler:
           objCurr = Nothing
           Call gcMisc.ReRaiseError()
           Exit Sub

ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Promote")
           gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Promote"
           GoTo ExitHandler

       End Sub
	
       ''' <summary>
       ''' Accepts a 0-based position as a Short or Integer, or a charge Id as a String; any other
       ''' key type removes nothing. Before the lookup it advances the cursor with Next_, and clears
       ''' the cursor when a String key names the charge now under it. The removed charge gets
       ''' Destroy. Every Index from its old position onward is then rewritten to position + 1 and
       ''' checkpointed. Returns True even when no charge matched.
       ''' </summary>
       Public Function Remove(ByVal vValue As Object) As Boolean
           Dim lDeleteIndex As Short
           On Error GoTo ErrorHandler
           Dim objCharge As MITAREXCharge
           Dim lLoop As Short

           objCharge = Nothing

           If Me.mcolCharges.Count > 0 Then
               Current = Next_

               If VarType(vValue) = VariantType.Short Then
                   objCharge = Item(CShort(vValue))
               ElseIf VarType(vValue) = VariantType.Integer Then
                   objCharge = Item(CInt(vValue))
               ElseIf VarType(vValue) = VariantType.String Then
                   objCharge = Item(CStr(vValue))
                   If (Not Current Is Nothing) AndAlso Current.Id = CStr(vValue) Then
                       'Reset Current if item is being removed
                       Current = Nothing
                   End If
               End If

               If Not objCharge Is Nothing Then
                   lDeleteIndex = objCharge.Index - 1
                   Call objCharge.Destroy()
                   mcolCharges.Remove(objCharge)
               End If

               'Update Index's in the collection
               If lDeleteIndex < 0 Then lDeleteIndex = 0
               ' Example: removing position 1 from A, B, C leaves A, C, and C goes from Index 3 to
               ' 2. When no charge matched, lDeleteIndex stays 0 and every charge is renumbered
               ' and checkpointed.
               For lLoop = lDeleteIndex To Count2 - 1
                   Item(lLoop).Index = lLoop + 1
                   Item(lLoop).SetCheckPoint()
               Next lLoop
           End If
           Remove = True
ExitHandler:
           objCharge = Nothing
           Call gcMisc.ReRaiseError()
           Exit Function
ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
           gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Remove"
           Remove = False
           GoTo ExitHandler
       End Function
	
       ''' <summary>
       ''' Runs the procedure step of one MITAREXBizModel instance for each charge whose MacroID
       ''' equals sMacroSIMID, using StrComp's default binary comparison. Rental charges under an
       ''' encounter first have Quantity and Amount worked out again from their service dates, and
       ''' UpdateRentalInd is called with the encounter id.
       ''' </summary>
       Public Sub SavePanelCharges(ByVal sMacroSIMID As String, ByVal bSuppressAlerts As Boolean)

           Dim lIdx As Short
           Dim objCharge As MITAREXCharge
           Dim objBiz As MITAREXBizModel
           Dim iUnits As Integer
           Dim dEndServiceDt As DateTime
           Dim iNumOfDay As Integer
           Dim iNumOfMonths As Integer

           objBiz = New MITAREXBizModel

           With Me
               For lIdx = 0 To .Count2 - 1  'zero based loop
                   objCharge = .Item(lIdx)

                   If StrComp(sMacroSIMID, objCharge.MacroID) = 0 Then

                       With objBiz
                           'Update rental SIM quantity
                           If (objCharge.RentalInd = "Y") AndAlso (Not objCharge.Parent Is Nothing) Then
                               ' PBI 72582 Changed the logic for rental units calculation
                               If TypeOf objCharge.Parent Is MITAREXEncounter Then

                                   iUnits = 0
                                   ' Day units count both ends of the period: 1 March to 3 March
                                   ' gives a DateDiff of 2 plus 1, so 3 units. The dates are
                                   ' formatted and parsed again, so only the date part counts.
                                   If objCharge.RentalDurationPerUnit = "1" Then 'Day
                                       iUnits = DateDiff(DateInterval.Day, CDate(VB6.Format(objCharge.BeginServiceDate, "mm/dd/yyyy")), CDate(VB6.Format(objCharge.EndServiceDate, "mm/dd/yyyy"))) + 1
                                   ElseIf objCharge.RentalDurationPerUnit = "2" Then 'Month
                                       ' Month units count calendar-month boundaries, then add one
                                       ' when the end date goes past the day before the same
                                       ' day-of-month that many months later. Example: 15 January
                                       ' to 14 March gives 2 months, a cut-off of 14 March and a
                                       ' difference of 0, so 2 units. Ending on 20 March instead
                                       ' gives a difference of -6 and 3 units. Other duration
                                       ' codes leave Quantity at 0.
                                       iNumOfMonths = DateDiff(DateInterval.Month, CDate(VB6.Format(objCharge.BeginServiceDate, "mm/dd/yyyy")), CDate(VB6.Format(objCharge.EndServiceDate, "mm/dd/yyyy")))
                                       dEndServiceDt = DateAdd(DateInterval.Month, iNumOfMonths, objCharge.BeginServiceDate)
                                       dEndServiceDt = DateAdd(DateInterval.Day, -1, dEndServiceDt)
                                       iNumOfDay = DateDiff(DateInterval.Day, CDate(VB6.Format(objCharge.EndServiceDate, "mm/dd/yyyy")), CDate(VB6.Format(dEndServiceDt, "mm/dd/yyyy")))
                                       If iNumOfDay >= 0 Then
                                           iUnits = iNumOfMonths
                                       Else
                                           iUnits = iNumOfMonths + 1
                                       End If
                                   End If
                                   objCharge.Quantity = iUnits
                                   ' Amount is recomputed as UnitPrice times the new Quantity,
                                   ' with Val giving 0 for a non-numeric price, and PriceOverride
                                   ' is turned off.
                                   objCharge.Amount = Val(objCharge.UnitPrice) * CDbl(objCharge.Quantity)
                                   objCharge.PriceOverride = False
                                   .UpdateRentalInd(objCharge.Parent.EncounterID)
                               End If
                           End If

                           'Call procedure
                           .CurrentCharge = objCharge
                           .Prompt = False
                           .SuppressAlerts = bSuppressAlerts
                           Call .ProcessEPMEMRProcedure()
                       End With
                   End If
               Next lIdx
           End With
           objCharge = Nothing
           objBiz = Nothing
       End Sub
	
       ''' <summary>
       ''' Recomputes ExpressLineItemBalance for each charge of the parent encounter or invoice. The
       ''' balance is the stored charge amount plus the summed paid and adjustment amounts of its
       ''' transaction details. The detail filters sit in the join condition, so a charge with no
       ''' qualifying details still returns a row with both sums 0. Only posted details count unless
       ''' bIncludeUnpostedTrans is True. sExcludeTransFilter, when given, must be a parenthesised
       ''' list, because it follows NOT IN directly.
       ''' </summary>
       Public Function RefreshExpressLineItemBalance(Optional ByVal bIncludeUnpostedTrans As Boolean = False, Optional ByVal sExcludeTransFilter As String = "", Optional ByVal sOptikOrderID As String = "", Optional ByVal LoadblankCloseDtcharges As Boolean = True) As Boolean
           On Error GoTo ErrorHandler
           Dim sSQLData(,) As String
           Dim iCount As Short
           Dim lIndex As Integer
           Dim lTotal As Integer
           Dim objCharge As MITAREXCharge
           Dim objTransType As MITAREXTransType
           Dim sMsg As String = String.Empty
           sSQLData = Nothing
           RefreshExpressLineItemBalance = False

           If Parent Is Nothing Then
               sMsg = "Internal error: A valid Parent object is required by this procedure (" & TypeName(Me) & ".RefreshExpressLineItemBalance)." & vbNewLine & gcMisc.ErrorContactMsg
               gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
               If gcMisc.SilentMode Then
                   Err.Raise(30038, TypeName(Me), ".RefreshExpressLineItemBalance")
               Else
                   gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
               End If
               GoTo ExitHandler
           End If

           objTransType = New MITAREXTransType

           With objTransType
               .Init()
               .Trans = "SELECT"
               .Table = "charges c LEFT JOIN trans_detail td "
               .Table = .Table & "ON (c.charge_id = td.charge_id "
               .Table = .Table & "AND td.practice_id = '" & Parent.PracticeID & "' " & IIf(Len(sExcludeTransFilter) = 0, Nothing, "AND td.trans_id NOT IN " & sExcludeTransFilter & " ") & IIf(bIncludeUnpostedTrans, Nothing, "AND td.post_ind = 'Y' ") & ")"
               .Columns = "c.charge_id, ISNULL(c.amt,0), ISNULL(SUM(td.paid_amt),0), ISNULL(SUM(td.adj_amt),0), c.parent_tax_link_id"

               If TypeOf Parent Is MITAREXEncounter Then
                   .Where = "WHERE c.practice_id = '" & Parent.PracticeID & "' "
                   .Where = .Where & "AND c.source_id = '" & Parent.EncounterID & "' "
                   .Where = .Where & "AND c.source_type = 'V' "
                   .Where = .Where & "AND c.person_id = '" & Parent.PersonID & "' "
                   If Not String.IsNullOrEmpty(sOptikOrderID) Then
                       .Where = .Where & "AND c.optik_order_id = '" & Replace(sOptikOrderID, "'", "''") & "' "
                   End If
                   If Not LoadblankCloseDtcharges Then
                       .Where = .Where & "AND (c.status = 'I' OR c.closing_date is not null) "
                   End If
                   ' The GROUP BY clause is carried in the Where text, after all the conditions.
                   ' The grouped columns are the three non-aggregated select columns.
                   .Where = .Where & "GROUP BY c.charge_id, c.amt, c.parent_tax_link_id"
               ElseIf TypeOf Parent Is MITAREXInvoice Then
                   .Where = "WHERE c.practice_id = '" & Parent.PracticeID & "' "
                   .Where = .Where & "AND c.source_id = '" & Parent.Id & "' "
                   .Where = .Where & "AND c.source_type = 'I' "
                   .Where = .Where & "GROUP BY c.charge_id, c.amt, c.parent_tax_link_id"
               Else
                   sMsg = "Internal error: Invalid Parent object. Expected encounter or invoice (" & TypeName(Me) & ".RefreshExpressLineItemBalance)." & vbNewLine & gcMisc.ErrorContactMsg
                   gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
                   If gcMisc.SilentMode Then
                       Err.Raise(30038, TypeName(Me), ".RefreshExpressLineItemBalance")
                   Else
                       gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
                   End If
                   GoTo ExitHandler
               End If

               .OrderBy = "ORDER BY c.charge_id, c.amt"
           End With

           gcMisc.Process(gcODBC.DBLoadArray(objTransType, sSQLData, iCount, lTotal))

           For lIndex = 1 To lTotal
               ' Each row's charge is looked up here first, then in the parent's DefaultedCharges,
               ' EMRCharges and ExtCharges, in that order. Each of those is tried only when it
               ' exists and has charges.
               objCharge = Item(sSQLData(1, lIndex))
               ' Refresh new instance in case converting from assigned to non-assigned
               If objCharge Is Nothing AndAlso Not Parent.DefaultedCharges Is Nothing AndAlso Parent.defaultedcharges.Count > 0 Then objCharge = Parent.DefaultedCharges(sSQLData(1, lIndex))
               If objCharge Is Nothing AndAlso Not Parent.EMRCharges Is Nothing AndAlso Parent.EMRCharges.Count > 0 Then objCharge = Parent.EMRCharges(sSQLData(1, lIndex))
               If objCharge Is Nothing AndAlso Not Parent.ExtCharges Is Nothing AndAlso Parent.ExtCharges.Count > 0 Then objCharge = Parent.ExtCharges(sSQLData(1, lIndex))

               ' A row that matches no charge is an error only when its parent_tax_link_id is
               ' blank. A tax-linked row with no loaded charge is skipped.
               If objCharge Is Nothing And Trim(sSQLData(5, lIndex)) = String.Empty Then
                   sMsg = "Internal error: Charge not set (" & TypeName(Me) & ".RefreshExpressLineItemBalance)." & vbNewLine & gcMisc.ErrorContactMsg
                   gsErrorMessage = gsErrorMessage & vbNewLine & sMsg
                   If gcMisc.SilentMode Then
                       Err.Raise(30038, TypeName(Me), ".RefreshExpressLineItemBalance")
                   Else
                       gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical)
                   End If
                   GoTo ExitHandler
               End If
               If Not objCharge Is Nothing Then
                   ' The three values are added as the query returns them. With an amount of
                   ' 100.00, paid -60.00 and adjustments -15.00, the balance is 25.00.
                   objCharge.ExpressLineItemBalance = CDec(RTrim(sSQLData(2, lIndex))) + CDec(RTrim(sSQLData(3, lIndex))) + CDec(RTrim(sSQLData(4, lIndex)))
               End If
           Next lIndex

           RefreshExpressLineItemBalance = True
ExitHandler:
           Erase sSQLData
           objTransType = Nothing
           objCharge = Nothing
           Call gcMisc.ReRaiseError()
           Exit Function
ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "RefreshExpressLineItemBalance")
           gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".RefreshExpressLineItemBalance"
           GoTo ExitHandler
       End Function
	
       ''' <summary>
       ''' Loads the practice's cpt4_code_range values, ordered by seq_nbr, into the caller's array,
       ''' in the same (column, row) layout that DBLoadArray fills elsewhere in this class.
       ''' </summary>
       Private Sub GetChargeSeqRanges(ByRef asSQLData(,) As String)
           Dim objTransType As New MITAREXTransType
           Dim iCount As Integer
           Dim lTotal As Long

           With objTransType
               .Init()
               .Trans = "SELECT"
               .Columns = "cpt4_code_range"
               .Table = "practice_chg_hld_tank_seq"
               .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "'"
               .OrderBy = "order by seq_nbr"
           End With

           gcMisc.Process(gcODBC.DBLoadArray(objTransType, asSQLData, iCount, lTotal))

       End Sub
	
       ''' <summary>
       ''' Appends sUniqID as a new last row of a (1, n) array. ReDim Preserve may change only the
       ''' last dimension, so the array grows along its second dimension and the value lands at (1,
       ''' n + 1). Example: when the second upper bound is 0, the first call stores at (1, 1),
       ''' leaving row 0 empty.
       ''' </summary>
       Private Sub AddToSortArray(ByRef asSortArray(,) As String, ByVal sUniqID As String)
           On Error GoTo ErrorHandler
           Dim bMatch As Boolean
           bMatch = False

           Dim iCount = UBound(asSortArray, 2)
           iCount = iCount + 1
           ReDim Preserve asSortArray(1, iCount)
           asSortArray(1, iCount) = sUniqID

ExitHandler:
           Call gcMisc.ReRaiseError()
           Exit Sub
ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "AddToSortArray")
           GoTo ExitHandler

       End Sub
	
       ''' <summary>
       ''' Linear scan of rows 1 to the upper bound, comparing each trimmed stored value with
       ''' sUniqID as given. Row 0 is not examined, which matches AddToSortArray starting its
       ''' entries at row 1.
       ''' </summary>
       Private Function IsCPT4InSortedArray(ByVal asSortArray(,) As String, ByVal sUniqID As String) As Boolean
           On Error GoTo ErrorHandler
           Dim bMatch As Boolean
           Dim lIdx As Short
           bMatch = False

           If UBound(asSortArray, 2) > 0 Then
               For lIdx = 1 To UBound(asSortArray, 2)
                   If Trim(asSortArray(1, lIdx)) = sUniqID Then
                       bMatch = True
                       Exit For
                   End If
               Next lIdx
           End If

           IsCPT4InSortedArray = bMatch
ExitHandler:
           Call gcMisc.ReRaiseError()
           Exit Function
ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "IsCPT4InSortedArray")
           GoTo ExitHandler
       End Function
	
       ''' <summary>
       ''' The same scan over a 1-based Collection of NGEPMCEMRMessage items, matching on the
       ''' trimmed ExtUniqID. sExtUniqID itself is not trimmed.
       ''' </summary>
       Private Function IsCPT4InSortedCollection(ByVal colSortedCollection As Collection, ByVal sExtUniqID As String) As Boolean
           On Error GoTo ErrorHandler
           Dim bMatch As Boolean
           Dim lIdx As Short
           Dim objEMRMessage As NGEPMCEMRMessage
           bMatch = False

           If colSortedCollection.Count > 0 Then
               For lIdx = 1 To colSortedCollection.Count
                   objEMRMessage = colSortedCollection.Item(lIdx)
                   If Trim(objEMRMessage.ExtUniqID) = sExtUniqID Then
                       bMatch = True
                       Exit For
                   End If
               Next lIdx
           End If

           IsCPT4InSortedCollection = bMatch
ExitHandler:
           objEMRMessage = Nothing
           Call gcMisc.ReRaiseError()
           Exit Function
ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "IsCPT4InSortedArray")
           GoTo ExitHandler

       End Function
	
       ''' <summary>
       ''' sRange holds comma-separated from-to pairs. Each pair is split at its first hyphen, and
       ''' sCPT4 is compared with both bounds as strings, so the test is lexical. For example, 15
       ''' falls inside 100-200, because it sorts after 100 and before 200. A pair without a hyphen
       ''' gives Mid a negative length, which raises an error and goes to the handler.
       ''' </summary>
       Private Function IsCPT4InRange(ByVal sRange As String, ByVal sCPT4 As String) As Boolean
           On Error GoTo ErrorHandler
           Dim asRange() As String
           Dim bMatch As Boolean
           Dim i As Short, sFrom As String, sTo As String
           bMatch = False

           asRange = Split(sRange, ",")
           For i = 0 To UBound(asRange)
               sFrom = Mid(asRange(i), 1, InStr(1, asRange(i), "-") - 1)
               sTo = Mid(asRange(i), InStr(1, asRange(i), "-") + 1)
               If sCPT4 >= sFrom And sCPT4 <= sTo Then
                   bMatch = True
                   Exit For
               End If
           Next

           IsCPT4InRange = bMatch
ExitHandler:
           Call gcMisc.ReRaiseError()
           Exit Function
ErrorHandler:

           Call gcMisc.MMErrorMsg(Err, TypeName(Me), "IsCPT4InRange")
           GoTo ExitHandler
       End Function

       ''' <summary>
       ''' Returns the newest ndc_mstr row for the CPT code and NDC id within the library named by a
       ''' practice preference. Element 0 holds basis_of_measure and element 1 drug_unit_count, both
       ''' trimmed. With no row, both stay Nothing, and element 2 is not filled in either case.
       ''' </summary>
       Private Function GetNDCDetails(ByVal NDCID As String, ByVal CPTCode As String) As String()
           Dim sSQLData(,) As String
           Dim objTransType As New MITAREXTransType
           Dim iCount As Short
           Dim lTotal As Integer
           Dim retMe(2) As String
           sSQLData = Nothing

           With objTransType
               .Init()
               .Trans = " select top 1 "
               .Table = " ndc_mstr "
               .Columns = " basis_of_measure,drug_unit_count "
               .Where = " Where  cpt4_code_id ='" & Replace(CPTCode, "'", "''") & "' and  ndc_id = '" & Replace(NDCID, "'", "''") & "' AND library_id = '" & gcODBC.GetPracticePref(2144) & "'  order by  create_timestamp desc"
           End With

           gcMisc.Process(gcODBC.DBLoadArray(objTransType, sSQLData, iCount, lTotal))
           If lTotal > 0 Then
               retMe(0) = Trim(sSQLData(1, 1))
               retMe(1) = Trim(sSQLData(2, 1))
           End If

           objTransType = Nothing

           GetNDCDetails = retMe
       End Function

       ''' <summary>
       ''' Splits sValue into the segments that follow each FT1| marker and adds them to
       ''' mcolMessages in order. Each pass adds the segment gcMisc.StringParse returns for the text
       ''' after the current marker, removes that segment with Replace, and carries on from the next
       ''' marker in what remains. An empty remainder ends the loop.
       ''' </summary>
       Private Sub ParseMessages(ByVal sValue As String)

           Dim lMessage As Integer
           Dim sMessage As String = String.Empty
           Dim sTemp As String
           Const sDelim As String = "FT1|"

           lMessage = InStr(sValue, sDelim)
           While lMessage > 0
               sMessage = gcMisc.StringParse(Mid(sValue, lMessage + 4), sDelim, 1, 1)
               mcolMessages.Add(sMessage)
               sTemp = Replace(Mid(sValue, lMessage + 4), sMessage, Nothing)
               If sTemp = Nothing Then Exit While
               lMessage = InStr(sTemp, sDelim)
               sValue = Mid(sTemp, lMessage)
           End While
       End Sub


   End Class
