' Holds one SVD service-line segment as string fields plus a qualifier enum, and renders it as
' delimited text. Values can be set through the public properties or through the SVD01-SVD06
' interface members. Those members forward to the same properties, so both views share one set of
' fields. SegmentParent must be assigned before Required is set to True, because that setter
' reports to the parent's segment count. PrintString hands this object to SuppressPrintFields,
' which reads each element back through the interface, turns the qualifier enum into its
' two-letter code and drops empty trailing composite components.
Imports GalraNo.Epm.Components.Claims.SegmentParent
''' -----------------------------------------------------------------------------
''' Project	 : Claims.UB04
''' 
''' ----------------------------------------------------------------------------- 
''' <summary>
''' SVD - data layout for the institutional service
'''           segment (loop 2400).  SVD - Line Adj (Pg 391)
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class NGEPMCSVDService
    Implements _NGEPMISVDSegment

#Region "Storage"
    ''' <summary>
    ''' Element values are kept as raw strings with no formatting or validation, so amounts and
    ''' quantities print exactly as assigned.
    ''' </summary>
    Private msIDCode As String
    Private msMonetaryAmt As String
    ''' <summary>
    ''' Defaults to the first enum member, HCPCS, so a line whose qualifier is never set prints "HC"
    ''' as SVD0301.
    ''' </summary>
    Private meServiceIDQual As NGEPMCSVDSegments.SVDServiceIDQual
    Private msProductID As String
    Private msProcedureMod As String
    Private msProcedureMod2 As String
    Private msProcedureMod3 As String
    Private msProcedureMod4 As String
    Private msDescription As String
    Private msQuantity As String
    Private msAssignedNbr As String

    ''' <summary>
    ''' Changed only through Required, whose setter also feeds the parent's segment count.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Must be assigned before Required is set to True; nothing here checks it for Nothing.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
    Private msRevenueCode As String
#End Region

#Region "Public Methods"

#End Region

#Region "Properties"
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    ''' <summary>
    ''' Each assignment of True calls IncrementSegmentCount on the parent, so assigning True twice
    ''' counts this segment twice. Assigning False stores the flag but does not lower a count
    ''' already made. With no parent assigned, assigning True throws a NullReferenceException.
    ''' </summary>
    Public Property Required() As Boolean

        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)

            mbRequired = Value
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If

        End Set
    End Property
    Public Property IDCode() As String

        Get
            Return msIDCode
        End Get
        Set(ByVal Value As String)
            msIDCode = Value
        End Set
    End Property

    Public Property MonetaryAmount() As String

        Get
            Return msMonetaryAmt
        End Get
        Set(ByVal Value As String)
            msMonetaryAmt = Value
        End Set
    End Property
    Public Property ServiceIDQual() As NGEPMCSVDSegments.SVDServiceIDQual

        Get
            Return meServiceIDQual
        End Get
        Set(ByVal Value As NGEPMCSVDSegments.SVDServiceIDQual)
            meServiceIDQual = Value
        End Set
    End Property
    Public Property ProductID() As String

        Get
            Return msProductID
        End Get
        Set(ByVal Value As String)
            msProductID = Value
        End Set
    End Property
    ''' <summary>
    ''' ProcedureMod through ProcedureMod4 and Description become composite components SVD0303 to
    ''' SVD0307. Only the components up to the last non-empty one are printed.
    ''' </summary>
    Public Property ProcedureMod() As String

        Get
            Return msProcedureMod
        End Get
        Set(ByVal Value As String)
            msProcedureMod = Value
        End Set
    End Property
    Public Property ProcedureMod2() As String

        Get
            Return msProcedureMod2
        End Get
        Set(ByVal Value As String)
            msProcedureMod2 = Value
        End Set
    End Property
    Public Property ProcedureMod3() As String

        Get
            Return msProcedureMod3
        End Get
        Set(ByVal Value As String)
            msProcedureMod3 = Value
        End Set
    End Property
    Public Property ProcedureMod4() As String

        Get
            Return msProcedureMod4
        End Get
        Set(ByVal Value As String)
            msProcedureMod4 = Value
        End Set
    End Property
    Public Property Description() As String

        Get
            Return msDescription
        End Get
        Set(ByVal Value As String)
            msDescription = Value
        End Set
    End Property
    ''' <summary>
    ''' Printed as SVD05, which is always written even when empty.
    ''' </summary>
    Public Property Quantity() As String

        Get
            Return msQuantity
        End Get
        Set(ByVal Value As String)
            msQuantity = Value
        End Set
    End Property
    ''' <summary>
    ''' Printed as SVD06 only when not empty, so an unset value leaves no trailing field delimiter.
    ''' </summary>
    Public Property AssignedNbr() As String

        Get
            Return msAssignedNbr
        End Get
        Set(ByVal Value As String)
            msAssignedNbr = Value
        End Set
    End Property


    ''' <summary>
    ''' Printed as SVD04, between the composite element and the quantity.
    ''' </summary>
    Public Property RevenueCode() As String
        Get
            Return msRevenueCode
        End Get
        Set(ByVal Value As String)
            msRevenueCode = Value

        End Set
    End Property

#End Region

#Region "_NGEPMISVDSegment Members"

    'All of the properties of _NGEPMISVDSegment are implemented and abstracted here

#Region "NGEPMISVDSegment Methods"

    ''' <summary>
    ''' Private, so it is reached only through the interface, including its default indexer. It
    ''' passes Me so the text is built from the interface view of the fields.
    ''' </summary>
    Private ReadOnly Property _NGEPMISVDSegment_PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMISVDSegment.PrintString
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property
#End Region

#Region "SVD Properties"

    'SVD header segment name always returns "SVD"
    Private ReadOnly Property _NGEPMISVDSegment_SegName() As String Implements _NGEPMISVDSegment.SegName
        Get
            Return "SVD"
        End Get
    End Property
    ''' <summary>
    ''' The private interface members below only forward to the public properties, so a value
    ''' written either way is read back the same way.
    ''' </summary>
    Private Property _NGEPMISVDSegment_SVD01() As String Implements _NGEPMISVDSegment.SVD01
        Get
            Return IDCode
        End Get
        Set(ByVal value As String)
            IDCode = value
        End Set
    End Property
    Private Property _NGEPMISVDSegment_SVD02() As String Implements _NGEPMISVDSegment.SVD02
        Get
            Return MonetaryAmount
        End Get
        Set(ByVal value As String)
            MonetaryAmount = value
        End Set
    End Property
    ''' <summary>
    ''' Translates between the qualifier enum and its two-letter code in both directions.
    ''' </summary>
    Private Property _NGEPMISVDSegment_SVD0301() As String Implements _NGEPMISVDSegment.SVD0301
        Get
            ' Case Else is reached only for a number cast into the enum outside its named members.
            ' Nothing is then returned, which prints as an empty component.
            Select Case ServiceIDQual
                Case NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualHCPCS
                    Return "HC"
                Case NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualHIEC
                    Return "IV"
                Case NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualNatDrugCode442
                    Return "N1"
                Case NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualNatDrugCode532
                    Return "N2"
                Case NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualNatDrugCode541
                    Return "N3"
                Case NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualNatDrugCode542
                    Return "N4"
                Case NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualMutuallyDefined
                    Return "ZZ"
                Case NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualJurisdictionSpecific
                    Return "ER"
                Case NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualADACode
                    Return "AD"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)

            ' Matching is on the exact string. Any code not listed, including Nothing or an empty
            ' string, throws ArgumentException and leaves the stored qualifier unchanged.
            Select Case Value
                Case "HC"
                    ServiceIDQual = NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualHCPCS
                Case "IV"
                    ServiceIDQual = NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualHIEC
                Case "N1"
                    ServiceIDQual = NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualNatDrugCode442
                Case "N2"
                    ServiceIDQual = NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualNatDrugCode532
                Case "N3"
                    ServiceIDQual = NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualNatDrugCode541
                Case "N4"
                    ServiceIDQual = NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualNatDrugCode542
                Case "ZZ"
                    ServiceIDQual = NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualMutuallyDefined
                Case "ER"
                    ServiceIDQual = NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualJurisdictionSpecific
                Case "AD"
                    ServiceIDQual = NGEPMCSVDSegments.SVDServiceIDQual.mmSVDServiceIDQualADACode
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMISVDSegment_SVD0301")
            End Select

        End Set
    End Property
    Private Property _NGEPMISVDSegment_SVD0302() As String Implements _NGEPMISVDSegment.SVD0302
        Get
            Return ProductID
        End Get
        Set(ByVal value As String)
            ProductID = value
        End Set
    End Property
    Private Property _NGEPMISVDSegment_SVD0303() As String Implements _NGEPMISVDSegment.SVD0303
        Get
            Return (ProcedureMod)
        End Get
        Set(ByVal value As String)
            ProcedureMod = value
        End Set
    End Property
    Private Property _NGEPMISVDSegment_SVD0304() As String Implements _NGEPMISVDSegment.SVD0304
        Get
            Return ProcedureMod2
        End Get
        Set(ByVal value As String)
            ProcedureMod2 = value
        End Set
    End Property
    Private Property _NGEPMISVDSegment_SVD0305() As String Implements _NGEPMISVDSegment.SVD0305
        Get
            Return ProcedureMod3
        End Get
        Set(ByVal value As String)
            ProcedureMod3 = value
        End Set
    End Property
    Private Property _NGEPMISVDSegment_SVD0306() As String Implements _NGEPMISVDSegment.SVD0306
        Get
            Return ProcedureMod4
        End Get
        Set(ByVal value As String)
            ProcedureMod4 = value
        End Set
    End Property
    Private Property _NGEPMISVDSegment_SVD0307() As String Implements _NGEPMISVDSegment.SVD0307
        Get
            Return Description
        End Get
        Set(ByVal value As String)
            Description = value
        End Set
    End Property
    Private Property _NGEPMISVDSegment_SVD04() As String Implements _NGEPMISVDSegment.SVD04
        Get
            Return (RevenueCode)
        End Get
        Set(ByVal value As String)
            RevenueCode = value

        End Set
    End Property
    Private Property _NGEPMISVDSegment_SVD05() As String Implements _NGEPMISVDSegment.SVD05
        Get
            Return (Quantity)
        End Get
        Set(ByVal value As String)
            Quantity = value
        End Set
    End Property
    Private Property _NGEPMISVDSegment_SVD06() As String Implements _NGEPMISVDSegment.SVD06
        Get
            Return AssignedNbr
        End Get
        Set(ByVal value As String)
            AssignedNbr = value
        End Set
    End Property
    ''' <summary>
    ''' Goes through the public Required property, so setting True via the interface also raises the
    ''' parent's count.
    ''' </summary>
    Private Property _NGEPMISVDSegment_Required() As Boolean Implements _NGEPMISVDSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property
#End Region

    'Concrete members for the remaining members that are typically implemented will be
    '   inherited in any classes that inherit from this class.  No code needs to be here

#End Region
    ''' <summary>
    ''' Public and typed on the interface, so it can format any implementation, not only this class.
    ''' </summary>
    Public Function SuppressPrintFields(ByVal objISVDSegment As _NGEPMISVDSegment, _
        ByVal sFieldDelimiter As String, _
        ByVal sSubFieldDelimiter As String) As String

        Dim sSegString As String = String.Empty

        With objISVDSegment
            ' SVD01, SVD02 and the qualifier:product pair are always written, even when empty, so
            ' the positions of later elements stay fixed.
            sSegString = .SVD01 & sFieldDelimiter & .SVD02 & sFieldDelimiter & .SVD0301 & sSubFieldDelimiter & .SVD0302
            ' Each test joins the remaining components, and comparing a string with Nothing is
            ' true when the string is empty. The first branch that matches therefore marks the
            ' last non-empty component, and only components up to it are appended; if all are
            ' empty, nothing is appended. Empty components before that point keep empty slots. For
            ' example, with SVD0303 "25", SVD0304 empty, SVD0305 "59" and ":" as sub-delimiter,
            ' the (.SVD0306 & .SVD0307) test matches and ":25::59" is appended.
            If (.SVD0303 & .SVD0304 & .SVD0305 & .SVD0306 & .SVD0307) = Nothing Then
            ElseIf (.SVD0304 & .SVD0305 & .SVD0306 & .SVD0307) = Nothing Then
                sSegString = sSegString & sSubFieldDelimiter & .SVD0303
            ElseIf (.SVD0305 & .SVD0306 & .SVD0307) = Nothing Then
                sSegString = sSegString & sSubFieldDelimiter & .SVD0303 & sSubFieldDelimiter & .SVD0304
            ElseIf (.SVD0306 & .SVD0307) = Nothing Then
                sSegString = sSegString & sSubFieldDelimiter & .SVD0303 & sSubFieldDelimiter & .SVD0304 & sSubFieldDelimiter & .SVD0305
            ElseIf .SVD0307 = Nothing Then
                sSegString = sSegString & sSubFieldDelimiter & .SVD0303 & sSubFieldDelimiter & .SVD0304 & sSubFieldDelimiter & .SVD0305 _
                & sSubFieldDelimiter & .SVD0306
            Else
                sSegString = sSegString & sSubFieldDelimiter & .SVD0303 & sSubFieldDelimiter & .SVD0304 & sSubFieldDelimiter & .SVD0305 _
                & sSubFieldDelimiter & .SVD0306 & sSubFieldDelimiter & .SVD0307
            End If
            ' SVD04 and SVD05 are always written. With "*" and ":" as delimiters, SVD01 "A", SVD02
            ' "100", qualifier HC, product "99213", modifier "25", revenue code "0300", quantity
            ' "1" and no SVD06 give "A*100*HC:99213:25*0300*1".
            sSegString = sSegString & sFieldDelimiter & .SVD04 & sFieldDelimiter & .SVD05
            ' SVD06 is left off when empty, so the segment then ends at SVD05.
            If .SVD06 <> Nothing Then sSegString = sSegString & sFieldDelimiter & .SVD06
        End With

        SuppressPrintFields = sSegString

    End Function
End Class
