' Holds the closing values of a functional group: how many transaction sets it contains and the
' control number that pairs it with its header. The owning group header fills the count through
' SetCount. Interface callers see the values as the text elements GE01 and GE02.
Option Strict On
Option Explicit On

Public Class MITAREXGroupTrailer
    Implements _NGEPMIGESegment

    Private miTransactionSetCount As Integer, msControlNbr As String



    Public Property TransactionSetCount As Integer
        Get
            TransactionSetCount = miTransactionSetCount
        End Get
        Set(ByVal Value As Integer)
            miTransactionSetCount = Value
        End Set
    End Property

    Public Property ControlNbr As String
        Get
            ControlNbr = msControlNbr
        End Get
        Set(ByVal Value As String)
            msControlNbr = Value
        End Set
    End Property

    Private Property __NGEPMIGESegment_GE01() As String Implements _NGEPMIGESegment.GE01
        Get
            ' CStr turns the stored integer into plain digits, for example 2 becomes "2".
            __NGEPMIGESegment_GE01 = CStr(TransactionSetCount)
        End Get
        Set(ByVal Value As String)
            ' CInt throws an InvalidCastException when the text is not numeric, so a malformed
            ' GE01 stops the assignment rather than storing zero.
            TransactionSetCount = CInt(Value)

        End Set
    End Property

    Private Property __NGEPMIGESegment_GE02() As String Implements _NGEPMIGESegment.GE02
        Get
            __NGEPMIGESegment_GE02 = ControlNbr
        End Get
        Set(ByVal Value As String)
            ControlNbr = Value

        End Set
    End Property

    Private ReadOnly Property __NGEPMIGESegment_SegName() As String Implements _NGEPMIGESegment.SegName
        Get
            __NGEPMIGESegment_SegName = "GE"
        End Get
    End Property

End Class
