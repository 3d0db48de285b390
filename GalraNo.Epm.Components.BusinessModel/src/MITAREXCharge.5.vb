' Holds per-charge values for anesthesia units, behavioral-health base minutes, non-par transfer
' flags, resubmission data, tax amounts, discounts and drug-code details. Most setters trim text,
' and a few also normalize it. AnesthesiaUnit is reformatted as decimal text, BHBaseMinutes is cut
' down to its leading number, the transfer indicators fall back to "N", and RxOnFileInd turns
' Nothing into "N". ChargeTaxes creates its dictionary of child charges on first read. Option
' Strict Off lets Object values and numeric Val results be assigned to string fields through
' implicit conversion.
Option Strict Off
Option Explicit On


Imports System.Linq
Imports GalraNo.Epm.Collections.collParam
Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Manager.EPM.FinancialTransaction
Imports GalraNo.Epm.Components.App

Partial Public Class MITAREXCharge

    ''' <summary>
    ''' Stored as Object, so the setter accepts any value that Trim can convert to text.
    ''' </summary>
    Public Property AnesthesiaUnit() As Object
        Get
            AnesthesiaUnit = mvAnesthesiaUnit
        End Get
        Set(ByVal Value As Object)
            mvAnesthesiaUnit = Trim(Value)
            If Val(mvAnesthesiaUnit) > 0 Then
                ' Only positive numeric text is reformatted, with at least two and at most six
                ' decimals. For example, " 3.5 " becomes "3.50" and "1.2345678" becomes
                ' "1.234568". Zero, negative and non-numeric input, for which Val returns 0, keeps
                ' its trimmed text.
                mvAnesthesiaUnit = CDec(mvAnesthesiaUnit).ToString("#########.00####")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Trimmed only, unlike AnesthesiaUnit, so no decimal formatting is applied here or in
    ''' AnesthesiaTimeBasedUnit.
    ''' </summary>
    Public Property AnesthesiaModifierUnit() As Object
        Get
            AnesthesiaModifierUnit = mvAnesthesiaModifierUnit
        End Get
        Set(ByVal Value As Object)
            mvAnesthesiaModifierUnit = Trim(Value)
        End Set
    End Property

    Public Property AnesthesiaTimeBasedUnit() As Object
        Get
            AnesthesiaTimeBasedUnit = mvAnesthesiaTimeBasedUnit
        End Get
        Set(ByVal Value As Object)
            mvAnesthesiaTimeBasedUnit = Trim(Value)
        End Set
    End Property

    Public Property AltCode() As String
        Get
            AltCode = msAltCode
        End Get
        Set(ByVal Value As String)
            msAltCode = Trim(Value)
        End Set
    End Property

    Public Property AnesthesiaBillingInd() As String
        Get
            AnesthesiaBillingInd = msAnesthesiaBillingInd
        End Get
        Set(ByVal Value As String)
            msAnesthesiaBillingInd = Trim(Value)
        End Set
    End Property

    Public Property BHBillingInd() As String
        Get
            BHBillingInd = msBHBillingInd
        End Get
        Set(value As String)
            msBHBillingInd = Trim(value)
        End Set
    End Property

    Public Property BHBaseMinutes() As String
        Get
            ' Val returns a Double, which Option Strict Off converts back to text, so a stored
            ' "30" reads as "30".
            BHBaseMinutes = Val(msBHBaseMinutes)
        End Get
        Set(value As String)
            msBHBaseMinutes = Trim(value)
            ' Only the first space-separated token is kept, so "30 min" becomes "30" before
            ' parsing.
            If msBHBaseMinutes.Contains(Chr(32)) Then
                msBHBaseMinutes = msBHBaseMinutes.Split(Chr(32))(0)
            End If
            ' Val reads the leading number and the result is stored as text. "45.0" becomes "45",
            ' and text with no leading digits becomes "0".
            msBHBaseMinutes = Val(msBHBaseMinutes)
        End Set
    End Property

    Public Property TransferNonParPatPmtInd() As String
        Get
            ' Blank or whitespace-only values read as "N" in both the getter and the setter. Trim
            ' turns Nothing into an empty string, so Nothing also ends up as "N".
            TransferNonParPatPmtInd = IIf(Trim(msTransferNonParPatPmtInd) <> vbNullString, msTransferNonParPatPmtInd, "N")
        End Get
        Set(ByVal Value As String)
            ' A non-blank value is stored untrimmed, so " Y" keeps its leading space.
            msTransferNonParPatPmtInd = IIf(Trim(Value) <> vbNullString, Value, "N")
        End Set
    End Property

    Public Property TransferNonParBalInd() As String
        Get
            TransferNonParBalInd = IIf(Trim(msTransferNonParBalInd) <> vbNullString, msTransferNonParBalInd, "N")
        End Get
        Set(ByVal Value As String)
            ' Same defaulting rule as TransferNonParPatPmtInd: blank becomes "N", and any other
            ' value is stored as given.
            msTransferNonParBalInd = IIf(Trim(Value) <> vbNullString, Value, "N")
        End Set
    End Property

    ''' <summary>
    ''' A plain flag with no side effects; the setter changes no other field.
    ''' </summary>
    Public Property TotalTimeOverride() As Boolean
        Get
            Return mbTotalTimeOverride
        End Get
        Set(ByVal value As Boolean)
            mbTotalTimeOverride = value
        End Set
    End Property

    Public Property EncBillingExemptInd() As String
        Get
            EncBillingExemptInd = msEncBillingExemptInd
        End Get
        Set(ByVal Value As String)
            msEncBillingExemptInd = Trim(Value)
        End Set
    End Property

    Public Property ExemptPatAdjTranCodeID() As String
        Get
            ExemptPatAdjTranCodeID = msExemptPatAdjTranCodeID
        End Get
        Set(ByVal Value As String)
            msExemptPatAdjTranCodeID = Trim(Value)
        End Set
    End Property

    Public Property EncRateInd() As String
        Get
            EncRateInd = msEncRateInd
        End Get
        Set(ByVal Value As String)
            msEncRateInd = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' Unlike most text properties here, ResubRefNbr and ResubCOB store the value without trimming.
    ''' </summary>
    Public Property ResubRefNbr() As String
        Get
            ResubRefNbr = msResubRefNbr
        End Get
        Set(ByVal value As String)
            msResubRefNbr = value
        End Set
    End Property


    Public Property ResubCOB() As String
        Get
            ResubCOB = msResubCOB
        End Get
        Set(ByVal value As String)
            msResubCOB = value
        End Set
    End Property

    Public Property RxOnFileInd() As String
        Get
            RxOnFileInd = msRxOnFileInd
        End Get
        Set(ByVal value As String)
            ' Only Nothing becomes "N". An empty string is stored as is, unlike the blank-to-"N"
            ' rule of the transfer indicators.
            If value Is Nothing Then
                msRxOnFileInd = "N"
            Else
                msRxOnFileInd = value
            End If
        End Set
    End Property

    Public Property ParentTaxLinkID() As String
        Get
            ParentTaxLinkID = msParentTaxLinkID
        End Get
        Set(ByVal Value As String)
            msParentTaxLinkID = Value
        End Set
    End Property

    ''' <summary>
    ''' The tax properties are pass-through Decimal storage. No setter derives TaxLineTotal or any
    ''' other tax value from the rest, so each must be assigned on its own.
    ''' </summary>
    Public Property Tax() As Decimal
        Get
            Tax = msTaxamount
        End Get
        Set(ByVal Value As Decimal)
            msTaxamount = Value
        End Set
    End Property

    Public Property TaxIns1() As Decimal
        Get
            TaxIns1 = msTaxIns1
        End Get
        Set(ByVal Value As Decimal)
            msTaxIns1 = Value
        End Set
    End Property

    Public Property TaxIns2() As Decimal
        Get
            TaxIns2 = msTaxIns2
        End Get
        Set(ByVal Value As Decimal)
            msTaxIns2 = Value
        End Set
    End Property

    Public Property TaxIns3() As Decimal
        Get
            TaxIns3 = msTaxIns3
        End Get
        Set(ByVal Value As Decimal)
            msTaxIns3 = Value
        End Set
    End Property

    Public Property TaxPatAmt() As Decimal
        Get
            TaxPatAmt = msTaxPatAmt
        End Get
        Set(ByVal Value As Decimal)
            msTaxPatAmt = Value
        End Set
    End Property

    Public Property TaxLineTotal() As Decimal
        Get
            TaxLineTotal = msTaxLineTotal
        End Get
        Set(ByVal Value As Decimal)
            msTaxLineTotal = Value
        End Set
    End Property

    Public Property TaxAdjAmt() As Decimal
        Get
            TaxAdjAmt = msTaxadjAmt
        End Get
        Set(ByVal Value As Decimal)
            msTaxadjAmt = Value
        End Set
    End Property

    ''' <summary>
    ''' A Short count, stored as given with no range check.
    ''' </summary>
    Public Property TaxchgCount() As Short
        Get
            TaxchgCount = msTaxchgCount
        End Get
        Set(ByVal Value As Short)
            msTaxchgCount = Value
        End Set
    End Property

    Public Property EncNbr() As String
        Get
            EncNbr = msEncNbr
        End Get
        Set(ByVal Value As String)
            msEncNbr = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' The discount values are kept as raw strings, with no trimming and no numeric check, so
    ''' DiscAmt and DiscPercent may hold any text.
    ''' </summary>
    Public Property DiscAmt() As String
        Get
            Return msDiscAmt
        End Get
        Set(ByVal value As String)
            msDiscAmt = value
        End Set
    End Property

    Public Property DiscPercent() As String
        Get
            Return msDiscPercent
        End Get
        Set(ByVal value As String)
            msDiscPercent = value
        End Set
    End Property

    Public Property DiscpreadType() As String
        Get
            Return msDiscpreadType
        End Get
        Set(ByVal value As String)
            msDiscpreadType = value
        End Set
    End Property
    Public Property ChargeTaxes() As Dictionary(Of String, MITAREXCharge)
        Get
            ' The dictionary is created on first read, so the getter never returns Nothing and
            ' callers can add entries directly.
            If (mcolChargeTaxes Is Nothing) Then
                mcolChargeTaxes = New Dictionary(Of String, MITAREXCharge)()
            End If
            ChargeTaxes = mcolChargeTaxes
        End Get
        Set(ByVal Value As Dictionary(Of String, MITAREXCharge))
            ' The setter replaces the reference rather than copying entries, so the caller's
            ' dictionary is shared. Assigning Nothing is allowed, and the next read then creates a
            ' fresh empty dictionary.
            Try
                If mcolChargeTaxes Is Nothing = False Then
                    mcolChargeTaxes = Nothing
                End If
                mcolChargeTaxes = Value
            Catch ex As Exception
                ' Failures are reported through the error helper together with the type and
                ' property name instead of being rethrown.
                gcMisc.MMErrorMsg(ex, TypeName(Me), "ChargeTaxes")
            End Try
        End Set
    End Property

    Public Property NationalDrugCode() As String
        Get
            NationalDrugCode = msNationalDrugCode
        End Get
        Set(ByVal Value As String)
            ' The parentheses do nothing, and unlike the other drug fields this value is not
            ' trimmed.
            msNationalDrugCode = (Value)
        End Set
    End Property

    Public Property DrugUnitCount() As String
        Get

            ' The unit count stays as trimmed text and is not parsed as a number.
            DrugUnitCount = msDrugUnitCount
        End Get
        Set(ByVal Value As String)
            msDrugUnitCount = Trim(Value)
        End Set
    End Property

    Public Property BasisOfMeasure() As String
        Get
            BasisOfMeasure = msBasisOfMeasure
        End Get
        Set(ByVal Value As String)
            msBasisOfMeasure = Trim(Value)
        End Set
    End Property

    Public Property NdcEffDate() As String
        Get
            NdcEffDate = msNdcEffDate
        End Get
        Set(ByVal Value As String)
            ' Effective and expiration dates are kept as trimmed strings, with no date parsing or
            ' validation.
            msNdcEffDate = Trim(Value)
        End Set
    End Property

    Public Property NdcExpDate() As String
        Get
            NdcExpDate = msNDCExpDate
        End Get
        Set(ByVal Value As String)
            msNDCExpDate = Trim(Value)
        End Set
    End Property


    Public Property NdcDescription() As String
        Get
            NdcDescription = msNdcDescription
        End Get
        Set(ByVal Value As String)
            msNdcDescription = Trim(Value)
        End Set
    End Property

    Public Property NdcPrice() As String
        Get
            NdcPrice = msNdcPrice
        End Get
        Set(ByVal Value As String)
            ' The price is trimmed text, and no numeric conversion or formatting is applied.
            msNdcPrice = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' A plain flag with no side effects, stored exactly as given.
    ''' </summary>
    Public Property EditChargeinChgEntry() As Boolean
        Get
            EditChargeinChgEntry = mbEditChargeinChgEntry
        End Get
        Set(ByVal Value As Boolean)
            mbEditChargeinChgEntry = Value
        End Set
    End Property

End Class
