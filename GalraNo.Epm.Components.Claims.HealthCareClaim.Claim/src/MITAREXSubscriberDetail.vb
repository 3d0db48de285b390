' Holds the in-memory tree for one claim transaction, built from container classes. Transaction
' headers own the ST, SE, BHT, submitter and receiver segments plus billing details, and
' subscriber details own the subscriber, payer and responsible-party segments plus patient and
' claim details. Service lines are kept in their own collection. Each container wraps a 1-based VB
' Collection, creates its child in Add and fills in sequence numbers at that moment. Segment
' counting and HL numbering go through the shared glSTCount and glHLCount counters.
' MITAREXTransHeader.SetCount turns the count into the SE total and resets both counters, so it
' must run once per transaction after that transaction's segments are counted.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HL
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SBR
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PAT
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.N3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.N4
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PER
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DTP
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PWK
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CN1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.AMT
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.K3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NTE
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CRC
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HI
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.QTY
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SVD
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CAS
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.OI
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.MOA
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.MIA
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.LX
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SV1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SV2
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SV3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.TOO
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.MEA
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PS1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CR3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CTP
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.LIN
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.LQ
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.FRM
Imports GalraNo.Epm.Components.Claims.SegmentParent
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.ST
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SE
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.BHT

''' <summary>
''' A list of MITAREXServiceLine objects, with or without keys, whose positions are 1-based as in
''' the VB Collection. Each line's LX number comes from its position at the moment it is added.
''' </summary>
Public Class MITAREXServiceLines
    Implements System.Collections.IEnumerable  

    ''' <summary>
    ''' Backing VB Collection, created in New, so it is not Nothing once the object exists.
    ''' </summary>
    Private mcolServiceDetails As Collection

    ''' <summary>
    ''' Accepts either a 1-based Integer position or a String key and passes it straight to the
    ''' Collection. An unknown key or an out-of-range position raises an error rather than returning
    ''' Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As MITAREXServiceLine
        Get
            Item = mcolServiceDetails.Item(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolServiceDetails.Count()
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolServiceDetails.GetEnumerator()
    End Function

    ''' <summary>
    ''' Removes by 1-based position; the LX numbers already given to the other lines are left as
    ''' they were.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        mcolServiceDetails.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)
        mcolServiceDetails.Remove(sKey)
    End Sub

    ''' <summary>
    ''' An empty sKey adds the line without a key. A key that is already in use makes Collection.Add
    ''' throw before the line is numbered or returned.
    ''' </summary>
    Public Function Add(Optional ByVal sKey As String = "") As MITAREXServiceLine
        Dim objNewServiceLine As MITAREXServiceLine
        objNewServiceLine = New MITAREXServiceLine
        If Len(sKey) = 0 Then
            Call mcolServiceDetails.Add(objNewServiceLine)
        Else
            Call mcolServiceDetails.Add(objNewServiceLine, sKey)
        End If

        ' Count is read after the add, so the number equals the new position: the first line gets
        ' "1", and with three lines present a fourth gets "4".
        objNewServiceLine.LXService.AssignedNumber = CStr(Count)
        Add = objNewServiceLine

        ' Clears only the local variable; the caller still reaches the line through the return
        ' value and the collection.
        objNewServiceLine = Nothing
    End Function

    Public Sub New()
        MyBase.New()
        mcolServiceDetails = New Collection
    End Sub

End Class
''' <summary>
''' One subscriber level of the claim tree. It creates and owns the subscriber, payer and
''' responsible-party segments, plus its patient and claim details.
''' </summary>
Public Class MITAREXSubscriberDetail
    Inherits NGEPMISegmentParent

    ''' <summary>
    ''' HL, SBR, PAT and most address, REF, DMG and payer segments are created in New. The NM1
    ''' subscriber and responsible-party fields start as Nothing and are filled on first request.
    ''' </summary>
    Private mobjHL As NGEPMCHLSubscriber
    Private mobjSBR As NGEPMCSBRSubscriber
    Private mobjPAT As NGEPMCPATPatient

    Private mobjNM1SubNonPers As NGEPMCNM1SubscriberNonPerson
    Private mobjNM1SubPers As NGEPMCNM1SubscriberPerson
    Private mobjN3SubAddr As NGEPMCN3SubscriberAddr
    Private mobjN4SubCity As NGEPMCN4SubscriberCity
    Private mobjDMGSub As NGEPMCDMGSubscriber
    Private mobjREFSubSec As NGEPMCREFPatSecondaryID
    Private mobjNM1Payer As NGEPMCNM1Payer
    Private mobjN3PayerAddr As NGEPMCN3PayerAddr
    Private mobjN4PayerCity As NGEPMCN4PayerCity
    Private mobjREFPayerSec As NGEPMCREFSecondaryPayer
    Private mobjREFPayerBillingSec As NGEPMCREFBillingProvSecID
    ''' <summary>
    ''' A second holder of the same type as mobjREFPayerBillingSec, so two such REF values can be
    ''' kept side by side.
    ''' </summary>
    Private mobjREFPayerBillingSec2 As NGEPMCREFBillingProvSecID

    Private mobjNM1RespPartyPers As NGEPMCNM1RespPartyPerson
    Private mobjNM1RespPartyNonPers As NGEPMCNM1RespPartyNonPerson
    Private mobjN3RespPartyAddr As NGEPMCN3RespPartyAddr
    Private mobjN4RespPartyCity As NGEPMCN4RespPartyCity
    Private mobjREFPropClmNbr As NGEPMCREFPropClaimNbr
    Private mobjPatientDetails As MITAREXPatientDetails
    Private mobjClaimDetails As MITAREXClaimDetails

    Public ReadOnly Property PatientDetails() As MITAREXPatientDetails
        Get
            PatientDetails = mobjPatientDetails
        End Get
    End Property

    Public ReadOnly Property ClaimDetails() As MITAREXClaimDetails
        Get
            ClaimDetails = mobjClaimDetails
        End Get
    End Property

    Public ReadOnly Property HLSubscriber() As NGEPMCHLSubscriber
        Get
            HLSubscriber = mobjHL
        End Get
    End Property

    Public ReadOnly Property SBRSubscriber() As NGEPMCSBRSubscriber
        Get
            SBRSubscriber = mobjSBR
        End Get
    End Property

    Public ReadOnly Property PATPatient() As NGEPMCPATPatient
        Get
            PATPatient = mobjPAT
        End Get
    End Property

    ''' <summary>
    ''' Creates on first read, so reading this property is what brings the non-person form into
    ''' being; NM1Subscriber then reports it.
    ''' </summary>
    Public ReadOnly Property NM1SubscriberNonPerson() As NGEPMCNM1SubscriberNonPerson
        Get
            If mobjNM1SubNonPers Is Nothing Then
                mobjNM1SubNonPers = New NGEPMCNM1SubscriberNonPerson
                mobjNM1SubNonPers.SegmentParent = Me
            End If
            NM1SubscriberNonPerson = mobjNM1SubNonPers
        End Get
    End Property

    ''' <summary>
    ''' Lazily created like the non-person form, with the same parent link.
    ''' </summary>
    Public ReadOnly Property NM1SubscriberPerson() As NGEPMCNM1SubscriberPerson
        Get
            If mobjNM1SubPers Is Nothing Then
                mobjNM1SubPers = New NGEPMCNM1SubscriberPerson
                mobjNM1SubPers.SegmentParent = Me
            End If
            NM1SubscriberPerson = mobjNM1SubPers
        End Get
    End Property

    ''' <summary>
    ''' Picks whichever subscriber NM1 exists, without creating one. If both were touched, the
    ''' non-person form wins; if neither was, the result is Nothing and callers must check for it.
    ''' </summary>
    Public ReadOnly Property NM1Subscriber() As _NGEPMINM1Segment
        Get
            If Not mobjNM1SubNonPers Is Nothing Then
                NM1Subscriber = mobjNM1SubNonPers
            ElseIf Not mobjNM1SubPers Is Nothing Then
                NM1Subscriber = mobjNM1SubPers
            Else
                NM1Subscriber = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property N3SubscriberAddress() As NGEPMCN3SubscriberAddr
        Get
            N3SubscriberAddress = mobjN3SubAddr
        End Get
    End Property


    Public ReadOnly Property N4SubscriberCity() As NGEPMCN4SubscriberCity
        Get
            N4SubscriberCity = mobjN4SubCity
        End Get
    End Property


    Public ReadOnly Property DMGSubscriber() As NGEPMCDMGSubscriber
        Get
            DMGSubscriber = mobjDMGSub
        End Get
    End Property

    Public ReadOnly Property REFSubscriberSecInfo() As NGEPMCREFPatSecondaryID
        Get
            REFSubscriberSecInfo = mobjREFSubSec
        End Get
    End Property

    Public ReadOnly Property NM1PayerName() As NGEPMCNM1Payer
        Get
            NM1PayerName = mobjNM1Payer
        End Get
    End Property


    Public ReadOnly Property N3PayerAddr() As NGEPMCN3PayerAddr
        Get
            N3PayerAddr = mobjN3PayerAddr
        End Get
    End Property


    Public ReadOnly Property N4PayerCity() As NGEPMCN4PayerCity
        Get
            N4PayerCity = mobjN4PayerCity
        End Get
    End Property

    Public ReadOnly Property REFPayerSecondary() As NGEPMCREFSecondaryPayer
        Get
            REFPayerSecondary = mobjREFPayerSec
        End Get
    End Property

    Public ReadOnly Property REFPayerBillingSec() As NGEPMCREFBillingProvSecID
        Get
            REFPayerBillingSec = mobjREFPayerBillingSec
        End Get
    End Property

    Public ReadOnly Property REFPayerBillingSec2() As NGEPMCREFBillingProvSecID
        Get
            REFPayerBillingSec2 = mobjREFPayerBillingSec2
        End Get
    End Property

    ''' <summary>
    ''' Lazy creation: the first read creates the non-person responsible-party NM1 and links it to
    ''' this object.
    ''' </summary>
    Public ReadOnly Property NM1ResponsiblePartyNonPerson() As NGEPMCNM1RespPartyNonPerson
        Get
            If mobjNM1RespPartyNonPers Is Nothing Then
                mobjNM1RespPartyNonPers = New NGEPMCNM1RespPartyNonPerson
                mobjNM1RespPartyNonPers.SegmentParent = Me
            End If
            NM1ResponsiblePartyNonPerson = mobjNM1RespPartyNonPers
        End Get
    End Property

    Public ReadOnly Property NM1ResponsiblePartyPerson() As NGEPMCNM1RespPartyPerson
        Get
            If mobjNM1RespPartyPers Is Nothing Then
                mobjNM1RespPartyPers = New NGEPMCNM1RespPartyPerson
                mobjNM1RespPartyPers.SegmentParent = Me
            End If
            NM1ResponsiblePartyPerson = mobjNM1RespPartyPers
        End Get
    End Property

    ''' <summary>
    ''' Same rule as NM1Subscriber: non-person first, then person, otherwise Nothing, and it never
    ''' creates either form.
    ''' </summary>
    Public ReadOnly Property NM1ResponsiblePartyName() As _NGEPMINM1Segment
        Get
            If Not mobjNM1RespPartyNonPers Is Nothing Then
                NM1ResponsiblePartyName = mobjNM1RespPartyNonPers
            ElseIf Not mobjNM1RespPartyPers Is Nothing Then
                NM1ResponsiblePartyName = mobjNM1RespPartyPers
            Else
                NM1ResponsiblePartyName = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property N3ResponsiblePartyAddr() As NGEPMCN3RespPartyAddr
        Get
            N3ResponsiblePartyAddr = mobjN3RespPartyAddr
        End Get
    End Property

    Public ReadOnly Property N4ResponsiblePartyCity() As NGEPMCN4RespPartyCity
        Get
            N4ResponsiblePartyCity = mobjN4RespPartyCity
        End Get
    End Property

    Public ReadOnly Property REFPropClmNbr() As NGEPMCREFPropClaimNbr
        Get
            REFPropClmNbr = mobjREFPropClmNbr
        End Get
    End Property

    ''' <summary>
    ''' Links each eagerly built segment to this object through SegmentParent before anything else
    ''' can use it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mobjHL = New NGEPMCHLSubscriber : mobjHL.SegmentParent = Me
        mobjSBR = New NGEPMCSBRSubscriber : mobjSBR.SegmentParent = Me
        mobjPAT = New NGEPMCPATPatient : mobjPAT.SegmentParent = Me
        mobjN3SubAddr = New NGEPMCN3SubscriberAddr : mobjN3SubAddr.SegmentParent = Me
        mobjN4SubCity = New NGEPMCN4SubscriberCity : mobjN4SubCity.SegmentParent = Me
        mobjDMGSub = New NGEPMCDMGSubscriber : mobjDMGSub.SegmentParent = Me
        mobjREFSubSec = New NGEPMCREFPatSecondaryID : mobjREFSubSec.SegmentParent = Me
        mobjNM1Payer = New NGEPMCNM1Payer : mobjNM1Payer.SegmentParent = Me
        mobjN3PayerAddr = New NGEPMCN3PayerAddr : mobjN3PayerAddr.SegmentParent = Me
        mobjN4PayerCity = New NGEPMCN4PayerCity : mobjN4PayerCity.SegmentParent = Me
        mobjREFPayerSec = New NGEPMCREFSecondaryPayer : mobjREFPayerSec.SegmentParent = Me
        mobjREFPayerBillingSec = New NGEPMCREFBillingProvSecID : mobjREFPayerBillingSec.SegmentParent = Me
        mobjREFPayerBillingSec2 = New NGEPMCREFBillingProvSecID : mobjREFPayerBillingSec2.SegmentParent = Me
        mobjN3RespPartyAddr = New NGEPMCN3RespPartyAddr : mobjN3RespPartyAddr.SegmentParent = Me
        mobjN4RespPartyCity = New NGEPMCN4RespPartyCity : mobjN4RespPartyCity.SegmentParent = Me
        mobjREFPropClmNbr = New NGEPMCREFPropClaimNbr : mobjREFPropClmNbr.SegmentParent = Me
        mobjPatientDetails = New MITAREXPatientDetails
        ' Claim details get no Parent link here, while patient details are linked on the next
        ' line.
        mobjClaimDetails = New MITAREXClaimDetails
        mobjPatientDetails.Parent = Me
    End Sub

    ''' <summary>
    ''' Adds to the shared glSTCount rather than a per-object count. Segments under this subscriber,
    ''' the header and other parents therefore build one running total, which SetCount reads and
    ''' resets.
    ''' </summary>
    Public Overrides Sub IncrementSegmentCount()
        glSTCount = glSTCount + 1
    End Sub

End Class
''' <summary>
''' Subscriber levels under one MITAREXBillingDetail. Add assigns HL numbers from the shared
''' glHLCount, and removal renumbers the remaining items by position.
''' </summary>
Public Class MITAREXSubscriberDetails
    Implements System.Collections.IEnumerable  

    Private mcolSubDetails As Collection
    ''' <summary>
    ''' Must be set before Add, because Add reads mobjParent.HLProvider.IDNumber. With no parent,
    ''' that read throws after the new item is already in the collection.
    ''' </summary>
    Private mobjParent As MITAREXBillingDetail

    Public Function Add(Optional ByVal sKey As String = "") As MITAREXSubscriberDetail
        Dim objNewSubscriberDetail As MITAREXSubscriberDetail
        objNewSubscriberDetail = New MITAREXSubscriberDetail
        If Len(sKey) = 0 Then
            Call mcolSubDetails.Add(objNewSubscriberDetail)
        Else
            Call mcolSubDetails.Add(objNewSubscriberDetail, sKey)
        End If

        ' glHLCount is incremented and then used. If it holds 3, the new subscriber's HL ID is 4,
        ' and its parent ID is the billing provider's HL ID as a string.
        With objNewSubscriberDetail.HLSubscriber
            glHLCount = glHLCount + 1
            .IDNumber = glHLCount

            .ParentIDNumber = CStr(mobjParent.HLProvider.IDNumber)

        End With

        Add = objNewSubscriberDetail

        objNewSubscriberDetail = Nothing
    End Function

    Public Property Parent() As MITAREXBillingDetail
        Get
            Parent = mobjParent
        End Get
        Set
            mobjParent = value
        End Set
    End Property

    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As MITAREXSubscriberDetail
        Get
            Item = mcolSubDetails.Item(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolSubDetails.Count()
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolSubDetails.GetEnumerator()
    End Function

    ''' <summary>
    ''' Removes by 1-based position, then renumbers the remaining HL IDs.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        mcolSubDetails.Remove(iIndex)
        ResetIDNumber()
    End Sub

    Public Sub Remove(ByVal sKey As String)
        mcolSubDetails.Remove(sKey)
        ResetIDNumber()
    End Sub

    ''' <summary>
    ''' Renumbers by position starting at 1, without reading or changing glHLCount. With IDs 2, 3
    ''' and 4, removing the first item leaves IDs 1 and 2.
    ''' </summary>
    Private Sub ResetIDNumber()
        Dim i As Integer

        For i = 1 To Count()
            Item(i).HLSubscriber.IDNumber = i
        Next
    End Sub

    Public Sub New()
        MyBase.New()
        mcolSubDetails = New Collection
    End Sub

End Class
''' <summary>
''' One transaction set: the ST/SE pair, BHT, a transaction-type REF, submitter and receiver
''' segments, and the billing details below them.
''' </summary>
Public Class MITAREXTransHeader
    Inherits NGEPMISegmentParent

    ''' <summary>
    ''' ST and SE are built in New without a SegmentParent link, unlike the other segments here.
    ''' </summary>
    Private mobjST As NGEPMCST837Header
    Private mobjSE As NGEPMCSETrailer
    Private mobjBHT As NGEPMCBHTHeader

    Private mobjREF As NGEPMCREFTransType

    Private mobjNM1SubPerson As NGEPMCNM1SubmitterPerson
    Private mobjNM1SubNonPerson As NGEPMCNM1SubmitterNonPerson
    Private mobjPER As NGEPMCPERSubmitterEDIContact
    Private mobjNM1Rec As NGEPMCNM1Receiver

    Private mobjBillDetails As MITAREXBillingDetails

    Public ReadOnly Property BillingDetails() As MITAREXBillingDetails
        Get
            BillingDetails = mobjBillDetails
        End Get
    End Property

    Public ReadOnly Property STHeader() As NGEPMCST837Header
        Get
            STHeader = mobjST
        End Get
    End Property

    Public ReadOnly Property SETrailer() As NGEPMCSETrailer
        Get
            SETrailer = mobjSE
        End Get
    End Property

    Public ReadOnly Property BHTHeader() As NGEPMCBHTHeader
        Get
            BHTHeader = mobjBHT
        End Get
    End Property

    Public ReadOnly Property REFTransType() As NGEPMCREFTransType
        Get
            REFTransType = mobjREF
        End Get
    End Property

    ''' <summary>
    ''' Created on first read and linked to this object; reading it selects the person form for
    ''' NM1SubmitterName.
    ''' </summary>
    Public ReadOnly Property NM1SubmitterPerson() As NGEPMCNM1SubmitterPerson
        Get
            If mobjNM1SubPerson Is Nothing Then
                mobjNM1SubPerson = New NGEPMCNM1SubmitterPerson
                mobjNM1SubPerson.SegmentParent = Me
            End If
            NM1SubmitterPerson = mobjNM1SubPerson
        End Get
    End Property

    Public ReadOnly Property NM1SubmitterNonPerson() As NGEPMCNM1SubmitterNonPerson
        Get
            If mobjNM1SubNonPerson Is Nothing Then
                mobjNM1SubNonPerson = New NGEPMCNM1SubmitterNonPerson
                mobjNM1SubNonPerson.SegmentParent = Me
            End If
            NM1SubmitterNonPerson = mobjNM1SubNonPerson
        End Get
    End Property

    ''' <summary>
    ''' Prefers the person form, the reverse of the subscriber and responsible-party selectors. It
    ''' returns Nothing if neither form has been created.
    ''' </summary>
    Public ReadOnly Property NM1SubmitterName() As _NGEPMINM1Segment
        Get
            If Not mobjNM1SubPerson Is Nothing Then
                NM1SubmitterName = mobjNM1SubPerson
            ElseIf Not mobjNM1SubNonPerson Is Nothing Then
                NM1SubmitterName = mobjNM1SubNonPerson
            Else
                NM1SubmitterName = Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property PERSubmitterEDIContact() As NGEPMCPERSubmitterEDIContact
        Get
            PERSubmitterEDIContact = mobjPER
        End Get
    End Property

    Public ReadOnly Property NM1Receiver() As NGEPMCNM1Receiver
        Get
            NM1Receiver = mobjNM1Rec
        End Get
    End Property

    ''' <summary>
    ''' Writes glSTCount plus two into the SE segment count; with 40 counted segments it writes
    ''' "42". It then zeroes both shared counters so the next transaction starts from 0, so call it
    ''' once, after all of this transaction's segments are counted. A second call at once would
    ''' write "2".
    ''' </summary>
    Public Sub SetCount()
        SETrailer.NumberOfSegments = CStr(glSTCount + 2)
        glSTCount = 0
        glHLCount = 0
    End Sub

    Public Sub New()
        MyBase.New()
        mobjST = New NGEPMCST837Header
        mobjSE = New NGEPMCSETrailer
        mobjBHT = New NGEPMCBHTHeader : mobjBHT.SegmentParent = Me
        mobjREF = New NGEPMCREFTransType : mobjREF.SegmentParent = Me
        mobjPER = New NGEPMCPERSubmitterEDIContact : mobjPER.SegmentParent = Me
        mobjNM1Rec = New NGEPMCNM1Receiver : mobjNM1Rec.SegmentParent = Me
        mobjBillDetails = New MITAREXBillingDetails
        ' Gives billing details a back reference to this header.
        mobjBillDetails.Parent = Me
    End Sub

    ''' <summary>
    ''' Same shared counter as the subscriber override, so all parents feed one transaction total.
    ''' </summary>
    Public Overrides Sub IncrementSegmentCount()
        glSTCount = glSTCount + 1
    End Sub

End Class
''' <summary>
''' Transaction headers; Add gives each new header matching ST and SE control numbers.
''' </summary>
Public Class MITAREXTransHeaders
    Implements System.Collections.IEnumerable

    Private mcolTransHeaders As Collection

    Public Function Add(Optional ByVal sKey As String = "") As MITAREXTransHeader
        Dim objNewTransHeader As MITAREXTransHeader
        objNewTransHeader = New MITAREXTransHeader
        If Len(sKey) = 0 Then
            Call mcolTransHeaders.Add(objNewTransHeader)
        Else
            Call mcolTransHeaders.Add(objNewTransHeader, sKey)
        End If

        With objNewTransHeader
            ' Count after the add is the new position, padded to four digits: 7 becomes "0007".
            ' Past 9999 only the last four digits remain, so 12345 becomes "2345".
            .STHeader.TransactionSet837ControlNbr = Right("0000" & CStr(Count), 4)
            ' Copies the ST control number so the SE trailer carries the same value.
            .SETrailer.ControlNumber = .STHeader.TransactionSet837ControlNbr
        End With

        Add = objNewTransHeader

        objNewTransHeader = Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As MITAREXTransHeader
        Get
            Item = mcolTransHeaders.Item(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolTransHeaders.Count()
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolTransHeaders.GetEnumerator()
    End Function

    Public Sub Remove(ByVal iIndex As Integer)
        mcolTransHeaders.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)
        mcolTransHeaders.Remove(sKey)
    End Sub

    Public Sub New()
        MyBase.New()
        mcolTransHeaders = New Collection
    End Sub

End Class
