' Defines the contract an MOA segment exposes: its name, a required flag, nine string elements and
' a delimited print string. It also provides an inert implementation of that contract.
' NGEPMCMOAHeader implements the contract with real storage, while NGEPMIMOASegment returns empty
' values and ignores writes. NGEPMCMOASegments holds either kind through this interface.
#Region "Namespaces"
Imports GalraNo.Epm.Components.Claims.SegmentParent
Imports System.Runtime.CompilerServices
#End Region

#Region "Public Class NGEPMIMOASegment_OM"

''' <summary>
''' PrintString is declared as the default member, so an interface reference can be indexed directly
''' with the field and subfield delimiters to get its text.
''' </summary>
Public Interface _NGEPMIMOASegment

    ReadOnly Property SegName() As String
    Property Required() As Boolean

    Property MOA01() As String
    Property MOA02() As String
    Property MOA03() As String
    Property MOA04() As String
    Property MOA05() As String
    Property MOA06() As String
    Property MOA07() As String
    Property MOA08() As String
    Property MOA09() As String

    Default ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String

End Interface

#End Region

#Region "Base Class MOA NGEPMIMOASegment"

''' <summary>
''' Every getter returns an empty string or False, and every setter discards its value.
''' SuppressPrintFields therefore returns an empty string for this object.
''' </summary>
Public Class NGEPMIMOASegment
    Implements _NGEPMIMOASegment

#Region "Property Procedures"

    Public Property MOA01() As String Implements _NGEPMIMOASegment.MOA01
        Get
            MOA01 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property MOA02() As String Implements _NGEPMIMOASegment.MOA02
        Get
            MOA02 = String.Empty
        End Get
        Set(value As String)

        End Set

    End Property

    Public Property MOA03() As String Implements _NGEPMIMOASegment.MOA03
        Get
            MOA03 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property MOA04() As String Implements _NGEPMIMOASegment.MOA04
        Get
            MOA04 = String.Empty
        End Get
        Set(value As String)

        End Set

    End Property

    Public Property MOA05() As String Implements _NGEPMIMOASegment.MOA05
        Get
            MOA05 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property MOA06() As String Implements _NGEPMIMOASegment.MOA06
        Get
            MOA06 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property MOA07() As String Implements _NGEPMIMOASegment.MOA07
        Get
            MOA07 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property MOA08() As String Implements _NGEPMIMOASegment.MOA08
        Get
            MOA08 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property MOA09() As String Implements _NGEPMIMOASegment.MOA09
        Get
            MOA09 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

#End Region

    Public ReadOnly Property SegName() As String Implements _NGEPMIMOASegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Setting True here never touches a segment parent, so no segment count changes, unlike
    ''' NGEPMCMOAHeader.Required.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMIMOASegment.Required
        Get
            Required = False
        End Get
        Set(value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string whatever delimiters are passed.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIMOASegment.PrintString
        Get
            PrintString = String.Empty
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

End Class

#End Region
