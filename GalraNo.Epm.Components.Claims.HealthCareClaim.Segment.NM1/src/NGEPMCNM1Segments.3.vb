' Keeps an ordered list of name segments and hands out typed segment objects through one factory
' method per entity kind. Each factory builds its concrete class, passes it through AddNM1Segment
' into the single private Collection, and returns that same instance so the caller can fill in its
' fields afterwards. The collection holds references, so values set on a returned object after the
' call still show up when the list is enumerated or indexed. Enumeration, Count, Item and both
' Remove overloads all read or change that one collection, so segments come back in the order the
' factories were called.
Option Strict Off
Option Explicit On


Imports GalraNo.Epm.Components.Claims.HealthCareClaim

Public Class NGEPMCNM1Segments
	Implements System.Collections.IEnumerable
	
	
	Public Enum IDCodeQualifier1Constants
		NGEPMIDCodeQual1None = 0 '  0-none
		NGEPMIDCodeQual1EmployerIDNum = 1 ' 1-empolyer id num
		NGEPMIDCodeQual1SSNum = 2 ' 2-ss num
		NGEPMIDCodeQual1HealthCareFANPID = 3 ' 3-health care FANPID
		NGEPMIDCodeQual1SvcProvNbr = 4 ' 4-SERVICE provider number
	End Enum
	
	Public Enum IDCodeQualifier2Constants
		NGEPMIDCodeQual2None = 0 '  0-none
		NGEPMIDCodeQual2MemberIDNum = 1 ' 1-Member ID number
		NGEPMIDCodeQual2MutuallyDefined = 2 ' 2-GM mutually defined
	End Enum
	
	Public Enum IDCodeQualifier3Constants
		NGEPMIDCodeQual3None = 0 '  0-none
		NGEPMIDCodeQual3PayerID = 1 ' 1-payer id
		NGEPMIDCodeQual3HealthCareFANPID = 2 ' 2-health care FANPID
	End Enum
	
	
	''' <summary>
	''' Unlike the first three qualifier enums, None is 2 here and member ID is 0, so an unassigned
	''' variable of this type holds NGEPMIDCodeQual4MemberIDNum, not None.
	''' </summary>
	Public Enum IDCodeQualifier4Constants
		NGEPMIDCodeQual4MemberIDNum = 0 '  0-Member ID number
		NGEPMIDCodeQual4MutuallyDefined = 1 ' 1-Mutually defined
		NGEPMIDCodeQual4None = 2 ' 2-none
	End Enum
	
	''' <summary>
	''' There is no None member, so an unassigned variable of this type holds
	''' NGEPMIDCodeQual5EmployerID.
	''' </summary>
	Public Enum IDCodeQualifier5Constants
		NGEPMIDCodeQual5EmployerID = 0 '  empoloyer ID
		NGEPMIDCodeQual5MemberID = 1 ' member id 
	End Enum
	
	''' <summary>
	''' The zero value is Location, so an unassigned variable of this type reads as Location.
	''' </summary>
	Public Enum EntityIDCode2Constants
		mmEntityIDCode2Location = 0 ' Location 
		mmEntityIDCode2Facility = 1 ' Facility 
		mmEntityIDCode2Lab = 2 ' Laboratory 
		mmEntityIDCode2TestingLab = 3 ' Toxicology testing laboratory 
	End Enum
	
	''' <summary>
	''' The zero value is the referring entry, so an unassigned variable of this type reads as
	''' mmEntityIDCodeReferring.
	''' </summary>
	Public Enum EntityIDCodeConstants
		mmEntityIDCodeReferring = 0 '  Referring Provider
		mmEntityIDCodePCP = 1 ' Primary Care Physician
		
	End Enum
	
	'absolutely First Modified VSS-ID 597 starts here
	'Local collection to track Segments
	Private mcolNM1Segments As New Collection
	'Clean up the mcolNM1Segments and the _NGEPMINM1Segment object variable
	Public Sub KillSegments()
		' Empties the list in one step. Segment objects already returned to callers stay usable,
		' but Count, Item and enumeration no longer reach them, and their keys can be used again.
		mcolNM1Segments.Clear()
		
		Dim objSegment As _NGEPMINM1Segment
		objSegment = Nothing
	End Sub
	
	'Support the ForEach...Next syntax
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		' Returns the Collection's own enumerator, so For Each yields the stored objects in
		' insertion order as Object values; a loop variable typed as _NGEPMINM1Segment gives
		' access to the segment members.
		GetEnumerator = mcolNM1Segments.GetEnumerator
	End Function
	
	'Support the Count property
	Public ReadOnly Property Count() As Integer
		Get
			' Counts keyed and unkeyed segments alike; it is 0 on a new instance and right after
			' KillSegments.
			Count = mcolNM1Segments.Count
		End Get
	End Property
	
	'Support the Item property
	Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMINM1Segment
		Get
			' The argument goes straight to the Collection: a whole number is a one-based position
			' and a string is a key. With three segments, Item(1) is the first one added and
			' Item(3) the last; Item(0), Item(4) or an unknown key throws instead of returning
			' Nothing.
			Item = CType(mcolNM1Segments.Item(vIndexKey), _NGEPMINM1Segment)
		End Get
	End Property
	
	''' <summary>
	''' Removes by one-based position, and later segments move up: after Remove(1) on three
	''' segments, the former second segment is Item(1). A position out of range throws.
	''' </summary>
	Public Sub Remove(ByVal iIndex As Integer)
		'Pass the key/index on to the private collection to implement
		mcolNM1Segments.Remove(iIndex)
	End Sub
	
	'Pass the key/index on to the private collection to implement
	Public Sub Remove(ByVal sKey As String)
		' An unknown key throws. Segments stored without a key can only be removed by position.
		mcolNM1Segments.Remove(sKey)
	End Sub
	
	'absolutely First Modified VSS-ID 597 ends here
	
	#Region "Add Segments"
	
	#Region "Segment Add Method"
	'Create a new NM1Person object.  Assuming this will always be used as
	' an interface this will always create a new instance of the object
	' (should never be retrieved externally)
	Private Function Add(Optional ByVal sKey As String = "") As _NGEPMINM1Segment
		'Create each segment during the Add method
		Dim objNewSegment As _NGEPMINM1Segment = New NGEPMINM1Segment
		' Uses the same keyed or unkeyed rule as AddNM1Segment, but this path stores a plain
		' NGEPMINM1Segment instead of one of the typed entity classes.
		If Len(sKey) = 0 Then
			mcolNM1Segments.Add(objNewSegment)
		Else
			mcolNM1Segments.Add(objNewSegment, sKey)
		End If
		
		'Return a reference
		Add = objNewSegment
		' Clearing the local drops only this method's variable; the collection and the caller keep
		' the same instance.
		objNewSegment = Nothing
	End Function
	
	#End Region
	
	
#Region "Segment Factory Methods"
	
	''' <summary>
	''' Pattern shared by every factory below: construct the concrete class, store it through
	''' AddNM1Segment, then return that same instance. A duplicate key throws inside AddNM1Segment
	''' before the return, so the caller gets the exception and no segment is added.
	''' </summary>
	Public Function AddBillingProviderNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1BillProvNonPerson
		Dim objSegment As New NGEPMCNM1BillProvNonPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddBillingProviderNonPerson = objSegment
		' Setting the local to Nothing after the return value is assigned does not affect the
		' stored or returned reference.
		objSegment = Nothing
	End Function
	
	Public Function AddPatient(Optional ByVal sKey As String = "") As NGEPMCNM1Patient
		Dim objSegment As New NGEPMCNM1Patient
		
		AddNM1Segment(objSegment, sKey)
		
		AddPatient = objSegment
		objSegment = Nothing
	End Function
	''' <summary>
	''' The other-payer factories follow the same three steps. All kinds share one key space, so a
	''' key already used for, say, a patient cannot be reused for an other-payer segment.
	''' </summary>
	Public Function AddOtherPayerSvcFacProv(Optional ByVal sKey As String = "") As NGEPMCNM1OthPaySvcFacProv
        Dim objSegment As New NGEPMCNM1OthPaySvcFacProv
        AddNM1Segment(objSegment, sKey)

        AddOtherPayerSvcFacProv = objSegment
        objSegment = Nothing
    End Function

    Public Function AddOtherPayerOtherProvNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayOthProvNonPer
        Dim objSegment As New NGEPMCNM1OthPayOthProvNonPer
        AddNM1Segment(objSegment, sKey)

        AddOtherPayerOtherProvNonPerson = objSegment
        objSegment = Nothing
    End Function

    Public Function AddOtherPayerOtherProvPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayOthProvPerson
        Dim objSegment As New NGEPMCNM1OthPayOthProvPerson
        AddNM1Segment(objSegment, sKey)

        AddOtherPayerOtherProvPerson = objSegment
        objSegment = Nothing
    End Function

    Public Function AddOtherPayerAttendPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayAttendPerson
        Dim objSegment As New NGEPMCNM1OthPayAttendPerson
        AddNM1Segment(objSegment, sKey)

        AddOtherPayerAttendPerson = objSegment
        objSegment = Nothing
    End Function

    Public Function AddOtherPayerAttendNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayAttendNonPerson
        Dim objSegment As New NGEPMCNM1OthPayAttendNonPerson
        AddNM1Segment(objSegment, sKey)

        AddOtherPayerAttendNonPerson = objSegment
        objSegment = Nothing
    End Function

    Public Function AddOtherPayerOperat(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayOp
        Dim objSegment As New NGEPMCNM1OthPayOp
        AddNM1Segment(objSegment, sKey)

        AddOtherPayerOperat = objSegment
        objSegment = Nothing
    End Function
    ''' <summary>
    ''' Builds the same NGEPMCNM1OthPayOp class as AddOtherPayerOperat, so segments from these two
    ''' calls have the same type in the collection.
    ''' </summary>
    Public Function AddOtherPayerPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayOp
        Dim objSegment As New NGEPMCNM1OthPayOp
        AddNM1Segment(objSegment, sKey)

        AddOtherPayerPerson = objSegment
        objSegment = Nothing
    End Function

    Public Function AddOtherPayerPatInfo(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayPatInfo
        Dim objSegment As New NGEPMCNM1OthPayPatInfo
        AddNM1Segment(objSegment, sKey)

        AddOtherPayerPatInfo = objSegment
        objSegment = Nothing
    End Function

    Public Function AddBillingProviderPerson(Optional ByVal sKey As String = "") As NGEPMCNM1BillProvPerson
		Dim objSegment As New NGEPMCNM1BillProvPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddBillingProviderPerson = objSegment
		objSegment = Nothing
	End Function
	
	''' <summary>
	''' The submitter pair differ in the class stored. The non-person one fills NM103 from an
	''' organization name and leaves NM104 to NM107 empty. The person one sends last name in NM103
	''' and first, middle, prefix and suffix in NM104 to NM107.
	''' </summary>
	Public Function AddSubmitterNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1SubmitterNonPerson
		Dim objSegment As New NGEPMCNM1SubmitterNonPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddSubmitterNonPerson = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddSubmitterPerson(Optional ByVal sKey As String = "") As NGEPMCNM1SubmitterPerson
		Dim objSegment As New NGEPMCNM1SubmitterPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddSubmitterPerson = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddPayer(Optional ByVal sKey As String = "") As NGEPMCNM1Payer
		Dim objSegment As New NGEPMCNM1Payer
		
		AddNM1Segment(objSegment, sKey)
		
		AddPayer = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddSvcFacLoc(Optional ByVal sKey As String = "") As NGEPMCNM1SvcFacLoc
		Dim objSegment As New NGEPMCNM1SvcFacLoc
		
		AddNM1Segment(objSegment, sKey)
		
		AddSvcFacLoc = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddSupervising(Optional ByVal sKey As String = "") As NGEPMCNM1Supervising
		Dim objSegment As New NGEPMCNM1Supervising
		
		AddNM1Segment(objSegment, sKey)
		
		AddSupervising = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddPayToProviderNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1PayToProviderNonPer
		Dim objSegment As New NGEPMCNM1PayToProviderNonPer
		
		AddNM1Segment(objSegment, sKey)
		
		AddPayToProviderNonPerson = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddPayToProviderPerson(Optional ByVal sKey As String = "") As NGEPMCNM1PayToProviderPerson
		Dim objSegment As New NGEPMCNM1PayToProviderPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddPayToProviderPerson = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddReceiver(Optional ByVal sKey As String = "") As NGEPMCNM1Receiver
		Dim objSegment As New NGEPMCNM1Receiver
		
		AddNM1Segment(objSegment, sKey)
		
		AddReceiver = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddResponsiblePartyNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1RespPartyNonPerson
		Dim objSegment As New NGEPMCNM1RespPartyNonPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddResponsiblePartyNonPerson = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddResponsiblePartyPerson(Optional ByVal sKey As String = "") As NGEPMCNM1RespPartyPerson
		Dim objSegment As New NGEPMCNM1RespPartyPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddResponsiblePartyPerson = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddSubscriberNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1SubscriberNonPerson
		Dim objSegment As New NGEPMCNM1SubscriberNonPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddSubscriberNonPerson = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddSubscriberPerson(Optional ByVal sKey As String = "") As NGEPMCNM1SubscriberPerson
		Dim objSegment As New NGEPMCNM1SubscriberPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddSubscriberPerson = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddServiceFacility(Optional ByVal sKey As String = "") As NGEPMCNM1SvcFac
		Dim objSegment As New NGEPMCNM1SvcFac
		
		AddNM1Segment(objSegment, sKey)
		
		AddServiceFacility = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddOperatingPhys(Optional ByVal sKey As String = "") As NGEPMCNM1OperatingPhys
		Dim objSegment As New NGEPMCNM1OperatingPhys
		
		AddNM1Segment(objSegment, sKey)
		
		AddOperatingPhys = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddAttendingNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1AttendingNonPerson
		Dim objSegment As New NGEPMCNM1AttendingNonPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddAttendingNonPerson = objSegment
		objSegment = Nothing
	End Function
	
	Public Function AddAttendingPerson(Optional ByVal sKey As String = "") As NGEPMCNM1AttendingPerson
		Dim objSegment As New NGEPMCNM1AttendingPerson
		
		AddNM1Segment(objSegment, sKey)
		
		AddAttendingPerson = objSegment
		objSegment = Nothing
	End Function
	
    Public Function AddOtherPayerPurchasedSvcNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayPurchSvcNonPer
        Dim objSegment As New NGEPMCNM1OthPayPurchSvcNonPer

        AddNM1Segment(objSegment, sKey)

        AddOtherPayerPurchasedSvcNonPerson = objSegment
        objSegment = Nothing
    End Function
    Public Function AddOtherPayerPurchasedSvcPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayPurchSvcPerson
        Dim objSegment As New NGEPMCNM1OthPayPurchSvcPerson

        AddNM1Segment(objSegment, sKey)

        AddOtherPayerPurchasedSvcPerson = objSegment
        objSegment = Nothing
    End Function
    Public Function AddOtherPayerReferringPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayRefPerson
        Dim objSegment As New NGEPMCNM1OthPayRefPerson

        AddNM1Segment(objSegment, sKey)

        AddOtherPayerReferringPerson = objSegment
        objSegment = Nothing
    End Function
    Public Function AddOtherPayerSupervising(Optional ByVal sKey As String = "") As NGEPMCNM1OthPaySupervising
        Dim objSegment As New NGEPMCNM1OthPaySupervising

        AddNM1Segment(objSegment, sKey)

        AddOtherPayerSupervising = objSegment
        objSegment = Nothing
    End Function
    Public Function AddOtherPayerSvcFacLoc(Optional ByVal sKey As String = "") As NGEPMCNM1OthPaySvcFacLoc
        Dim objSegment As New NGEPMCNM1OthPaySvcFacLoc

        AddNM1Segment(objSegment, sKey)

        AddOtherPayerSvcFacLoc = objSegment
        objSegment = Nothing
    End Function
        Public Function AddOtherPayerReferringNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayRefNonPerson
            Dim objSegment As New NGEPMCNM1OthPayRefNonPerson

            AddNM1Segment(objSegment, sKey)

        AddOtherPayerReferringNonPerson = objSegment
            objSegment = Nothing
        End Function
    Public Function AddOtherPayerRenderingNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayRendNonPerson
        Dim objSegment As New NGEPMCNM1OthPayRendNonPerson

        AddNM1Segment(objSegment, sKey)

        AddOtherPayerRenderingNonPerson = objSegment
        objSegment = Nothing
    End Function
    Public Function AddOtherPayerRenderingPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OthPayRendPerson
        Dim objSegment As New NGEPMCNM1OthPayRendPerson

        AddNM1Segment(objSegment, sKey)

        AddOtherPayerRenderingPerson = objSegment
        objSegment = Nothing
    End Function
#End Region
	
#End Region
	
	''' <summary>
	''' Single entry point into the collection for every typed factory. The parameter is typed as
	''' _NGEPMINM1Segment, so any segment class can be stored, and later reads through Item or For
	''' Each see only that interface. An empty key, the default, stores the segment without a key. A
	''' non-empty key that is already present makes Collection.Add throw, and the collection is left
	''' unchanged.
	''' </summary>
	Private Sub AddNM1Segment(ByVal objSegment As _NGEPMINM1Segment, Optional ByVal sKey As String = "")
		If Len(sKey) = 0 Then
			mcolNM1Segments.Add(objSegment)
		Else
			mcolNM1Segments.Add(objSegment, sKey)
		End If
	End Sub
	
	''' <summary>
	''' The collection comes from its field initializer before this body runs, so a new instance
	''' starts with Count 0 and any factory can be called right away.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	
	' Render by Person entities
	Public Function AddRenderingPerson(Optional ByVal sKey As String = "") As NGEPMCNM1RenderingPerson
		' These later factories use the same AddNM1Segment path as the earlier ones, so all
		' segments interleave strictly by call order, whichever group their factory belongs to.
		Dim objSegment As New NGEPMCNM1RenderingPerson
		AddNM1Segment(objSegment, sKey)
		AddRenderingPerson = objSegment
		objSegment = Nothing
	End Function
	Public Function AddReferringPerson(Optional ByVal sKey As String = "") As NGEPMCNM1ReferringPerson
		Dim objSegment As New NGEPMCNM1ReferringPerson
		AddNM1Segment(objSegment, sKey)
		AddReferringPerson = objSegment
		objSegment = Nothing
	End Function
	Public Function AddReferringNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1ReferringNonPerson
		Dim objSegment As New NGEPMCNM1ReferringNonPerson
		AddNM1Segment(objSegment, sKey)
		AddReferringNonPerson = objSegment
		objSegment = Nothing
	End Function
	Public Function AddSvcProviderPerson(Optional ByVal sKey As String = "") As NGEPMCNM1SvcProvPerson
		Dim objSegment As New NGEPMCNM1SvcProvPerson
		AddNM1Segment(objSegment, sKey)
		AddSvcProviderPerson = objSegment
		objSegment = Nothing
	End Function
	Public Function AddSvcProviderNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1SvcProvNonPerson
		Dim objSegment As New NGEPMCNM1SvcProvNonPerson
		AddNM1Segment(objSegment, sKey)
		AddSvcProviderNonPerson = objSegment
		objSegment = Nothing
	End Function
	Public Function AddRenderingNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1RenderingNonPerson
		Dim objSegment As New NGEPMCNM1RenderingNonPerson
		AddNM1Segment(objSegment, sKey)
		AddRenderingNonPerson = objSegment
		objSegment = Nothing
	End Function
	Public Function AddOrderingProvPerson(Optional ByVal sKey As String = "") As NGEPMCNM1OrderingProvPerson
		Dim objSegment As New NGEPMCNM1OrderingProvPerson
		AddNM1Segment(objSegment, sKey)
		AddOrderingProvPerson = objSegment
		objSegment = Nothing
	End Function
	
	' Method Add275 SvcProvPerson
	Public Function Add275SvcProvPerson(Optional ByVal sKey As String = "") As NGEPMCNM1275SvcProvPerson
		' The 275 factories store their own classes but share the list and its key space with
		' every other kind.
		Dim objSegment As New NGEPMCNM1275SvcProvPerson
		AddNM1Segment(objSegment, sKey)
		Add275SvcProvPerson = objSegment
		objSegment = Nothing
	End Function
	
	' Method Add275 SvcProvNonPerson
	Public Function Add275SvcProvNonPerson(Optional ByVal sKey As String = "") As NGEPMCNM1275SvcProvNonPerson
		Dim objSegment As New NGEPMCNM1275SvcProvNonPerson
		AddNM1Segment(objSegment, sKey)
		Add275SvcProvNonPerson = objSegment
		objSegment = Nothing
	End Function
	
	'Method Add275 Receiver
	Public Function Add275Receiver(Optional ByVal sKey As String = "") As NGEPMCNM1Receiver275
		' Stores NGEPMCNM1Receiver275, not the NGEPMCNM1Receiver class that AddReceiver builds;
		' both go into the same list.
		Dim objSegment As New NGEPMCNM1Receiver275
		AddNM1Segment(objSegment, sKey)
		Add275Receiver = objSegment
		objSegment = Nothing
	End Function
	
End Class
