''' <summary>
''' One REF line carrying a secondary identifier. REF01 is the qualifier code derived from
''' IDQual, and REF02 is ReferenceID. This class accepts its own list of codes: it takes U3 but
''' not 1E, B3 or BQ, which the referring and rendering classes handle differently.
''' </summary>
Public Class NGEPMCREFPurchasedSvcProvSecID
    Implements _NGEPMIREFSegment

    Private msRefId As String
    ''' <summary>
    ''' This holds only the enum choice. The two-character code is produced each time REF01 is
    ''' read, so changing IDQual changes the output without touching ReferenceID.
    ''' </summary>
    Private meIDQual As NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual
    Private mbRequired As Boolean
    ''' <summary>
    ''' This must be assigned before Required is set to True, because that setter calls
    ''' IncrementSegmentCount on it with no null check.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)
            ' Every assignment of True calls IncrementSegmentCount again, even on a segment
            ' that is already required. Assigning False stores the flag but never decrements
            ' the parent. The parent's count therefore tracks how many times True was
            ' assigned, not the current flag. For example, True, then False, then True leaves
            ' two increments and a flag of True.
            mbRequired = Value
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property IDQual() As NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual
        Get
            Return Me.meIDQual
        End Get
        Set(ByVal Value As NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual)
            meIDQual = Value
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            Return Me.msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the interface view of the qualifier. The getter and setter must list the same
    ''' code pairs so that a code written and read back is unchanged. For example, writing "1G"
    ''' stores ProvUPINNbr, and reading returns "1G".
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualStateLicNbr
                    Return "0B"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualBCProvNbr
                    Return "1A"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualBSProvNbr
                    Return "1B"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualCareProvNbr
                    Return "1C"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualCaidProvNbr
                    Return "1D"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualProvUPINNbr
                    Return "1G"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualChampusIDNbr
                    Return "1H"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualEmpIDNbr
                    Return "EI"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualProvCommNbr
                    Return "G2"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualLocNbr
                    Return "LU"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualProvPlanNetIdNbr
                    Return "N5"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualSSN
                    Return "SY"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualUSIN
                    Return "U3"
                Case NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualStateIndAccProvNbr
                    Return "X5"
                ' Any IDQual not listed above yields Nothing rather than a code, including an
                ' integer cast into the enum.
                Case Else
                    Return Nothing
            End Select

        End Get
        Set(ByVal Value As String)
            ' Matching is on the whole string. VB compares Nothing as an empty string, so a
            ' Nothing input matches no case and falls to the error branch.
            Select Case Value
                Case "0B"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualStateLicNbr
                Case "1A"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualBCProvNbr
                Case "1B"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualBSProvNbr
                Case "1C"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualCareProvNbr
                Case "1D"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualCaidProvNbr
                Case "1G"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualProvUPINNbr
                Case "1H"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualChampusIDNbr
                Case "EI"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualEmpIDNbr
                Case "G2"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualProvCommNbr
                Case "LU"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualLocNbr
                Case "N5"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualProvPlanNetIdNbr
                Case "SY"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualSSN
                Case "U3"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualUSIN
                Case "X5"
                    Me.IDQual = NGEPMCREFSegments.REFPurchasedSvcProvSecIDQual.REFPurchasedSvcProvSecIDQualStateIndAccProvNbr
                Case Else
                    ' The throw happens before any assignment, so a rejected code leaves
                    ' IDQual as it was.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
            End Select

        End Set
    End Property

    ''' <summary>
    ''' REF02 passes straight through to ReferenceID; no trimming, length or null check happens
    ''' here.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    ''' <summary>
    ''' This goes through the public Required so the parent's count is updated the same way
    ''' whichever path sets the flag.
    ''' </summary>
    Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    ''' <summary>
    ''' All classes in this file return the same segment name, so callers distinguish them by
    ''' type rather than by SegName.
    ''' </summary>
    Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property

End Class

''' <summary>
''' This REF line holds a referral or prior-authorization number. Only two qualifier codes, 9F
''' and G1, map to the enum.
''' </summary>
Public Class NGEPMCREFReferral
    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFPriorAuthIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' As in the other classes, each True assignment increments the parent once more,
            ' and SegmentParent must already be set.
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property IDQual() As NGEPMCREFSegments.REFPriorAuthIDQual
        Get
            Return Me.meIDQual
        End Get
        Set(ByVal Value As NGEPMCREFSegments.REFPriorAuthIDQual)
            meIDQual = Value
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            Return Me.msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property

    Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            ' Any IDQual other than the two listed members falls to Case Else.
            Select Case meIDQual
                Case NGEPMCREFSegments.REFPriorAuthIDQual.REFPriorAuthIDQualReferralNbr
                    Return "9F"
                Case NGEPMCREFSegments.REFPriorAuthIDQual.REFPriorAuthIDQualPriorAuthNbr
                    Return "G1"
                Case Else
                    ' Unlike the provider classes, an unmapped IDQual gives an empty string
                    ' here, not Nothing. A caller that tests for Nothing will not catch it.
                    Return String.Empty
            End Select

        End Get
        Set(ByVal Value As String)
            ' Unknown codes, including Nothing, match no case and are silently ignored. There
            ' is no exception, and IDQual keeps its previous value.
            Select Case Value
                Case "9F"
                    Me.IDQual = NGEPMCREFSegments.REFPriorAuthIDQual.REFPriorAuthIDQualReferralNbr
                Case "G1"
                    Me.IDQual = NGEPMCREFSegments.REFPriorAuthIDQual.REFPriorAuthIDQualPriorAuthNbr
            End Select

        End Set
    End Property

    Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property

End Class


''' <summary>
''' This REF line has a fixed qualifier, so only ReferenceID varies between instances.
''' </summary>
Public Class NGEPMCREFReferringCliaFacID
    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' SegmentParent must be set before this runs with True, and repeated True
            ' assignments each add another increment.
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' The qualifier is a constant, so there is no backing field and no enum to map.
    ''' </summary>
    Public ReadOnly Property IDQual() As String
        Get
            Return "F4"
        End Get
    End Property

    Public Property ReferenceID() As String
        Get
            Return Me.msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter discards whatever is written. Reading REF01 afterwards always returns F4, so
    ''' this REF01 cannot round-trip another code.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            Return Me.IDQual
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property


End Class

''' <summary>
''' This REF line carries a secondary identifier for the referring provider. Compared with the
''' purchased-service list, it adds B3, BQ and 1E and omits U3.
''' </summary>
Public Class NGEPMCREFReferringProvSecID
    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFReferringProvSecIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' The parent is incremented on every True assignment and never decremented, so
            ' SegmentParent must be assigned first.
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property IDQual() As NGEPMCREFSegments.REFReferringProvSecIDQual
        Get
            Return Me.meIDQual
        End Get
        Set(ByVal Value As NGEPMCREFSegments.REFReferringProvSecIDQual)
            meIDQual = Value
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            Return Me.msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' Each code appears once in the getter and once in the setter. Adding a qualifier means
    ''' adding a case to both, or a read will return Nothing or a write will throw.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualStateLicNbr
                    Return "0B"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualBCProvNbr
                    Return "1A"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualBSProvNbr
                    Return "1B"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualCareProvNbr
                    Return "1C"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualCaidProvNbr
                    Return "1D"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualProvUPINNbr
                    Return "1G"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualPPONbr
                    Return "B3"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualHMONbr
                    Return "BQ"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualChampusIDNbr
                    Return "1H"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualEmpIDNbr
                    Return "EI"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualProvCommNbr
                    Return "G2"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualLocNbr
                    Return "LU"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualProvPlanNetIdNbr
                    Return "N5"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualSSN
                    Return "SY"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualStateIndAccProvNbr
                    Return "X5"
                Case NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualDentalLicNbr
                    Return "1E"
                Case Else
                    ' An IDQual outside the listed members produces Nothing, not an empty
                    ' string.
                    Return Nothing
            End Select

        End Get
        Set(ByVal Value As String)
            ' An unlisted code, an empty string or Nothing reaches Case Else.
            Select Case Value
                Case "0B"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualStateLicNbr
                Case "1A"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualBCProvNbr
                Case "1B"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualBSProvNbr
                Case "1C"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualCareProvNbr
                Case "1D"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualCaidProvNbr
                Case "1G"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualProvUPINNbr
                Case "B3"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualPPONbr
                Case "BQ"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualHMONbr
                Case "1H"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualChampusIDNbr
                Case "EI"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualEmpIDNbr
                Case "G2"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualProvCommNbr
                Case "LU"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualLocNbr
                Case "N5"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualProvPlanNetIdNbr
                Case "SY"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualSSN
                Case "X5"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualStateIndAccProvNbr
                Case "1E"
                    Me.IDQual = NGEPMCREFSegments.REFReferringProvSecIDQual.REFReferringProvSecIDQualDentalLicNbr
                Case Else
                    ' The exception is raised before IDQual changes, so the previous qualifier
                    ' survives a bad write.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
            End Select

        End Set
    End Property

    Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal Value As String)
            ' The value is stored as given, whether it is Nothing, empty or any length.
            ReferenceID = Value
        End Set
    End Property

    Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property

End Class

''' <summary>
''' This REF line carries a secondary identifier for the rendering provider. It accepts 1E, but
''' not U3, B3 or BQ.
''' </summary>
Public Class NGEPMCREFRenderingProvSecID
    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFRenderingProvSecIDQual
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Setting True twice counts the segment twice in the parent, and SegmentParent
            ' must be non-null at that point.
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property IDQual() As NGEPMCREFSegments.REFRenderingProvSecIDQual
        Get
            Return Me.meIDQual
        End Get
        Set(ByVal Value As NGEPMCREFSegments.REFRenderingProvSecIDQual)
            meIDQual = Value
        End Set
    End Property

    Public Property ReferenceID() As String
        Get
            Return Me.msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter share one code table. Writing "1E" stores DentalLicNbr, and
    ''' reading returns "1E".
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            Select Case meIDQual
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualStateLicNbr
                    Return "0B"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualBCProvNbr
                    Return "1A"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualBSProvNbr
                    Return "1B"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualCareProvNbr
                    Return "1C"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualCaidProvNbr
                    Return "1D"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvUPINNbr
                    Return "1G"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualChampusIDNbr
                    Return "1H"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualEmpIDNbr
                    Return "EI"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvCommNbr
                    Return "G2"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualLocNbr
                    Return "LU"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvPlanNetIdNbr
                    Return "N5"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualSSN
                    Return "SY"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualStateIndAccProvNbr
                    Return "X5"
                Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualDentalLicNbr
                    Return "1E"
                Case Else
                    ' Unmapped enum values produce Nothing here.
                    Return Nothing
            End Select

        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "0B"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualStateLicNbr
                Case "1A"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualBCProvNbr
                Case "1B"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualBSProvNbr
                Case "1C"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualCareProvNbr
                Case "1D"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualCaidProvNbr
                Case "1G"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvUPINNbr
                Case "1H"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualChampusIDNbr
                Case "EI"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualEmpIDNbr
                Case "G2"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvCommNbr
                Case "LU"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualLocNbr
                Case "N5"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvPlanNetIdNbr
                Case "SY"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualSSN
                Case "X5"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualStateIndAccProvNbr
                Case "1E"
                    Me.IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualDentalLicNbr
                Case Else
                    ' A rejected code throws before IDQual is assigned, so the stored
                    ' qualifier is left untouched.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
            End Select

        End Set
    End Property

    Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    ''' <summary>
    ''' This delegates to the public property, so the parent increment happens on this path too.
    ''' </summary>
    Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property

End Class

''' <summary>
''' This REF line carries the repriced claim number under the fixed qualifier 9A.
''' </summary>
Public Class NGEPMCREFRepricedClaimNbr
    Implements _NGEPMIREFSegment

    Private msRefId As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' The same counting rule applies here: each True assignment adds one to the
            ' parent, and SegmentParent must already be set.
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Because the qualifier is constant, the class has no IDQual field and no code table to
    ''' keep in step.
    ''' </summary>
    Public ReadOnly Property IDQual() As String
        Get
            Return "9A"
        End Get
    End Property

    Public Property ReferenceID() As String
        Get
            Return Me.msRefId
        End Get
        Set(ByVal Value As String)
            msRefId = Value
        End Set
    End Property

    ''' <summary>
    ''' Any value written is discarded. Reading REF01 always returns 9A, whatever was assigned
    ''' before.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            Return Me.IDQual
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            Return ReferenceID
        End Get
        Set(ByVal Value As String)
            ' ReferenceID is the only content of this segment that varies between instances.
            ReferenceID = Value
        End Set
    End Property

    Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get
    End Property


End Class
