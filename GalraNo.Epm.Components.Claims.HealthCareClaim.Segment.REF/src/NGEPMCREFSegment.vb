' Seven classes implement _NGEPMIREFSegment, and each presents one kind of REF reference segment
' of a health care claim as a qualifier code (REF01), a reference value (REF02) and the fixed
' segment name "REF". Four classes store the qualifier as an enum from NGEPMCREFSegments and
' translate it to and from a code string. The other three return a constant code and discard
' writes to REF01. Every class holds an NGEPMISegmentParent, and setting Required to True calls
' that parent's IncrementSegmentCount, so SegmentParent has to be assigned before Required is set.
' The interface members are private, so callers reach them only through _NGEPMIREFSegment, while
' IDQual and ReferenceID give direct access to the same stored values.
Option Explicit On
Option Strict On

Imports GalraNo.Epm.Components.Claims.SegmentParent

#Region "Private Segments"
''' <summary>
''' Pay-to-provider reference whose qualifier is stored as a REFPayToProvQual enum. It becomes a
''' code string only when REF01 is read, so the enum is the single stored form of the qualifier.
''' </summary>
Public Class NGEPMCREFPayToProv

    Implements _NGEPMIREFSegment

    ''' <summary>
    ''' Reference value exposed both as ReferenceID and as REF02; no length or format check is
    ''' applied to it here.
    ''' </summary>
    Private msRefId As String
    ''' <summary>
    ''' Qualifier shared by IDQual and REF01, which read and write the same field, so the two always
    ''' describe the same choice.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFPayToProvQual
    Private mbRequired As Boolean
    ''' <summary>
    ''' Parent that keeps the segment count; the Required setter dereferences it, so it must not be
    ''' Nothing when Required becomes True.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' The count rises once per assignment of True, so assigning True twice counts twice, and
    ''' assigning False does not decrement it. If SegmentParent is still Nothing, a True assignment
    ''' stores mbRequired first and then raises NullReferenceException.
    ''' </summary>
    Property Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired Then
                ' increment the segment account of my parent
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain holder for the parent; replacing it later does not move a count already added to the
    ''' previous parent.
    ''' </summary>
    Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property IDQual As NGEPMCREFSegments.REFPayToProvQual
        Get
            Return meIDQual
        End Get
        Set(value As NGEPMCREFSegments.REFPayToProvQual)
            meIDQual = value
        End Set
    End Property

    Public Property ReferenceID As String
        Get
            Return msRefId
        End Get
        Set(Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter maps nineteen listed qualifiers to their codes, and any other enum value returns
    ''' Nothing rather than an empty string.
    ''' </summary>
    Private Property REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case Me.meIDQual
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvStateLicNbr
                    Return "0B"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvBCProvNbr
                    Return "1A"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvBSProvNbr
                    Return "1B"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvCareProvNbr
                    Return "1C"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvCaidProvNbr
                    Return "1D"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvUPINProvNbr
                    Return "1G"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvChampusIDNbr
                    Return "1H"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvFacIDNbr
                    Return "1J"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvPPONbr
                    Return "B3"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvHMOCodeNbr
                    Return "BQ"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvEmpIDNbr
                    Return "EI"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvClinicNbr
                    Return "FH"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvProvCommNbr
                    Return "G2"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvProvSiteNbr
                    Return "G5"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvLocationNbr
                    Return "LU"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvSSNNbr
                    Return "SY"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvUSINNbr
                    Return "U3"
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvStateIndAccProvNbr
                    Return "X5"
                ' "1E" comes last in both the getter and the setter lists. Adding a qualifier
                ' needs a matching case in both places, or a code read out can no longer be
                ' written back.
                Case NGEPMCREFSegments.REFPayToProvQual.REFPayToProvDentalLicNbr
                    Return "1E"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(Value As String)
            ' Inverse of the getter: writing "1D" sets IDQual to REFPayToProvCaidProvNbr, and
            ' reading REF01 then returns "1D" again.
            Select Case Value
                Case "0B"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvStateLicNbr
                Case "1A"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvBCProvNbr
                Case "1B"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvBSProvNbr
                Case "1C"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvCareProvNbr
                Case "1D"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvCaidProvNbr
                Case "1G"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvUPINProvNbr
                Case "1H"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvChampusIDNbr
                Case "1J"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvFacIDNbr
                Case "B3"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvPPONbr
                Case "BQ"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvHMOCodeNbr
                Case "EI"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvEmpIDNbr
                Case "FH"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvClinicNbr
                Case "G2"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvProvCommNbr
                Case "G5"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvProvSiteNbr
                Case "LU"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvLocationNbr
                Case "SY"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvSSNNbr
                Case "U3"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvUSINNbr
                Case "X5"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvStateIndAccProvNbr
                Case "1E"
                    Me.IDQual = NGEPMCREFSegments.REFPayToProvQual.REFPayToProvDentalLicNbr
                Case Else
                    ' Any unlisted string, including Nothing or an empty string, ends here; IDQual
                    ' keeps its previous value because no assignment ran.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Forwards to ReferenceID, so a value written through the interface is the same one returned
    ''' by the public property.
    ''' </summary>
    Private Property REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return Me.ReferenceID
        End Get

        Set(Value As String)
            Me.ReferenceID = Value
        End Set

    End Property

    ''' <summary>
    ''' Assigning to the property's own name sets its return value, so the getter always yields
    ''' "REF".
    ''' </summary>
    Private ReadOnly Property SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            SegName = "REF"
        End Get

    End Property

End Class

''' <summary>
''' Prescription-number reference whose qualifier is a constant, so only the reference value varies
''' between instances.
''' </summary>
Public Class NGEPMCREFPrescriptionNbr

    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' Same counting rule as the pay-to-provider class: each True assignment increments the
    ''' parent's count, so the parent must be set first.
    ''' </summary>
    Property Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired Then
                ' increment the segment account of my parent
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed qualifier, with no backing field; REF01 returns this string unchanged.
    ''' </summary>
    ReadOnly Property IDQual As String
        Get
            Return "XZ"
        End Get
    End Property

    Public Property ReferenceID As String
        Get
            Return msRefId
        End Get
        Set(Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading always gives "XZ". The setter body is empty, so a code written through the interface
    ''' is neither stored nor checked.
    ''' </summary>
    Private Property REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Return Me.IDQual
        End Get
        Set(Value As String)

        End Set
    End Property

    Private Property REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return Me.ReferenceID
        End Get

        Set(Value As String)
            Me.ReferenceID = Value
        End Set

    End Property

    Private ReadOnly Property SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            SegName = "REF"
        End Get

    End Property

End Class

''' <summary>
''' Prior-authorization reference with two qualifiers, stored as a REFPriorAuthIDQual enum.
''' </summary>
Public Class NGEPMCREFPriorAuth
    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFPriorAuthIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' Increments the parent's segment count on every True assignment; setting False has no effect
    ''' on the count.
    ''' </summary>
    Property Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired Then
                ' increment the segment account of my parent
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property IDQual As NGEPMCREFSegments.REFPriorAuthIDQual
        Get
            Return meIDQual
        End Get
        Set(value As NGEPMCREFSegments.REFPriorAuthIDQual)
            meIDQual = value
        End Set
    End Property

    Public Property ReferenceID As String
        Get
            Return msRefId
        End Get
        Set(value As String)
            msRefId = value
        End Set
    End Property

    ''' <summary>
    ''' Here an unlisted enum value yields String.Empty rather than Nothing, so a caller checking
    ''' for Nothing will not detect a missing qualifier from this class.
    ''' </summary>
    Private Property REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFPriorAuthIDQual.REFPriorAuthIDQualReferralNbr
                    Return "9F"
                Case NGEPMCREFSegments.REFPriorAuthIDQual.REFPriorAuthIDQualPriorAuthNbr
                    Return "G1"
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(value As String)
            ' Unrecognised codes are ignored rather than rejected. Writing "G1" and then "XX"
            ' leaves IDQual on the prior-authorization member, so REF01 still reads "G1".
            Select Case value
                Case "9F"
                    IDQual = NGEPMCREFSegments.REFPriorAuthIDQual.REFPriorAuthIDQualReferralNbr
                Case "G1"
                    IDQual = NGEPMCREFSegments.REFPriorAuthIDQual.REFPriorAuthIDQualPriorAuthNbr
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Thin pass-through to ReferenceID; both names read and write msRefId.
    ''' </summary>
    Private Property REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(value As String)
            ReferenceID = value
        End Set
    End Property

    Private ReadOnly Property SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            SegName = "REF"
        End Get
    End Property

End Class

''' <summary>
''' Procedure or revenue code reference with six qualifiers, stored as a REFProcRevCodeQual enum.
''' </summary>
Public Class NGEPMCREFProcRevCode

    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFProcRevCodeQual
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' Depends on SegmentParent already being assigned; each True assignment adds one to the
    ''' parent's count.
    ''' </summary>
    Property Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired Then
                ' increment the segment account of my parent
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' No access modifier is given, so this property is public by default in a class, like IDQual
    ''' in the other classes.
    ''' </summary>
    Property IDQual As NGEPMCREFSegments.REFProcRevCodeQual
        Get
            Return meIDQual
        End Get
        Set(value As NGEPMCREFSegments.REFProcRevCodeQual)
            meIDQual = value
        End Set
    End Property

    ''' <summary>
    ''' Also public by default; this is the value that REF02 reads and writes.
    ''' </summary>
    Property ReferenceID As String
        Get
            Return msRefId
        End Get
        Set(value As String)
            msRefId = value
        End Set
    End Property

    Private Property REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            ' Codes are two or three characters long ("CPT" and "PRT" against "F8" or "YJ"), so
            ' consumers cannot assume a fixed two-character width.
            Select Case meIDQual
                Case NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualCPTCode
                    Return "CPT"
                Case NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualOriginalRefNbr
                    Return "F8"
                Case NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualDrugNbr
                    Return "FO"
                Case NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualProductType
                    Return "PRT"
                Case NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualRevCode
                    Return "YJ"
                Case NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualAltCode
                    Return "ZZ"
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(value As String)
            ' Lenient like the prior-authorization setter: "CPT" selects
            ' REFProcRevCodeQualCPTCode, and any unknown string leaves the previous qualifier in
            ' place.
            Select Case value
                Case "CPT"
                    IDQual = NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualCPTCode
                Case "F8"
                    IDQual = NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualOriginalRefNbr
                Case "FO"
                    IDQual = NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualDrugNbr
                Case "PRT"
                    IDQual = NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualProductType
                Case "YJ"
                    IDQual = NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualRevCode
                Case "ZZ"
                    IDQual = NGEPMCREFSegments.REFProcRevCodeQual.REFProcRevCodeQualAltCode
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Forwards to ReferenceID, so REF02 and the public property stay identical.
    ''' </summary>
    Private Property REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return Me.ReferenceID
        End Get

        Set(Value As String)
            Me.ReferenceID = Value
        End Set

    End Property

    Private ReadOnly Property SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            SegName = "REF"
        End Get

    End Property

End Class

''' <summary>
''' Reference whose qualifier is always "G4"; it has the same shape as the prescription-number
''' class.
''' </summary>
Public Class NGEPMCREFPROApproval

    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' Each True assignment increments the parent's count once more, and a False assignment never
    ''' decrements it.
    ''' </summary>
    Property Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired Then
                ' increment the segment account of my parent
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' Constant qualifier returned by REF01; nothing can change it.
    ''' </summary>
    ReadOnly Property IDQual As String
        Get
            Return "G4"
        End Get
    End Property

    Public Property ReferenceID As String
        Get
            Return msRefId
        End Get
        Set(Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns "G4" whatever was written earlier, because the setter stores nothing.
    ''' </summary>
    Private Property REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Return Me.IDQual
        End Get
        Set(Value As String)

        End Set
    End Property

    Private Property REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return Me.ReferenceID
        End Get

        Set(Value As String)
            Me.ReferenceID = Value
        End Set

    End Property

    Private ReadOnly Property SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            SegName = "REF"
        End Get

    End Property

End Class

''' <summary>
''' Reference with the fixed qualifier "Y4"; here IDQual is explicitly Public, unlike the otherwise
''' identical constant-qualifier classes.
''' </summary>
Public Class NGEPMCREFPropClaimNbr

    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' Requires a non-Nothing SegmentParent before True is assigned, or the increment call fails
    ''' after mbRequired is already set.
    ''' </summary>
    Property Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired Then
                ' increment the segment account of my parent
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public ReadOnly Property IDQual As String
        Get
            Return "Y4"
        End Get
    End Property

    Public Property ReferenceID As String
        Get
            Return msRefId
        End Get
        Set(Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads "Y4"; codes written through the interface are dropped without validation.
    ''' </summary>
    Private Property REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            Return Me.IDQual
        End Get
        Set(Value As String)

        End Set
    End Property

    ''' <summary>
    ''' Same storage as ReferenceID, so either name can be used to fill the reference value.
    ''' </summary>
    Private Property REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return Me.ReferenceID
        End Get

        Set(Value As String)
            Me.ReferenceID = Value
        End Set

    End Property

    Private ReadOnly Property SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            SegName = "REF"
        End Get

    End Property

End Class

''' <summary>
''' Patient secondary identifier with four qualifiers, stored as a REFPatientSecondaryIDQual enum
''' and parsed strictly like the pay-to-provider class.
''' </summary>
Public Class NGEPMCREFPatSecondaryID

    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFPatientSecondaryIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' Each True assignment calls IncrementSegmentCount on the parent, so that count reflects
    ''' assignments made, not distinct segments.
    ''' </summary>
    Property Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired Then
                ' increment the segment account of my parent
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property IDQual As NGEPMCREFSegments.REFPatientSecondaryIDQual
        Get
            Return meIDQual
        End Get
        Set(value As NGEPMCREFSegments.REFPatientSecondaryIDQual)
            meIDQual = value
        End Set
    End Property

    Public Property ReferenceID As String
        Get
            Return msRefId
        End Get
        Set(value As String)
            msRefId = value
        End Set
    End Property

    Private Property REF01 As String Implements _NGEPMIREFSegment.REF01
        Get
            ' "SY" also appears in the pay-to-provider mapping, but each class maps it to its own
            ' enum, so the same code selects different members depending on the receiving class.
            ' Unlisted enum values return Nothing.
            Select Case Me.meIDQual
                Case NGEPMCREFSegments.REFPatientSecondaryIDQual.REFPatientSecondaryIDQualIDNbr
                    Return "1W"
                Case NGEPMCREFSegments.REFPatientSecondaryIDQual.REFPatientSecondaryIDQualClientNbr
                    Return "23"
                Case NGEPMCREFSegments.REFPatientSecondaryIDQual.REFPatientSecondaryIDQualInsPolicyNbr
                    Return "IG"
                Case NGEPMCREFSegments.REFPatientSecondaryIDQual.REFPatientSecondaryIDQualSSN
                    Return "SY"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(Value As String)
            ' Round trip: writing "IG" sets the insurance policy member, and reading REF01 then
            ' returns "IG".
            Select Case Value
                Case "1W"
                    Me.IDQual = NGEPMCREFSegments.REFPatientSecondaryIDQual.REFPatientSecondaryIDQualIDNbr
                Case "23"
                    Me.IDQual = NGEPMCREFSegments.REFPatientSecondaryIDQual.REFPatientSecondaryIDQualClientNbr
                Case "IG"
                    Me.IDQual = NGEPMCREFSegments.REFPatientSecondaryIDQual.REFPatientSecondaryIDQualInsPolicyNbr
                Case "SY"
                    Me.IDQual = NGEPMCREFSegments.REFPatientSecondaryIDQual.REFPatientSecondaryIDQualSSN
                Case Else
                    ' The message text names NGEPMIREFSegment_REF01 in this class and in the
                    ' pay-to-provider class alike, so it alone does not show which class rejected
                    ' the code.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to ReferenceID; both names share the msRefId field.
    ''' </summary>
    Private Property REF02 As String Implements _NGEPMIREFSegment.REF02
        Get
            Return Me.ReferenceID
        End Get

        Set(Value As String)
            Me.ReferenceID = Value
        End Set

    End Property

    ''' <summary>
    ''' Always returns "REF", the same segment name as every other class here.
    ''' </summary>
    Private ReadOnly Property SegName As String Implements _NGEPMIREFSegment.SegName
        Get
            SegName = "REF"
        End Get

    End Property

End Class

#End Region
