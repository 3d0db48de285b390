' Represents the submitter's EDI contact as a PER segment: a name plus three qualifier/number
' pairs, exposed through _NGEPMIPERSegment as PER01 to PER08. Reads of PER03, PER05 and PER07
' convert the stored enums to two-letter codes. Writes convert the codes back and throw
' ArgumentException on any other string. PrintString delegates to
' modPERSegment.SuppressPrintFields, which pulls PER01 to PER08 through the same interface.
' Required's setter calls the parent's IncrementSegmentCount, so SegmentParent has to be assigned
' first.
Imports GalraNo.Epm.Components.Claims.SegmentParent


Public Class NGEPMCPERSubmitterEDIContact
    Implements _NGEPMIPERSegment

#Region "Class Level Variables"
    ''' <summary>
    ''' Submitter contact name, returned as-is for PER02.
    ''' </summary>
    Private msName As String
    ''' <summary>
    ''' Number of the first pair, emitted as PER04.
    ''' </summary>
    Private msCommNbr As String
    Private msCommNbrWithExt As String
    Private msCommNbrWithExtOther As String
    ''' <summary>
    ''' Defaults to 0, which is mmSubmitterEDICommNbrQualEDIAccessNbr, so PER03 reads "ED" on a new
    ''' object until something is assigned.
    ''' </summary>
    Private meCommNbrQual As NGEPMCPERSegments.PERSubmitterEDICommNbrQual
    ''' <summary>
    ''' The second pair's enum also defaults to its EDI member, so PER05 is non-empty unless set to
    ''' the None member.
    ''' </summary>
    Private meCommNbrQualWithExt As NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension
    ''' <summary>
    ''' Shares its enum type with the second pair but is held separately, giving PER07 the same five
    ''' codes as PER05.
    ''' </summary>
    Private meCommNbrQualWithExtOther As NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension
    Private mbRequired As Boolean
    ''' <summary>
    ''' Nothing until SegmentParent is assigned; Required dereferences it when set to True.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
#End Region

#Region " SegmentParent "

    ''' <summary>
    ''' No validation here; the Required setter is what depends on this being set.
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

            ' Runs on each assignment of True, so setting True twice counts twice, and setting
            ' False leaves the parent's count unchanged. Without a parent assigned this throws
            ' NullReferenceException.
            If mbRequired = True Then _
                mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    ''' <summary>
    ''' Constant "IC" surfaced as PER01; being read-only, it is the same for every instance.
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
    ''' Qualifier of the first pair. Its enum has four members and no extension or None entry, so
    ''' PER03 never yields "EX".
    ''' </summary>
    Public Property CommNumberQual() As NGEPMCPERSegments.PERSubmitterEDICommNbrQual
        Get
            Return meCommNbrQual
        End Get
        Set(ByVal eValue As NGEPMCPERSegments.PERSubmitterEDICommNbrQual)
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

    Public Property CommNumberQualWithExt() As NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension
        Get
            Return meCommNbrQualWithExt
        End Get
        Set(ByVal eValue As NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension)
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

    Public Property CommNumberQualWithExtOther() As NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension
        Get
            Return meCommNbrQualWithExtOther
        End Get
        Set(ByVal eValue As NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension)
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
    ''' The interface member is read-only too, so PER01 stays "IC".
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
            ' Maps the stored qualifier to its code; for example,
            ' mmSubmitterEDICommNbrQualTelephone becomes "TE".
            Select Case Me.CommNumberQual
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQual.mmSubmitterEDICommNbrQualEDIAccessNbr
                    Return "ED"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQual.mmSubmitterEDICommNbrQualElectronicMail
                    Return "EM"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQual.mmSubmitterEDICommNbrQualFacsimile
                    Return "FX"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQual.mmSubmitterEDICommNbrQualTelephone
                    Return "TE"
                ' Only an integer outside the declared members gets here; Nothing then prints as
                ' an empty element.
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(value As String)
            ' Exact string match on the four codes the first pair supports.
            Select Case value
                Case "ED"
                    Me.CommNumberQual =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQual.mmSubmitterEDICommNbrQualEDIAccessNbr
                Case "EM"
                    Me.CommNumberQual =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQual.mmSubmitterEDICommNbrQualElectronicMail
                Case "FX"
                    Me.CommNumberQual =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQual.mmSubmitterEDICommNbrQualFacsimile
                Case "TE"
                    Me.CommNumberQual =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQual.mmSubmitterEDICommNbrQualTelephone
                ' Rejects "EX", empty strings and Nothing alike, since the first pair has no
                ' extension qualifier.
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

    Private Property _NGEPMIPERSegment_PER05() As String Implements _NGEPMIPERSegment.PER05
        Get
            ' Like PER03 but over the extension-capable enum, adding "EX" for
            ' mmPERSubmitterEDICommNbrQualWithExtTelephoneExt.
            Select Case Me.CommNumberQualWithExt
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtEDIAccessNbr
                    Return "ED"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtElectronicMail
                    Return "EM"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtTelephoneExt
                    Return "EX"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtFacsimile
                    Return "FX"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtTelephone
                    Return "TE"
                ' The None member ends up here and returns Nothing. Setting it is how PER05
                ' becomes empty, so that SuppressPrintFields can omit elements 5 onward when PER06
                ' to PER08 are empty as well.
                Case Else
                    Return Nothing
            End Select

        End Get
        Set(value As String)
            ' Five accepted codes, none of which selects the None member, so this setter cannot
            ' empty PER05 once it holds a qualifier.
            Select Case value
                Case "ED"
                    Me.CommNumberQualWithExt =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtEDIAccessNbr
                Case "EM"
                    Me.CommNumberQualWithExt =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtElectronicMail
                Case "EX"
                    Me.CommNumberQualWithExt =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtTelephoneExt
                Case "FX"
                    Me.CommNumberQualWithExt =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtFacsimile
                Case "TE"
                    Me.CommNumberQualWithExt =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtTelephone
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIPERSegment_PER05")
            End Select


        End Set
    End Property

    ''' <summary>
    ''' Second pair's number; an empty PER06 with empty PER07 and PER08 leaves only PER05 printed
    ''' after PER04.
    ''' </summary>
    Private Property _NGEPMIPERSegment_PER06() As String Implements _NGEPMIPERSegment.PER06
        Get
            Return Me.CommNumberWithExt
        End Get
        Set(Value As String)
            Me.CommNumberWithExt = Value
        End Set
    End Property

    Private Property _NGEPMIPERSegment_PER07() As String Implements _NGEPMIPERSegment.PER07
        Get
            ' Same mapping as PER05, applied to CommNumberQualWithExtOther.
            Select Case Me.CommNumberQualWithExtOther
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtEDIAccessNbr
                    Return "ED"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtElectronicMail
                    Return "EM"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtTelephoneExt
                    Return "EX"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtFacsimile
                    Return "FX"
                Case NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtTelephone
                    Return "TE"
                ' None maps to Nothing here too, letting PER07 drop out of the printed text.
                Case Else
                    Return Nothing
            End Select

        End Get
        Set(value As String)
            ' Same five accepted codes as PER05; any other value throws ArgumentException naming
            ' PER07.
            Select Case value
                Case "ED"
                    Me.CommNumberQualWithExtOther =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtEDIAccessNbr
                Case "EM"
                    Me.CommNumberQualWithExtOther =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtElectronicMail
                Case "EX"
                    Me.CommNumberQualWithExtOther =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtTelephoneExt
                Case "FX"
                    Me.CommNumberQualWithExtOther =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtFacsimile
                Case "TE"
                    Me.CommNumberQualWithExtOther =
                        NGEPMCPERSegments.PERSubmitterEDICommNbrQualWithExtension.mmPERSubmitterEDICommNbrQualWithExtTelephone
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & value & "' for NGEPMIPERSegment_PER07")
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Third pair's number; when empty but PER07 is set, printing ends after PER07.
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
    ''' Text comes from SuppressPrintFields reading PER01 to PER08 through the interface. With "|"
    ''' as delimiter: name "S", "EM", "a", second pair "TE"/"2", third qualifier None and number
    ''' unset gives "IC|S|EM|a|TE|2".
    ''' </summary>
    Private ReadOnly Property _NGEPMIPERSegment_Item(
                                sFieldDelimiter As String
                                ) As String Implements _NGEPMIPERSegment.PrintString
        Get
            Return modPERSegment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the public setter, so the parent count is incremented by interface writes as
    ''' well.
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
    ''' Returns "PER"; PrintString output does not include this name.
    ''' </summary>
    Private ReadOnly Property _NGEPMIPERSegment_SegName() As String Implements _NGEPMIPERSegment.SegName
        Get
            Const msPERSegName = "PER"
            Return msPERSegName
        End Get

    End Property

#End Region

End Class
