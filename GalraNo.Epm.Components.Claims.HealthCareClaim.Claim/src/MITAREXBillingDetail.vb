' Holds the segment objects for one billing-provider loop of a claim, plus the subscriber details
' that sit under it. The loop is made up of an HL provider, a PRV, billing name, address, city and
' contact segments, eight billing REF slots, pay-to name, address and city segments, and five
' pay-to REF slots. The constructor creates most of these up front and points each one back at
' this instance through SegmentParent. The four NM1 name objects are created lazily instead.
' NM1BillingName and NM1PayToName report which NM1 variant exists, preferring the person form.
' IncrementSegmentCount is the parent-side hook that advances the shared glSTCount.
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HL
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.N3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.N4
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PER
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PRV

Public Class MITAREXBillingDetail
    Inherits SegmentParent.NGEPMISegmentParent

#Region "Limited Variables"

''' <summary>
''' The constructor creates this HL segment. MITAREXBillingDetails.Add and ResetIDNumber set its
''' IDNumber from outside.
''' </summary>
Private mobjHL As NGEPMCHLProvider
Private mobjPRV As NGEPMCPRVBillingProv
''' <summary>
''' Both billing NM1 fields stay Nothing until their own getter first runs. Which of them is
''' non-Nothing decides what NM1BillingName returns.
''' </summary>
Private mobjNM1BillPerson As NGEPMCNM1BillProvPerson
Private mobjNM1BillNonPerson As NGEPMCNM1BillProvNonPerson
Private mobjN3BillAddress As NGEPMCN3BillingProvAddr
Private mobjN4BillCityStZip As NGEPMCN4BillingProvCity
''' <summary>
''' The eight billing REF slots share one type. All of them are built in the constructor, so every
''' REFBillingSecondaryID getter returns an object even when that slot is never filled.
''' </summary>
Private mobjREFBillSecID As NGEPMCREFBillingProvSecID
Private mobjREFBillSecID2 As NGEPMCREFBillingProvSecID
Private mobjREFBillSecID3 As NGEPMCREFBillingProvSecID
Private mobjREFBillSecID4 As NGEPMCREFBillingProvSecID
Private mobjREFBillSecID5 As NGEPMCREFBillingProvSecID
Private mobjREFBillSecID6 As NGEPMCREFBillingProvSecID
Private mobjREFBillSecID7 As NGEPMCREFBillingProvSecID
Private mobjREFBillSecID8 As NGEPMCREFBillingProvSecID
Private mobjPERBillContact As NGEPMCPERBillingProvConInfo
''' <summary>
''' The pay-to NM1 fields follow the same lazy pattern as the billing ones and drive NM1PayToName.
''' </summary>
Private mobjNM1PayToNonPerson As NGEPMCNM1PayToProviderNonPer
Private mobjNM1PayToPerson As NGEPMCNM1PayToProviderPerson
Private mobjN3PayToAddress As NGEPMCN3PayToProvAddr
Private mobjN4PayToCityStZip As NGEPMCN4PayToProvCity
''' <summary>
''' The five pay-to REF slots are also created eagerly, so their getters never return Nothing after
''' construction.
''' </summary>
Private mobjREFPayToSecID As NGEPMCREFPayToProv
Private mobjREFPayToSecID2 As NGEPMCREFPayToProv
Private mobjREFPayToSecID3 As NGEPMCREFPayToProv
Private mobjREFPayToSecID4 As NGEPMCREFPayToProv
Private mobjREFPayToSecID5 As NGEPMCREFPayToProv
''' <summary>
''' The nested subscriber collection is linked back to this object through its Parent property
''' rather than through SegmentParent.
''' </summary>
Private mobjSubDetails As MITAREXSubscriberDetails
#End Region

#Region "Public Property Variables"
Public ReadOnly Property SubscriberDetails() As MITAREXSubscriberDetails
    Get
        SubscriberDetails = mobjSubDetails
    End Get
End Property

Public ReadOnly Property HLProvider() As NGEPMCHLProvider
    Get
        HLProvider = mobjHL
    End Get
End Property
Public ReadOnly Property PRVProvider() As NGEPMCPRVBillingProv
    Get
        PRVProvider = mobjPRV
    End Get
End Property
Public ReadOnly Property NM1BillingPerson() As NGEPMCNM1BillProvPerson
    Get
        ' The first read creates the object and parents it to this instance. Merely reading this
        ' property, even only to inspect it, therefore makes NM1BillingName return the person form
        ' from then on.
        If mobjNM1BillPerson Is Nothing Then
            mobjNM1BillPerson = New NGEPMCNM1BillProvPerson
            mobjNM1BillPerson.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)
        End If
        NM1BillingPerson = mobjNM1BillPerson
    End Get
End Property
Public ReadOnly Property NM1BillingNonPerson() As NGEPMCNM1BillProvNonPerson
    Get
        ' This is the same lazy creation as the person variant. Reading this property commits the
        ' non-person form only while the person getter has never been read.
        If mobjNM1BillNonPerson Is Nothing Then
            mobjNM1BillNonPerson = New NGEPMCNM1BillProvNonPerson
            mobjNM1BillNonPerson.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

        End If
        NM1BillingNonPerson = mobjNM1BillNonPerson
    End Get
End Property
''' <summary>
''' The result comes through the shared NM1 interface type, with the person form checked first. If
''' NM1BillingNonPerson and then NM1BillingPerson are both read, both objects exist and the person
''' one is returned. The result is Nothing only while neither getter has been read.
''' </summary>
Public ReadOnly Property NM1BillingName() As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment
    Get
        If mobjNM1BillPerson IsNot Nothing Then
            NM1BillingName = mobjNM1BillPerson
        ElseIf mobjNM1BillNonPerson IsNot Nothing Then
            NM1BillingName = mobjNM1BillNonPerson
        Else
            NM1BillingName = Nothing
        End If
    End Get
End Property
Public ReadOnly Property N3BillingAddress() As NGEPMCN3BillingProvAddr
    Get
        N3BillingAddress = mobjN3BillAddress
    End Get
End Property
Public ReadOnly Property N4BillingCityStateZip() As NGEPMCN4BillingProvCity
    Get
        N4BillingCityStateZip = mobjN4BillCityStZip
    End Get
End Property
Public ReadOnly Property REFBillingSecondaryID() As NGEPMCREFBillingProvSecID
    Get
        REFBillingSecondaryID = mobjREFBillSecID
    End Get
End Property
Public ReadOnly Property REFBillingSecondaryID2() As NGEPMCREFBillingProvSecID
    Get
        REFBillingSecondaryID2 = mobjREFBillSecID2
    End Get
End Property
Public ReadOnly Property REFBillingSecondaryID3() As NGEPMCREFBillingProvSecID
    Get
        REFBillingSecondaryID3 = mobjREFBillSecID3
    End Get
End Property
Public ReadOnly Property REFBillingSecondaryID4() As NGEPMCREFBillingProvSecID
    Get
        REFBillingSecondaryID4 = mobjREFBillSecID4
    End Get
End Property
Public ReadOnly Property REFBillingSecondaryID5() As NGEPMCREFBillingProvSecID
    Get
        REFBillingSecondaryID5 = mobjREFBillSecID5
    End Get
End Property


Public ReadOnly Property REFBillingSecondaryID6() As NGEPMCREFBillingProvSecID
    Get
        REFBillingSecondaryID6 = mobjREFBillSecID6
    End Get
End Property


Public ReadOnly Property REFBillingSecondaryID7() As NGEPMCREFBillingProvSecID
    Get
        REFBillingSecondaryID7 = mobjREFBillSecID7
    End Get
End Property


Public ReadOnly Property REFBillingSecondaryID8() As NGEPMCREFBillingProvSecID
    Get
        REFBillingSecondaryID8 = mobjREFBillSecID8
    End Get
End Property


Public ReadOnly Property PERBillingContact() As NGEPMCPERBillingProvConInfo
    Get
        PERBillingContact = mobjPERBillContact
    End Get
End Property
Public ReadOnly Property NM1PayToNonPerson() As NGEPMCNM1PayToProviderNonPer
    Get
        ' The pay-to non-person NM1 is created and parented on first access, like the billing NM1
        ' objects.
        If mobjNM1PayToNonPerson Is Nothing Then
            mobjNM1PayToNonPerson = New NGEPMCNM1PayToProviderNonPer
            mobjNM1PayToNonPerson.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)
        End If
        NM1PayToNonPerson = mobjNM1PayToNonPerson
    End Get
End Property
Public ReadOnly Property NM1PayToPerson() As NGEPMCNM1PayToProviderPerson
    Get
        ' The pay-to person NM1 is created on first access. Once it exists it takes precedence in
        ' NM1PayToName.
        If mobjNM1PayToPerson Is Nothing Then
            mobjNM1PayToPerson = New NGEPMCNM1PayToProviderPerson
            mobjNM1PayToPerson.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)
        End If
        NM1PayToPerson = mobjNM1PayToPerson
    End Get
End Property
''' <summary>
''' This applies the same precedence as NM1BillingName: the person form if it exists, otherwise the
''' non-person form, otherwise Nothing.
''' </summary>
Public ReadOnly Property NM1PayToName() As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1._NGEPMINM1Segment
    Get
        If mobjNM1PayToPerson IsNot Nothing Then
            NM1PayToName = mobjNM1PayToPerson
        ElseIf mobjNM1PayToNonPerson IsNot Nothing Then
            NM1PayToName = mobjNM1PayToNonPerson
        Else
            NM1PayToName = Nothing
        End If
    End Get
End Property
Public ReadOnly Property N3PayToAddress() As NGEPMCN3PayToProvAddr
    Get
        N3PayToAddress = mobjN3PayToAddress
    End Get
End Property
Public ReadOnly Property N4PayToCityStateZip() As NGEPMCN4PayToProvCity
    Get
        N4PayToCityStateZip = mobjN4PayToCityStZip
    End Get
End Property
Public ReadOnly Property REFPayToSecondaryID() As NGEPMCREFPayToProv
    Get
        REFPayToSecondaryID = mobjREFPayToSecID
    End Get
End Property
Public ReadOnly Property REFPayToSecondaryID2() As NGEPMCREFPayToProv
    Get
        REFPayToSecondaryID2 = mobjREFPayToSecID2
    End Get
End Property
Public ReadOnly Property REFPayToSecondaryID3() As NGEPMCREFPayToProv
    Get
        REFPayToSecondaryID3 = mobjREFPayToSecID3
    End Get
End Property
Public ReadOnly Property REFPayToSecondaryID4() As NGEPMCREFPayToProv
    Get
        REFPayToSecondaryID4 = mobjREFPayToSecID4
    End Get
End Property
Public ReadOnly Property REFPayToSecondaryID5() As NGEPMCREFPayToProv
    Get
        REFPayToSecondaryID5 = mobjREFPayToSecID5
    End Get
End Property
#End Region

#Region "Constructors"
''' <summary>
''' Each eagerly built segment gets its SegmentParent set right after creation, so none is left
''' without a parent. The CType is an upcast to the base class this type inherits, so it cannot
''' fail.
''' </summary>
Public Sub New()
    MyBase.New()
    mobjHL = New NGEPMCHLProvider
    mobjHL.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjPRV = New NGEPMCPRVBillingProv
    mobjPRV.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjN3BillAddress = New NGEPMCN3BillingProvAddr
    mobjN3BillAddress.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjN4BillCityStZip = New NGEPMCN4BillingProvCity
    mobjN4BillCityStZip.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFBillSecID = New NGEPMCREFBillingProvSecID
    mobjREFBillSecID.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFBillSecID2 = New NGEPMCREFBillingProvSecID
    mobjREFBillSecID2.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFBillSecID3 = New NGEPMCREFBillingProvSecID
    mobjREFBillSecID3.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFBillSecID4 = New NGEPMCREFBillingProvSecID
    mobjREFBillSecID4.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFBillSecID5 = New NGEPMCREFBillingProvSecID
    mobjREFBillSecID5.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFBillSecID6 = New NGEPMCREFBillingProvSecID
    mobjREFBillSecID6.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFBillSecID7 = New NGEPMCREFBillingProvSecID
    mobjREFBillSecID7.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFBillSecID8 = New NGEPMCREFBillingProvSecID
    mobjREFBillSecID8.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjPERBillContact = New NGEPMCPERBillingProvConInfo
    mobjPERBillContact.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjN3PayToAddress = New NGEPMCN3PayToProvAddr
    mobjN3PayToAddress.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjN4PayToCityStZip = New NGEPMCN4PayToProvCity
    mobjN4PayToCityStZip.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)
    mobjREFPayToSecID = New NGEPMCREFPayToProv
    mobjREFPayToSecID.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFPayToSecID2 = New NGEPMCREFPayToProv
    mobjREFPayToSecID2.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFPayToSecID3 = New NGEPMCREFPayToProv
    mobjREFPayToSecID3.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFPayToSecID4 = New NGEPMCREFPayToProv
    mobjREFPayToSecID4.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)

    mobjREFPayToSecID5 = New NGEPMCREFPayToProv
    mobjREFPayToSecID5.SegmentParent = CType(Me, Claims.SegmentParent.NGEPMISegmentParent)


    ' The subscriber collection is created with the detail, so SubscriberDetails is never Nothing
    ' after construction.
    mobjSubDetails = New MITAREXSubscriberDetails
    mobjSubDetails.Parent = Me

End Sub
#End Region

#Region "Public Methods"
''' <summary>
''' This override adds one to the shared glSTCount each time it is called. It keeps no count on this
''' instance.
''' </summary>
Public Overrides Sub IncrementSegmentCount()
    glSTCount = glSTCount + 1
End Sub
#End Region

End Class
