' Carries a service facility location's secondary identifier as a REF reference: seventeen
' qualifiers mapped to two-character REF01 codes, plus free identifier text in REF02. As in the
' other REF classes, IDQual and ReferenceID are typed, the private _NGEPMIREFSegment members give
' segment-writing code text, and Required reports to SegmentParent, which must be assigned first.
' This file compiles with Option Strict On, so an implicit conversion such as returning an enum
' from the String REF02 will not build here.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF.NGEPMCREFSegments
Public Class NGEPMCREFSvcFacLocSecID
    Implements _NGEPMIREFSegment
#Region "Class Level Variables"
    Private msRefId As String
    Private meIDQual As NGEPMCREFSegments.REFSvcFacLocSecIDQual
    Private mbRequired As Boolean
    ''' <summary>
    ''' Nothing until SegmentParent is assigned; Required dereferences it.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
#End Region
#Region "Public Properties/Methods"
    Public Property Required() As Boolean 
        Get
            Return mbRequired
        End Get
        Set 
            mbRequired = Value
            ' The increment runs on every True assignment, after mbRequired is stored; without a
            ' parent this throws NullReferenceException, and False never undoes a count.
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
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
    ''' Only the interface translates this member to text; assigning it does not touch the parent's
    ''' count.
    ''' </summary>
    Public Property IDQual() As REFSvcFacLocSecIDQual 
        Get
            Return meIDQual
        End Get
        Set
            meIDQual = Value
        End Set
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
            ' Cases follow enum order, not code order: the last four members, FacIdNbr to
            ' ProviderSiteNbr, map to "1J", "EI", "FH" and "G5". Untouched, IDQual is StateLicNbr
            ' and this returns "0B".
            Select Case IDQual
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualStateLicNbr
                    Return "0B"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualBCProvNbr
                    Return "1A"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualBSProvNbr
                    Return "1B"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualCareProvNbr
                    Return "1C"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualCaidProvNbr
                    Return "1D"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualProvUPINNbr
                    Return "1G"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualChampusIDNbr
                    Return "1H"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualProvCommNbr
                    Return "G2"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualLocNbr
                    Return "LU"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualProvPlanNetIdNbr
                    Return "N5"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualFedTaxID
                    Return "TJ"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualCliaNbr
                    Return "X4"
                    
                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualStateIndAccProvNbr
                    Return "X5"

                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualFacIdNbr
                    Return "1J"

                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualEmployerIdNbr
                    Return "EI"

                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualClinicNbr
                    Return "FH"

                Case REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualProviderSiteNbr
                    Return "G5"

                ' Only a number outside 0 to 16 cast into IDQual lands here, yielding Nothing.
                Case Else
                    Return Nothing
                        
            End Select
        End Get
        Set 
            ' Cases are alphabetical by code and cover the same seventeen codes, so every value
            ' the getter returns maps back to its member; for example "TJ" sets FedTaxID, which
            ' reads back as "TJ".
            Select Case Value
                Case "0B"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualStateLicNbr
             
                Case "1A"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualBCProvNbr
            
                Case "1B"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualBSProvNbr
                    
                Case "1C"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualCareProvNbr
                    
                Case "1D"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualCaidProvNbr
                    
                Case "1G"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualProvUPINNbr
                    
                Case "1H"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualChampusIDNbr
                    
                ' Adding a qualifier means adding it to the enum and to both Select blocks; a case
                ' missing from this one makes the code throw when it is read back in.
                Case "1J"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualFacIdNbr

                Case "EI"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualEmployerIdNbr

                Case "FH"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualClinicNbr

                Case "G2"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualProvCommNbr

                Case "G5"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualProviderSiteNbr

                Case "LU"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualLocNbr
                    
                Case "N5"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualProvPlanNetIdNbr
                    
                Case "TJ"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualFedTaxID
                    
                Case "X4"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualCliaNbr

                Case "X5"
                    Me.IDQual = REFSvcFacLocSecIDQual.REFSvcFacLocSecIDQualStateIndAccProvNbr
                    
                ' Unmatched text throws ArgumentException with the value in the message, and
                ' IDQual is left unchanged.
                Case Else
                     Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
                    
            End Select
        End Set 'Set
    End Property
    ''' <summary>
    ''' Passes the identifier through untouched; no check ties it to the chosen qualifier, and it is
    ''' Nothing until set.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            Return Me.ReferenceID
        End Get 'Get
        Set
            Me.ReferenceID = Value
        End Set 'Set
    End Property

    ''' <summary>
    ''' Delegates to the public Required, so setting through the interface also counts the segment
    ''' on the parent.
    ''' </summary>
    Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return Me.Required
        End Get 'Get
        Set
            Me.Required = Value
        End Set 'Set
    End Property

    ''' <summary>
    ''' Constant tag shared with the other REF classes; REF01 is what tells the kinds apart.
    ''' </summary>
    Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get 'Get
    End Property
#End Region
#End Region
End Class
