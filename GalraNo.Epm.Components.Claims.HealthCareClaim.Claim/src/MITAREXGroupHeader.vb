' Models one functional group header and ties it to its transaction headers and closing trailer.
' The typed public properties hold the header values. Private members implement _NGEPMIGSSegment
' and expose those same values under the element names GS01 to GS07, so a caller working through
' the interface reads and writes the same fields. The transaction header collection and the
' trailer are both created with the object and are never replaced. The trailer's transaction count
' stays stale until SetCount is called after the last transaction header is added.
Option Strict On
Option Explicit On

Public Class MITAREXGroupHeader
    Implements _NGEPMIGSSegment

    ''' <summary>
    ''' Raw header values, read and written unchanged through both the public properties and the GS
    ''' element members; nothing here pads, formats or checks them.
    ''' </summary>
    Private msSendersCode As String,
           msReceiversCode As String,
           msGroupDate As String,
           msGroupTime As String,
           msControlNbr As String,
           msIndustryIDCode As String
    ''' <summary>
    ''' Owned transaction headers; TransHeaders always returns this same instance, so callers add to
    ''' it directly and SetCount reads its Count.
    ''' </summary>
    Private mobjTransHeaders As New MITAREXTransHeaders
    ''' <summary>
    ''' Owned trailer; the same instance is returned by GroupTrailer and, typed as the interface, by
    ''' the GESegment member. NGEPMCGSSegments.AddGroupHeader copies the header's control number
    ''' into it when the group is created.
    ''' </summary>
    Private mobjGroupTrailer As New MITAREXGroupTrailer


    ''' <summary>
    ''' Copies the current number of transaction headers into the trailer, so it must run after the
    ''' last one is added; for example, three headers then SetCount gives the trailer a
    ''' TransactionSetCount of 3, while adding a fourth afterwards leaves it at 3 until SetCount
    ''' runs again.
    ''' </summary>
    Sub SetCount()
        mobjGroupTrailer.TransactionSetCount = mobjTransHeaders.Count
    End Sub

    Public ReadOnly Property TransHeaders As MITAREXTransHeaders
        Get
            TransHeaders = mobjTransHeaders
        End Get
    End Property

    Public ReadOnly Property GroupTrailer As MITAREXGroupTrailer
        Get
            GroupTrailer = mobjGroupTrailer
        End Get
    End Property


    ''' <summary>
    ''' Fixed functional identifier returned as GS01; no setter exists, so every group built by this
    ''' class reports "HC".
    ''' </summary>
    Private ReadOnly Property IDCode As String
        Get
            IDCode = "HC"
        End Get
    End Property

    Public Property SendersCode As String
        Get
            SendersCode = msSendersCode
        End Get
        Set(ByVal Value As String)
            msSendersCode = Value
        End Set
    End Property

    Public Property ReceiversCode As String
        Get
            ReceiversCode = msReceiversCode
        End Get
        Set(ByVal Value As String)
            msReceiversCode = Value
        End Set
    End Property

    Public Property GroupDate As String
        Get
            GroupDate = msGroupDate
        End Get
        Set(ByVal Value As String)
            msGroupDate = Value
        End Set
    End Property

    Public Property GroupTime As String
        Get
            GroupTime = msGroupTime
        End Get
        Set(ByVal Value As String)
            msGroupTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this changes only the header; the trailer keeps the control number copied into it at
    ''' creation, so the two can drift apart if GS06 is rewritten later.
    ''' </summary>
    Public Property ControlNbr As String
        Get
            ControlNbr = msControlNbr
        End Get
        Set(ByVal Value As String)
            msControlNbr = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixed value returned as GS07; it cannot be changed through this class or the interface.
    ''' </summary>
    Public ReadOnly Property ResponsibleAgencyCode As String
        Get
            ResponsibleAgencyCode = "X"
        End Get

    End Property

    Public Property IndustryIDCode As String
        Get
            IndustryIDCode = msIndustryIDCode
        End Get
        Set(ByVal Value As String)
            msIndustryIDCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Hands out the owned trailer as _NGEPMIGESegment, so interface callers reach GE01 and GE02
    ''' through it.
    ''' </summary>
    Private ReadOnly Property __NGEPMIGSSegment_GESegment() As _NGEPMIGESegment Implements _NGEPMIGSSegment.GESegment
        Get
            __NGEPMIGSSegment_GESegment = GroupTrailer
        End Get
    End Property

    Private ReadOnly Property __NGEPMIGSSegment_GS01() As String Implements _NGEPMIGSSegment.GS01
        Get
            __NGEPMIGSSegment_GS01 = IDCode
        End Get

    End Property

    Private Property __NGEPMIGSSegment_GS02() As String Implements _NGEPMIGSSegment.GS02
        Get
            __NGEPMIGSSegment_GS02 = SendersCode
        End Get
        Set(ByVal Value As String)

            SendersCode = Value

        End Set

    End Property

    Private Property __NGEPMIGSSegment_GS03() As String Implements _NGEPMIGSSegment.GS03
        Get
            __NGEPMIGSSegment_GS03 = ReceiversCode
        End Get
        Set(ByVal Value As String)

            ReceiversCode = Value

        End Set

    End Property

    Private Property __NGEPMIGSSegment_GS04() As String Implements _NGEPMIGSSegment.GS04
        Get

            __NGEPMIGSSegment_GS04 = GroupDate
        End Get
        Set(ByVal Value As String)


            GroupDate = Value

        End Set

    End Property

    Private Property __NGEPMIGSSegment_GS05() As String Implements _NGEPMIGSSegment.GS05
        Get
            __NGEPMIGSSegment_GS05 = GroupTime
        End Get
        Set(ByVal Value As String)


            GroupTime = Value

        End Set

    End Property

    Private Property __NGEPMIGSSegment_GS06() As String Implements _NGEPMIGSSegment.GS06
        Get
            __NGEPMIGSSegment_GS06 = ControlNbr
        End Get
        Set(ByVal Value As String)


            ControlNbr = Value

        End Set

    End Property

    Private ReadOnly Property __NGEPMIGSSegment_GS07() As String Implements _NGEPMIGSSegment.GS07
        Get
            __NGEPMIGSSegment_GS07 = ResponsibleAgencyCode
        End Get

    End Property

    ''' <summary>
    ''' Public and without an Implements clause, so it is not reached through _NGEPMIGSSegment; it
    ''' reads and writes IndustryIDCode directly.
    ''' </summary>
    Public Property GS08() As String
        Get
            GS08 = IndustryIDCode
        End Get
        Set(ByVal Value As String)
            IndustryIDCode = Value

        End Set

    End Property

    Private ReadOnly Property __NGEPMIGSSegment_TransHeaders() As MITAREXTransHeaders
        Get
            __NGEPMIGSSegment_TransHeaders = TransHeaders
        End Get
    End Property

    ''' <summary>
    ''' Segment tag reported to interface callers; the placeholder NGEPMIGSSegment reports an empty
    ''' string here instead.
    ''' </summary>
    Private ReadOnly Property __NGEPMIGSSegment_SegName() As String Implements _NGEPMIGSSegment.SegName
        Get
            __NGEPMIGSSegment_SegName = "GS"
        End Get

    End Property

End Class
