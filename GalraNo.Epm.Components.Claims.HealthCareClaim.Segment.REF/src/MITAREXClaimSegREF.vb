' Models five kinds of REF segment, each pairing a qualifier enum with a reference string.
' Segment-building code reaches them through the _NGEPMIREFSegment interface. REF01 turns the
' stored enum into a two-character code and back, REF02 passes the reference string through, and
' SegName is always "REF". Each class keeps a reference to a shared NGEPMISegmentParent, and
' setting Required to True calls its IncrementSegmentCount. SegmentParent must therefore be
' assigned before Required is set to True. The classes differ only in their enum type and in which
' codes REF01 accepts.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' REF segment whose qualifier comes from REFOtherPayerProvIDQual, with the widest code list of the
''' first four classes apart from NGEPMCREFOthPayRefProvID. REF01 accepts eleven codes here.
''' </summary>
Public Class NGEPMCREFOthPayProvID
    Implements _NGEPMIREFSegment
    ''' <summary>
    ''' Reference value written as REF02; stored exactly as given, with no trimming, length check or
    ''' null check.
    ''' </summary>
    Private msRefId As String
    ''' <summary>
    ''' Qualifier enum that REF01 converts to and from its two-character code; until IDQual or REF01
    ''' is set it holds the enum's default value.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFOtherPayerProvIDQual
    ''' <summary>
    ''' Only records the last value assigned; the segment count in the parent is what actually
    ''' reflects how often True was set.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Shared parent whose segment count this object bumps; it is Nothing until SegmentParent is
    ''' assigned.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
	
    ''' <summary>
    ''' Setting True counts the segment in the parent as a side effect, while setting False only
    ''' clears the flag and leaves the parent's count unchanged.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired Then
                ' Runs on every True assignment, not only on a change from False, so assigning
                ' True twice adds two to the count. If SegmentParent has not been set yet,
                ' mobjSegParent is Nothing and this call throws a NullReferenceException after
                ' mbRequired has already become True.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
	
    ''' <summary>
    ''' Must be assigned before Required is set to True, because the Required setter calls into this
    ''' object without checking for Nothing.
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Writing here accepts any enum value, including ones that REF01 has no code for; such a value
    ''' makes REF01 read back as Nothing rather than failing.
    ''' </summary>
    Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerProvIDQual
        Get
            IDQual = meIDQual
        End Get
        Set(ByVal Value As NGEPMCREFSegments.REFOtherPayerProvIDQual)
            meIDQual = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Same storage that REF02 reads and writes, so setting either one is visible through the
    ''' other.
    ''' </summary>
    Public Property ReferenceID() As String
        Get
            ReferenceID = msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property
	
    ''' <summary>
    ''' Maps the qualifier both ways; for example, setting IDQual to
    ''' mmREFOtherPayerProvIDQualProvUPINNbr makes this return "1G", and assigning "1G" here sets
    ''' IDQual back to that member, so a round trip keeps the code.
    ''' </summary>
    Private Property _NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            ' Reads through the IDQual property, which only returns meIDQual, so this gives the
            ' same result as the other classes that read the field directly.
            Select Case IDQual
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualBCProvNbr : _NGEPMIREFSegment_REF01 = "1A"
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualBSProvNbr : _NGEPMIREFSegment_REF01 = "1B"
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualCareProvNbr : _NGEPMIREFSegment_REF01 = "1C"
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualCaidProvNbr : _NGEPMIREFSegment_REF01 = "1D"
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvUPINNbr : _NGEPMIREFSegment_REF01 = "1G"
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualChampusNbr : _NGEPMIREFSegment_REF01 = "1H"
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualEmpIDNbr : _NGEPMIREFSegment_REF01 = "EI"
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvCommNbr : _NGEPMIREFSegment_REF01 = "G2"
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualLocNbr : _NGEPMIREFSegment_REF01 = "LU"
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvPlanNetIdNbr : _NGEPMIREFSegment_REF01 = "N5"
                Case NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualSSN : _NGEPMIREFSegment_REF01 = "SY"
                ' A qualifier with no listed case gives Nothing instead of an exception, so
                ' callers writing the segment must handle a missing REF01.
                Case Else : _NGEPMIREFSegment_REF01 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Accepts exactly the eleven codes the getter can produce, so any value read from
            ' REF01 other than Nothing can be written back.
            Select Case Value
                Case "1A" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualBCProvNbr
                Case "1B" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualBSProvNbr
                Case "1C" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualCareProvNbr
                Case "1D" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualCaidProvNbr
                Case "1G" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvUPINNbr
                Case "1H" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualChampusNbr
                Case "EI" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualEmpIDNbr
                Case "G2" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvCommNbr
                Case "LU" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualLocNbr
                Case "N5" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualProvPlanNetIdNbr
                Case "SY" : IDQual = NGEPMCREFSegments.REFOtherPayerProvIDQual.mmREFOtherPayerProvIDQualSSN
                ' Any other string, including Nothing (which matches no listed code), ends here
                ' and leaves IDQual unchanged; for Nothing the message shows empty quotes.
                Case Else : Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Plain pass-through to ReferenceID with no conversion, so whatever string is stored is
    ''' exactly what is written as REF02.
    ''' </summary>
    Private Property _NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            _NGEPMIREFSegment_REF02 = ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    ''' <summary>
    ''' Delegates to the public Required property, so setting Required through the interface still
    ''' increments the parent's segment count.
    ''' </summary>
    Private Property _NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            _NGEPMIREFSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    ''' <summary>
    ''' Constant for every class here, so callers cannot tell the five REF kinds apart by SegName;
    ''' they differ only in which REF01 codes are valid.
    ''' </summary>
    Private ReadOnly Property _NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            _NGEPMIREFSegment_SegName = "REF"
        End Get
    End Property
End Class

''' <summary>
''' REF segment using REFOtherPayerPurchasedSvcProvIDQual; its eight codes are those of
''' NGEPMCREFOthPayProvID without "1G", "1H" and "SY", so those three are rejected here.
''' </summary>
Public Class NGEPMCREFOthPayPurchSvcProvID
    Implements _NGEPMIREFSegment
    Private msRefId As String
    ''' <summary>
    ''' Its enum members have names without the mm prefix that the first class's enum uses, so code
    ''' copied between classes needs its member names adjusted.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Same counting rule as the first class: every True assignment adds one to the parent's count,
    ''' and SegmentParent must already be set.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired Then
                ' Throws a NullReferenceException if SegmentParent has not yet been assigned,
                ' after mbRequired is already True.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Any enum value can be stored here; only the eight listed members give a non-Nothing REF01.
    ''' </summary>
    Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual
        Get
            IDQual = meIDQual
        End Get
        Set(ByVal Value As NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual)
            meIDQual = Value
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            ReferenceID = msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads meIDQual directly rather than through IDQual; since the IDQual getter just returns the
    ''' field, the result is the same.
    ''' </summary>
    Private Property _NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualBCProvNbr : _NGEPMIREFSegment_REF01 = "1A"
                Case NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualBSProvNbr : _NGEPMIREFSegment_REF01 = "1B"
                Case NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualCareProvNbr : _NGEPMIREFSegment_REF01 = "1C"
                Case NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualCaidProvNbr : _NGEPMIREFSegment_REF01 = "1D"
                Case NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualEmpIDNbr : _NGEPMIREFSegment_REF01 = "EI"
                Case NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualProvCommNbr : _NGEPMIREFSegment_REF01 = "G2"
                Case NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualLocNbr : _NGEPMIREFSegment_REF01 = "LU"
                Case NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualProvPlanNetIdNbr : _NGEPMIREFSegment_REF01 = "N5"
                ' Unlisted qualifier values, such as one never set, produce Nothing here rather
                ' than an error.
                Case Else : _NGEPMIREFSegment_REF01 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Example: assigning "1H" here throws, because that code is only in the first and
            ' fourth lists, which belong to other classes.
            Select Case Value
                Case "1A" : IDQual = NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualBCProvNbr
                Case "1B" : IDQual = NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualBSProvNbr
                Case "1C" : IDQual = NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualCareProvNbr
                Case "1D" : IDQual = NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualCaidProvNbr
                Case "EI" : IDQual = NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualEmpIDNbr
                Case "G2" : IDQual = NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualProvCommNbr
                Case "LU" : IDQual = NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualLocNbr
                Case "N5" : IDQual = NGEPMCREFSegments.REFOtherPayerPurchasedSvcProvIDQual.REFOtherPayerPurchasedSvcProvIDQualProvPlanNetIdNbr
                ' The exception is raised before IDQual is touched, so a failed assignment keeps
                ' the previous qualifier.
                Case Else : Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' REF02 reads and writes the same msRefId that ReferenceID exposes, with no validation.
    ''' </summary>
    Private Property _NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            _NGEPMIREFSegment_REF02 = ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    ''' <summary>
    ''' Routes interface writes through the public setter so the parent count is kept the same way.
    ''' </summary>
    Private Property _NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            _NGEPMIREFSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    ''' <summary>
    ''' Same fixed "REF" name as the other classes.
    ''' </summary>
    Private ReadOnly Property _NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            _NGEPMIREFSegment_SegName = "REF"
        End Get
    End Property
End Class

''' <summary>
''' REF segment using REFOtherPayerReferringProvIDQual; with thirteen codes it accepts the most of
''' the five classes, adding "B3", "BQ" and "X5" to the codes of the first class.
''' </summary>
Public Class NGEPMCREFOthPayRefProvID
    Implements _NGEPMIREFSegment
    Private msRefId As String
    ''' <summary>
    ''' Holds the qualifier that REF01 translates; the default before assignment gives Nothing from
    ''' REF01 unless it happens to be a listed member.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFOtherPayerReferringProvIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Each True assignment increments the parent's segment count again, and False never subtracts,
    ''' so a caller toggling this changes the count.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired Then
                ' Requires SegmentParent to be non-Nothing; otherwise a NullReferenceException is
                ' raised after the flag has already changed.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerReferringProvIDQual
        Get
            IDQual = meIDQual
        End Get
        Set(ByVal Value As NGEPMCREFSegments.REFOtherPayerReferringProvIDQual)
            meIDQual = Value
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            ReferenceID = msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' Thirteen members map one-to-one to thirteen codes, and the setter below lists the same
    ''' thirteen, so get and set stay inverse for every listed value.
    ''' </summary>
    Private Property _NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualBCProvNbr : _NGEPMIREFSegment_REF01 = "1A"
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualBSProvNbr : _NGEPMIREFSegment_REF01 = "1B"
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualCareProvNbr : _NGEPMIREFSegment_REF01 = "1C"
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualCaidProvNbr : _NGEPMIREFSegment_REF01 = "1D"
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualProvUpinNbr : _NGEPMIREFSegment_REF01 = "1G"
                ' "B3" and "BQ" appear only in this class; assigning either one to another class's
                ' REF01 throws.
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualPPO : _NGEPMIREFSegment_REF01 = "B3"
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualHMO : _NGEPMIREFSegment_REF01 = "BQ"
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualEmpIDNbr : _NGEPMIREFSegment_REF01 = "EI"
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualProvCommNbr : _NGEPMIREFSegment_REF01 = "G2"
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualLocNbr : _NGEPMIREFSegment_REF01 = "LU"
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualProvPlanNetIdNbr : _NGEPMIREFSegment_REF01 = "N5"
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualSSN : _NGEPMIREFSegment_REF01 = "SY"
                ' "X5" is likewise unique to this class.
                Case NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualStateIndAcc : _NGEPMIREFSegment_REF01 = "X5"
                Case Else : _NGEPMIREFSegment_REF01 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Matching compares whole strings, so a code with surrounding spaces, such as " B3",
            ' falls to the exception.
            Select Case Value
                Case "1A" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualBCProvNbr
                Case "1B" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualBSProvNbr
                Case "1C" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualCareProvNbr
                Case "1D" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualCaidProvNbr
                Case "1G" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualProvUpinNbr
                Case "B3" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualPPO
                Case "BQ" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualHMO
                Case "EI" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualEmpIDNbr
                Case "G2" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualProvCommNbr
                Case "LU" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualLocNbr
                Case "N5" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualProvPlanNetIdNbr
                Case "SY" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualSSN
                Case "X5" : IDQual = NGEPMCREFSegments.REFOtherPayerReferringProvIDQual.REFOtherPayerReferringProvIDQualStateIndAcc
                ' An unknown code throws an ArgumentException and leaves meIDQual as it was.
                Case Else : Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Direct mapping to ReferenceID; an unset reference reads back as Nothing.
    ''' </summary>
    Private Property _NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            _NGEPMIREFSegment_REF02 = ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    ''' <summary>
    ''' Interface and public Required share one setter, so the counting side effect happens
    ''' whichever is used.
    ''' </summary>
    Private Property _NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            _NGEPMIREFSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            _NGEPMIREFSegment_SegName = "REF"
        End Get
    End Property
End Class
''' <summary>
''' REF segment using REFOtherPayerRenderingProvSecIDQual with seven codes; unlike the first three
''' classes it has no "1A", so assigning "1A" to REF01 throws here.
''' </summary>
Public Class NGEPMCREFOthPayRendProvSecID
    Implements _NGEPMIREFSegment
    Private msRefId As String
    ''' <summary>
    ''' Qualifier for this variant; members outside the seven mapped below make REF01 return
    ''' Nothing.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Same rule: setting True increments the parent's count on every assignment and needs
    ''' SegmentParent set first.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired Then
                ' With mobjSegParent still Nothing this throws, after mbRequired was already
                ' updated.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores any enum value without checking it against the seven codes REF01 knows.
    ''' </summary>
    Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual
        Get
            IDQual = meIDQual
        End Get
        Set(ByVal Value As NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual)
            meIDQual = Value
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            ReferenceID = msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' Example: with IDQual set to REFOtherPayerRenderingProvSecIDQualLocNbr this returns "LU", and
    ''' assigning "LU" sets that member back.
    ''' </summary>
    Private Property _NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualBSProvNbr : _NGEPMIREFSegment_REF01 = "1B"
                Case NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualCareProvNbr : _NGEPMIREFSegment_REF01 = "1C"
                Case NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualCaidProvNbr : _NGEPMIREFSegment_REF01 = "1D"
                Case NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualEmpIDNbr : _NGEPMIREFSegment_REF01 = "EI"
                Case NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualProvCommNbr : _NGEPMIREFSegment_REF01 = "G2"
                Case NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualLocNbr : _NGEPMIREFSegment_REF01 = "LU"
                Case NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualProvPlanNetIdNbr : _NGEPMIREFSegment_REF01 = "N5"
                ' Qualifiers without a case return Nothing, which the caller sees as an absent
                ' REF01.
                Case Else : _NGEPMIREFSegment_REF01 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' The seven accepted codes match the getter's seven outputs exactly.
            Select Case Value
                Case "1B" : IDQual = NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualBSProvNbr
                Case "1C" : IDQual = NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualCareProvNbr
                Case "1D" : IDQual = NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualCaidProvNbr
                Case "EI" : IDQual = NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualEmpIDNbr
                Case "G2" : IDQual = NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualProvCommNbr
                Case "LU" : IDQual = NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualLocNbr
                Case "N5" : IDQual = NGEPMCREFSegments.REFOtherPayerRenderingProvSecIDQual.REFOtherPayerRenderingProvSecIDQualProvPlanNetIdNbr
                ' Any other code, or Nothing, throws and keeps the previous qualifier.
                Case Else : Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Passes ReferenceID through unchanged in both directions.
    ''' </summary>
    Private Property _NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            _NGEPMIREFSegment_REF02 = ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the parent count consistent by always going through the public Required setter.
    ''' </summary>
    Private Property _NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            _NGEPMIREFSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            _NGEPMIREFSegment_SegName = "REF"
        End Get
    End Property
End Class

''' <summary>
''' REF segment using REFOtherPayerSecIDQual, whose five codes ("2U", "F8", "FY", "NF", "TJ") share
''' none with the other four classes, so any provider code such as "1A" is rejected here.
''' </summary>
Public Class NGEPMCREFOthPaySecID
    Implements _NGEPMIREFSegment
    Private msRefId As String
    ''' <summary>
    ''' Qualifier translated by REF01; only five members have codes.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFOtherPayerSecIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Setting True bumps the parent's segment count each time, so SegmentParent must be set
    ''' beforehand and repeated True assignments count repeatedly.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired Then
                ' NullReferenceException here if no parent has been assigned.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property IDQual() As NGEPMCREFSegments.REFOtherPayerSecIDQual
        Get
            IDQual = meIDQual
        End Get
        Set(ByVal Value As NGEPMCREFSegments.REFOtherPayerSecIDQual)
            meIDQual = Value
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            ReferenceID = msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' Five-way mapping from enum to code; reading back after setting "TJ" gives "TJ".
    ''' </summary>
    Private Property _NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFOtherPayerSecIDQual.REFOtherPayerSecIDQualPayerIDNbr : _NGEPMIREFSegment_REF01 = "2U"
                Case NGEPMCREFSegments.REFOtherPayerSecIDQual.REFOtherPayerSecIDQualOrigRefNbr : _NGEPMIREFSegment_REF01 = "F8"
                Case NGEPMCREFSegments.REFOtherPayerSecIDQual.REFOtherPayerSecIDQualClaimOfcNbr : _NGEPMIREFSegment_REF01 = "FY"
                Case NGEPMCREFSegments.REFOtherPayerSecIDQual.REFOtherPayerSecIDQualNAICCode : _NGEPMIREFSegment_REF01 = "NF"
                Case NGEPMCREFSegments.REFOtherPayerSecIDQual.REFOtherPayerSecIDQualFedTaxIDNbr : _NGEPMIREFSegment_REF01 = "TJ"
                ' Unlisted or never-set qualifiers give Nothing.
                Case Else : _NGEPMIREFSegment_REF01 = Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Accepts only the five codes the getter emits, so get and set are exact inverses on
            ' this list.
            Select Case Value
                Case "2U" : IDQual = NGEPMCREFSegments.REFOtherPayerSecIDQual.REFOtherPayerSecIDQualPayerIDNbr
                Case "F8" : IDQual = NGEPMCREFSegments.REFOtherPayerSecIDQual.REFOtherPayerSecIDQualOrigRefNbr
                Case "FY" : IDQual = NGEPMCREFSegments.REFOtherPayerSecIDQual.REFOtherPayerSecIDQualClaimOfcNbr
                Case "NF" : IDQual = NGEPMCREFSegments.REFOtherPayerSecIDQual.REFOtherPayerSecIDQualNAICCode
                Case "TJ" : IDQual = NGEPMCREFSegments.REFOtherPayerSecIDQual.REFOtherPayerSecIDQualFedTaxIDNbr
                ' Raised for every other string, including codes valid in the other classes, with
                ' IDQual left unchanged.
                Case Else : Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' REF02 is the stored reference string as is.
    ''' </summary>
    Private Property _NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            _NGEPMIREFSegment_REF02 = ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property


    ''' <summary>
    ''' Delegates to Required so that interface callers trigger the same increment.
    ''' </summary>
    Private Property _NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            _NGEPMIREFSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same fixed "REF" as every other class.
    ''' </summary>
    Private ReadOnly Property _NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            _NGEPMIREFSegment_SegName = "REF"
        End Get
    End Property
End Class
