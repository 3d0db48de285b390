Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HL
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PRV
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.N3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.N4
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PER
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DTP
Imports GalraNo.Epm.Components.Claims.PatientInformation.Segment.CL1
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
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SBR
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.OI
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.MOA
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.MIA
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PAT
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
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.ST
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SE
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.BHT

''' <summary>
''' Keyed list of other subscribers, held in a 1-based Visual Basic Collection.
''' </summary>
Public Class MITAREXOtherSubscribers
    Implements System.Collections.IEnumerable
    Private mcolOtherSubscribers As Collection


#Region "   Public Interfaces"
    ''' <summary>
    ''' Unlike patient Add, this assigns no HL number. An empty key stores the subscriber
    ''' without a key, and a key already in use throws.
    ''' </summary>
    Public Function Add(Optional ByVal sKey As String = "") As MITAREXOtherSubscriber
        'create a new object
        Dim objNewMember As MITAREXOtherSubscriber
        objNewMember = New MITAREXOtherSubscriber


        'set the properties passed into the method
        If Len(sKey) = 0 Then
            mcolOtherSubscribers.Add(objNewMember)
        Else
            mcolOtherSubscribers.Add(objNewMember, sKey)
        End If

        'return the object created
        Add = objNewMember
        objNewMember = Nothing

    End Function

    ''' <summary>
    ''' An Integer is a 1-based position and a String is a key. A miss throws rather than
    ''' returning Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As MITAREXOtherSubscriber
        Get
            'used when referencing an element in the collection
            'vIndexKey contains either the Index or Key to the collection
            Item = mcolOtherSubscribers.Item(vIndexKey)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the number of elements in the
            'collection. Syntax: Debug.Print x.Count
            Count = mcolOtherSubscribers.Count()
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator _
     Implements System.Collections.IEnumerable.GetEnumerator
        'this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mcolOtherSubscribers.GetEnumerator
    End Function

    ''' <summary>
    ''' Removes by 1-based position, and later subscribers move down one place.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)

        mcolOtherSubscribers.Remove(iIndex)
    End Sub

    ''' <summary>
    ''' Removes by key. An unknown key throws.
    ''' </summary>
    Public Sub Remove(ByVal sKey As String)

        mcolOtherSubscribers.Remove(sKey)
    End Sub
#End Region

#Region "   Constructors & Destructors"
    Sub New()
        'creates the collection when this class is created
        mcolOtherSubscribers = New Collection
    End Sub

#End Region
End Class

''' <summary>
''' One patient under a subscriber: its fixed set of segments plus its claims.
''' </summary>
Public Class MITAREXPatientDetail
    Inherits NGEPMISegmentParent

#Region "   Private Instance Variables "

    Private mobjHLPatient As NGEPMCHLPatient
    Private mobjPATPatient As NGEPMCPATPatient
    Private mobjNM1Patient As NGEPMCNM1Patient
    Private mobjN3Addr As NGEPMCN3PatientAddr
    Private mobjN4City As NGEPMCN4PatientCity
    Private mobjDMGPatient As NGEPMCDMGPatient
    Private mobjREFPatientSecInfo As NGEPMCREFPatSecondaryID
    Private mobjREFPropClmNbr As NGEPMCREFPropClaimNbr

    'Phase VIII Changes for Claim Detail Begin
    Private mobjClaimDetails As MITAREXClaimDetails
    Public ReadOnly Property ClaimDetails() As MITAREXClaimDetails
        Get
            ClaimDetails = mobjClaimDetails
        End Get
    End Property

    'Phase VIII Changes for Claim Detail End

#End Region

#Region "   Public Interfaces"

    Public ReadOnly Property HLPatient() As NGEPMCHLPatient
        Get
            HLPatient = mobjHLPatient
        End Get
    End Property
    Public ReadOnly Property PATPatient() As NGEPMCPATPatient
        Get
            PATPatient = mobjPATPatient
        End Get
    End Property
    Public ReadOnly Property NM1Patient() As NGEPMCNM1Patient
        Get
            NM1Patient = mobjNM1Patient
        End Get
    End Property
    Public ReadOnly Property N3Address() As NGEPMCN3PatientAddr
        Get
            N3Address = mobjN3Addr
        End Get
    End Property
    Public ReadOnly Property N4City() As NGEPMCN4PatientCity
        Get
            N4City = mobjN4City
        End Get
    End Property
    Public ReadOnly Property DMGPatient() As NGEPMCDMGPatient
        Get
            DMGPatient = mobjDMGPatient
        End Get
    End Property
    Public ReadOnly Property REFPatientSecInfo() As NGEPMCREFPatSecondaryID
        Get
            REFPatientSecInfo = mobjREFPatientSecInfo
        End Get
    End Property
    Public ReadOnly Property REFPropClmNbr() As NGEPMCREFPropClaimNbr
        Get
            REFPropClmNbr = mobjREFPropClmNbr
        End Get
    End Property

#End Region

#Region "   Constructors & Destructors"
    ''' <summary>
    ''' Every segment is built here and linked back to this detail through SegmentParent, so the
    ''' read-only segment properties never return Nothing. ClaimDetails starts empty and is
    ''' given no SegmentParent.
    ''' </summary>
    Sub New()

        mobjHLPatient = New NGEPMCHLPatient
        mobjHLPatient.SegmentParent = Me
        mobjPATPatient = New NGEPMCPATPatient
        mobjPATPatient.SegmentParent = Me
        mobjNM1Patient = New NGEPMCNM1Patient
        mobjNM1Patient.SegmentParent = Me
        mobjN3Addr = New NGEPMCN3PatientAddr
        mobjN3Addr.SegmentParent = Me
        mobjN4City = New NGEPMCN4PatientCity
        mobjN4City.SegmentParent = Me
        mobjDMGPatient = New NGEPMCDMGPatient
        mobjDMGPatient.SegmentParent = Me
        mobjREFPatientSecInfo = New NGEPMCREFPatSecondaryID
        mobjREFPatientSecInfo.SegmentParent = Me
        mobjREFPropClmNbr = New NGEPMCREFPropClaimNbr
        mobjREFPropClmNbr.SegmentParent = Me

        'Phase VIII Changes for Claim Detail Begin
        mobjClaimDetails = New MITAREXClaimDetails
        'Phase VIII Changes for Claim Detail End
    End Sub


#End Region
#Region " SegmentCount "
    ''' <summary>
    ''' The count is held only in the shared glSTCount, not on this object, so each call adds
    ''' one to that total.
    ''' </summary>
    Public Overrides Sub IncrementSegmentCount()
        glSTCount = glSTCount + 1
    End Sub
#End Region
End Class
''' <summary>
''' Patients of one subscriber. Parent supplies the subscriber number that each new patient
''' points to.
''' </summary>
Public Class MITAREXPatientDetails
    Implements System.Collections.IEnumerable
    Private mcolPatientDetails As Collection
    Private mobjParent As MITAREXSubscriberDetail


#Region "   Public Interfaces"
    ''' <summary>
    ''' Adds an empty patient and numbers it under Parent's subscriber. An empty key stores it
    ''' without a key. A key already in use throws ArgumentException, and keys match without
    ''' regard to case.
    ''' </summary>
    Public Function Add(Optional ByVal sKey As String = "") As MITAREXPatientDetail
        'create a new object
        Dim objNewMember As MITAREXPatientDetail
        objNewMember = New MITAREXPatientDetail


        'set the properties passed into the method
        If Len(sKey) = 0 Then
            ' Numbering comes after the insert, so a duplicate key throws on the insert before
            ' glHLCount changes, and no number is used up.
            mcolPatientDetails.Add(objNewMember)
        Else
            mcolPatientDetails.Add(objNewMember, sKey)
        End If
        'number the patient under its subscriber
        With objNewMember.HLPatient
            ' glHLCount is never lowered in this class, so each new patient takes the next
            ' number after the last one handed out, and numbers freed by Remove are not
            ' reused. Example: if glHLCount is 4 and the subscriber's IDNumber is 4, this
            ' patient gets 5 with parent 4.
            glHLCount = glHLCount + 1
            .IDNumber = glHLCount
            ' Parent must be set before Add is called. If it is Nothing, this line throws
            ' after the patient is already stored and glHLCount has been raised.
            .ParentIDNumber = mobjParent.HLSubscriber.IDNumber
        End With

        'return the object created
        Add = objNewMember
        objNewMember = Nothing

    End Function

    ''' <summary>
    ''' Add reads Parent.HLSubscriber.IDNumber, so this must be set before the first Add.
    ''' </summary>
    Public Property Parent() As MITAREXSubscriberDetail
        Get
            Parent = mobjParent
        End Get
        Set(ByVal value As MITAREXSubscriberDetail)
            mobjParent = value
        End Set
    End Property
    ''' <summary>
    ''' An Integer is a 1-based position and a String is a key. A position out of range or an
    ''' unknown key throws.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As MITAREXPatientDetail
        Get
            'used when referencing an element in the collection
            'vIndexKey contains either the Index or Key to the collection,
            'this is why it is declared as an Object
            'Syntax: foo = x.Item(xyz) or foo = x.Item(5)
            Item = mcolPatientDetails.Item(vIndexKey)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the number of elements in the
            'collection. Syntax: Debug.Print x.Count
            Count = mcolPatientDetails.Count()
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator _
     Implements System.Collections.IEnumerable.GetEnumerator
        'this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mcolPatientDetails.GetEnumerator
    End Function

    ''' <summary>
    ''' Removes by 1-based position, and later patients move down one place. The HL numbers
    ''' already given out, including the removed one, stay as they are.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)

        mcolPatientDetails.Remove(iIndex)
    End Sub

    ''' <summary>
    ''' Removes by key. An unknown key throws.
    ''' </summary>
    Public Sub Remove(ByVal sKey As String)

        mcolPatientDetails.Remove(sKey)
    End Sub
#End Region

#Region "   Constructors & Destructors"
    Sub New()
        'creates the collection when this class is created
        mcolPatientDetails = New Collection
    End Sub

#End Region
End Class
