' Holds the two values of an X12 IEA interchange trailer, the functional group count and the
' interchange control number. The public properties give typed access to them, while the private
' interface members expose the same fields to _NGEPMIIEASegment callers as the string elements
' IEA01 and IEA02 under the fixed segment name "IEA".
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class MITAREXInterchangeTrailer
    Implements _NGEPMIIEASegment

    Private mlGroupCount As Integer                          'number of functional groups
    Private msControlNbr As String                          'must be identical to ISA13

    Public Property FunctionalGroups() As Integer
        Get
            FunctionalGroups = mlGroupCount
        End Get
        Set(ByVal Value As Integer)
            mlGroupCount = Value
        End Set
    End Property

    Public Property ControlNbr() As String
        Get
            ControlNbr = msControlNbr
        End Get
        Set(ByVal Value As String)
            msControlNbr = Value
        End Set
    End Property


    Private Property _NGEPMIIEASegment_IEA01() As String Implements _NGEPMIIEASegment.IEA01
        Get
            ' CStr adds no padding, so a count of 1 is written as "1".
            _NGEPMIIEASegment_IEA01 = CStr(FunctionalGroups)
        End Get
        Set(ByVal value As String)
            ' CInt raises an exception for text that is not numeric, so a malformed IEA01 stops
            ' here instead of storing zero.
            FunctionalGroups = CInt(value)
        End Set
    End Property

    Private Property _NGEPMIIEASegment_IEA02() As String Implements _NGEPMIIEASegment.IEA02
        Get
            _NGEPMIIEASegment_IEA02 = ControlNbr
        End Get
        Set(ByVal value As String)
            ControlNbr = value
        End Set
    End Property

    Private ReadOnly Property _NGEPMIIEASegment_SegName() As String Implements _NGEPMIIEASegment.SegName
        Get
            _NGEPMIIEASegment_SegName = "IEA"
        End Get
    End Property
End Class
