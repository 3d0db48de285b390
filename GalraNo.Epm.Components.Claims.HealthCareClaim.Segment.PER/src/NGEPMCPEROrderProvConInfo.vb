' Holds one ordering-provider contact block and presents it through _NGEPMIPERSegment as PER
' elements. Callers fill a name and three number slots through public properties, each number
' paired with a qualifier enum. The private interface members convert the qualifiers to codes (EM,
' FX, TE, and EX for the two WithExt slots) and parse codes back, throwing on unknown text, while
' the string elements pass through unchanged. PER01 is always "IC" and SegName is always "PER".
' Setting Required to True reports to the assigned SegmentParent, so the parent has to be attached
' first.
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Only the interface sees the PER members because they are Private; code holding a
''' NGEPMCPEROrderProvConInfo reference works with Name, CommNumber and the qualifier properties
''' instead.
''' </summary>
Public Class NGEPMCPEROrderProvConInfo
    Implements _NGEPMIPERSegment

    ''' <summary>
    ''' These strings have no validation and come back unchanged through PER02, PER04, PER06 and
    ''' PER08 respectively.
    ''' </summary>
    Private msName As String
    Private msCommNbr As String
    Private msCommNbrWithExt As String
    Private msCommNbrWithExtOther As String

    ''' <summary>
    ''' The primary qualifier's enum has no extension member, so only the two WithExt fields can
    ''' ever produce "EX".
    ''' </summary>
    Private meCommNbrQual As NGEPMCPERSegments.PEROrderingProvContactConstants
    Private meCommNbrQualWithExt As NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt
    Private meCommNbrQualWithExtOther As NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt

    Private mbRequired As Boolean ' Segment level

    ''' <summary>
    ''' The parent is assigned from outside and is used only by the Required setter.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Storing True always calls IncrementSegmentCount, even if the flag was already True, and
    ''' storing False leaves the parent's count as it was. If no parent is attached, the flag is set
    ''' and then a NullReferenceException follows.
    ''' </summary>
    Public Property Required() As Boolean ' Segment level
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fixed "IC" code with no setter; PER01 reads it.
    ''' </summary>
    Public ReadOnly Property InformationContact() As String
        Get
            InformationContact = "IC"
        End Get
    End Property

    Public Property Name() As String
        Get
            Name = msName
        End Get
        Set(ByVal Value As String)
            msName = Value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any value of the ordering enum without checking. A value PER03 does not list reads
    ''' back as vbNullString there.
    ''' </summary>
    Public Property CommNumberQual() As NGEPMCPERSegments.PEROrderingProvContactConstants
        Get
            CommNumberQual = meCommNbrQual
        End Get
        Set(ByVal Value As NGEPMCPERSegments.PEROrderingProvContactConstants)
            meCommNbrQual = Value
        End Set
    End Property

    Public Property CommNumber() As String
        Get
            CommNumber = msCommNbr
        End Get
        Set(ByVal Value As String)
            msCommNbr = Value
        End Set
    End Property

    ''' <summary>
    ''' The WithExt slot and the Other slot below keep separate qualifiers and numbers; changing one
    ''' does not touch the other.
    ''' </summary>
    Public Property CommNumberQualWithExt() As NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt
        Get
            CommNumberQualWithExt = meCommNbrQualWithExt
        End Get
        Set(ByVal Value As NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt)
            meCommNbrQualWithExt = Value
        End Set
    End Property

    Public Property CommNumberWithExt() As String
        Get
            CommNumberWithExt = msCommNbrWithExt
        End Get
        Set(ByVal Value As String)
            msCommNbrWithExt = Value
        End Set
    End Property

    Public Property CommNumberQualWithExtOther() As NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt
        Get
            CommNumberQualWithExtOther = meCommNbrQualWithExtOther
        End Get
        Set(ByVal Value As NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt)
            meCommNbrQualWithExtOther = Value
        End Set
    End Property

    Public Property CommNumberWithExtOther() As String
        Get
            CommNumberWithExtOther = msCommNbrWithExtOther
        End Get
        Set(ByVal Value As String)
            msCommNbrWithExtOther = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the interface, so PER01 cannot be overwritten when elements are assigned one by
    ''' one.
    ''' </summary>
    Private ReadOnly Property NGEPMIPERSegment_PER01() As String Implements _NGEPMIPERSegment.PER01
        Get
            NGEPMIPERSegment_PER01 = Me.InformationContact
        End Get
    End Property

    Private Property NGEPMIPERSegment_PER02() As String Implements _NGEPMIPERSegment.PER02
        Get
            NGEPMIPERSegment_PER02 = Me.Name
        End Get
        Set(ByVal Value As String)
            Me.Name = Value
        End Set
    End Property

    ''' <summary>
    ''' Getter maps Electronic Mail to "EM", Facsimile to "FX" and Telephone to "TE". Every other
    ''' enum value returns vbNullString, that is Nothing.
    ''' </summary>
    Private Property NGEPMIPERSegment_PER03() As String Implements _NGEPMIPERSegment.PER03
        Get
            Select Case meCommNbrQual
                Case NGEPMCPERSegments.PEROrderingProvContactConstants.mmPEROrderingProvContactConstantsElectronicMail
                    NGEPMIPERSegment_PER03 = "EM"
                Case NGEPMCPERSegments.PEROrderingProvContactConstants.mmPEROrderingProvContactConstantsFacsimile
                    NGEPMIPERSegment_PER03 = "FX"
                Case NGEPMCPERSegments.PEROrderingProvContactConstants.mmPEROrderingProvContactConstantsTelephone
                    NGEPMIPERSegment_PER03 = "TE"
                Case Else
                    NGEPMIPERSegment_PER03 = vbNullString
            End Select

        End Get
        Set(ByVal Value As String)
            ' Only "EM", "FX" and "TE" are accepted. Nothing, an empty string or any other text
            ' raises ArgumentException before meCommNbrQual is touched, so a PER03 read as Nothing
            ' cannot be written back.
            Select Case Value
                Case "EM" : meCommNbrQual = NGEPMCPERSegments.PEROrderingProvContactConstants.mmPEROrderingProvContactConstantsElectronicMail
                Case "FX" : meCommNbrQual = NGEPMCPERSegments.PEROrderingProvContactConstants.mmPEROrderingProvContactConstantsFacsimile
                Case "TE" : meCommNbrQual = NGEPMCPERSegments.PEROrderingProvContactConstants.mmPEROrderingProvContactConstantsTelephone
                Case Else : Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIPERSegment_PER03")
            End Select
        End Set
    End Property

    Private Property NGEPMIPERSegment_PER04() As String Implements _NGEPMIPERSegment.PER04
        Get
            NGEPMIPERSegment_PER04 = Me.CommNumber
        End Get
        Set(ByVal Value As String)
            Me.CommNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Four-way mapping. For example, a stored TelephoneWithExt member yields "EX", and an unlisted
    ''' value yields vbNullString.
    ''' </summary>
    Private Property NGEPMIPERSegment_PER05() As String Implements _NGEPMIPERSegment.PER05
        Get
            Select Case meCommNbrQualWithExt
                Case NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtElectronicMail
                    NGEPMIPERSegment_PER05 = "EM"
                Case NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtTelephoneWithExt
                    NGEPMIPERSegment_PER05 = "EX"
                Case NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtFacsimile
                    NGEPMIPERSegment_PER05 = "FX"
                Case NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtTelephone
                    NGEPMIPERSegment_PER05 = "TE"
                Case Else
                    NGEPMIPERSegment_PER05 = vbNullString
            End Select

        End Get
        Set(ByVal Value As String)
            ' Round trip example: writing "FX" stores the Facsimile member and PER05 then reads
            ' "FX". Unknown codes throw an ArgumentException naming PER05, and the previous
            ' qualifier is kept.
            Select Case Value
                Case "EM" : meCommNbrQualWithExt = NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtElectronicMail
                Case "EX" : meCommNbrQualWithExt = NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtTelephoneWithExt
                Case "FX" : meCommNbrQualWithExt = NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtFacsimile
                Case "TE" : meCommNbrQualWithExt = NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtTelephone
                Case Else : Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIPERSegment_PER05")
            End Select
        End Set
    End Property

    Private Property NGEPMIPERSegment_PER06() As String Implements _NGEPMIPERSegment.PER06
        Get
            NGEPMIPERSegment_PER06 = Me.CommNumberWithExt
        End Get
        Set(ByVal Value As String)
            Me.CommNumberWithExt = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same code table as PER05 but reads meCommNbrQualWithExtOther, so the two slots can
    ''' be filled with different codes.
    ''' </summary>
    Private Property NGEPMIPERSegment_PER07() As String Implements _NGEPMIPERSegment.PER07
        Get
            Select Case meCommNbrQualWithExtOther
                Case NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtElectronicMail
                    NGEPMIPERSegment_PER07 = "EM"
                Case NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtTelephoneWithExt
                    NGEPMIPERSegment_PER07 = "EX"
                Case NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtFacsimile
                    NGEPMIPERSegment_PER07 = "FX"
                Case NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtTelephone
                    NGEPMIPERSegment_PER07 = "TE"
                Case Else
                    NGEPMIPERSegment_PER07 = vbNullString
            End Select

        End Get
        Set(ByVal Value As String)
            ' Failing input throws before assignment, leaving meCommNbrQualWithExtOther as it was.
            Select Case Value
                Case "EM" : meCommNbrQualWithExtOther = NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtElectronicMail
                Case "EX" : meCommNbrQualWithExtOther = NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtTelephoneWithExt
                Case "FX" : meCommNbrQualWithExtOther = NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtFacsimile
                Case "TE" : meCommNbrQualWithExtOther = NGEPMCPERSegments.PEROrderingProvContactConstantsWithExt.mmPEROrderingProvContactConstantsWithExtTelephone
                Case Else : Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIPERSegment_PER07")
            End Select
        End Set
    End Property

    Private Property NGEPMIPERSegment_PER08() As String Implements _NGEPMIPERSegment.PER08
        Get
            NGEPMIPERSegment_PER08 = Me.CommNumberWithExtOther
        End Get
        Set(ByVal Value As String)
            Me.CommNumberWithExtOther = Value
        End Set
    End Property

    ''' <summary>
    ''' Hands this instance and the delimiter to modPERSegment.SuppressPrintFields and returns its
    ''' result untouched. What that call reads comes from the interface getters above.
    ''' </summary>
    Private ReadOnly Property NGEPMIPERSegment_PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIPERSegment.PrintString
        Get
            NGEPMIPERSegment_PrintString = modPERSegment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the public Required, so an interface caller setting True also raises the
    ''' parent's count and must attach SegmentParent first.
    ''' </summary>
    Private Property NGEPMIPERSegment_Required() As Boolean Implements _NGEPMIPERSegment.Required
        Get
            NGEPMIPERSegment_Required = Me.Required
        End Get
        Set(ByVal Value As Boolean)
            Me.Required = Value
        End Set
    End Property

    ''' <summary>
    ''' Always "PER", whatever the contact data holds.
    ''' </summary>
    Private ReadOnly Property NGEPMIPERSegment_SegName() As String Implements _NGEPMIPERSegment.SegName
        Get
            NGEPMIPERSegment_SegName = "PER"
        End Get
    End Property

End Class
