' Three REF segment classes keep typed values in public properties and expose them as raw element
' strings through the privately implemented _NGEPMIREFSegment interface. A caller holding the
' interface writes REF01 and REF02. The setters turn those codes into enum members or stored
' strings, and the getters turn them back into codes. The Required property, reached from either
' side, calls the parent's IncrementSegmentCount whenever True is assigned, so SegmentParent must
' be set before Required. SegName is always "REF", so the segment name alone cannot tell these
' classes apart.
Option Strict On
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' REF but not enforcing the qualifier requirement
''' </summary>
Public Class NGEPMCREFSvcProvSecID
    Implements _NGEPMIREFSegment


#Region "Code synced with MCREFSvcProvSecID"

    ''' <summary>
    ''' Holds the REF02 text exactly as assigned. Nothing here trims or checks it.
    ''' </summary>
    Private msRefId As String
    ''' <summary>
    ''' Typed form of REF01. It stays at the enum's default until IDQual or REF01 is assigned.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFSvcProvSecIDQual
    Private mbRequired As Boolean
    ''' <summary>
    ''' Must be set before Required is set to True, because the Required setter calls into this
    ''' object with no Nothing check.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent


    ''' <summary>
    ''' Each assignment of True calls IncrementSegmentCount once, so assigning True twice counts
    ''' twice. Assigning False afterwards does not call the parent to undo the count.
    ''' </summary>
    Public Property Required() As Boolean
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
        Get
            Return mbRequired
        End Get
    End Property

    ''' <summary>
    ''' Plain storage. It must be assigned before Required becomes True, or the Required setter
    ''' fails on a Nothing reference.
    ''' </summary>
    Public Property SegmentParent() As NGEPMISegmentParent
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
        Get
            Return mobjSegParent
        End Get
    End Property


    Public Property IDQual() As NGEPMCREFSegments.REFSvcProvSecIDQual
        Set(ByVal value As NGEPMCREFSegments.REFSvcProvSecIDQual)
            meIDQual = value
        End Set
        Get
            Return meIDQual
        End Get
    End Property

    Public Property ReferenceID() As String
        Set(ByVal value As String)
            msRefId = value
        End Set
        Get
            Return msRefId
        End Get
    End Property


    ''' <summary>
    ''' Parses the qualifier code into IDQual. For example, "1D" sets
    ''' REFSvcProvSecIDQualCaidProvNbr, and the getter then returns "1D" again. Any code outside the
    ''' twenty listed, including Nothing, throws ArgumentException before IDQual is touched, so the
    ''' previous qualifier survives a failed assignment.
    ''' </summary>
    Private Property REF01() As String Implements _NGEPMIREFSegment.REF01
        Set(ByVal value As String)
            Select Case value
                Case "0B" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualStateLicNbr
                Case "1A" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualBCProvNbr
                Case "1B" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualBSProvNbr
                Case "1C" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualCareProvNbr
                Case "1D" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualCaidProvNbr
                Case "1E" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualDentistLicNbr
                Case "1G" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualUPINProvNbr
                Case "1H" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualChampusIDNbr
                Case "1J" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualFacIdNbr
                Case "B3" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualPPONbr
                Case "BQ" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualHMOCodeNbr
                Case "EI" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualEmpIDNbr
                Case "FH" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualClinicNbr
                Case "G2" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualProvCommNbr
                Case "G5" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualProvSiteNbr
                Case "LU" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualLocationNbr
                Case "SY" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualSSNNbr
                Case "TJ" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualFedTaxNbr
                Case "U3" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualUSINNbr
                Case "X5" : Me.IDQual = NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualStateIndAccProvNbr
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
        Get

            ' Reverse of the setter's table. An IDQual that matches none of the twenty listed
            ' members returns Nothing instead of throwing.
            Select Case Me.IDQual
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualStateLicNbr : Return "0B"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualBCProvNbr : Return "1A"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualBSProvNbr : Return "1B"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualCareProvNbr : Return "1C"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualCaidProvNbr : Return "1D"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualDentistLicNbr : Return "1E"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualUPINProvNbr : Return "1G"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualChampusIDNbr : Return "1H"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualFacIdNbr : Return "1J"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualPPONbr : Return "B3"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualHMOCodeNbr : Return "BQ"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualEmpIDNbr : Return "EI"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualClinicNbr : Return "FH"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualProvCommNbr : Return "G2"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualProvSiteNbr : Return "G5"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualLocationNbr : Return "LU"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualSSNNbr : Return "SY"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualFedTaxNbr : Return "TJ"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualUSINNbr : Return "U3"
                Case NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualStateIndAccProvNbr : Return "X5"
                Case Else : Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Passes text straight through to ReferenceID with no validation, so an empty or Nothing value
    ''' is stored as given.
    ''' </summary>
    Private Property REF02() As String Implements _NGEPMIREFSegment.REF02
        Set(ByVal value As String)
            Me.ReferenceID = value
        End Set
        Get
            Return Me.ReferenceID
        End Get
    End Property

    ''' <summary>
    ''' Interface route to the public Required property, so setting Required through the interface
    ''' also increments the parent's segment count.
    ''' </summary>
    Private Property Req() As Boolean Implements _NGEPMIREFSegment.Required
        Set(ByVal value As Boolean)
            Required = value
        End Set
        Get
            Return Required
        End Get
    End Property

    ''' <summary>
    ''' Returns the same fixed name as every class here, so callers cannot tell segment kinds apart
    ''' by this value.
    ''' </summary>
    Private ReadOnly Property SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property

#End Region


End Class



''' <summary>
''' REF segment whose qualifier is fixed and whose REF02 value is limited to twelve known codes,
''' each held as an enum member.
''' </summary>
Public Class NGEPMCREFTransType
    Implements _NGEPMIREFSegment


#Region "Code synced with MCREFTransType"

    ''' <summary>
    ''' Typed form of REF02. It stays at the enum's default until a recognised code or a direct
    ''' assignment sets it.
    ''' </summary>
    Private meRefId As NGEPMCREFSegments.REFTransTypeReferenceID
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' Each assignment of True increments the parent's segment count once, and False does not undo
    ''' it. SegmentParent must be set first.
    ''' </summary>
    Public Property Required() As Boolean
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
        Get
            Return mbRequired
        End Get
    End Property

    ''' <summary>
    ''' Plain storage. It must be assigned before Required is set to True.
    ''' </summary>
    Public Property SegmentParent() As NGEPMISegmentParent
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
        Get
            Return mobjSegParent
        End Get
    End Property

    ''' <summary>
    ''' Constant qualifier. REF01 reads this value, and no setter can change it.
    ''' </summary>
    Public ReadOnly Property IDQual() As String
        Get
            Return "87"
        End Get
    End Property

    Public Property ReferenceID() As NGEPMCREFSegments.REFTransTypeReferenceID
        Set(ByVal value As NGEPMCREFSegments.REFTransTypeReferenceID)
            meRefId = value
        End Set
        Get
            Return meRefId
        End Get
    End Property


    ''' <summary>
    ''' Incoming qualifiers are discarded, so reading REF01 back always gives "87" whatever was
    ''' written.
    ''' </summary>
    Private Property REF01() As String Implements _NGEPMIREFSegment.REF01
        Set(ByVal value As String)
            'DO Nothing
        End Set
        Get
            ' Always "87", taken from IDQual.
            Return IDQual
        End Get
    End Property

    ''' <summary>
    ''' Maps each of the twelve listed codes to an enum member. For example, "004010X097DA1" sets
    ''' REFTransTypeADAReferenceIDTestA1. Unlike REF01 in the other classes, an unlisted value is
    ''' ignored without an exception, so ReferenceID keeps its earlier value.
    ''' </summary>
    Private Property REF02() As String Implements _NGEPMIREFSegment.REF02
        Set(ByVal value As String)
            Select Case value
                Case "004010X098D" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeReferenceIDTest
                Case "004010X098" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeReferenceIDProd
                Case "004010X097D" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeADAReferenceIDTest
                Case "004010X097" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeADAReferenceIDProd
                Case "004010X096D" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeUB92ReferenceIDTest
                Case "004010X096" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeUB92ReferenceIDProd
                    'NGEPMA1129.3	-	0000049	-	Support TR3 Version 5010
                Case "004010X098DA1" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeReferenceIDTestA1
                Case "004010X098A1" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeReferenceIDProdA1
                Case "004010X097DA1" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeADAReferenceIDTestA1
                Case "004010X097A1" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeADAReferenceIDProdA1
                Case "004010X096DA1" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeUB92ReferenceIDTestA1
                Case "004010X096A1" : Me.ReferenceID = NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeUB92ReferenceIDProdA1
            End Select
        End Set
        Get

            ' The same twelve pairs as the setter, in a different order, so a value written
            ' through REF02 reads back unchanged. A ReferenceID matching none of them returns
            ' String.Empty, not the Nothing that the other classes' REF01 getters return.
            Select Case Me.ReferenceID
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeReferenceIDTest : Return "004010X098D"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeReferenceIDProd : Return "004010X098"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeUB92ReferenceIDTest : Return "004010X096D"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeUB92ReferenceIDProd : Return "004010X096"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeReferenceIDTestA1 : Return "004010X098DA1"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeReferenceIDProdA1 : Return "004010X098A1"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeUB92ReferenceIDTestA1 : Return "004010X096DA1"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeUB92ReferenceIDProdA1 : Return "004010X096A1"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeADAReferenceIDTest : Return "004010X097D"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeADAReferenceIDProd : Return "004010X097"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeADAReferenceIDTestA1 : Return "004010X097DA1"
                Case NGEPMCREFSegments.REFTransTypeReferenceID.REFTransTypeADAReferenceIDProdA1 : Return "004010X097A1"
                Case Else : Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Interface route to the public Required property, with the same counting side effect on the
    ''' parent.
    ''' </summary>
    Private Property Req() As Boolean Implements _NGEPMIREFSegment.Required
        Set(ByVal value As Boolean)
            Required = value
        End Set
        Get
            Return Required
        End Get
    End Property


    ''' <summary>
    ''' Fixed segment name, identical to the other REF classes.
    ''' </summary>
    Private ReadOnly Property SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property

#End Region

End Class


''' <summary>
''' REF segment for product numbers. The qualifier must be OZ, VP or DORVILIA.
''' </summary>
Public Class NGEPMCREFUPN
    Implements _NGEPMIREFSegment


#Region "code synced with MCREFSegments.UPNNum"

    ''' <summary>
    ''' Holds the REF02 text as assigned, with no checks.
    ''' </summary>
    Private msRefId As String
    ''' <summary>
    ''' Typed form of REF01, limited by the setter below to three qualifier members.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFUPNIDQual
    Private mbRequired As Boolean
    ''' <summary>
    ''' Must be assigned before Required is set to True.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' Each assignment of True increments the parent's segment count once, and False does not undo
    ''' it.
    ''' </summary>
    Public Property Required() As Boolean
        Set(ByVal value As Boolean)
            mbRequired = value
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
        Get
            Return mbRequired
        End Get
    End Property

    ''' <summary>
    ''' Plain storage that the Required setter depends on.
    ''' </summary>
    Public Property SegmentParent() As NGEPMISegmentParent
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
        Get
            Return mobjSegParent
        End Get
    End Property

    ''' <summary>
    ''' Assigning this directly bypasses REF01's check. The REF01 getter returns Nothing for a
    ''' member it does not list.
    ''' </summary>
    Public Property IDQual() As NGEPMCREFSegments.REFUPNIDQual
        Set(ByVal value As NGEPMCREFSegments.REFUPNIDQual)
            meIDQual = value
        End Set
        Get
            Return meIDQual
        End Get
    End Property

    Public Property ReferenceID() As String
        Set(ByVal value As String)
            msRefId = value
        End Set
        Get
            Return msRefId
        End Get
    End Property


    ''' <summary>
    ''' Accepts only the three listed codes, in one-to-one correspondence with the three members.
    ''' For example, "VP" sets REFUPNIDQualVendorProductNbr. Anything else throws ArgumentException
    ''' and leaves IDQual unchanged.
    ''' </summary>
    Private Property REF01() As String Implements _NGEPMIREFSegment.REF01
        Set(ByVal value As String)
            Select Case value
                Case "OZ" : Me.IDQual = NGEPMCREFSegments.REFUPNIDQual.REFUPNIDQualProductNbr
                Case "VP" : Me.IDQual = NGEPMCREFSegments.REFUPNIDQual.REFUPNIDQualVendorProductNbr
                Case "DORVILIA" : Me.IDQual = NGEPMCREFSegments.REFUPNIDQual.REFUPNIDQualQSIHack
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
        Get
            ' Reverse of the setter. An unlisted IDQual gives Nothing.
            Select Case Me.IDQual
                Case NGEPMCREFSegments.REFUPNIDQual.REFUPNIDQualProductNbr : Return "OZ"
                Case NGEPMCREFSegments.REFUPNIDQual.REFUPNIDQualVendorProductNbr : Return "VP"
                Case NGEPMCREFSegments.REFUPNIDQual.REFUPNIDQualQSIHack : Return "DORVILIA"
                Case Else : Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Passes text straight through to ReferenceID unchanged.
    ''' </summary>
    Private Property REF02() As String Implements _NGEPMIREFSegment.REF02
        Set(ByVal value As String)
            Me.ReferenceID = value
        End Set
        Get
            Return Me.ReferenceID
        End Get
    End Property

    ''' <summary>
    ''' Interface route to the public Required property, which keeps the parent's segment count side
    ''' effect.
    ''' </summary>
    Private Property Req() As Boolean Implements _NGEPMIREFSegment.Required
        Set(ByVal value As Boolean)
            Required = value
        End Set
        Get
            Return Required
        End Get
    End Property


    ''' <summary>
    ''' Fixed name shared with the other REF classes.
    ''' </summary>
    Private ReadOnly Property SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property

#End Region

End Class
