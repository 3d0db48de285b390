' Holds an NTE note whose reference code is kept as a value of the 0 to 18 code enumeration and
' whose description is kept as plain text. Callers in code set NoteReferenceCode directly, while
' callers going through the segment interface read and write NTE01 as three-letter text that the
' class converts to and from that enumeration. SegmentParent has to be assigned before Required is
' set to True, since that setter asks the parent to count the segment. The segment name is always
' "NTE".
Imports GalraNo.Epm.Components.Claims.HealthCareClaim
Imports GalraNo.Epm.Components.Claims.SegmentParent
''' <summary>
''' Claim-level note. It accepts the widest set of reference codes, and each of them can be
''' read back as text.
''' </summary>
Public Class NGEPMCNTEClaim
    Implements _NGEPMINTESegment

#Region "Members and Properties"
    ''' <summary>
    ''' Backs Required and starts False, so a new note adds nothing to the parent's count until
    ''' Required is set.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Parent whose segment count Required updates; it stays Nothing until assigned, and setting
    ''' Required to True before then throws a NullReferenceException.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
    Public Property SegmentParent As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required As Boolean
        Get
            'Return the required value
            Required = mbRequired
        End Get
        Set
            ' Each assignment of True increments the parent's count again, even when the flag is
            ' already True; assigning False never decrements it.
            mbRequired = Value
            'if required, then increment count
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

#Region "Element 364 - Note Reference Code"
    ''' <summary>
    ''' Starts at 0, which is mmNTENoteReferenceCode1None, so a new note reads Nothing for NTE01
    ''' until a code is set.
    ''' </summary>
    Private meNotRefCode As NGEPMCNTESegments.NTENoteReferenceCodeConstants1
    ''' <summary>
    ''' Setting this in code and writing NTE01 through the interface change the same stored value,
    ''' so both views always agree.
    ''' </summary>
    Public Property NoteReferenceCode As NGEPMCNTESegments.NTENoteReferenceCodeConstants1
        Get
            NoteReferenceCode = meNotRefCode
        End Get
        Set(value As NGEPMCNTESegments.NTENoteReferenceCodeConstants1)
            meNotRefCode = value
        End Set
    End Property
    ''' <summary>
    ''' Private, so it is reached only through the interface, for example via the Item property of
    ''' NGEPMCNTESegments, which returns the interface type.
    ''' </summary>
    Private Property _NGEPMINTESegment_NTE01 As String Implements _NGEPMINTESegment.NTE01
        Get
            ' Every code from 1 to 18 has text here. Any other value reaches Case Else and reads
            ' as an empty string. For example, assigning "ALG" stores Allergies (7), and reading
            ' NTE01 afterwards gives "ALG". None gives Nothing, which keeps
            ' "not set" apart from "set but without text".
            Select Case NoteReferenceCode
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1AddtlInfo
                    Return "ADD"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Narrative
                    Return "CER"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Goals
                    Return "DCP"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1DiagDesc
                    Return "DGN"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Payment
                    Return "PMT"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1ThirdParty
                    Return "TPO"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Allergies
                    Return "ALG"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1DME
                    Return "DME"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Medications
                    Return "MED"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Nutritional
                    Return "NTR"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Orders
                    Return "ODT"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1FunctionalLimits
                    Return "RHB"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1ReasonsPatient
                    Return "RLH"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1TimesAndReasons
                    Return "RNH"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1UnusualHome
                    Return "SET"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Safety
                    Return "SFM"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Supplementary
                    Return "SPT"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1UpdatedInfo
                    Return "UPI"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1None
                    Return Nothing
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(value As String)
            ' Matches the exact three-letter texts the getter produces, so writing back any text
            ' read from NTE01 restores the same code. Text that matches no case, such as "XYZ",
            ' leaves the stored code unchanged rather than clearing it.
            Select Case value
                Case "ADD"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1AddtlInfo
                Case "ALG"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Allergies
                Case "CER"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Narrative
                Case "DCP"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Goals
                Case "DGN"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1DiagDesc
                Case "DME"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1DME
                Case "MED"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Medications
                Case "NTR"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Nutritional
                Case "ODT"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Orders
                Case "PMT"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Payment
                Case "RHB"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1FunctionalLimits
                Case "RLH"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1ReasonsPatient
                Case "RNH"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1TimesAndReasons
                Case "SET"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1UnusualHome
                Case "SFM"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Safety
                Case "SPT"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1Supplementary
                Case "TPO"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1ThirdParty
                Case "UPI"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1UpdatedInfo
                ' Visual Basic string comparison treats Nothing and an empty string as equal, so
                ' assigning either "" or Nothing resets the code to None (0).
                Case Nothing
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants1.mmNTENoteReferenceCode1None
            End Select
        End Set
    End Property
#End Region

#Region "Element 352 - Description"
    ''' <summary>
    ''' Stored as given with no length or content check; starts as Nothing.
    ''' </summary>
    Private msDescription As String
    Public Property Description As String
        Get
            Description = msDescription
        End Get
        Set
            msDescription = Value
        End Set
    End Property
    ''' <summary>
    ''' NTE02 maps straight to Description, so a write through either name is seen by both.
    ''' </summary>
    Private Property _NGEPMINTESegment_NTE02 As String Implements _NGEPMINTESegment.NTE02
        Get
            Return Me.Description
        End Get
        Set(value As String)
            Me.Description = value
        End Set
    End Property
#End Region

#End Region

#Region "Segment Identifier"
    ''' <summary>
    ''' Billing, claim and service notes all report "NTE", so the name alone does not tell them
    ''' apart.
    ''' </summary>
    Private ReadOnly Property _NGEPMINTESegment_SegName As String Implements _NGEPMINTESegment.SegName
        Get
            Return "NTE"
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Delegates to the public Required, so setting True through the interface also increments the
    ''' parent's count.
    ''' </summary>
    Private Property _NGEPMINTESegment_Required As Boolean Implements _NGEPMINTESegment.Required
        Get
            Return Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
End Class
