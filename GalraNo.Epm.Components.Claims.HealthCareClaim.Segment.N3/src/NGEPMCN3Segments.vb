' Keeps an ordered, optionally keyed collection of N3 address segments and creates a typed
' instance of each address class on request. Each Add method builds one segment and stores it as
' an _NGEPMIN3Segment through AddN3Segment. It then returns the object under its concrete type so
' the caller can fill the address lines, the parent and Required. Lookup, counting, removal,
' clearing and enumeration all pass straight to a VB Collection, so its 1-based positions and
' unique-key rules apply.
Option Explicit On
Option Strict On

Public Class NGEPMCN3Segments
    Implements IEnumerable

    ''' <summary>
    ''' Positions start at 1, string keys must be unique, and enumeration follows insertion order.
    ''' </summary>
    Private mcolN3Segments As New Collection

    ''' <summary>
    ''' Stores an NGEPMIN3Segment, whose getters all return empty values. Because the method is
    ''' Private, only code inside this class can call it.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIN3Segment
        Dim objSegment As _NGEPMIN3Segment = New NGEPMIN3Segment
        AddN3Segment(objSegment, sKey)
        Add = objSegment
        objSegment = Nothing
    End Function

    ''' <summary>
    ''' An Integer argument selects by 1-based position and a String argument selects by key. The
    ''' CType is required under Option Strict On because Collection returns Object. An unknown key
    ''' or out-of-range position raises an exception.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIN3Segment
        Get
            Return CType(mcolN3Segments(vIndexKey), _NGEPMIN3Segment)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return mcolN3Segments.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = mcolN3Segments.GetEnumerator
    End Function

    ''' <summary>
    ''' Positions are 1-based: Remove(1) removes the earliest remaining segment, and later items
    ''' move down one place.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        mcolN3Segments.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)
        mcolN3Segments.Remove(sKey)
    End Sub

    Public Sub KillSegments()
        mcolN3Segments.Clear()
    End Sub

    ' BOA_EPM_LOOP Billing Provider Address - N3++BILLING_PROV_ADDR_ADDRESS2*BILLING_PROV_ADDR_ADDRESS1++
    Public Function AddBillingProvAddress(Optional ByVal sKey As String = "") As NGEPMCN3BillingProvAddr
        ' The segment is stored before the caller fills it, and the collection holds the same
        ' reference, so later assignments show up when the collection is enumerated. SegmentParent
        ' is not set here.
        AddBillingProvAddress = New NGEPMCN3BillingProvAddr
        AddN3Segment(AddBillingProvAddress, sKey)
    End Function

    ' BOA_EPM_LOOP Other Payer Address - N3++PRI_OTHER_PAYER_ADDRESS2*PRI_OTHER_PAYER_ADDRESS1++
    Public Function AddOtherPayerAddress(Optional ByVal sKey As String = "") As NGEPMCN3OtherPayerAddr
        AddOtherPayerAddress = New NGEPMCN3OtherPayerAddr
        AddN3Segment(AddOtherPayerAddress, sKey)
    End Function

    ' BOA_EPM_LOOP Svc Fac Address - N3++SVC_FAC_ADDR_ADDRESS2*SVC_FAC_ADDR_ADDRESS1++
    Public Function AddSvcFacAddr(Optional ByVal sKey As String = "") As NGEPMCN3SvcFacAddr
        AddSvcFacAddr = New NGEPMCN3SvcFacAddr
        AddN3Segment(AddSvcFacAddr, sKey)
    End Function

    ' BOA_EPM_LOOP PayTo Provider Address - N3++PAY_TO_PROV_ADDR_ADDRESS2*PAY_TO_PROV_ADDR_ADDRESS1++
    Public Function AddPayToProvAddress(Optional ByVal sKey As String = "") As NGEPMCN3PayToProvAddr
        AddPayToProvAddress = New NGEPMCN3PayToProvAddr
        AddN3Segment(AddPayToProvAddress, sKey)
    End Function

    ' BOA_EPM_LOOP Subscriber Address - N3++SUBSCRIBER_INFO_ADDRESS2*SUBSCRIBER_INFO_ADDRESS1++
    Public Function AddSubscriberAddress(Optional ByVal sKey As String = "") As NGEPMCN3SubscriberAddr
        AddSubscriberAddress = New NGEPMCN3SubscriberAddr
        AddN3Segment(AddSubscriberAddress, sKey)
    End Function

    ' BOA_EPM_LOOP Payer Address - N3++PAYERS_ADDRESS2*PAYERS_ADDRESS1++
    Public Function AddPayerAddress(Optional ByVal sKey As String = "") As NGEPMCN3PayerAddr
        AddPayerAddress = New NGEPMCN3PayerAddr
        AddN3Segment(AddPayerAddress, sKey)
    End Function

    ' BOA_EPM_LOOP Resp Party Address - N3++RESP_PARTY_ADDRESS2*RESP_PARTY_ADDRESS1++
    Public Function AddRespPartyAddress(Optional ByVal sKey As String = "") As NGEPMCN3RespPartyAddr
        AddRespPartyAddress = New NGEPMCN3RespPartyAddr
        AddN3Segment(AddRespPartyAddress, sKey)
    End Function

    ' BOA_EPM_LOOP Patient Address - N3++PATIENT_INFO_ADDRESS2*PATIENT_INFO_ADDRESS1++
    Public Function AddPatientAddress(Optional ByVal sKey As String = "") As NGEPMCN3PatientAddr
        AddPatientAddress = New NGEPMCN3PatientAddr
        AddN3Segment(AddPatientAddress, sKey)
    End Function

    ' BOA_EPM_LOOP Svc Fac Location Address - N3++SVC_FAC_LOC_ADDR_ADDRESS2*SVC_FAC_LOC_ADDR_ADDRESS1++
    Public Function AddSvcFacLocAddress(Optional ByVal sKey As String = "") As NGEPMCN3SvcFacLocAddr
        AddSvcFacLocAddress = New NGEPMCN3SvcFacLocAddr
        AddN3Segment(AddSvcFacLocAddress, sKey)
    End Function

    ' BOA_EPM_LOOP Ordering Provider Address - N3++~ORD_PROV_ADDR_ADDRESS2*~ORD_PROV_ADDR_ADDRESS1++
    Public Function AddOrderingProvAddress(Optional ByVal sKey As String = "") As NGEPMCN3OrderingProvAddr
        AddOrderingProvAddress = New NGEPMCN3OrderingProvAddr
        AddN3Segment(AddOrderingProvAddress, sKey)
    End Function

    ' BOA_EPM_LOOP Other Subscriber Address - N3++~OTH_SUBSCRIBER_RECORDS_ADDRESS2*~OTH_SUBSCRIBER_RECORDS_ADDRESS1++
    Public Function AddOtherSubscriberAddress(Optional ByVal sKey As String = "") As NGEPMCN3OtherSubscriberAddr
        AddOtherSubscriberAddress = New NGEPMCN3OtherSubscriberAddr
        AddN3Segment(AddOtherSubscriberAddress, sKey)
    End Function

    ''' <summary>
    ''' Len returns 0 for both "" and Nothing, so either one stores the item without a key. Any
    ''' other key goes to Collection.Add, which throws ArgumentException if the key is already in
    ''' use.
    ''' </summary>
    Private Sub AddN3Segment(ByVal objSegment As _NGEPMIN3Segment, Optional ByVal sKey As String = "")
        If Len(sKey) = 0 Then
            mcolN3Segments.Add(objSegment)
        Else
            mcolN3Segments.Add(objSegment, sKey)
        End If
    End Sub

End Class
