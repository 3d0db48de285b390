' Represents one subscriber-level HL segment, numbered by NGEPMCHLSegments.AddSubscriber and
' exposed to the collection through _NGEPMIHLSegment. Unlike the patient and provider segments,
' its child code can change. Callers either set ChildCode directly or write text to HL04, and
' reading HL04 maps the stored enum back to the text that is sent. HL02 holds the parent ID as
' text, and SegmentParent must be set before Required is set to True.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCHLSubscriber
    Implements _NGEPMIHLSegment

    Private mlIDNumber As Integer
    Private msParentIDNum As String
    ''' <summary>
    ''' Starts at mmHLChildCodeNone (enum value 0), so HL04 reads as Nothing until a code is chosen.
    ''' </summary>
    Private meChildCode As NGEPMCHLSegments.HLSegmentChildCodeConstants
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent


    Public Property SegmentParent As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property Required As Boolean
        Get
            Required = mbRequired
        End Get
        Set(sValue As Boolean)
            mbRequired = sValue
            If mbRequired = True Then
                ' Each set to True increments the parent's count, and setting False never
                ' decrements it. This fails if SegmentParent is still Nothing.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property IDNumber As Integer
        Get
            IDNumber = mlIDNumber
        End Get
        Set(iIDNumber As Integer)
            mlIDNumber = iIDNumber
        End Set
    End Property

    Public Property ParentIDNumber As String
        Get
            ParentIDNumber = msParentIDNum
        End Get
        Set(sIDNumber As String)
            msParentIDNum = sIDNumber
        End Set
    End Property

    Public ReadOnly Property LevelCode As String
        Get
            ' HL03 "22" is the case NGEPMCHLSegments.DecrementCount checks before casting to this
            ' class.
            LevelCode = mmHLLevelCodeSubscriber
        End Get
    End Property

    Public Property ChildCode As NGEPMCHLSegments.HLSegmentChildCodeConstants
        Get
            ' value 1 if there is patient data, value 0 if no patient data
            ChildCode = meChildCode
        End Get
        Set(iChildCode As NGEPMCHLSegments.HLSegmentChildCodeConstants)
            meChildCode = iChildCode
        End Set
    End Property

#Region "  _NGEPMIHLSegment Implementation "

    Private ReadOnly Property _NGEPMIHLSegment_HL01 As String Implements _NGEPMIHLSegment.HL01
        Get
            ' The Integer ID becomes its decimal text, so 2 gives "2".
            _NGEPMIHLSegment_HL01 = IDNumber
        End Get
    End Property

    Private Property _NGEPMIHLSegment_HL02 As String Implements _NGEPMIHLSegment.HL02
        Get
            _NGEPMIHLSegment_HL02 = msParentIDNum
        End Get
        Set(sValue As String)
            ' Routed through ParentIDNumber, so HL02 and ParentIDNumber share one field.
            ParentIDNumber = sValue
        End Set
    End Property

    Private ReadOnly Property _NGEPMIHLSegment_HL03 As String Implements _NGEPMIHLSegment.HL03
        Get
            _NGEPMIHLSegment_HL03 = LevelCode
        End Get
    End Property

    Private Property _NGEPMIHLSegment_HL04 As String Implements _NGEPMIHLSegment.HL04
        Get
            ' Maps the enum to text: NoSubordinate (1) gives "0", AdditionalSubordinate (2) gives
            ' "1", and None (0) gives Nothing. Any other integer cast into the enum falls to Case
            ' Else and gives an empty string.
            Select Case meChildCode
                Case NGEPMCHLSegments.HLSegmentChildCodeConstants.mmHLChildCodeNoSubordinate
                    '0 means not additional loops
                    _NGEPMIHLSegment_HL04 = "0"
                Case NGEPMCHLSegments.HLSegmentChildCodeConstants.mmHLChildCodeAdditionalSubordinate
                    '1 means there is additional hierarchial structure (patient)
                    _NGEPMIHLSegment_HL04 = "1"
                Case NGEPMCHLSegments.HLSegmentChildCodeConstants.mmHLChildCodeNone
                    'There is no child code character. This is the highest HL
                    _NGEPMIHLSegment_HL04 = Nothing
                Case Else
                    'an odd condition, none was set yet a constant should have been one of the three codes above. (it is initially none so a consumer would have to have set it to something)
                    _NGEPMIHLSegment_HL04 = String.Empty
            End Select
        End Get
        Set(sValue As String)
            'cannot pass conditional IF statements with reference to Enum?  Hence the case statements.
            Select Case sValue
                ' This is the inverse of the getter, so "0" and "1" map back to their enum
                ' members. For example, writing "1" and then reading HL04 returns "1".
                Case "0"
                    ChildCode = NGEPMCHLSegments.HLSegmentChildCodeConstants.mmHLChildCodeNoSubordinate
                Case "1"
                    ChildCode = NGEPMCHLSegments.HLSegmentChildCodeConstants.mmHLChildCodeAdditionalSubordinate
                ' Any other text, including an empty string or Nothing, resets the code to None,
                ' so HL04 then reads Nothing.
                Case Else
                    ChildCode = NGEPMCHLSegments.HLSegmentChildCodeConstants.mmHLChildCodeNone
            End Select
        End Set
    End Property

    Private Property _NGEPMIHLSegment_Required As Boolean Implements _NGEPMIHLSegment.Required
        Get
            _NGEPMIHLSegment_Required = Required
        End Get
        Set(bValue As Boolean)
            Required = bValue
        End Set
    End Property

    Private ReadOnly Property _NGEPMIHLSegment_SegName As String Implements _NGEPMIHLSegment.SegName
        Get
            _NGEPMIHLSegment_SegName = "HL"
        End Get
    End Property

#End Region

End Class
