' Holds one billing-provider contact block and exposes it as PER elements through the
' _NGEPMIPERSegment interface. Public properties store a name, a primary number with its qualifier
' enum, and two further number and qualifier pairs. The private interface members turn those
' qualifiers into two-letter codes and back: EM, FX and TE, plus EX for the two later pairs.
' PER02, PER04, PER06 and PER08 pass strings straight through, PER01 is fixed to "IC" and SegName
' to "PER". SegmentParent must be assigned before Required is set to True, because that setter
' calls the parent to raise its segment count.
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' The interface members are Private, so PER01 through PER08, PrintString and SegName can be
''' reached only through an _NGEPMIPERSegment reference, while direct callers use the public
''' properties.
''' </summary>
Public Class NGEPMCPERBillingProvConInfo
    Implements _NGEPMIPERSegment

    ''' <summary>
    ''' The string values are stored as given and returned unchanged: the name as PER02 and the
    ''' three numbers as PER04, PER06 and PER08, with no length or format check.
    ''' </summary>
    Private msName As String
    Private msCommNbr As String
    Private msCommNbrWithExt As String
    Private msCommNbrWithExtOther As String

    ''' <summary>
    ''' The primary qualifier uses the three-member contact enum. The two later qualifiers share the
    ''' WithExt enum, which adds a telephone-with-extension member mapped to "EX".
    ''' </summary>
    Private meCommNbrQual As NGEPMCPERSegments.PERBillingProvContactConstants
    Private meCommNbrQualWithExt As NGEPMCPERSegments.PERBillingProvContactConstantsWithExt
    Private meCommNbrQualWithExtOther As NGEPMCPERSegments.PERBillingProvContactConstantsWithExt

    Private mbRequired As Boolean ' Segment level

    ''' <summary>
    ''' This class never creates the parent; a caller must assign it through SegmentParent before
    ''' Required is set to True.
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
    ''' Each assignment of True calls IncrementSegmentCount, so assigning True twice counts twice,
    ''' and assigning False never lowers the count. If the parent is still Nothing, mbRequired is
    ''' stored first and then the call throws NullReferenceException.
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
    ''' A constant with no setter, so every instance reports "IC" as PER01.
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
    ''' The enum is stored without a check, so a value outside the three members PER03 knows is
    ''' accepted here and later reads back from PER03 as vbNullString.
    ''' </summary>
    Public Property CommNumberQual() As NGEPMCPERSegments.PERBillingProvContactConstants
        Get
            CommNumberQual = meCommNbrQual
        End Get
        Set(ByVal Value As NGEPMCPERSegments.PERBillingProvContactConstants)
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
    ''' This pair and the Other pair below are independent: setting one qualifier or number leaves
    ''' the other pair and the primary pair untouched.
    ''' </summary>
    Public Property CommNumberQualWithExt() As NGEPMCPERSegments.PERBillingProvContactConstantsWithExt
        Get
            CommNumberQualWithExt = meCommNbrQualWithExt
        End Get
        Set(ByVal Value As NGEPMCPERSegments.PERBillingProvContactConstantsWithExt)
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

    Public Property CommNumberQualWithExtOther() As NGEPMCPERSegments.PERBillingProvContactConstantsWithExt
        Get
            CommNumberQualWithExtOther = meCommNbrQualWithExtOther
        End Get
        Set(ByVal Value As NGEPMCPERSegments.PERBillingProvContactConstantsWithExt)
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
    ''' The interface exposes PER01 as read-only, so a caller filling elements from parsed data
    ''' cannot change the "IC" code.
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
    ''' Getter example: storing the Telephone member yields "TE". Any enum value other than the
    ''' three listed yields vbNullString, which is Nothing in VB.NET.
    ''' </summary>
    Private Property NGEPMIPERSegment_PER03() As String Implements _NGEPMIPERSegment.PER03
        Get
            Select Case meCommNbrQual
                Case NGEPMCPERSegments.PERBillingProvContactConstants.mmPERBillingProvContactElectronicMail
                    NGEPMIPERSegment_PER03 = "EM"
                Case NGEPMCPERSegments.PERBillingProvContactConstants.mmPERBillingProvContactFacsimile
                    NGEPMIPERSegment_PER03 = "FX"
                Case NGEPMCPERSegments.PERBillingProvContactConstants.mmPERBillingProvContactTelephone
                    NGEPMIPERSegment_PER03 = "TE"
                Case Else
                    NGEPMIPERSegment_PER03 = vbNullString
            End Select

        End Get
        Set(ByVal Value As String)
            ' Accepts only "EM", "FX" or "TE". Anything else, including Nothing or an empty
            ' string, throws ArgumentException and leaves meCommNbrQual unchanged, so writing back
            ' a PER03 that read as Nothing throws.
            Select Case Value
                Case "EM" : meCommNbrQual = NGEPMCPERSegments.PERBillingProvContactConstants.mmPERBillingProvContactElectronicMail
                Case "FX" : meCommNbrQual = NGEPMCPERSegments.PERBillingProvContactConstants.mmPERBillingProvContactFacsimile
                Case "TE" : meCommNbrQual = NGEPMCPERSegments.PERBillingProvContactConstants.mmPERBillingProvContactTelephone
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

    Private Property NGEPMIPERSegment_PER05() As String Implements _NGEPMIPERSegment.PER05
        Get
            ' Maps four WithExt members. For example, the TelephoneWithExt member reads as "EX",
            ' which PER03 cannot produce because its enum lacks that member.
            Select Case meCommNbrQualWithExt
                Case NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtElectronicMail
                    NGEPMIPERSegment_PER05 = "EM"
                Case NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtTelephoneWithExt
                    NGEPMIPERSegment_PER05 = "EX"
                Case NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtFacsimile
                    NGEPMIPERSegment_PER05 = "FX"
                Case NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtTelephone
                    NGEPMIPERSegment_PER05 = "TE"
                Case Else
                    NGEPMIPERSegment_PER05 = vbNullString
            End Select

        End Get
        Set(ByVal Value As String)
            ' Writing "EX" stores TelephoneWithExt, and reading PER05 afterward returns "EX"
            ' again. Any code outside the four listed throws ArgumentException naming PER05.
            Select Case Value
                Case "EM" : meCommNbrQualWithExt = NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtElectronicMail
                Case "EX" : meCommNbrQualWithExt = NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtTelephoneWithExt
                Case "FX" : meCommNbrQualWithExt = NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtFacsimile
                Case "TE" : meCommNbrQualWithExt = NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtTelephone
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
    ''' Same four-code mapping as PER05 but over meCommNbrQualWithExtOther, so PER05 and PER07 can
    ''' hold different qualifiers, for example "TE" and "EM".
    ''' </summary>
    Private Property NGEPMIPERSegment_PER07() As String Implements _NGEPMIPERSegment.PER07
        Get
            Select Case meCommNbrQualWithExtOther
                Case NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtElectronicMail
                    NGEPMIPERSegment_PER07 = "EM"
                Case NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtTelephoneWithExt
                    NGEPMIPERSegment_PER07 = "EX"
                Case NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtFacsimile
                    NGEPMIPERSegment_PER07 = "FX"
                Case NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtTelephone
                    NGEPMIPERSegment_PER07 = "TE"
                Case Else
                    NGEPMIPERSegment_PER07 = vbNullString
            End Select

        End Get
        Set(ByVal Value As String)
            ' An unknown code throws before any assignment, so the earlier qualifier survives a
            ' failed write.
            Select Case Value
                Case "EM" : meCommNbrQualWithExtOther = NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtElectronicMail
                Case "EX" : meCommNbrQualWithExtOther = NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtTelephoneWithExt
                Case "FX" : meCommNbrQualWithExtOther = NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtFacsimile
                Case "TE" : meCommNbrQualWithExtOther = NGEPMCPERSegments.PERBillingProvContactConstantsWithExt.mmPERBillingProvContactWithExtTelephone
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
    ''' Passes this instance and the delimiter to modPERSegment.SuppressPrintFields and returns that
    ''' result as is. The output therefore depends on the interface getters above, including
    ''' vbNullString for unmapped qualifiers.
    ''' </summary>
    Private ReadOnly Property NGEPMIPERSegment_PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIPERSegment.PrintString
        Get
            NGEPMIPERSegment_PrintString = modPERSegment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Routes to the public Required, so setting True through the interface also increments the
    ''' parent's segment count and needs SegmentParent set first.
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
    ''' The segment identifier is the constant "PER" and does not depend on any stored field.
    ''' </summary>
    Private ReadOnly Property NGEPMIPERSegment_SegName() As String Implements _NGEPMIPERSegment.SegName
        Get
            NGEPMIPERSegment_SegName = "PER"
        End Get
    End Property

End Class
