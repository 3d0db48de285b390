' Turns parts of the first transaction in the referral response batch held in mcRTCResp into flat
' element arrays and passes each one to CreateResponseString with a segment tag of AAA, NM1, SV1
' or SV2. Each method takes an eCurrentLoop value that chooses which nested loop of the
' ReferralTransaction to read. The deeper loops are reached through the class fields mi2000C,
' mi2000D, mi2000E, mi2010E, mi2010EA, mi2010EB, mi2000F, mi2010F and mi2000G, so the caller must
' set the indexes along the chosen path before calling. Every method reaches ErrExit on both the
' normal and the error path, so mcMisc.ReRaiseError runs after each call.
Option Strict Off
Option Explicit On

Imports GalraNo.RT.Client
Imports GalraNo.RT.ErrorManager

Partial Friend Class NGEPMCVReferralRead
	Inherits GalraNo.Epm.Base.NGEPMBase

	''' <summary>
	''' Emits one AAA segment for each AAA entry in the chosen loop, in collection order, with items
	''' read from 1 to Count. A cLoop value with no case here, such as e2010E or e2010EB, matches
	''' nothing, so no segment is written. The ByRef parameter is never assigned, so the caller's
	''' value is unchanged.
	''' </summary>
	Private Sub LoadAAASegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000A)
		
		' Has slots 0 to 4. Only 1 to 4 are written, so slot n holds the nth AAA element and slot
		' 0 is left unset.
		Dim lElementArray(4) As String
		' Because this is a Short, a loop can count only up to 32767 entries.
		Dim iCount As Short
		
		' Holds one AAA entry at a time while its four fields are copied out.
		Dim oAAA As RT.TransactionsObject.AAA
		
		' Any runtime error jumps to ErrHandler, which logs it and then falls into the shared
		' ErrExit cleanup.
		On Error GoTo ErrHandler
		
		'  Initialize local variables and determine
		'  which segment to create
		
		Select Case cLoop
			
			' Reads the AAA collection directly under Loop_2000A, so no index field is needed for
			' this case.
			Case eCurrentLoop.e2000A
				
				' A For loop reads its upper bound once at the start. An empty AAA collection
				' gives a count of 0, so no iteration runs and nothing is emitted.
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.AAA.Item(iCount)
					
					' The order here fixes the element order in the output: response code, agency
					' qualifier, reject reason and then follow-up action.
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					' The four values are already copied into the array, so dropping the entry
					' before the call does not change what CreateResponseString receives.
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					' Resets every slot to Nothing so that no value from this entry stays in the
					' array for the next one.
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Same steps as the 2000A case, but reading the AAA collection of the single
			' Loop_2010A under 2000A.
			Case eCurrentLoop.e2010A
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2010A.AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2010A.AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Loop_2000B and Loop_2010B are single objects, so this path also needs no index
			' field.
			Case eCurrentLoop.e2010B
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Loop_2000C is a collection. The entry used is the one at mi2000C, so that field must
			' already point to the current 2000C item.
			Case eCurrentLoop.e2000C
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Needs only mi2000C, because Loop_2010C is a single object under the chosen 2000C
			' item.
			Case eCurrentLoop.e2010C
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Needs both mi2000C and mi2000D to pick the 2000D item.
			Case eCurrentLoop.e2000D
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Uses the same two indexes as the 2000D case. The 2010D loop is a single object under
			' that 2000D item.
			Case eCurrentLoop.e2010D
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Picks the 2000E item with mi2000C and then mi2000E.
			Case eCurrentLoop.e2000E
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Walks through four indexed levels, mi2000C, mi2000E, mi2010E and mi2010EA. If any
			' one of them is out of range for its collection, the error path is taken.
			Case eCurrentLoop.e2010EA
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Uses mi2000C, mi2000E and mi2000F. The 2000F items are nested under the chosen 2000E
			' item.
			Case eCurrentLoop.e2000F
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Adds mi2010F to the 2000F path, because Loop_2010F is indexed here.
			Case eCurrentLoop.e2010F
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
			' Is the deepest AAA path, with five indexes in a row: mi2000C, mi2000E, mi2000F and
			' mi2000G after the fixed 2000A and 2000B levels.
			Case eCurrentLoop.e2000G
				
				For iCount = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).AAA.Count
					oAAA = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).AAA.Item(iCount)
					
					lElementArray(1) = oAAA.YesNoConditionOrResponseCode
					lElementArray(2) = oAAA.AgencyQualifierCode
					lElementArray(3) = oAAA.RejectReasonCode
					lElementArray(4) = oAAA.FollowUpActionCode
					
					oAAA = Nothing
					CreateResponseString(lElementArray, "AAA")
					Array.Clear(lElementArray, 0, lElementArray.Length)
				Next 
				
		End Select 
		
		
' Reached by falling through after a normal pass and also by the GoTo from ErrHandler.
ErrExit: 
		Array.Clear(lElementArray, 0, lElementArray.Length)
		
		' Runs on both paths, so the outcome of any earlier error handling is passed on from here.
		mcMisc.ReRaiseError()
		Exit Sub
		
' Logs the error with this class's type name and the method name, and then reuses the same cleanup
' as a normal exit.
ErrHandler: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadAAASegment")
		GoTo ErrExit
		
	End Sub
	
	''' <summary>
	''' Builds a single NM1 segment from the NM1 object of the chosen loop. Unlike the AAA method,
	''' each loop here has exactly one NM1, so there is no iteration.
	''' </summary>
	Private Sub LoadNM1Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000A)
		
		' Has slots 0 to 11. Slots 1 to 11 take the eleven NM1 fields in order, and slot 0 stays
		' unset.
		Dim lElementArray(11) As String
		
		Dim oNM1 As RT.TransactionsObject.NM1
		
		On Error GoTo ErrHandler
		
		'  Initialize local variables and determine
		'  which segment to create
		
		Select Case cLoop
			
			' Reaches the NM1 of Loop_2010A through fixed single-object levels, so no index field
			' is used.
			Case eCurrentLoop.e2010A
				
				oNM1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2010A.NM1
				
				lElementArray(1) = oNM1.EntityIdentifierCode
				lElementArray(2) = oNM1.EntityTypeQualifier
				lElementArray(3) = oNM1.Name
				lElementArray(4) = oNM1.FirstName
				lElementArray(5) = oNM1.MiddleName
				lElementArray(6) = oNM1.NamePrefix
				lElementArray(7) = oNM1.NameSuffix
				lElementArray(8) = oNM1.IdentificationCodeQualifier
				lElementArray(9) = oNM1.IdentificationCode
				lElementArray(10) = oNM1.EntityRelationshipCode
				lElementArray(11) = oNM1.EntityIdentifierCode2
				
				oNM1 = Nothing
				
			Case eCurrentLoop.e2010B
				
				oNM1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2010B.NM1
				
				lElementArray(1) = oNM1.EntityIdentifierCode
				lElementArray(2) = oNM1.EntityTypeQualifier
				lElementArray(3) = oNM1.Name
				lElementArray(4) = oNM1.FirstName
				lElementArray(5) = oNM1.MiddleName
				lElementArray(6) = oNM1.NamePrefix
				lElementArray(7) = oNM1.NameSuffix
				lElementArray(8) = oNM1.IdentificationCodeQualifier
				lElementArray(9) = oNM1.IdentificationCode
				lElementArray(10) = oNM1.EntityRelationshipCode
				lElementArray(11) = oNM1.EntityIdentifierCode2
				
				oNM1 = Nothing
				
			' Needs mi2000C to choose the 2000C item before its 2010C loop.
			Case eCurrentLoop.e2010C
				
				oNM1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.NM1
				
				lElementArray(1) = oNM1.EntityIdentifierCode
				lElementArray(2) = oNM1.EntityTypeQualifier
				lElementArray(3) = oNM1.Name
				lElementArray(4) = oNM1.FirstName
				lElementArray(5) = oNM1.MiddleName
				lElementArray(6) = oNM1.NamePrefix
				lElementArray(7) = oNM1.NameSuffix
				lElementArray(8) = oNM1.IdentificationCodeQualifier
				lElementArray(9) = oNM1.IdentificationCode
				lElementArray(10) = oNM1.EntityRelationshipCode
				lElementArray(11) = oNM1.EntityIdentifierCode2
				
				oNM1 = Nothing
				
			' Needs mi2000C and mi2000D.
			Case eCurrentLoop.e2010D
				
				oNM1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.NM1
				
				lElementArray(1) = oNM1.EntityIdentifierCode
				lElementArray(2) = oNM1.EntityTypeQualifier
				lElementArray(3) = oNM1.Name
				lElementArray(4) = oNM1.FirstName
				lElementArray(5) = oNM1.MiddleName
				lElementArray(6) = oNM1.NamePrefix
				lElementArray(7) = oNM1.NameSuffix
				lElementArray(8) = oNM1.IdentificationCodeQualifier
				lElementArray(9) = oNM1.IdentificationCode
				lElementArray(10) = oNM1.EntityRelationshipCode
				lElementArray(11) = oNM1.EntityIdentifierCode2
				
				oNM1 = Nothing
				
			' Picks the 2010E item with mi2000C, mi2000E and mi2010E.
			Case eCurrentLoop.e2010E
				
				oNM1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).NM1
				
				lElementArray(1) = oNM1.EntityIdentifierCode
				lElementArray(2) = oNM1.EntityTypeQualifier
				lElementArray(3) = oNM1.Name
				lElementArray(4) = oNM1.FirstName
				lElementArray(5) = oNM1.MiddleName
				lElementArray(6) = oNM1.NamePrefix
				lElementArray(7) = oNM1.NameSuffix
				lElementArray(8) = oNM1.IdentificationCodeQualifier
				lElementArray(9) = oNM1.IdentificationCode
				lElementArray(10) = oNM1.EntityRelationshipCode
				lElementArray(11) = oNM1.EntityIdentifierCode2
				
				oNM1 = Nothing
				
			' Adds mi2010EA under the chosen 2010E item.
			Case eCurrentLoop.e2010EA
				
				oNM1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).NM1
				
				lElementArray(1) = oNM1.EntityIdentifierCode
				lElementArray(2) = oNM1.EntityTypeQualifier
				lElementArray(3) = oNM1.Name
				lElementArray(4) = oNM1.FirstName
				lElementArray(5) = oNM1.MiddleName
				lElementArray(6) = oNM1.NamePrefix
				lElementArray(7) = oNM1.NameSuffix
				lElementArray(8) = oNM1.IdentificationCodeQualifier
				lElementArray(9) = oNM1.IdentificationCode
				lElementArray(10) = oNM1.EntityRelationshipCode
				lElementArray(11) = oNM1.EntityIdentifierCode2
				
				oNM1 = Nothing
				
			' This loop appears only in the NM1 method. It picks the 2010EB item with mi2010EB
			' under the same 2010E item.
			Case eCurrentLoop.e2010EB
				
				oNM1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Item(mi2010EB).NM1
				
				lElementArray(1) = oNM1.EntityIdentifierCode
				lElementArray(2) = oNM1.EntityTypeQualifier
				lElementArray(3) = oNM1.Name
				lElementArray(4) = oNM1.FirstName
				lElementArray(5) = oNM1.MiddleName
				lElementArray(6) = oNM1.NamePrefix
				lElementArray(7) = oNM1.NameSuffix
				lElementArray(8) = oNM1.IdentificationCodeQualifier
				lElementArray(9) = oNM1.IdentificationCode
				lElementArray(10) = oNM1.EntityRelationshipCode
				lElementArray(11) = oNM1.EntityIdentifierCode2
				
				oNM1 = Nothing
				
			' Uses mi2000C, mi2000E, mi2000F and mi2010F.
			Case eCurrentLoop.e2010F
				
				oNM1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).NM1
				
				lElementArray(1) = oNM1.EntityIdentifierCode
				lElementArray(2) = oNM1.EntityTypeQualifier
				lElementArray(3) = oNM1.Name
				lElementArray(4) = oNM1.FirstName
				lElementArray(5) = oNM1.MiddleName
				lElementArray(6) = oNM1.NamePrefix
				lElementArray(7) = oNM1.NameSuffix
				lElementArray(8) = oNM1.IdentificationCodeQualifier
				lElementArray(9) = oNM1.IdentificationCode
				lElementArray(10) = oNM1.EntityRelationshipCode
				lElementArray(11) = oNM1.EntityIdentifierCode2
				
				oNM1 = Nothing
				
		End Select 
		
		' Runs after the Select for any cLoop value. A value with no case above passes an array in
		' which every slot is still unset.
		CreateResponseString(lElementArray, "NM1")
		
ErrExit: 
		' Clears the array on both the normal and the error path before returning.
		Array.Clear(lElementArray, 0, lElementArray.Length)
		
		mcMisc.ReRaiseError()
		Exit Sub
		
ErrHandler: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadNM1Segment")
		GoTo ErrExit
		
	End Sub
	
	''' <summary>
	''' Builds an SV1 segment only for the 2000F service loop, and only when the service line
	''' carries a procedure identifier.
	''' </summary>
	Private Sub LoadSV1Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000A)
		
		' Starts as False. It becomes True only when the procedure identifier is present, and only
		' then is a segment written.
		Dim fSuppress As Boolean
		' Has slots 0 to 21, but only 1, 2, 3, 4, 11 and 20 are filled. The rest stay unset and
		' are passed along as they are.
		Dim lElementArray(21) As String
		' Starts empty and is filled only when the procedure check passes.
		Dim sCompositeMedicalProcedureIdentifier As String = ""
		
		Dim oSV1 As RT.TransactionsObject.SV1
		
		On Error GoTo ErrHandler
		
		'  Initialize local variables and determine
		'  which segment to create
		Select Case cLoop
			
			' This is the only case. Any other cLoop leaves fSuppress False, so no SV1 is emitted.
			Case eCurrentLoop.e2000F
				
				oSV1 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).SV1
				
				' Len returns 0 for both an empty string and Nothing, so a missing
				' ProductServiceId skips the segment in either case.
				If Len(oSV1.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
					fSuppress = True
					
					sCompositeMedicalProcedureIdentifier = oSV1.CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
					' Joins eight parts with colons: qualifier, service ID, four modifiers,
					' description and second service ID. For example, qualifier AB with ID 12345
					' and all other parts empty gives AB:12345 followed by six colons. Empty parts
					' still keep their place.
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV1.CompositeMedicalProcedureIdentifier.ProductServiceId
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV1.CompositeMedicalProcedureIdentifier.ProcedureModifier1
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV1.CompositeMedicalProcedureIdentifier.ProcedureModifier2
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV1.CompositeMedicalProcedureIdentifier.ProcedureModifier3
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV1.CompositeMedicalProcedureIdentifier.ProcedureModifier4
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV1.CompositeMedicalProcedureIdentifier.Description
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV1.CompositeMedicalProcedureIdentifier.ProductServiceId2
					
					' The composite goes into slot 1 as a single string, ahead of the amount, unit
					' code and quantity in slots 2 to 4.
					lElementArray(1) = sCompositeMedicalProcedureIdentifier
					' Under Option Strict Off, this assignment to a String slot converts the value
					' implicitly if the property is not already a string.
					lElementArray(2) = oSV1.MonetaryAmount
					lElementArray(3) = oSV1.UnitOrBasisForMeasurementCode
					lElementArray(4) = oSV1.Quantity
					' Slots 5 to 10 are skipped, so the response code lands in slot 11.
					lElementArray(11) = oSV1.YesNoConditionOrResponseCode2
					' Slots 12 to 19 stay unset, and the level of care goes in slot 20.
					lElementArray(20) = oSV1.LevelOfCareCode
				End If 
				
				oSV1 = Nothing
				
		End Select 
		
		
		' Emits only when the procedure identifier was present in the 2000F loop.
		If fSuppress Then
			CreateResponseString(lElementArray, "SV1")
		End If 
		
ErrExit: 
		Array.Clear(lElementArray, 0, lElementArray.Length)
		
		mcMisc.ReRaiseError()
		Exit Sub
		
' Logs the failure under this method's name and then exits through the shared cleanup.
ErrHandler: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSV1Segment")
		GoTo ErrExit
		
	End Sub
	
	''' <summary>
	''' Like the SV1 method, but for SV2. It reads the same 2000F loop and applies the same presence
	''' check, with a different layout of elements.
	''' </summary>
	Private Sub LoadSV2Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000A)
		
		' Becomes True only when the composite procedure identifier has a ProductServiceId, and
		' only then is a segment written.
		Dim fSuppress As Boolean
		' Has slots 0 to 10. Slots 1 to 6 and slot 10 are filled, and 7 to 9 stay unset.
		Dim lElementArray(10) As String
		Dim sCompositeMedicalProcedureIdentifier As String = ""
		
		Dim oSV2 As RT.TransactionsObject.SV2
		
		On Error GoTo ErrHandler
		
		'  Initialize local variables and determine
		'  which segment to create
		Select Case cLoop
			
			Case eCurrentLoop.e2000F
				
				oSV2 = CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).SV2
				
				' The test uses the composite's ProductServiceId, not oSV2.ProductServiceId. A
				' line that has only the top-level ID therefore produces no SV2.
				If Len(oSV2.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
					
					fSuppress = True
					' The segment's own ProductServiceId takes slot 1, which moves the composite
					' to slot 2. This is one place further than in SV1.
					lElementArray(1) = oSV2.ProductServiceId
					
					' Builds the same eight-part string with colons as SV1, so empty modifiers
					' still keep their positions.
					sCompositeMedicalProcedureIdentifier = oSV2.CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV2.CompositeMedicalProcedureIdentifier.ProductServiceId
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV2.CompositeMedicalProcedureIdentifier.ProcedureModifier1
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV2.CompositeMedicalProcedureIdentifier.ProcedureModifier2
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV2.CompositeMedicalProcedureIdentifier.ProcedureModifier3
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV2.CompositeMedicalProcedureIdentifier.ProcedureModifier4
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV2.CompositeMedicalProcedureIdentifier.Description
					sCompositeMedicalProcedureIdentifier = sCompositeMedicalProcedureIdentifier & ":" & oSV2.CompositeMedicalProcedureIdentifier.ProductServiceId2
					
					lElementArray(2) = sCompositeMedicalProcedureIdentifier
					lElementArray(3) = oSV2.MonetaryAmount
					lElementArray(4) = oSV2.UnitOrBasisForMeasurementCode
					lElementArray(5) = oSV2.Quantity
					' Unit rate is a field that only SV2 fills. It follows the quantity in slot 6.
					lElementArray(6) = oSV2.UnitRate
					' Slots 7 to 9 are skipped, so the level of care lands in slot 10, the last
					' slot of the array.
					lElementArray(10) = oSV2.LevelOfCareCode
					
				End If 
				
				oSV2 = Nothing
				
		End Select 
		
		
		' Any cLoop other than e2000F, or a 2000F line without the composite ID, leaves fSuppress
		' False, so nothing is emitted.
		If fSuppress Then
			CreateResponseString(lElementArray, "SV2")
		End If 
		
ErrExit: 
		' Clears the array on every exit from the method.
		Array.Clear(lElementArray, 0, lElementArray.Length)
		
		mcMisc.ReRaiseError()
		Exit Sub
		
ErrHandler: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSV2Segment")
		GoTo ErrExit
		
	End Sub
End Class
