' Part of the MITAREXApp partial class, it defines numeric base values for preference groups,
' 1-based position constants for transaction-code, rendering-provider and location fields, and an
' initialization key string. It also exposes the stored practice and user identifiers read-only,
' and accepts a MITAREXMisc instance through a write-only property that keeps it in mcMisc.
Imports GalraNo.Epm.Components.Misc
Partial Public Class MITAREXApp
    Private mcMisc As MITAREXMisc
    ''' <summary>
    ''' Int16 and Short are the same type in Visual Basic, so the mixed declarations all hold 16-bit
    ''' values, and each base sits at least 100 above the one before it, from 1000 up to 8000.
    ''' </summary>
    Private Const mmBasePracBudgetPref As Int16 = 1000
    Private Const mmBasePracASPref As Int16 = 1100
    Private Const mmBasePracticePref As Short = 1200
    Private Const mmBasePracFormsPref As Short = 1300
    Private Const mmBasePracUDPref As Short = 1400
    Private Const mmBasePracAlertsPref As Short = 1500
    Private Const mmBasePracDefaultsPref As Short = 1600
    Private Const mmBasePracMiscPref As Short = 1700
    Private Const mmBasePracTasksPref As Short = 1800
    Private Const mmBasePracMiscPref2 As Short = 1900
    Private Const mmBaseUserPref As Short = 2000
    Private Const mmBasePracMiscPref3 As Short = 2100
    Private Const mmBaseASPref As Short = 3000
    Private Const mmBasePracASPref2 As Short = 3500
    Private Const mmBaseEnterprise As Short = 4000
    Private Const mmBaseASTooltipPref As Short = 6000
    Private Const mmBaseUserWLMgrDisplayPrefs As Short = 7000
    Private Const mmBasePracTaxPref As Short = 8000
    'TranCodeMstr
    Private Const mmTranCodeMstrDesc40 As Short = 1
    Private Const mmTranCodeMstrType As Short = 2
    Private Const mmTranCodeMstrSource As Short = 3
    Private Const mmTranCodeMstrTranCodeID As Short = 4
    Private Const mmTranCodeMstrSignType As Short = 5
    Private Const mmTranCodeMstrAllowSignOverrideInd As Short = 6
    Private Const mmTranCodeMstrDeleteInd As Short = 7
    Private Const mmTranCodeMstrBadDebtOnlyInd As Short = 8
    Private Const mmTranCodeMstrDiscountInd As Short = 9
    Private Const mmTranCodeMstrInProgressInd As Short = 10
    Private Const mmTranCodeMstrContractedPayerInd As Short = 11
    Private Const mmTrancodeMstrPaymentEntryInd As Short = 12
    Private Const mmTranCodeMstrNonContractedPayerInd As Short = 13
    Private Const mmTranCodeMstrDiscNoneInd As Short = 14
    Private Const mmTranCodeMstrOptikInd As Short = 15
    'RenderingProviders
    Private Const mmRenderingProvidersDesc30 As Short = 1
    Private Const mmRenderingProvidersProviderID As Short = 2
    'Locations
    Private Const mmLocationsDesc40 As Short = 1
    Private Const mmLocationsLocationID As Short = 2
    Private Const mmLocationsPos As Short = 3
    Private Const mmLocationsZip As Short = 4
    Private Const mmLocationsAddress As Short = 5
    Private Const mmLocationsPhone As Short = 6
    Private Const mmLocationsDirections As Short = 7
    Private Const mmLocationSearchAheadInd As Short = 8

    Private Const mmInitTimestamp As String = "INITTS"

    Private meCacheName As CacheNameEnum

    Public ReadOnly Property PracticeID() As String
        Get
            ' Assigning to the property name sets the value that Get returns, the Visual Basic
            ' idiom for handing back the stored field.
            PracticeID = msPracticeID
        End Get
    End Property

    Public ReadOnly Property UserID() As String
        Get
            UserID = msUserID
        End Get
    End Property

    Public WriteOnly Property MMMisc() As MITAREXMisc
        Set(ByVal value As MITAREXMisc)
            ' Each assignment replaces the held reference, and because there is no Get, callers
            ' cannot read it back through this property.
            mcMisc = value
        End Set
    End Property
End Class
