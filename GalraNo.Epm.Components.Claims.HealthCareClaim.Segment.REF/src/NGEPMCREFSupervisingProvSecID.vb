' Represents the REF reference carrying a supervising provider's secondary identifier: twelve
' qualifiers, each tied to a two-character REF01 code, plus the identifier text in REF02. Typed
' callers use IDQual and ReferenceID, while segment-writing code goes through _NGEPMIREFSegment,
' whose private members translate the enum to and from its code. The same Required/SegmentParent
' contract as the other REF classes applies: assign SegmentParent before setting Required True,
' since that setter reports to the parent.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF.NGEPMCREFSegments
Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCREFSupervisingProvSecID
    Implements _NGEPMIREFSegment
#Region "Class Level Variables"
    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFSupervisingProvSecIDQual
    Private mbRequired As Boolean
    ''' <summary>
    ''' Read by Required's setter; left Nothing until SegmentParent is assigned.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
#End Region
#Region "Public Properties/Methods"
    Public Property Required() As Boolean 
        Get
            Return mbRequired
        End Get 'Get
        Set 
            mbRequired = Value
            ' Counting happens per assignment, so True set twice adds two, and clearing to False
            ' subtracts nothing.
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set 'Set
    End Property
    Public Property SegmentParent() As NGEPMISegmentParent 
        Get
            Return mobjSegParent
        End Get
        Set
            mobjSegParent = Value
        End Set
    End Property
#Region "Segment Specific Properties"
    ''' <summary>
    ''' Both Select blocks below refer to enum members rather than numbers, so reordering the enum
    ''' changes no mapping, but a new member needs a case in each block or it reads back as Nothing.
    ''' </summary>
    Public Property IDQual() As REFSupervisingProvSecIDQual 
        Get
            Return meIDQual
        End Get 'Get
        Set
            meIDQual = Value
        End Set 'Set
    End Property
    Public Property ReferenceID() As String 
        Get
            Return msRefId
        End Get
        Set
            msRefId = Value
        End Set
    End Property
#End Region
#Region "Interface Properties"
    Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            ' An instance never given a qualifier holds StateLicNbr, member 0, and so reports
            ' "0B".
            Select Case IDQual
                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualStateLicNbr
                    Return "0B"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualBSProvNbr
                    Return "1B"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualCareProvNbr
                    Return "1C"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualCaidProvNbr
                    Return "1D"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualProvUPINNbr
                    Return "1G"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualChampusIDNbr
                    Return "1H"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualEmpIDNbr
                    Return "EI"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualProvCommNbr
                    Return "G2"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualLocNbr
                    Return "LU"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualProvPlanNetIdNbr
                    Return "N5"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualSSN
                    Return "SY"

                Case REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualStateIndAccProvNbr
                    Return "X5"

                ' Reached only if a number outside 0 to 11 was cast into IDQual; the result is
                ' Nothing.
                Case Else
                    Return Nothing
                        
            End Select
        End Get 'Get
        Set 
            ' This list has "EI" and "SY" but no "1A", "1J", "TJ" or "X4", so those codes throw
            ' here even though the service-facility class accepts them.
            Select Case Value
                Case "0B"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualStateLicNbr

                Case "1B"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualBSProvNbr

                Case "1C"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualCareProvNbr

                Case "1D"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualCaidProvNbr

                Case "1G"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualProvUPINNbr

                Case "1H"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualChampusIDNbr

                Case "EI"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualEmpIDNbr

                Case "G2"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualProvCommNbr

                Case "LU"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualLocNbr

                Case "N5"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualProvPlanNetIdNbr

                Case "SY"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualSSN

                Case "X5"
                    Me.IDQual = REFSupervisingProvSecIDQual.REFSupervisingProvSecIDQualStateIndAccProvNbr

                ' Any other text throws ArgumentException quoting the value, and IDQual keeps its
                ' earlier member rather than being half-updated.
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
                    
            End Select
        End Set 'Set
    End Property
    ''' <summary>
    ''' Identifier text is stored as given; nothing checks that it fits the chosen qualifier.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            Return Me.ReferenceID
        End Get 'Get
        Set
            Me.ReferenceID = Value
        End Set 'Set
    End Property

    Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return Me.Required
        End Get 'Get
        Set
            Me.Required = Value
        End Set 'Set
    End Property

    ''' <summary>
    ''' Constant "REF" whatever the qualifier; only REF01 distinguishes the kind of reference.
    ''' </summary>
    Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get 'Get
    End Property
#End Region
#End Region
End Class
