' Holds one other-payer contact as a PER segment: a name plus three qualifier/number pairs. The
' qualifiers are stored as enum values and become two-letter codes only when read through the
' _NGEPMIPERSegment members PER01 to PER08. Writes through those members parse the codes back into
' the enums and throw ArgumentException for any code a pair does not accept. PrintString passes
' the object to modPERSegment.SuppressPrintFields, which reads PER01 to PER08 back through the
' interface to build the delimited text. SegmentParent must be assigned before Required is set to
' True, because that setter calls the parent to raise its segment count.
Imports GalraNo.Epm.Components.Claims.SegmentParent


Public Class NGEPMCPEROtherPayerConInfo
    Implements _NGEPMIPERSegment

#Region "Class Level Variables"
    ''' <summary>
    ''' Contact name, passed through unchanged as PER02.
    ''' </summary>
    Private msName As String
    ''' <summary>
    ''' Number of the first pair, written out as PER04 beside the PER03 qualifier.
    ''' </summary>
    Private msCommNbr As String
    Private msCommNbrWithExt As String
    Private msCommNbrWithExtOther As String
    ''' <summary>
    ''' An unassigned enum field holds 0, which is the first member of each enum used here (the EDI
    ''' access number). A fresh object therefore reads back "ED" for PER03, PER05 and PER07 until a
    ''' qualifier is assigned.
    ''' </summary>
    Private meCommNbrQual As NGEPMCPERSegments.PEROtherPayerContactConstants
    ''' <summary>
    ''' The second pair uses the WithExt enum, which adds a telephone-extension member and a None
    ''' member that the first pair's enum lacks.
    ''' </summary>
    Private meCommNbrQualWithExt As NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt
    ''' <summary>
    ''' The third pair reuses the second pair's enum, so PER05 and PER07 accept and produce the same
    ''' codes, but each keeps its own value.
    ''' </summary>
    Private meCommNbrQualWithExtOther As NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt
    Private mbRequired As Boolean
    ''' <summary>
    ''' Stays Nothing until SegmentParent is assigned; the Required setter calls into it.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
#End Region

#Region " SegmentParent "

    ''' <summary>
    ''' Plain storage with no check that it was ever set, even though the Required setter relies on
    ''' it.
    ''' </summary>
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

#End Region

#Region " Properties "

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get

        Set(Value As Boolean)
            mbRequired = Value

            ' Every assignment of True calls IncrementSegmentCount once, even when the flag was
            ' already True, and assigning False never decrements. If SegmentParent is still
            ' Nothing, this call throws NullReferenceException.
            If mbRequired = True Then _
                mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    ''' <summary>
    ''' Fixed contact function code returned as PER01; it has no setter, so every instance reports
    ''' "IC".
    ''' </summary>
    Public ReadOnly Property InformationContact() As String
        Get
            Const msPERInformationContact = "IC"
            Return msPERInformationContact
        End Get
    End Property

    Public Property Name() As String
        Get
            Return msName
        End Get
        Set(ByVal sValue As String)
            msName = sValue
        End Set
    End Property

    ''' <summary>
    ''' Qualifier of the first pair. Its enum has no extension or None member, so any declared value
    ''' maps to one of four codes in PER03.
    ''' </summary>
    Public Property CommNumberQual() As NGEPMCPERSegments.PEROtherPayerContactConstants
        Get
            Return meCommNbrQual
        End Get
        Set(ByVal eValue As NGEPMCPERSegments.PEROtherPayerContactConstants)
            meCommNbrQual = eValue
        End Set
    End Property

    Public Property CommNumber() As String
        Get
            Return msCommNbr
        End Get
        Set(ByVal sValue As String)
            msCommNbr = sValue
        End Set
    End Property

    Public Property CommNumberQualWithExt() As NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt
        Get
            Return meCommNbrQualWithExt
        End Get
        Set(ByVal eValue As NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt)
            meCommNbrQualWithExt = eValue
        End Set
    End Property

    Public Property CommNumberWithExt() As String
        Get
            Return msCommNbrWithExt
        End Get
        Set(ByVal sValue As String)
            msCommNbrWithExt = sValue
        End Set
    End Property

    Public Property CommNumberQualWithExtOther() As NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt
        Get
            Return meCommNbrQualWithExtOther
        End Get
        Set(ByVal eValue As NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt)
            meCommNbrQualWithExtOther = eValue
        End Set
    End Property

    Public Property CommNumberWithExtOther() As String
        Get
            Return msCommNbrWithExtOther
        End Get
        Set(ByVal sValue As String)
            msCommNbrWithExtOther = sValue
        End Set
    End Property


    ''' <summary>
    ''' Read-only in the interface as well, so callers can only read "IC" here.
    ''' </summary>
    Private ReadOnly Property _NGEPMIPERSegment_PER01() As String Implements _NGEPMIPERSegment.PER01
        Get
            Return Me.InformationContact
        End Get
    End Property

    Private Property _NGEPMIPERSegment_PER02() As String Implements _NGEPMIPERSegment.PER02
        Get
            Return Me.Name
        End Get
        Set(Value As String)
            Me.Name = Value
        End Set
    End Property

    Private Property _NGEPMIPERSegment_PER03() As String Implements _NGEPMIPERSegment.PER03
        Get
            ' Turns the stored enum into its code; for example,
            ' mmPEROtherPayerContactConstantsFacsimile gives "FX".
            Select Case Me.CommNumberQual
                Case NGEPMCPERSegments.PEROtherPayerContactConstants.mmPEROtherPayerContactConstantsEDIAccessNbr
                    Return "ED"
                Case NGEPMCPERSegments.PEROtherPayerContactConstants.mmPEROtherPayerContactConstantsElectronicMail
                    Return "EM"
                Case NGEPMCPERSegments.PEROtherPayerContactConstants.mmPEROtherPayerContactConstantsFacsimile
                    Return "FX"
                Case NGEPMCPERSegments.PEROtherPayerContactConstants.mmPEROtherPayerContactConstantsTelephone
                    Return "TE"
                ' Reached only for an integer outside the four declared members; the Nothing
                ' returned reads as an empty element once concatenated.
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(value As String)
            ' Parses a code back into the enum by exact string match, so only these four strings
            ' are accepted.
            Select Case value
                Case "ED"
                    Me.CommNumberQual =
                        NGEPMCPERSegments.PEROtherPayerContactConstants.mmPEROtherPayerContactConstantsEDIAccessNbr
                Case "EM"
                    Me.CommNumberQual =
                        NGEPMCPERSegments.PEROtherPayerContactConstants.mmPEROtherPayerContactConstantsElectronicMail
                Case "FX"
                    Me.CommNumberQual =
                        NGEPMCPERSegments.PEROtherPayerContactConstants.mmPEROtherPayerContactConstantsFacsimile
                Case "TE"
                    Me.CommNumberQual =
                        NGEPMCPERSegments.PEROtherPayerContactConstants.mmPEROtherPayerContactConstantsTelephone
                ' Empty strings, Nothing and "EX" all land here, because the first pair has no
                ' extension qualifier to store.
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIPERSegment_PER03")
            End Select
        End Set
    End Property

    Private Property _NGEPMIPERSegment_PER04() As String Implements _NGEPMIPERSegment.PER04
        Get
            Return Me.CommNumber
        End Get
        Set(Value As String)
            Me.CommNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Same translation as PER03 but over the WithExt enum, which adds "EX" for a telephone
    ''' extension.
    ''' </summary>
    Private Property _NGEPMIPERSegment_PER05() As String Implements _NGEPMIPERSegment.PER05
        Get
            Select Case Me.CommNumberQualWithExt
                Case NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtEDIAccessNbr
                    Return "ED"
                Case NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtElectronicMail
                    Return "EM"
                Case NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtTelephoneExt
                    Return "EX"
                Case NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtFacsimile
                    Return "FX"
                Case NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtTelephone
                    Return "TE"
                ' Reached for the None member, so setting CommNumberQualWithExt to
                ' mmPEROtherPayerContactConstantsWithExtNone makes PER05 empty. Since the default
                ' is the EDI member, this is how a caller lets SuppressPrintFields drop elements 5
                ' to 8 (PER06 to PER08 must also be empty).
                Case Else
                    Return Nothing
            End Select

        End Get
        Set(value As String)
            ' Accepts five codes, and none of them maps to the None member, so a qualifier set
            ' through PER05 cannot be cleared through PER05 again.
            Select Case value
                Case "ED"
                    Me.CommNumberQualWithExt =
                        NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtEDIAccessNbr
                Case "EM"
                    Me.CommNumberQualWithExt =
                        NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtElectronicMail
                Case "EX"
                    Me.CommNumberQualWithExt =
                        NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtTelephoneExt
                Case "FX"
                    Me.CommNumberQualWithExt =
                        NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtFacsimile
                Case "TE"
                    Me.CommNumberQualWithExt =
                        NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtTelephone
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIPERSegment_PER05")
            End Select


        End Set
    End Property

    ''' <summary>
    ''' Number of the second pair; when it and the third pair are empty, SuppressPrintFields prints
    ''' PER05 alone.
    ''' </summary>
    Private Property _NGEPMIPERSegment_PER06() As String Implements _NGEPMIPERSegment.PER06
        Get
            Return Me.CommNumberWithExt
        End Get
        Set(Value As String)
            Me.CommNumberWithExt = Value
        End Set
    End Property

    ''' <summary>
    ''' Mirror of PER05 for the third pair, reading CommNumberQualWithExtOther instead.
    ''' </summary>
    Private Property _NGEPMIPERSegment_PER07() As String Implements _NGEPMIPERSegment.PER07
        Get
            Select Case Me.CommNumberQualWithExtOther
                Case NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtEDIAccessNbr
                    Return "ED"
                Case NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtElectronicMail
                    Return "EM"
                Case NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtTelephoneExt
                    Return "EX"
                Case NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtFacsimile
                    Return "FX"
                Case NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtTelephone
                    Return "TE"
                ' As with PER05, the None member yields Nothing, so PER07 can be trimmed from the
                ' printed segment.
                Case Else
                    Return Nothing
            End Select

        End Get
        Set(value As String)
            ' Accepts the same five codes as PER05 and throws for anything else, including an
            ' empty string.
            Select Case value
                Case "ED"
                    Me.CommNumberQualWithExtOther =
                        NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtEDIAccessNbr
                Case "EM"
                    Me.CommNumberQualWithExtOther =
                        NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtElectronicMail
                Case "EX"
                    Me.CommNumberQualWithExtOther =
                        NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtTelephoneExt
                Case "FX"
                    Me.CommNumberQualWithExtOther =
                        NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtFacsimile
                Case "TE"
                    Me.CommNumberQualWithExtOther =
                        NGEPMCPERSegments.PEROtherPayerContactConstantsWithExt.mmPEROtherPayerContactConstantsWithExtTelephone
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIPERSegment_PER07")
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Number of the third pair; if it is empty while PER07 is not, SuppressPrintFields stops after
    ''' PER07.
    ''' </summary>
    Private Property _NGEPMIPERSegment_PER08() As String Implements _NGEPMIPERSegment.PER08
        Get
            Return Me.CommNumberWithExtOther
        End Get
        Set(Value As String)
            Me.CommNumberWithExtOther = Value
        End Set
    End Property


    ''' <summary>
    ''' Builds the text by passing this object to SuppressPrintFields, which reads the interface
    ''' members above rather than the fields. With "*" as delimiter: Name "N", qualifier "TE",
    ''' number "1", the other two qualifiers None and their numbers unset gives "IC*N*TE*1".
    ''' </summary>
    Private ReadOnly Property _NGEPMIPERSegment_Item(
                                sFieldDelimiter As String
                                ) As String Implements _NGEPMIPERSegment.PrintString
        Get
            Return modPERSegment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Routes through the public Required setter, so setting True through the interface also
    ''' increments the parent's count.
    ''' </summary>
    Private Property _NGEPMIPERSegment_Required() As Boolean Implements _NGEPMIPERSegment.Required
        Get
            Return Me.Required
        End Get

        Set(Value As Boolean)
            Me.Required = Value
        End Set

    End Property

    ''' <summary>
    ''' Segment identifier; the text from PrintString starts at PER01 and does not contain it.
    ''' </summary>
    Private ReadOnly Property _NGEPMIPERSegment_SegName() As String Implements _NGEPMIPERSegment.SegName
        Get
            Const msPERSegName = "PER"
            Return msPERSegName
        End Get

    End Property

#End Region

End Class
