' Holds one tax rate record as plain read-write properties with no logic of its own. Each property
' only stores and returns its backing field, so nothing here validates, sets defaults or parses
' values. Amounts are Doubles, while percentages, dates and indicators are kept as strings exactly
' as supplied, and callers do any conversion. Since there is no constructor, string fields start
' as Nothing and amounts start at 0.
Option Strict Off
Option Explicit On
Public Class MITAREXTaxRate

    Private msTaxRateID As String 'Primary Key
    Private msTaxRateLibID As String
    Private msTaxLibDesc As String
    ''' <summary>
    ''' Effective and expiry dates are stored as text, so comparing them as dates needs conversion
    ''' by the caller.
    ''' </summary>
    Private msEffDate As String
    Private msExpDate As String
    Private msTaxRateDesc As String
    Private mdTaxRateAmount As Double
    Private msCpt4CodeId As String
    ''' <summary>
    ''' The percentage is text while the amount in mdTaxRateAmount is a Double; the two are set and
    ''' read independently and nothing keeps them consistent.
    ''' </summary>
    Private msTaxRatePerc As String
    ''' <summary>
    ''' The additional fields mirror the primary rate's code, percentage and amount. The indicator
    ''' is stored as given, and nothing here checks it against the other additional fields.
    ''' </summary>
    Private msAddtlTaxRateInd As String
    Private msAddtlTaxRatePerc As String
    Private msAddtlCpt4CodeId As String
    Private mdAddtlTaxRateAmount As Double
    ''' <summary>
    ''' Stored and returned unchanged, like every field in this class; its values are not
    ''' interpreted here.
    ''' </summary>
    Private msSIMExcludeInd As String

    Private msProcessType As String

    ' TFS # 7200 ICD-10 - Need to add Payer ID to cut down on repitive component calls
    Private msPayerID As String

    Public Property SIMExcludeInd() As String
        Get
            SIMExcludeInd = msSIMExcludeInd
        End Get
        Set(ByVal Value As String)
            msSIMExcludeInd = Value
        End Set
    End Property

    Public Property PayerID() As String
        Get
            PayerID = msPayerID
        End Get
        Set(ByVal Value As String)
            msPayerID = Value
        End Set
    End Property

    Public Property TaxRateID() As String
        Get
            TaxRateID = msTaxRateID
        End Get
        Set(ByVal value As String)
            msTaxRateID = value
        End Set
    End Property

    Public Property TaxRateLibID() As String
        Get
            TaxRateLibID = msTaxRateLibID
        End Get
        Set(ByVal value As String)
            msTaxRateLibID = value
        End Set
    End Property

    Public Property TaxLibDesc() As String
        Get
            TaxLibDesc = msTaxLibDesc
        End Get
        Set(ByVal value As String)
            msTaxLibDesc = value
        End Set
    End Property

    Public Property EffDate() As String
        Get
            EffDate = msEffDate
        End Get
        Set(ByVal value As String)
            msEffDate = value
        End Set
    End Property

    Public Property ExpDate() As String
        Get
            ExpDate = msExpDate
        End Get
        Set(ByVal value As String)
            msExpDate = value
        End Set
    End Property

    Public Property TaxRateDesc() As String
        Get
            TaxRateDesc = msTaxRateDesc
        End Get
        Set(ByVal value As String)
            msTaxRateDesc = value
        End Set
    End Property

    Public Property Cpt4CodeId() As String
        Get
            Cpt4CodeId = msCpt4CodeId
        End Get
        Set(ByVal value As String)
            msCpt4CodeId = value
        End Set
    End Property

    Public Property TaxRatePerc() As String
        Get
            TaxRatePerc = msTaxRatePerc
        End Get
        Set(ByVal value As String)
            msTaxRatePerc = value
        End Set
    End Property

    Public Property TaxRateAmount() As Double
        Get
            TaxRateAmount = mdTaxRateAmount
        End Get
        Set(ByVal value As Double)
            mdTaxRateAmount = value
        End Set
    End Property

    Public Property AddtlCpt4CodeId() As String
        Get
            AddtlCpt4CodeId = msAddtlCpt4CodeId
        End Get
        Set(ByVal value As String)
            msAddtlCpt4CodeId = value
        End Set
    End Property

    Public Property AddtlTaxRateInd() As String
        Get
            AddtlTaxRateInd = msAddtlTaxRateInd
        End Get
        Set(ByVal value As String)
            msAddtlTaxRateInd = value
        End Set
    End Property

    Public Property AddtlTaxRatePerc() As String
        Get
            AddtlTaxRatePerc = msAddtlTaxRatePerc
        End Get
        Set(ByVal value As String)
            msAddtlTaxRatePerc = value
        End Set
    End Property

    Public Property AddtlTaxRateAmount() As Double
        Get
            AddtlTaxRateAmount = mdAddtlTaxRateAmount
        End Get
        Set(ByVal value As Double)
            mdAddtlTaxRateAmount = value
        End Set
    End Property

    Public Property ProcessType() As String
        Get
            ProcessType = msProcessType
        End Get
        Set(ByVal value As String)
            msProcessType = value
        End Set
    End Property
End Class
