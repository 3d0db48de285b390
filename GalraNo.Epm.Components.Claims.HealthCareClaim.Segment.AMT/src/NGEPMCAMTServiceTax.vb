Imports GalraNo.Epm.Components.Claims.SegmentParent
''' <summary>
''' Shared element for other segments, this is the reason is its stored in its own file.
''' </summary>
Public Class NGEPMCAMTServiceTax : Implements _NGEPMIAMTSegment

    Private msMoneyAmount As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Must be assigned before Required is set to True, because the Required setter calls it
    ''' with no Nothing check.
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

    ''' <summary>Stores Service Tax amount; Qual = GT</summary>
    ''' <remarks>Only Carried on IUB claim type</remarks>
    Public ReadOnly Property AmountQualCode() As String  ' X(3) <M> TO <M>M6
        Get
            ' Fixed qualifier for this entry; it is what AMT01 returns through the interface.
            AmountQualCode = "GT"
        End Get
    End Property


    ''' <summary> Data Elements refer to ME70126-XX (XX is AMT01-XX) </summary>
    Public Property MonetaryAmount() As String
        Get
            MonetaryAmount = msMoneyAmount
        End Get
        Set(ByVal Value As String)
            ' Kept as given, with no format or range check. If never set it stays Nothing, so
            ' AMT02 returns Nothing rather than an empty string.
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
            ' Only True counts. Setting True twice adds two to the parent's count, and setting
            ' False later does not take one back.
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
            ' This entry has no third element; the setter below discards its value.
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
            ' Goes through the public setter so that setting Required via the interface also
            ' raises the parent's count.
            Required = value
        End Set
    End Property

    Private ReadOnly Property _NGEPMIAMTSegment_SegName As String Implements _NGEPMIAMTSegment.SegName
        Get
            Return "AMT"
        End Get
    End Property
End Class
