#Const CLASS_VERSION = "2.12.40"

#Const DEBUG_MODE = 0		'1 - Debug on;  0 - Debug off


Imports GalraNo.Shared.Licensing

Imports GalraNo.Shared.Crypto

Imports GalraNo.Epm.Components.EventSettings
<ComClass(MITAREXCharge.ClassId, MITAREXCharge.InterfaceId, MITAREXCharge.EventsId)>
Partial Public Class MITAREXCharge
    '--- class Constants ---
    Public Const ClassId As String = "c5156ee0-38b6-4920-9359-6703f2e265ca"
    ''' <summary>
    ''' The interface and events GUIDs in the ComClass attribute fix this class's COM identity.
    ''' Changing any of them stops existing COM clients from binding until they are rebuilt or
    ''' re-registered.
    ''' </summary>
    Public Const InterfaceId As String = "e1df7db9-3956-4ec6-95fa-ae2bfa3381bd"
    Public Const EventsId As String = "fce541f3-665b-4681-bfb2-cd1da15f7bc2"

    '--- Scriptable Charge entry interface
    Public Event AmountChanged As AmountChangedEventHandler
    Public Event BeginServiceDateChanged As BeginServiceDateChangedEventHandler

    Public Event COBBalanceChanged As COBBalanceChangedEventHandler
    Public Event CPT4ModifierChanged As CPT4ModifierChangedEventHandler
    Public Event DiagnosisChange As DiagnosisChangeEventHandler	 'used for scriptable edit
    Public Event EndServiceDateChanged As EndServiceDateChangedEventHandler
    Public Event QuantityChangedDec As QuantityChangedDecEventHandler
    Public Event QuantitySignChanged As QuantitySignChangedEventHandler
    Public Event ValidationError As ValidationErrorEventHandler
    Public Event RenderingChanged As RenderingChangedEventHandler
    Public Event PayerChanged As PayerChangedEventHandler
    Public Event LocationChanged As LocationChangedEventHandler

    '--- class declarations ---
    Private menumSQLTransType As MITAREXBusinessEnums.SQLTransTypeConstants
    Private mobjSQL As GalraNo.Epm.Components.Odbc.MITAREXTransType	 'used to pass SQL info
    ''' <summary>
    ''' NewCharge gives full edit state whatever the closing dates, so this flag must be True only
    ''' for charges not yet saved.
    ''' </summary>
    Private mbNewCharge As Boolean					 'indicates if this is a new charge
    Private meAmountDestination As MITAREXBusinessEnums.ChargeAmountDestinationConstants
    Private mbPriceOverride As Boolean				 'indicates if the charge price vs contract price has been overriden
    Private mbAllowOverride As Boolean				 'temp flag to control setting of price override flag (do not add to class for persistence)
    Private mbCOBChangeFlag As Boolean				 'temp flag to test if the cob change trx was generated
    Private mbBalanced As Boolean					 'indicates if the charge balance has been posted so we can make 0 valid balance updates
    Private mbProcClaimCOB1 As Boolean				 'indicates if the charge has been processed through COB 1
    Private mbProcClaimCOB2 As Boolean				 'indicates if the charge has been processed through COB 2
    Private mbProcClaimCOB3 As Boolean				 'indicates if the charge has been processed through COB 3

    Private msID As String							 'set by SQL retrieve and cannot be modified
    Private msPersonID As String
    Private msSystemChargeCode As String
    Private msPracticeID As String
    Private msSourceID As String
    Private msSourceType As String
    Private msSIM As String
    Private msSIMDesc As String
    Private msSIMLibraryID As String
    Private msLinkID As String
    Private msDescription1 As String
    Private msDescription2 As String
    Private msCPT4 As String
    Private msCPT4Desc As String
    Private msAlternateCPT4 As String				 'set by CSC Charge entry from the exception record ALT CPT/HCPC dialog
    Private msPlaceOfService As String				 'we fool vb into thinking this a text value but insterts the code value and retrieves a translated value only
    Private msPlaceOfServiceCode As String			 'remember the poscode so we can access the row values that are stored in a related table
    Private msPatBalIncDate As String
    Private mdtCreditDate As Date
    Private msModifier1 As String
    Private msModifier2 As String
    Private msModifier3 As String
    Private msModifier4 As String
    Private msServiceType As String
    Private msLocationID As String
    Private msPrimaryPayer As String
    Private msLocation As String
    Private msRevenueCode As String					 'Revenue code table row value
    Private msNarrative As String					 'Invoice retrieves Narrative Charge Info - narratives must be added to each charge because of price transparency
    Private msNote As String
    Private msTimeStamp As String
    Private miIndex As Short					 'this is not a database field, it is the order in which the charge is in the collection after database retrieval
    Private mcCOB1Amount As Decimal				 'in system currency; no formatting
    Private mcCOB2Amount As Decimal				 'in system currency; no formatting
    Private mcCOB3Amount As Decimal				 'in system currency; no formatting
    Private mcPendingTransactions As Decimal			 'in system currency; no formatting
    Private mcPatientAmount As Decimal				 'in system currency; no formatting
    ''' <summary>
    ''' Object lets the unit price hold Empty as well as a number, so code reading it must allow for
    ''' a non-numeric value.
    ''' </summary>
    Private mvUnitPrice As Object 			 'Had to change to variant to store empty, will change back to curency in ML
    Private mvExpressLineItemBalance As Object 	 'Temporary var for storing calculated bal to use in funct CalcExpressLineItemBalance
    ''' <summary>
    ''' EditState compares the closing date with modBusinessModel.mmEmptyDate to tell an unclosed
    ''' charge from a closed one.
    ''' </summary>
    Private mdtClosingDate As Date				 'product of invoice retrieval and charge generation trx
    Private mdtBeginServiceDate As Date				 'not referenced anywhere in Epsilon2Client, retieved and created in DB
    Private mdtEndServiceDate As Date				 'not referenced anywhere in Epsilon2Client, retieved and created in DB
    Private mdtZeroBalDate As Date					 'only set when user loads or adds a payment that creates zero balance
    ''' <summary>
    ''' Held as Object like the unit price, so arithmetic on it goes through late-bound conversion.
    ''' </summary>
    Private mvAmount As Object 				 'charge amount; control prevents averrage charges; never empty
    ''' <summary>
    ''' Quantity is held as Object and is a factor of the amount, so changing it outside the amount
    ''' logic can leave amount and quantity out of step.
    ''' </summary>
    Private mvQuantity As Object 				 'quantity factored into amount; do not change by procedure
    Private mcUserDefined1Amt As Decimal				 'currently only stored in the Db as in system currency, no formatting
    Private mcUserDefined2Amt As Decimal				 'currently only stored in the Db as in system currency, no formatting
    Private menumStatus As MITAREXBusinessEnums.ChargeStatusConstants
    Private msMacroID As String					 'set by SQL retrieve and cannot be modified
    Private msCreateDate As String
    Private msCreator As String
    Private msModDate As String
    Private msSignature As String					 'used only by these pbs Encounter functions to add a charge line to an Encounter
    Private msExceptionOrigin As String				 'Code for source loc level procedure to originate the exception, if any
    Private msExternalID As String					 'only used during invoice processing
    ''' <summary>
    ''' Passed with ClosingDate and CreateDate when EditState decides edit rights for an existing
    ''' charge.
    ''' </summary>
    Private mdtOverrideClosingDate As Date			 'user defined closing date
    Private msBatchInfo As String
    Private msRevenueCodeDescription As String
    Private msOccurrenceCode As String				 'established by system
    Private msValueCode As String					 'established by system
    Private mbOverrideChargeEntryContractEdits As Boolean
    Private mbExtChargeConflict As Boolean 				 'set to true when charge post is attempted with a conflict (not necessarily a duplicate).  Value is determined in pbs and stored only.  Not retrieved.
    Private mlEMRRecordID As Integer					 'add properties for EMR charges
    Private msEMRStatus As String
    Private mbDefaultedCharge As Boolean
    Private msEMRErrorDescription As String
    Private msTooth As String
    Private msSurface As String
    Private msSurfaceDescription As String
    Private msQuadrant As String
    Private mlEDRSurfaceDescriptor As Integer
    Private msNotApplicableDate As String
    Private msApprovedDate As String
    Private msSIMForm As String
    Private msStartTime As String                              'CAL-568 Time based Billing
    Private msStopTime As String                               'CAL-568 Time based Billing
    Private msTotalTime As String                              'CAL-568 Time based Billing
    Private mvBaseUnit As Object
    Private msAltCode As String			'Add from SIM table
    Private msAnesthesiaBillingInd As String
    Private msBHBillingInd As String
    Private msBHBaseMinutes As String
    Private msTransferNonParPatPmtInd As String
    Private msTransferNonParBalInd As String
    Private mbTotalTimeOverride As Boolean
    Private msEnterpriseID As String
    Private msEMRUniqID As String
    Private msLineItemCtl As String
    Private mbEMRPatProc As Boolean
    Private msEncBillingExemptInd As String
    Private msExemptPatAdjTranCodeID As String
    Private msOutsourceAgencyID As String
    Private mbPendingPrimaryDiagUpdate As Boolean
    Private msEncRateInd As String  'CC-1594 Biz SP changes
    Private msServiceItemGroupName As String
    Private msServiceItemGroupSeqNbr As String
    Private msResubRefNbr As String
    Private msResubCOB As String
    Private msStmtAgingDate As String
    Private msCustomDunningMsg As String
    Private msBatchPostDunningMsgID As String
    Private msTaxRateDescription As String
    Private msTaxRateAlert As String
    Private msOptikOrderId As String
    Private mvAnesthesiaUnit As Object
    Private msExtSystemID As String
    Private msExtRecID As String
    Private masChargeOriginalValues() As String
    Private mbOrigChargeValuesSaved As Boolean
    Private msDiscAmt As String
    Private msDiscPercent As String
    Private msDiscpreadType As String
    Private mbMapped As Boolean
    Private msCOB1ResubRefNbr As String
    Private msCOB2ResubRefNbr As String
    Private msCOB3ResubRefNbr As String
    Private mvAnesthesiaModifierUnit As Object

    Private mvAnesthesiaTimeBasedUnit As Object
    Private msNationalDrugCode As String	 'New to this sprint
    Private msBasisOfMeasure As String
    Private msDrugUnitCount As String
    Private msNdcEffDate As String
    Private msNDCExpDate As String
    Private msNdcDescription As String
    Private msNdcPrice As String
    Private msParentTaxLinkID As String
    Private msTaxamount As Decimal
    Private msTaxchgCount As Short
    Private msTaxPatAmt As Decimal
    Private msTaxadjAmt As Decimal
    Private msTaxLineTotal As Decimal
    Private msTaxIns1 As Decimal
    Private msTaxIns2 As Decimal
    Private msTaxIns3 As Decimal
    'Durable Medical Equipment
    Private msRentalDurationPerUnit As String

    'CAL-2806 Optical Product retail & wholesale price variables
    Private mbUserDefined1PriceOverride As Boolean
    Private mbUserDefined2PriceOverride As Boolean
    Private mcUserDefined1UnitPrice As Decimal
    Private mcUserDefined2UnitPrice As Decimal

    Private msSurgicalCPT4Cd As String 'C4705 new element of surgical CPT Desc
    Private msSurgicalCPT4Desc As String
    Private msASACrosswalkLibId As String
    ' CDCM-18 CDCHP-86 This property saves the parent MDA link id 
    Private msParentMDALinkID As String
    '--- class column consts ------------------------------
    Private Const ngBeginServiceDate As Short = 1
    Private Const ngEndServiceDate As Short = 2
    Private Const ngSIM As Short = 3
    Private Const ngQuantity As Short = 4
    Private Const ngUnitPrice As Short = 5
    Private Const zenreRoRendering As Short = 6
    Private Const zenreRoReferring As Short = 7
    Private Const ngProvUDF As Short = 8
    Private Const ngPOS As Short = 9
    Private Const ngStatus As Short = 10
    Private Const ngChrgLoc As Short = 11
    Private Const ngProcDate As Short = 12
    Private Const ngNarrative As Short = 13
    Private Const ngNotes As Short = 14
    Private Const ngBatchNote As Short = 15
    Private Const zenreRoDesc_1 As Short = 16
    Private Const zenreRoDesc_2 As Short = 17
    Private Const ngDiagnosis1 As Short = 18
    Private Const ngDiagnosis2 As Short = 19
    Private Const ngDiagnosis3 As Short = 20
    Private Const ngDiagnosis4 As Short = 21
    Private Const ngAmount As Short = 22
    Private Const ngRxInd As Short = 23
    Private Const ngPrice1 As Short = 24
    Private Const ngPrice2 As Short = 25
    Private Const ngMaxChargeTrackFieldValue As Short = 26
    Private Const ngSurgicalCPT4 As Short = 26    'msSurgicalCPT4Cd
    '--- class variables --------------------------------------

    'has the SQL return values
    Private miNumCols As Short
    Private mlNumRows As Integer
    Private masSQLData(,) As String

    Private msDiag1 As String
    Private msDiag2 As String
    Private msDiag3 As String
    Private msDiag4 As String
    Private msRenderingID As String
    Private msRenderingName As String
    Private msMidLevelName As String
    Private msMidLevelID As String
    Private msReferringName As String
    Private msReferringID As String
    Private msMDAProviderID As String

    Private mbDestroy As Boolean				 'property that indicates that the charge is to be destroyed (used to only destroy the defaulted charge entry instance and not the posted charge
    ''' <summary>
    ''' While True, the object is still being set up, so setters can tell initial loading from user
    ''' edits.
    ''' </summary>
    Private mbLoading As Boolean					 'has the constructor initialized the object properties and settings
    ''' <summary>
    ''' While True, the posting rules may call subs and set variables on the object mid-post.
    ''' </summary>
    Private mbPostingInProgress As Boolean				 'indicates that the charge is being posted so the product can call subs and set variables on the object while the posting rules are being followed
    '--- class dimensions

    Private WithEvents mobjDiagnoses As MITAREXDiagnoses '--- class objects
    Private mobjTransDetails As MITAREXTransDetails
    ''' <summary>
    ''' Held as Object and late-bound. EditState only checks its status when it is an
    ''' MITAREXEncounter or MITAREXInvoice. Any other type gets no parent rules.
    ''' </summary>
    Private mobjParent As Object
    Private mobjSaveDiagnoses As MITAREXDiagnoses				 'Property that contains the diagnoses object
    Private mobjEMRPatProcSQL As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
    ''' <summary>
    ''' Tax charge lines linked to this charge, keyed by string. A key may appear only once, so
    ''' adding a duplicate key fails.
    ''' </summary>
    Private mcolChargeTaxes As Dictionary(Of String, MITAREXCharge)
    ''' <summary>
    ''' These collections hold references to the class's properties. A property left out of
    ''' mcolCompareProperties takes no part in the chargeable comparison.
    ''' </summary>
    Private mcolProperties As Collection			 'collection that contains references to all of the class's properties
    Private mcolCompareProperties As Collection		 'collection that contains references to all of the class's properties that are to be used for chargeable comparison

    Public Property OptikOrderId() As String
        Get
            OptikOrderId = msOptikOrderId
        End Get
        Set(ByVal Value As String)
            msOptikOrderId = Value
        End Set
    End Property

    Public Property EncVoidMode() As Boolean
        Get
            EncVoidMode = mbEncVoidMode
        End Get
        Set(ByVal Value As Boolean)
            mbEncVoidMode = Value
        End Set
    End Property

    Public Property ClearDiscount() As Boolean
        Get
            ClearDiscount = mbClearDiscount
        End Get
        Set(ByVal Value As Boolean)
            mbClearDiscount = Value
        End Set
    End Property

    Public Property ReverseTrans() As Boolean
        Get
            ReverseTrans = mbReverseTrans
        End Get
        Set(ByVal Value As Boolean)
            mbReverseTrans = Value
        End Set
    End Property

    Public Property SQLTransType() As MITAREXBusinessEnums.SQLTransTypeConstants
        Get
            SQLTransType = menumSQLTransType
        End Get
        Set(ByVal Value As MITAREXBusinessEnums.SQLTransTypeConstants)
            ' Only insert and update are accepted. Any other value raises VB error 380 (invalid
            ' property value) and leaves the stored type and SQL.Trans unchanged.
            Select Case Value
                Case MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert, MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate
                    menumSQLTransType = Value
                    ' Keeps SQL.Trans as the matching statement keyword, so the enum and the
                    ' keyword sent with the SQL info always agree.
                    If Value = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
                        SQL.Trans = "INSERT"
                    Else
                        SQL.Trans = "UPDATE"
                    End If
                Case Else
                    Err.Raise(380, TypeName(Me), ".SQLTransType")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Works out how much of this charge may still be edited. A linked charge is note-only.
    ''' Otherwise the parent encounter or invoice can end the test early, then new charges are fully
    ''' editable and older ones are judged by their closing dates. A last check on the encounter can
    ''' downgrade the result to partial.
    ''' </summary>
    Public ReadOnly Property EditState() As MITAREXBusinessEnums.ChargeEditStateConstants
        Get
            ' A charge with any LinkID is note-only. This is checked before the parent, so even an
            ' in-progress encounter does not make a linked charge editable.
            If Len(LinkID) > 0 Then
                EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateNoteOnly
            Else
                ' With no parent, all parent checks are skipped and the result comes only from
                ' NewCharge and the closing dates below.
                If Not mobjParent Is Nothing Then
                    If TypeOf mobjParent Is MITAREXEncounter Then
                        ' mobjParent is typed As Object, so these members are late-bound. A parent
                        ' in reinstate mode skips every status check in this block.
                        If mobjParent.Reinstate = False Then
                            ' A pre-listed parent makes the charge read-only before its status is
                            ' looked at.
                            If mobjParent.PreListed Then
                                EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateReadOnly
                                Exit Property
                            End If
                            ' And is not short-circuiting, so all three parts are always
                            ' evaluated. Only a charge with no closing date is downgraded here. A
                            ' closed charge on a pending-approval encounter falls through to the
                            ' status checks.
                            If mobjParent.EncPendingApprovalInd And mobjParent.Status <> MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress And ClosingDate = modBusinessModel.mmEmptyDate Then
                                EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStatePartial
                                Exit Property
                            End If
                            If mobjParent.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBadDebt Then
                                EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateReadOnly
                                Exit Property
                            End If
                            If mobjParent.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusHistory Then
                                EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateReadOnly
                                Exit Property
                            End If
                            ' An in-progress encounter grants full edit and exits. Charges that
                            ' are neither new nor in this state reach the closing-date rule.
                            If mobjParent.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress Then
                                EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull
                                Exit Property
                            End If
                        End If
                    ElseIf TypeOf mobjParent Is MITAREXInvoice AndAlso mobjParent.Reinstate = False Then
                        If mobjParent.PreListed Then
                            EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateReadOnly
                            Exit Property
                        End If
                        If mobjParent.Status = MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusBadDebt Then
                            EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateReadOnly
                            Exit Property
                        End If
                        If mobjParent.Status = MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusHistory Then
                            EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateReadOnly
                            Exit Property
                        End If
                    End If
                End If
                ' A new charge is fully editable whatever its closing dates, though the encounter
                ' check below can still lower this to partial.
                If NewCharge Then
                    EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull
                Else
                    ' The closing date, override closing date and create date are passed as
                    ' strings, so an unset date is passed in its converted string form.
                    EditState = modBusinessModel.DetermineEditState(CStr(ClosingDate), CStr(OverrideClosingDate), CreateDate)
                End If
                ' This runs after the new-charge and closing-date result and overrides it. It also
                ' runs when the parent is in reinstate mode. TypeOf is False for Nothing, so a
                ' missing parent never reaches the late-bound members.
                If TypeOf mobjParent Is MITAREXEncounter AndAlso (mobjParent.TransPendingApprovalInd And mobjParent.Status <> MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress) Then
                    EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStatePartial
                End If
            End If
        End Get
    End Property
End Class
