Imports GalraNo.Epm.Components.Claims.SegmentParent
''' <summary>
''' Patient Liability is knows as patlia in FSI and AMTCOBPatResp in CSP.  PLEASE UPDATE
''' ALL CLASSES THAT USE THIS SHARED METHOD.
''' </summary>
Public Class NGEPMCAMTPatLiability : Implements _NGEPMIAMTSegment

    Private msMoneyAmount As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Has to be set before Required becomes True, since the Required setter calls
    ''' IncrementSegmentCount on it directly and a Nothing parent throws.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent


    ''' <summary> Segment Parent object </summary>
    Public Property SegmentParent As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>Stores Patient Liability amount; Qual = EAF</summary>
    ''' <remarks>Only Carried on IUB claim type</remarks>
    Public ReadOnly Property AmountQualCode() As String  ' X(3) <M> TO <M>M6
        Get
            ' Fixed qualifier EAF, returned as AMT01 through the interface; callers cannot
            ' change it.
            AmountQualCode = "EAF"
        End Get
    End Property


    ''' <summary> Data Elements refer to ME70126-XX (XX is AMT01-XX) </summary>
    Public Property MonetaryAmount() As String
        Get
            MonetaryAmount = msMoneyAmount
        End Get
        Set(ByVal Value As String)
            ' No validation here; the string is stored as given. Left unset, it is Nothing,
            ' and AMT02 returns Nothing.
            msMoneyAmount = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores whether the elements of the segment are required and should be written to the 
    ''' EDI output
    ''' </summary>
    ''' <value>Sets whether AMT-01 is required</value>
    ''' <returns>Is AMT-01 required?</returns>
    ''' <remarks>
    ''' This is one of the few properties that has internal logic when
    ''' compared with other segment classes. When the mark of a data element in a
    ''' segment has been set to required then that segment should be included when the
    ''' EDI output is generated, so the Loop Count variable is incremented to capture
    ''' this information.
    ''' </remarks>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Each True assignment raises the parent's count by one, repeats included. False
            ' leaves the count as it was, even after an earlier True.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
    Private ReadOnly Property _NGEPMIAMTSegment_AMT01 As String Implements _NGEPMIAMTSegment.AMT01
        Get
            Return AmountQualCode
        End Get
    End Property

    Private Property _NGEPMIAMTSegment_AMT02 As String Implements _NGEPMIAMTSegment.AMT02
        Get
            Return MonetaryAmount
        End Get
        Set(value As String)
            MonetaryAmount = value
        End Set
    End Property

    Private Property _NGEPMIAMTSegment_AMT03 As String Implements _NGEPMIAMTSegment.AMT03
        Get
            ' Always empty; values assigned through AMT03 are dropped.
            Return String.Empty
        End Get

        Set(value As String)
        End Set
    End Property

    Private Property _NGEPMIAMTSegment_Required As Boolean Implements _NGEPMIAMTSegment.Required
        Get
            Return Required
        End Get
        Set(value As Boolean)
            ' Uses the public Required setter, so the interface path raises the parent's count
            ' the same way.
            Required = value
        End Set
    End Property
    Private ReadOnly Property _NGEPMIAMTSegment_SegName As String Implements _NGEPMIAMTSegment.SegName
        Get
            Return "AMT"
        End Get
    End Property

End Class
