' Keeps the ISA interchange headers of an X12 exchange in a Visual Basic Collection and defines
' enums for the ISA qualifier and indicator choices. New headers come in through
' AddInterchangeHeader, which stores a MITAREXInterchangeHeader through the private AddISASegment.
' It then numbers the header from the current Count and copies that number into the header's
' trailer, so the ISA and IEA control numbers match. Count, Item, enumeration, Remove and
' KillSegments all work directly on the one Collection.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCISASegments
    Implements System.Collections.IEnumerable
    Private mcolISASegments As Collection

    Public Enum ISASegmentAcknowledgmentRqst
        ISASegmentAcknowledgmentRqstNone
        ISASegmentAcknowledgmentRqstYes
    End Enum
    Public Enum ISASegmentAuthInfoQualConstants
        ISASegmentAuthInfoQualNone
        ISASegmentAuthInfoQualAdditionalData
    End Enum

    ''' <summary>
    ''' The sender and receiver qualifier enums start at 1. The acknowledgment, authorization and
    ''' security enums start at 0 with their None member.
    ''' </summary>
    Public Enum ISASegmentReceiverIDQualConstants
        ISASegmentReceiverIDQualDuns = 1
        ISASegmentReceiverIDQualDunsPlus
        ISASegmentReceiverIDQualHIN
        ISASegmentReceiverIDQualCarrierID
        ISASegmentReceiverIDQualFiscalIntermed
        ISASegmentReceiverIDQualMedicareProvider
        ISASegmentReceiverIDQualTaxID
        ISASegmentReceiverIDQualNAICCode
        ISASegmentReceiverIDQualMutuallyDefined

    End Enum

    Public Enum ISASegmentSecurityInfoQualConstants
        ISASegmentSecurityInfoQualNone
        ISASegmentSecurityInfoQualPassword
    End Enum

    Public Enum ISASegmentSenderIDQualConstants
        ISASegmentSenderIDQualDuns = 1
        ISASegmentSenderIDQualDunsPlus
        ISASegmentSenderIDQualHIN
        ISASegmentSenderIDQualCarrierID
        ISASegmentSenderIDQualFiscalIntermed
        ISASegmentSenderIDQualMedicareProvider
        ISASegmentSenderIDQualTaxID
        ISASegmentSenderIDQualNAICCode
        ISASegmentSenderIDQualMutuallyDefined
    End Enum

    Public Enum ISASegmentUsageInd
        ''' <summary>
        ''' Prod is 1 and Test is 2; neither value is 0.
        ''' </summary>
        ISASegmentUsageIndProd = 1
        ISASegmentUsageIndTest
    End Enum
    ''' <summary>
    ''' Stores a plain NGEPMIISASegment rather than a header, so no control number is assigned and
    ''' no trailer is linked.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIISASegment
        Dim objSegment As New NGEPMIISASegment
        AddISASegment(objSegment, sKey)
        Add = objSegment
        objSegment = Nothing
    End Function

    ''' <summary>
    ''' A number is a 1-based position and a string is a key; an unknown key or an out-of-range
    ''' index raises an error from the Collection.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIISASegment
        Get
            Item = mcolISASegments(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolISASegments.Count()
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolISASegments.GetEnumerator
    End Function

    Public Sub Remove(ByVal iIndex As Integer)
        mcolISASegments.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)
        mcolISASegments.Remove(sKey)
    End Sub

    ''' <summary>
    ''' Once the Collection is empty, Count is 0, so the next AddInterchangeHeader is numbered
    ''' 000000001 again.
    ''' </summary>
    Public Sub KillSegments()
        mcolISASegments.Clear()
        Dim objSegment As _NGEPMIISASegment = Nothing
    End Sub

    Public Function AddInterchangeHeader(Optional sKey As String = "") As MITAREXInterchangeHeader    'used for inbound and outbound
        Dim objISA As New MITAREXInterchangeHeader
        AddISASegment(objISA, sKey)

        With objISA
            ' Count is read after the add, so it includes this header: the first header gets
            ' "000000001" and the twelfth gets "000000012". Right keeps the last nine characters
            ' of the zero-padded text. The number comes from the current size, not from a running
            ' sequence, so after a Remove the numbering continues from the smaller Count.
            .ControlNbr = Right("000000000" & Count, 9)
            ' Copying the number keeps IEA02 equal to ISA13 for this pair.
            .InterchangeTrailer.ControlNbr = .ControlNbr
        End With

        AddInterchangeHeader = objISA
        objISA = Nothing
    End Function

    ''' <summary>
    ''' An empty key stores the segment by position only. A duplicate key makes the Collection raise
    ''' an error, so AddInterchangeHeader stops before any control number is set.
    ''' </summary>
    Private Sub AddISASegment(objSegment As _NGEPMIISASegment, Optional ByVal sKey As String = "")
        If Len(sKey) = 0 Then
            mcolISASegments.Add(objSegment)
        Else
            mcolISASegments.Add(objSegment, sKey)
        End If
    End Sub

    ''' <summary>
    ''' Every other member uses this Collection, so it must exist before any Add, Item or Count
    ''' call.
    ''' </summary>
    Sub New()
        mcolISASegments = New Collection
    End Sub
End Class
