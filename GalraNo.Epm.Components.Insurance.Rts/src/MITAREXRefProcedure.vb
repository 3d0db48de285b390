' Holds the values of one procedure entry as string properties, each a get/set pair over its own
' private field, with no checking or conversion on the way in or out. The class is exposed to COM
' under the ProgId on its declaration, which is why System.Runtime.InteropServices is imported.
' Callers set properties one at a time and read them back later. A property that was never set
' returns Nothing.
Imports System.Runtime.InteropServices

''' <summary>
''' The ProgId attribute sets the name COM clients use to create this class, so renaming it changes
''' how existing COM callers find it.
''' </summary>
<ProgId("MITAREXRefProcedure_NET.MITAREXRefProcedure")> Public Class MITAREXRefProcedure

    Private msInformationType As String
    Private msCodeListQualifierCode As String
    Private msIndustryCode As String
    Private msDateTimeQualifier As String
    Private msDateTime As String
    ''' <summary>
    ''' MonetaryAmount and MonetaryAmount1 have separate backing fields, so setting one property
    ''' never changes the value read from the other.
    ''' </summary>
    Private msMonetaryAmount As String
    Private msQuantity As String
    Private msVersionIdentifier As String
    Private miReferralServiceId As Short

    ''' <summary>
    ''' The backing field for ProductServiceIdQualifier sits with the first group of fields, while
    ''' the fields for the properties after it are declared at the end of the class.
    ''' </summary>
    Private msProductServiceIdQualifier As String

    Public Property InformationType() As String
        Get
            Return msInformationType
        End Get
        Set(ByVal value As String)
            msInformationType = value
        End Set
    End Property

    Public Property CodeListQualifierCode() As String
        Get
            Return msCodeListQualifierCode
        End Get
        Set(ByVal value As String)
            msCodeListQualifierCode = value
        End Set
    End Property

    Public Property IndustryCode() As String
        Get
            Return msIndustryCode
        End Get
        Set(ByVal value As String)
            msIndustryCode = value
        End Set
    End Property

    Public Property DateTimeQualifier() As String
        Get
            Return msDateTimeQualifier
        End Get
        Set(ByVal value As String)
            msDateTimeQualifier = value
        End Set
    End Property

    Public Property DateTime() As String
        Get
            Return msDateTime
        End Get
        Set(ByVal value As String)
            msDateTime = value
        End Set
    End Property

    Public Property Quantity() As String
        Get
            Return msQuantity
        End Get
        Set(ByVal value As String)
            msQuantity = value
        End Set
    End Property

    Public Property MonetaryAmount() As String
        Get
            Return msMonetaryAmount
        End Get
        Set(ByVal value As String)
            msMonetaryAmount = value
        End Set
    End Property

    Public Property VersionIdentifier() As String
        Get
            Return msVersionIdentifier
        End Get
        Set(ByVal value As String)
            msVersionIdentifier = value
        End Set
    End Property

    Public Property ProductServiceIdQualifier() As String
        Get
            Return msProductServiceIdQualifier
        End Get
        Set(ByVal value As String)
            msProductServiceIdQualifier = value
        End Set
    End Property

    ''' <summary>
    ''' The backing field msProductServiceId1 is declared near the end of the class, which VB allows
    ''' because field order inside a class does not matter.
    ''' </summary>
    Public Property ProductServiceId1() As String
        Get
            Return msProductServiceId1
        End Get
        Set(ByVal value As String)
            msProductServiceId1 = value
        End Set
    End Property

    Public Property ProcedureModifier1() As String
        Get
            Return msProcedureModifier1
        End Get
        Set(ByVal value As String)
            msProcedureModifier1 = value
        End Set
    End Property


    ''' <summary>
    ''' The four ProcedureModifier properties are independent slots with no ordering rule between
    ''' them, so a caller may fill modifier 3 while leaving 1 and 2 as Nothing.
    ''' </summary>
    Public Property ProcedureModifier2() As String
        Get
            Return msProcedureModifier2
        End Get
        Set(ByVal value As String)
            msProcedureModifier2 = value
        End Set
    End Property


    Public Property ProcedureModifier3() As String
        Get
            Return msProcedureModifier3
        End Get
        Set(ByVal value As String)
            msProcedureModifier3 = value
        End Set
    End Property

    Public Property ProcedureModifier4() As String
        Get
            Return msProcedureModifier4
        End Get
        Set(ByVal value As String)
            msProcedureModifier4 = value
        End Set
    End Property

    Public Property MonetaryAmount1() As String
        Get
            Return msMonetaryAmount1
        End Get
        Set(ByVal value As String)
            msMonetaryAmount1 = value
        End Set
    End Property

    Public Property ProductServiceId2() As String
        Get
            Return msProductServiceId2
        End Get
        Set(ByVal value As String)
            msProductServiceId2 = value
        End Set
    End Property

    ''' <summary>
    ''' These fields start as Nothing and change only through their matching property setters.
    ''' </summary>
    Private msProductServiceId1 As String
    Private msProcedureModifier1 As String
    Private msProcedureModifier2 As String
    Private msProcedureModifier3 As String
    Private msProcedureModifier4 As String

    Private msMonetaryAmount1 As String

    Private msProductServiceId2 As String


End Class
