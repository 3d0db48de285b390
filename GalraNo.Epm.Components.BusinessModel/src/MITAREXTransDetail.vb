' Represents one detail row of a financial transaction: its amounts, status, reason codes and
' keys, held under a parent transaction and charge, and renders it as an insert statement for
' trans_detail. The user-facing amount (Amount) and the stored amount (DBAmount) are kept in step,
' and the stored amount's sign follows the parent transaction's SignType unless the transaction is
' system generated. BuildPropertyCollection fills two ordered collections: mcolProperties holds a
' checkpoint, and mcolCompareProperties holds a fresh snapshot of current values. Dirty rebuilds
' the snapshot and compares it with the checkpoint, UndoChanges restores values from the
' checkpoint, and Process walks the snapshot to build SQL and log changed fields.
' ParentTransaction must be set before amounts, Status or Process are used, because all of them
' read it.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Tasks
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums

Public Class MITAREXTransDetail

#Region " Variable Declarations "

	' Class variables
	Private mbRebill As Boolean
	Private mbPosted As Boolean
	''' <summary>
	''' msID holds either a bare database id or an id followed by a comma and an instance suffix;
	''' DBID strips the suffix.
	''' </summary>
	Private msID As String, msPracticeID As String = String.Empty
	Private msChargeID As String = String.Empty
	Private msSystemChargeCode As String = String.Empty
	Private msKeyID As String = String.Empty, msKeyType As String = String.Empty
	Private msDescription As String = String.Empty
	Private msTimeStamp As String = String.Empty
	Private mlTransactionType As Integer
	''' <summary>
	''' Amount as the user sees it; the setters below always change it together with mvDBAmount.
	''' </summary>
	Private mvAmount As Object
	''' <summary>
	''' Signed amount written to the paid_amt or adj_amt column; its sign normally follows
	''' ParentTransaction.SignType.
	''' </summary>
	Private mvDBAmount As Object
	Private mvAllowedAmount As Object
	Private mvAllowedPercent As Object
	Private mvDiscPercent As Object
	Private menumStatus As TransDetailStatusConstants
	Private miIndex As Short
	Private miPercent As Short
	Private mbNewDetail As Boolean
	Private mbProcessManagedCare As Boolean
	Private msSortKey As String = String.Empty
	''' <summary>
	''' While True, setting AllowedAmount skips the adjustment recalculation, and DBAmount keeps a
	''' sign that disagrees with SignType instead of forcing it.
	''' </summary>
	Private mbLoadingFromDB As Boolean
	Private mbEnabled As Boolean
	Private msReasonsDisplay As String = String.Empty
    Private mvDeductible As Object
    Private msOutsourceAgencyID As String = String.Empty
    Private msSourceNumber As String = String.Empty
    Private msOptikOrderId As String
	Private msLnLvlRemarks As String = String.Empty
    Private msClmLvlRsnCdDisp As String = String.Empty

    'Source fields
    Private msPersonID As String
    Private msSourceID As String
    Private msEncNbr As String = String.Empty
    Private msAcctNbr As String = String.Empty
    Private msInvNbr As String = String.Empty
    Private msSourceType As String = String.Empty
    Private menumEncStatus As MITAREXBusinessEnums.EncounterStatusConstants
    Private mbPaymentNonPrefLocation As Boolean
    Private mbAdjustmentNonPrefLocation As Boolean
    Private mbPendingApprovalExist As Boolean

    ''' <summary>
    ''' Holds the insert statement from the most recent successful Process call, exposed through
    ''' SQL.
    ''' </summary>
    Private msSQL As String = String.Empty
	''' <summary>
	''' Set by Destroy and reset at the end of construction, so termination runs Destroy at most
	''' once.
	''' </summary>
	Private mbDestroy As Boolean

	' Object Varibles
	Private mobjCharge As MITAREXCharge
	Private mobjTransaction As MITAREXTransaction
	Private mobjReasonCodes As MITAREXReasonCodes
    Private menumTransactionSourceType As TransactionSourceTypeConstants
	''' <summary>
	''' Checkpoint collection: it is the only one built with SQL column names and formats, and
	''' Process reads those by position.
	''' </summary>
	Private mcolProperties As Collection
	''' <summary>
	''' Snapshot of current values, rebuilt on every Dirty call and read by Process for the values
	''' it writes.
	''' </summary>
	Private mcolCompareProperties As Collection

#End Region

#Region " Public Properties "

	' Trans level remarks for payments received from Eob Extracts sp_ProcessEobXRefTrans
	Public Property LnLvlRemarks() As String
		Get
			LnLvlRemarks = msLnLvlRemarks
		End Get
		Set(ByVal sInput As String)
			msLnLvlRemarks = sInput
		End Set
	End Property

	' Client Lab order id for clinical lab tasks under TK_CS_Info table
	Public Property OptikOrderId() As String
		Get
			OptikOrderId = msOptikOrderId
		End Get
		Set(ByVal sInput As String)
			msOptikOrderId = sInput
		End Set
	End Property

	' Allowed Amount
	Public Property AllowedAmount() As Object
		Get
			AllowedAmount = mvAllowedAmount
		End Get
		Set(ByVal sInput As Object)
			' Nothing or any non-numeric input clears the amount; numeric input is rounded to two
			' places through the "#0.00" format, so 12.349 is stored as 12.35.
			If Not IsNothing(sInput) Then
				If IsNumeric(sInput) Then
					mvAllowedAmount = CDec(VB6.Format(sInput, "#0.00"))
					' Rows being filled from the database must not trigger a recalculation of the
					' adjustment.
					If Not mbLoadingFromDB Then
                        CalculateTransDetailAdjustment(Me)
					End If
				Else
					mvAllowedAmount = Nothing
				End If
			Else
				mvAllowedAmount = Nothing

			End If
		End Set
	End Property

	' Allowed Percent
	Public Property AllowedPercent() As Object
		Get
			AllowedPercent = mvAllowedPercent
		End Get
		Set(ByVal pvData As Object)
			' Any failure, including a CShort overflow on input such as 100000, lands in
			' ErrHandler, which reports the error and appends it to gsErrorMessage.
			On Error GoTo ErrHandler

			If Not IsNothing(pvData) Then
				If IsNumeric(pvData) Then
					' Only whole values 0 to 100 are kept; CShort rounds first, so 50.6 is stored
					' as 51, and 101 or -1 is rejected as an error.
					If (CShort(pvData) >= 0 And CShort(pvData) <= 100) Then
						mvAllowedPercent = CShort(pvData)
					Else
						' Flag as error
						GoTo ErrHandler
					End If
				Else
					' A non-numeric string is an error only when it has text; an empty string
					' clears the percent the same way Nothing does.
					If Len(pvData) > 0 Then
						' Flag as error
						GoTo ErrHandler
					Else
						' Empty string passed, clear mvAllowedPercent as requested     '
						mvAllowedPercent = Nothing
					End If
				End If
			Else
				' Clear mvAllowedPercent
				mvAllowedPercent = Nothing
			End If

' Success also falls through here, so ReRaiseError runs on every exit and not only after an error.
ExitProcedure:
			gcMisc.ReRaiseError()
			Exit Property
ErrHandler:
			' Raise error to calling form   '
			gcMisc.MMErrorMsg(Err(), TypeName(Me), "AllowedPercent")
            gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".AllowPercent"
			GoTo ExitProcedure
		End Set
	End Property

	' Discount Percent
	Public Property DiscPercent() As Object
		Get
			DiscPercent = mvDiscPercent
		End Get
		Set(ByVal pvData As Object)
			' Same validation as AllowedPercent: whole values 0 to 100 are stored, an empty string
			' or Nothing clears the value, and anything else is reported through ErrHandler.
			On Error GoTo ErrHandler

			' If the value is nothing
			' return null
			If Not IsNothing(pvData) Then
				If IsNumeric(pvData) Then
					If (CShort(pvData) >= 0 And CShort(pvData) <= 100) Then
						mvDiscPercent = CShort(pvData)
					Else
						GoTo ErrHandler 'Error
					End If
				Else
					If Len(pvData) > 0 Then
						GoTo ErrHandler 'Error
					Else
						mvDiscPercent = Nothing 'Empty string passed, clear mvDiscPercent as requested
					End If
				End If
			Else
				mvDiscPercent = Nothing 'Clear mvDiscPercent
			End If

' Reached on success and after ErrHandler alike; ReRaiseError is always called before leaving.
ExitProcedure:
			gcMisc.ReRaiseError()
			Exit Property
ErrHandler:
			gcMisc.MMErrorMsg(Err(), TypeName(Me), "DiscPercent")
			gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".DiscPercent"
			GoTo ExitProcedure
		End Set
	End Property

	' The actual amount to be stored in the DB
	Public Property DBAmount() As Object
		Get
			DBAmount = mvDBAmount
		End Get
		Set(ByVal pvData As Object)
			Dim mbDBAmount As Boolean
			' When both the current stored amount and the input are non-empty and equal, the
			' setter returns early and Amount is left as it is.
			If Not String.IsNullOrEmpty(mvDBAmount) And Not String.IsNullOrEmpty(pvData) Then
				If mvDBAmount = pvData Then Exit Property
			End If

			' The flag starts True and is cleared when the input's sign disagrees with SignType,
			' which selects one of the branches below.
			mbDBAmount = True
			' Blank or whitespace-only input clears both the stored amount and the displayed
			' amount.
			If String.IsNullOrEmpty(Trim(pvData)) Then
				mvAmount = Nothing
				mvDBAmount = Nothing
			ElseIf IsNumeric(pvData) Then
				' ParentTransaction is read here without a null test, so it must be assigned
				' before any non-empty amount is set.
				If Not ParentTransaction.SystemGenerated Then
					' Set sign of amounts within charge group unless system generated
					If CDec(pvData) > 0 And ParentTransaction.SignType < 0 Then mbDBAmount = False
					If CDec(pvData) < 0 And ParentTransaction.SignType > 0 Then mbDBAmount = False
					' When the signs agree the value is stored as given, e.g. -25 with a negative
					' SignType gives DBAmount -25.00 and Amount 25.00.
					If mbDBAmount Then
						mvDBAmount = CDec(VB6.Format(pvData, "#0.00"))
						' Set mvAmount
						mvAmount = Abs(mvDBAmount)
					ElseIf ParentTransaction.AllowSignOverride Then 'reverse transaction * allow sign override = true
						' When an override is allowed, the disagreeing sign is kept: with a
						' negative SignType, 25 gives DBAmount 25.00 and Amount -25.00.
						mvDBAmount = CDec(VB6.Format(pvData, "#0.00"))
						mvAmount = Abs(CDec(mvDBAmount)) * -1
                    ElseIf mbLoadingFromDB Then
                        ' Rows loaded from the database keep the stored sign even when it
                        ' disagrees, and Amount shows the value as negative.
                        mvDBAmount = CDec(VB6.Format(pvData, "#0.00"))
                        mvAmount = Abs(CDec(mvDBAmount)) * -1
                    Else

                        'injury trans
                        mvDBAmount = CDec(VB6.Format((Abs(CDec(pvData)) * ParentTransaction.SignType), "#0.00"))
                        mvAmount = Abs(CDec(mvDBAmount))
                    End If
				Else
					' If system generated (aging/start pat bal) do not sign
					mvDBAmount = CDec(VB6.Format(pvData, "#0.00"))
					' Set mvAmount
					mvAmount = Abs(mvDBAmount)
				End If
			Else
				' Non-numeric, non-blank input is only reported, and both amounts keep their
				' previous values.
				gcMisc.MMErrorMsg(Err(), TypeName(Me), ".DBAmount")
                gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".DBAmount"

			End If

		End Set
	End Property

	''' <summary>
	''' Callers set this around database loads so the AllowedAmount and DBAmount setters take their
	''' loading paths.
	''' </summary>
	Public WriteOnly Property LoadingFromDB() As Boolean
		Set(ByVal pvData As Boolean)
			mbLoadingFromDB = pvData
		End Set
	End Property


	' The amount the user sees
	Public Property Amount() As Object
		Get
			Amount = mvAmount
		End Get
		Set(ByVal pvData As Object)
			' Returns early when the stored amount and the input are both non-empty and the input
			' equals the current Amount.
			If Not String.IsNullOrEmpty(mvDBAmount) And Not String.IsNullOrEmpty(pvData) Then
				If mvAmount = pvData Then Exit Property
			End If

			' Blank input is routed through DBAmount, which clears both amount fields together.
			If String.IsNullOrEmpty(Trim(pvData)) Then
				DBAmount = Nothing
			ElseIf IsNumeric(pvData) Then
				' Numeric input goes through FormatAmount, which applies the same sign rules
				' against the parent transaction.
				FormatAmount(pvData)
			Else
				gcMisc.MMErrorMsg(Err(), TypeName(Me), "Amount")
                gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Amount"
			End If
		End Set
	End Property

	' Parent charge object
	Public Property ParentCharge() As MITAREXCharge
		Get
			ParentCharge = mobjCharge
		End Get
		Set(ByVal pvData As MITAREXCharge)
			mobjCharge = pvData
		End Set
	End Property

	' Parent transaction object
	Public Property ParentTransaction() As MITAREXTransaction
		Get
			ParentTransaction = mobjTransaction
		End Get
		Set(ByVal pvData As MITAREXTransaction)
			mobjTransaction = pvData
		End Set
	End Property

	' Last generated SQL
	Public ReadOnly Property SQL() As String
		Get
			SQL = msSQL
		End Get
	End Property

	' Deductible
	Public Property Deductible() As Object
		Get
			Deductible = mvDeductible
		End Get
		Set(ByVal pvData As Object)
			If (Not IsNumeric(pvData) And Len(pvData) > 0) Then
				' Do nothing
			ElseIf Len(pvData) > 0 Then
				mvDeductible = CDec(VB6.Format(CDec(pvData), "#0.00"))
			Else
				mvDeductible = pvData
			End If
		End Set
	End Property

	' Description
	Public Property Description() As String
		Get
			Description = msDescription
		End Get
		Set(ByVal pvData As String)
			msDescription = pvData
		End Set
	End Property

	' Percent (used in managed care page)
	Public Property Percent() As Short
		Get
			Percent = miPercent
		End Get
		Set(ByVal pvData As Short)
			miPercent = pvData
		End Set
	End Property

	' ID
	Public Property Id() As String
		Get
			Id = msID
		End Get
		Set(ByVal pvData As String)
			msID = pvData
		End Set
	End Property

	' Returns only the database id if in the 36,instance format
	Public ReadOnly Property DBID() As String
		Get
			' Only an id longer than 36 characters whose first comma is at position 37 is cut: a
			' 36-character id followed by ",2" returns the 36 characters, and any other id is
			' returned whole.
			If Len(msID) > 36 Then
				If InStr(1, msID, ",") = 37 Then
					DBID = Left(msID, 36)
				Else
					DBID = msID
				End If
			Else
				DBID = msID
			End If
		End Get
	End Property

	' Index
	Public Property Index() As Short
		Get
			Index = miIndex
		End Get
		Set(ByVal pvData As Short)
			miIndex = pvData
		End Set
	End Property

	' Practice ID
	Public Property PracticeID() As String
		Get
			PracticeID = msPracticeID
		End Get
		Set(ByVal pvData As String)
			msPracticeID = Trim(pvData)
		End Set
	End Property

	' Charge ID
	Public Property ChargeID() As String
		Get
			ChargeID = msChargeID
		End Get
		Set(ByVal pvData As String)
			msChargeID = Trim(pvData)
		End Set
	End Property

    'OutsourceAgencyID
    Public Property OutsourceAgencyID() As String
        Get
            OutsourceAgencyID = msOutsourceAgencyID
        End Get
        Set(ByVal pvData As String)
            msOutsourceAgencyID = Trim(pvData)
        End Set
    End Property

	' System charge code [Old DBField: ins_co_code]
	Public Property SystemChargeCode() As String
		Get
			SystemChargeCode = msSystemChargeCode
		End Get
		Set(ByVal pvData As String)
			msSystemChargeCode = Trim(pvData)
		End Set
	End Property

	'Note: can be sub time... or on pmt... excuse the ambiguity!
	' Key ID
	Public Property KeyID() As String
		Get
			KeyID = msKeyID
		End Get
		Set(ByVal pvData As String)
			msKeyID = Trim(pvData)
		End Set
	End Property

    Public Property KeyType() As String
		Get
			KeyType = msKeyType
		End Get
		Set(ByVal pvData As String)
			msKeyType = Trim(pvData)
		End Set
	End Property

	' Properties collection
	Public ReadOnly Property Properties() As Collection
		Get
			Properties = mcolProperties
		End Get
	End Property

	' Rebill
	Public Property Rebill() As Boolean
		Get
			Rebill = mbRebill
		End Get
		Set(ByVal pvData As Boolean)
			mbRebill = pvData
		End Set
	End Property

	' Posted
    Public ReadOnly Property Posted() As Boolean
        Get
            Posted = mbPosted
        End Get
    End Property

	' DBStatus
	Public Property DBStatus() As String
		Get
            ' Maps the status to its one-letter database code; a status with no listed code, such
            ' as the initial null-string status, yields an empty string.
            Select Case menumStatus
                Case TransDetailStatusConstants.mmTransDetailStatusSetToSelf
                    DBStatus = "F"
                Case TransDetailStatusConstants.mmTransDetailStatusSetToSec
                    DBStatus = "S"
                Case TransDetailStatusConstants.mmTransDetailStatusSetToTert
                    DBStatus = "T"
                Case TransDetailStatusConstants.mmTransDetailStatusRebill
                    DBStatus = "R"
                Case TransDetailStatusConstants.mmTransDetailStatusAppeal
                    DBStatus = "A"
                Case TransDetailStatusConstants.mmTransDetailStatusDeny
                    DBStatus = "D"
                Case TransDetailStatusConstants.mmTransDetailStatusNone
                    DBStatus = "N"
                Case TransDetailStatusConstants.mmTransDetailStatusForToSec
                    DBStatus = "B"
                Case TransDetailStatusConstants.mmTransDetailStatusForToTert
                    DBStatus = "C"
                Case TransDetailStatusConstants.mmTransDetailStatusSetToPrim
                    DBStatus = "P"
                Case Else
                    DBStatus = String.Empty
            End Select
		End Get
		Set(ByVal pvData As String)
			' DBStatus changed
			Select Case pvData
                Case "F"
                    Status = TransDetailStatusConstants.mmTransDetailStatusSetToSelf
                Case "S"
                    Status = TransDetailStatusConstants.mmTransDetailStatusSetToSec
                Case "T"
                    Status = TransDetailStatusConstants.mmTransDetailStatusSetToTert
                Case "R"
                    Status = TransDetailStatusConstants.mmTransDetailStatusRebill
                Case "A"
                    Status = TransDetailStatusConstants.mmTransDetailStatusAppeal
                Case "D"
                    Status = TransDetailStatusConstants.mmTransDetailStatusDeny
                Case "N"
                    Status = TransDetailStatusConstants.mmTransDetailStatusNone
                Case "B"
                    Status = TransDetailStatusConstants.mmTransDetailStatusForToSec
                Case "C"
                    Status = TransDetailStatusConstants.mmTransDetailStatusForToTert
                Case "P"
                    Status = TransDetailStatusConstants.mmTransDetailStatusSetToPrim
                Case Else
                    Status = TransDetailStatusConstants.mmTransDetailStatusNullString
            End Select
		End Set
	End Property

	Public Property Status() As TransDetailStatusConstants
		Get
			Status = menumStatus
		End Get
		Set(ByVal pvData As TransDetailStatusConstants)
			On Error GoTo ErrHandler

			Dim sMessage As String

			' The Null constant is ignored, and the status and Rebill stay unchanged.
			If pvData = TransDetailStatusConstants.mmTransDetailStatusNull Then GoTo ExitProcedure ' Break if passed null
			' Nothing happens when the value is unchanged, or when there is no parent transaction,
			' so a status set before the parent is attached is lost.
			If pvData <> menumStatus Then
				If Not ParentTransaction Is Nothing Then
					If TypeOf ParentTransaction Is MITAREXTransaction Then
						Select Case pvData
                            Case TransDetailStatusConstants.mmTransDetailStatusSetToSelf
                                'troubleshoot 5.8b bug 86 & tfs 99
                                menumStatus = pvData
                                Me.Rebill = True
                            ' The status is stored before the source check, so a non-encounter
                            ' source still keeps the new status but not the Rebill flag.
                            Case TransDetailStatusConstants.mmTransDetailStatusSetToSec, TransDetailStatusConstants.mmTransDetailStatusSetToTert
                                ' Must have a source type of Encounter
                                menumStatus = pvData
                                If ParentTransaction.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then
                                    Me.Rebill = True
                                Else
                                    sMessage = "Unexpected condition.  Source of transaction not equal to encounter."
                                    ' In silent mode the error 30137 is raised and caught by
                                    ' ErrHandler here, so the shared error message records the
                                    ' error text instead of the plain message.
                                    If gcMisc.SilentMode = True Then
                                        Err.Raise(30137, TypeName(Me), ".Status")
                                    Else
                                        gcMisc.ShowMessageBox(sMessage, vbExclamation, "")
                                    End If
                                    gsErrorMessage = gsErrorMessage & vbNewLine & sMessage
                                End If
                            Case TransDetailStatusConstants.mmTransDetailStatusForToSec, TransDetailStatusConstants.mmTransDetailStatusForToTert
                                menumStatus = pvData
                                Me.Rebill = False
                            Case TransDetailStatusConstants.mmTransDetailStatusAppeal
                                menumStatus = pvData
                                Me.Rebill = False
                            Case TransDetailStatusConstants.mmTransDetailStatusDeny
                                menumStatus = pvData
                                Me.Rebill = False
                            Case TransDetailStatusConstants.mmTransDetailStatusRebill
                                menumStatus = pvData
                                Me.Rebill = True
                            Case TransDetailStatusConstants.mmTransDetailStatusNone
                                menumStatus = pvData
                                Me.Rebill = False
                            Case TransDetailStatusConstants.mmTransDetailStatusSetToPrim
                                menumStatus = pvData
                                Me.Rebill = False
                            Case TransDetailStatusConstants.mmTransDetailStatusNullString
                                ' this value is passed in from legacy code...
                                menumStatus = pvData
                                Me.Rebill = False
                            ' Any status outside the listed values is reported as an error and not
                            ' stored.
                            Case Else
                                GoTo ErrHandler
						End Select
					End If
				End If
			End If

' Every path passes through ReRaiseError before leaving the setter.
ExitProcedure:
			gcMisc.ReRaiseError()
			Exit Property
ErrHandler:
			gcMisc.MMErrorMsg(Err(), TypeName(Me), "Status")
            gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Status"
			GoTo ExitProcedure
			Resume Next
		End Set
	End Property

	Public Property TimeStamp() As String
		Get
			TimeStamp = msTimeStamp
		End Get
		Set(ByVal pvData As String)
			msTimeStamp = Trim(pvData)
		End Set
	End Property

	Public ReadOnly Property TransactionType() As TransactionTypeConstants
		Get
			' With no parent transaction, the error is reported and the enum's default value is
			' returned.
			If Not mobjTransaction Is Nothing Then
				TransactionType = mobjTransaction.TransactionType
			Else
                gcMisc.MMErrorMsg(Err(), TypeName(Me), "TransactionType")
                gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".TransactionType"
			End If
		End Get
	End Property

	Public Property NewDetail() As Boolean
		Get
			NewDetail = mbNewDetail
		End Get
		Set(ByVal pvData As Boolean)
			mbNewDetail = pvData
		End Set
	End Property

	Public Property Enabled() As Boolean
		Get
			Enabled = mbEnabled
		End Get
		Set(ByVal pvData As Boolean)
			mbEnabled = pvData
		End Set
	End Property

	Public Property ProcessManagedCare() As Boolean
		Get
			ProcessManagedCare = mbProcessManagedCare
		End Get
		Set(ByVal pvData As Boolean)
			mbProcessManagedCare = pvData
		End Set
	End Property

	Public ReadOnly Property LineItemBalance() As Decimal
		Get
			' The starting point is the parent charge's balance, or 0 when no charge is attached.
			If Not ParentCharge Is Nothing Then LineItemBalance = ParentCharge.ExpressLineItemBalance

			' A new detail adds its whole stored amount. An existing one adds only the change
			' since the checkpoint: a balance of 100 with checkpoint -20 and current -30 gives 100
			' + 20 - 30 = 90.
			If Me.NewDetail Then
				If IsNumeric(mvDBAmount) Then LineItemBalance = LineItemBalance + CDec(mvDBAmount)
			Else
				' Dirty also rebuilds mcolCompareProperties from the current values. The
				' checkpoint amount is subtracted with its stored sign.
				If Me.Dirty("DBAmount") And IsNumeric(mcolProperties.Item("DBAmount").Value) Then
					LineItemBalance = LineItemBalance - CDec(mcolProperties.Item("DBAmount").Value)
					If IsNumeric(mvDBAmount) Then LineItemBalance = LineItemBalance + CDec(mvDBAmount)
				End If
			End If
		End Get
	End Property

	Public Property SortKey() As String
		Get
			SortKey = msSortKey
		End Get
		Set(ByVal pvData As String)
			msSortKey = pvData
		End Set
	End Property

	Public Property ReasonCodes() As MITAREXReasonCodes
		Get
			' Created on first read and tied to this detail; Dirty and UndoChanges test the field
			' directly, so reason codes never read are never treated as changed.
			If mobjReasonCodes Is Nothing Then
				mobjReasonCodes = New MITAREXReasonCodes
				mobjReasonCodes.Parent = Me
			End If
			ReasonCodes = mobjReasonCodes
		End Get
		Set(ByVal pvData As MITAREXReasonCodes)
			mobjReasonCodes = pvData
		End Set
	End Property

    Public Property ClmLvlRsnCdDispOnly() As String
        '###4.7b1 these are co level reasons that went along with a session... will not be updated
        Get
            ClmLvlRsnCdDispOnly = msClmLvlRsnCdDisp
        End Get
        Set(ByVal value As String)
            msClmLvlRsnCdDisp = value
        End Set
    End Property

    Public Property ReasonCodesDisplayOnly() As String
        '###4.7b1 for the reasons grid ###5.5d added ins codes
        Get
            ReasonCodesDisplayOnly = msReasonsDisplay
        End Get
        Set(ByVal psReasonsDisplay As String)
            msReasonsDisplay = psReasonsDisplay
        End Set
    End Property

    Public Property SourceNumber() As String
        '####5.6b the num that is displayed - either the trans_id or the encounter number
        Get
            SourceNumber = msSourceNumber
        End Get
        Set(ByVal pvData As String)
            msSourceNumber = pvData
        End Set
    End Property

    ' Used for data binding only - see MITAREXTransaction.SourceType
    Public Property DBSourceType() As String
        Get
            ' Only this property sets or reads the source type, and LogTransDetailSigEvents uses
            ' its letter to choose which source ids to record.
            Select Case menumTransactionSourceType
                Case TransactionSourceTypeConstants.mmTransSourceTypeAccount
                    DBSourceType = "A"
                Case TransactionSourceTypeConstants.mmTransSourceTypeBudget
                    DBSourceType = "B"
                Case TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                    DBSourceType = "I"
                Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                    DBSourceType = "V"
                Case Else
                    DBSourceType = String.Empty
            End Select
        End Get
        Set(ByVal pvData As String)

            Select Case pvData
                Case "A"
                    menumTransactionSourceType = TransactionSourceTypeConstants.mmTransSourceTypeAccount
                Case "B"
                    menumTransactionSourceType = TransactionSourceTypeConstants.mmTransSourceTypeBudget
                Case "I"
                    menumTransactionSourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                Case "V"
                    menumTransactionSourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                Case Else
                    menumTransactionSourceType = TransactionSourceTypeConstants.mmTransSourceTypeNone
            End Select
        End Set
    End Property


    ' Source fields
    Public Property EncStatus() As MITAREXBusinessEnums.EncounterStatusConstants
        Get
            EncStatus = menumEncStatus
        End Get
        Set(ByVal pvData As MITAREXBusinessEnums.EncounterStatusConstants)
            menumEncStatus = pvData
        End Set
    End Property

    'Tfs 19757. Will set to True if User Aging updates transaction as Payment with Non-Pref Location validation
    Public Property PaymentNonPrefLocation() As Boolean
        Get
            PaymentNonPrefLocation = mbPaymentNonPrefLocation
        End Get
        Set(ByVal pvData As Boolean)
            mbPaymentNonPrefLocation = pvData
        End Set
    End Property

    'Tfs 19757. Will set to True if User Aging updates transaction as Adjustment with Non-Pref Location validation
    Public Property AdjustmentNonPrefLocation() As Boolean
        Get
            AdjustmentNonPrefLocation = mbAdjustmentNonPrefLocation
        End Get
        Set(ByVal pvData As Boolean)
            mbAdjustmentNonPrefLocation = pvData
        End Set
    End Property

    'Tfs 19757. Will set to True if charge is IP Charge & pending Action of AgingData/Action exist for same Enc. which are not pending approval at Insurance Level.
    Public Property PendingApprovalExist() As Boolean
        Get
            PendingApprovalExist = mbPendingApprovalExist
        End Get
        Set(ByVal pvData As Boolean)
            mbPendingApprovalExist = pvData
        End Set
    End Property

#End Region

#Region " Private Methods "

	' BuildPropertyCollection
	Private Sub BuildPropertyCollection(ByVal colProperties As Collection)


		Dim lCount As Short
		Dim vaDBValues As Object
		Dim vaPropertyNames As Object
		Dim pPropertyName As MITAREXProperty

		Dim SQLCols As Object
		Dim SQLFormat As Object

		' The Value array, the DB value array, the name array and the column and format arrays
		' must all stay in the same order and length, because every item is matched by position.
		If (Not colProperties Is Nothing) AndAlso (colProperties.Count > 0) Then
			' Add the properties in this order...the odbc method Database_Save depends on it!
			vaDBValues = New Object() {Me.Id, Me.Description, Me.AllowedAmount, _
					Me.DBAmount, Me.Status, _
					Me.Rebill, Me.TimeStamp, Me.PracticeID, Me.KeyID, Me.KeyType, Me.ChargeID, Me.Posted, _
					Me.ReasonCodesDisplayOnly, Me.Deductible, Me.SystemChargeCode, Me.OutsourceAgencyID, Me.OptikOrderId, Me.LnLvlRemarks, Me.ClmLvlRsnCdDispOnly, Me.DiscPercent}
			' The database form differs from the typed value for the id (suffix stripped), the
			' status (one-letter code) and the two booleans passed through ConvertDB.
			vaPropertyNames = New Object() {Me.DBID, Me.Description, Me.AllowedAmount, _
					Me.DBAmount, Me.DBStatus, _
					ConvertDB(Me.Rebill), Me.TimeStamp, Me.PracticeID, Me.KeyID, Me.KeyType, Me.ChargeID, ConvertDB(Me.Posted), _
					Me.ReasonCodesDisplayOnly, Me.Deductible, Me.SystemChargeCode, Me.OutsourceAgencyID, Me.OptikOrderId, Me.LnLvlRemarks, Me.ClmLvlRsnCdDispOnly, Me.DiscPercent}

			' Collection items are 1-based while the arrays are 0-based, hence the offset of one.
			For lCount = LBound(vaDBValues) To UBound(vaDBValues)
				colProperties.Item(lCount + 1).Value() = vaDBValues(lCount)
				colProperties.Item(lCount + 1).DBValue() = vaPropertyNames(lCount)
			Next
		Else
			' Add the properties in this order...the odbc method Database_Save depends on it!
			vaPropertyNames = New Object() {"ID", "Description", "AllowedAmount", "DBAmount", _
						"Status", "Rebill", "TimeStamp", "PracticeID", "KeyID", "KeyType", "ChargeID", "Posted", _
						"ReasonCodesDisplayOnly", "Deductible", "SystemChargeCode", "OutsourceAgencyID", _
						"OptikOrderId", "LnLvlRemarks", "ClmLvlRsnCdDispOnly", "DiscPercent"}

			' Only the checkpoint collection carries SQL metadata; the snapshot collection has
			' names only, so Process looks up columns in Properties at the same position.
			If Not colProperties Is mcolProperties Then
				For lCount = LBound(vaPropertyNames) To UBound(vaPropertyNames)
					pPropertyName = New MITAREXProperty
					pPropertyName.Name = vaPropertyNames(lCount)
					colProperties.Add(pPropertyName, pPropertyName.Name)
					pPropertyName = Nothing
				Next
			Else
				SQLCols = New Object() {"trans_id", "description", "allowed_amt", "paid_amt", _
							"trans_status", "rebill_ind", "timestamp", "practice_id", "source_id", "source_type", "charge_id", "post_ind", _
							"reason_codes_display_only", "deduct_amt", "system_charge_code", "outsource_agency_id", _
							"optik_order_id", "ln_lvl_remarks", "clm_rsn_cd_display_only", "disc_percent"}

				' Each entry is the column format for the name at the same position; the two
				' amounts and the deductible are the trailing-sign numeric ones, and the rest use
				' the generic format.
				SQLFormat = New Object() {TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypTrailingSignNumeric, TransTypeFormat.ftypTrailingSignNumeric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypTrailingSignNumeric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric}
				For lCount = LBound(vaPropertyNames) To UBound(vaPropertyNames)
					pPropertyName = New MITAREXProperty
					With pPropertyName
						.Name = vaPropertyNames(lCount)
						.Index = lCount
						.SQLColumn = SQLCols(lCount)
						.SQLColFormat = SQLFormat(lCount)
					End With
					colProperties.Add(pPropertyName, pPropertyName.Name)
					pPropertyName = Nothing
				Next
			End If
		End If

		pPropertyName = Nothing

	End Sub

#End Region

#Region " Class Events "

	Private Sub Class_Initialize_Renamed()

		' Destroy runs first and sets mbDestroy, so the flag is reset after the collections exist
		' again.
		Destroy()
		InitializeProperties()
		InstantiateObjects()

		mbDestroy = False

		' Both collections are empty at this point, so these calls only create their items; values
		' are filled by the next SetCheckPoint or Dirty call.
		BuildPropertyCollection(mcolProperties)
		BuildPropertyCollection(mcolCompareProperties)

	End Sub

	Public Sub New()
		MyBase.New()

		Class_Initialize_Renamed()
	End Sub

	Private Sub Class_Terminate_Renamed()

		' Skips the cleanup when Destroy has already run.
		If Not mbDestroy Then Destroy()
	End Sub

#End Region

#Region " Private Methods "

	' InstantiateObjects
	Private Sub InstantiateObjects()

		' Both collections are always replaced by new empty ones, so calling this throws away any
		' checkpoint already taken.
		If Not mcolProperties Is Nothing Then mcolProperties = Nothing
		If Not mcolCompareProperties Is Nothing Then mcolCompareProperties = Nothing

		mcolProperties = New Collection
		mcolCompareProperties = New Collection
	End Sub

	' InitializeProperties
	Private Sub InitializeProperties()

		' Brings the amounts and percents back to Nothing and the status back to the null-string
		' status, with ProcessManagedCare and Enabled on.
		mvDBAmount = Nothing
		mvAmount = Nothing
		mvAllowedAmount = Nothing
		mvAllowedPercent = Nothing
		mvDiscPercent = Nothing
		mbProcessManagedCare = True
		menumStatus = TransDetailStatusConstants.mmTransDetailStatusNullString
		mbEnabled = True

	End Sub


#End Region

#Region " Public Methods "

	' Dirty 
	Public Function Dirty(Optional ByVal sProperty As String = "") As Boolean


		Dim lCount As Short

		' After Destroy both collections are recreated empty, and the checkpoint then has no items
		' to compare.
		If mcolCompareProperties Is Nothing Then InstantiateObjects()
		' The snapshot is rebuilt on every call, so Dirty also refreshes the values Process and
		' LineItemBalance read.
		BuildPropertyCollection(mcolCompareProperties)

		If Len(sProperty) = 0 Then
			' A count mismatch is reported and Dirty returns False.
			If (mcolCompareProperties.Count <> mcolProperties.Count) Then
				' Flag as error
				gcMisc.MMErrorMsg(Err(), TypeName(Me), "Dirty")
                gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Dirty"

				GoTo ExitProcedure
			Else
				For lCount = 1 To mcolProperties.Count
					' Values are compared as strings, so Nothing and an empty string count as
					' equal, and any single difference makes the detail dirty.
					If Convert.ToString(mcolCompareProperties.Item(lCount).Value) <> _
							Convert.ToString(mcolProperties.Item(lCount).Value) Then
						Dirty = True
						Exit For
					End If
				Next
			End If

			If Dirty = False Then
				' Reason codes are checked only when no field differs and the reason code object
				' has been created.
				If Not mobjReasonCodes Is Nothing Then Dirty = mobjReasonCodes.Dirty()
			End If
		Else
			' A name not in the collections throws from the collection lookup, and Dirty has no
			' handler to catch it.
			If Convert.ToString(mcolCompareProperties.Item(sProperty).Value) <> Convert.ToString(mcolProperties.Item(sProperty).Value) Then
				Dirty = True
			End If
		End If

ExitProcedure:
		Exit Function

	End Function

	' SetCheckPoint
	Public Sub SetCheckPoint(Optional ByVal colPropertyValues As Collection = Nothing)
		' Both tests check for a missing argument; without one, the current values become the new
		' checkpoint in mcolProperties.
		If IsNothing(colPropertyValues) Or (colPropertyValues Is Nothing) Then
			If mcolProperties Is Nothing Then InstantiateObjects()
			BuildPropertyCollection(mcolProperties)
		Else
			' A supplied collection is filled instead of the checkpoint; if it is empty, only
			' named items are created and no values are set.
			BuildPropertyCollection(colPropertyValues)
		End If
	End Sub

	' UndoChanges
	Public Sub UndoChanges()

		On Error GoTo ErrHandler

		Dim pDetailProperty As MITAREXProperty
		Dim oReasonCodes As MITAREXReasonCodes

		If Dirty() Then
			' Values are reassigned through the property setters, so rounding, sign and status
			' rules apply again. Names not listed here, such as ChargeID, Posted and DiscPercent,
			' keep their current values.
			For Each pDetailProperty In Properties
				' Each Dirty call rebuilds the snapshot, so a property restored earlier in the
				' loop already reads as unchanged.
				If Dirty(pDetailProperty.Name) Then
					Select Case pDetailProperty.Name
						Case "ID"
							Id = pDetailProperty.Value
						Case "Description"
							Description = pDetailProperty.Value
						Case "AllowedAmount"
							AllowedAmount = pDetailProperty.Value
						Case "DBAmount"
							DBAmount = pDetailProperty.Value
						Case "Status"
							Status = pDetailProperty.Value
						Case "Rebill"
							Rebill = CBool(pDetailProperty.Value)
						Case "TimeStamp"
							TimeStamp = pDetailProperty.Value
						Case "PracticeID"
							PracticeID = pDetailProperty.Value
						Case "KeyID"
							KeyID = pDetailProperty.Value
						Case "KeyType"
							KeyType = pDetailProperty.Value
						Case "Deductible"
							Deductible = pDetailProperty.Value
						Case "ReasonCodesDisplayOnly"
							ReasonCodesDisplayOnly = pDetailProperty.Value

					End Select
				End If
			Next
			pDetailProperty = Nothing

		' Dirty reason codes are reloaded for this detail after being cleared, but only inside the
		' branch where the detail itself is dirty.
		If Not mobjReasonCodes Is Nothing Then
			If mobjReasonCodes.Dirty() Then
				oReasonCodes = mobjReasonCodes
				With oReasonCodes
					.Clear()
					.Load(Me)
				End With
				oReasonCodes = Nothing
			End If
		End If
		End If

ExitProcedure:
		pDetailProperty = Nothing
		gcMisc.ReRaiseError()
		Exit Sub
ErrHandler:
		gcMisc.MMErrorMsg(Err(), TypeName(Me), "UndoChanges")
		gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".UndoChanges"
		Resume ExitProcedure

	End Sub

	' Clear method
	Public Sub Clear()


		On Error GoTo ErrHandler

		'=== Initialize class variables
		Description = String.Empty
		' Empty strings pass through the setters: the allowed amount and both amounts become
		' Nothing. The status change only applies when a parent transaction is attached.
		AllowedAmount = String.Empty
		DBAmount = String.Empty
		Status = TransDetailStatusConstants.mmTransDetailStatusNullString
		DBStatus = String.Empty
		ReasonCodesDisplayOnly = String.Empty
		Rebill = False

		'=== Clear any related objects
		If Not mobjReasonCodes Is Nothing Then
			mobjReasonCodes.Destroy()
			mobjReasonCodes = Nothing
		End If

ExitProcedure:
		gcMisc.ReRaiseError()
		Exit Sub
ErrHandler:
		gcMisc.MMErrorMsg(Err(), TypeName(Me), "Clear")
		gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Clear"
		GoTo ExitProcedure

	End Sub
	' Destroy method
	Public Sub Destroy()

		' Releases the parents, the reason codes and both property collections; after this, Dirty
		' and SetCheckPoint recreate the collections empty.
		mobjCharge = Nothing

		mobjTransaction = Nothing

		If Not mobjReasonCodes Is Nothing Then
			mobjReasonCodes.Destroy()
			mobjReasonCodes = Nothing
		End If

		mcolProperties = Nothing
		mcolCompareProperties = Nothing
		mbDestroy = True

	End Sub

	' Process method
	Public Function Process() As ReturnCodeConstants
		On Error GoTo ErrHandler

		'=== Comma seperated ordered strings containing column names and new values

		Dim sColNames As String = String.Empty, sColNewValues As String = String.Empty
		Dim pProperty As MITAREXProperty
		Dim oTransType As MITAREXTransType
		Dim lCount As Integer
		Dim lPropCount As Short
		Dim sTemp As String
		Dim eReturnCode As MITAREXBusinessEnums.ReturnCodeConstants

		' Failure is returned unless the statement is fully built, e.g. when there is no parent,
		' no Id, or no stored amount.
		eReturnCode = ReturnCodeConstants.mmReturnCodeFailure
		'=== Encounter required
		If ParentTransaction Is Nothing Then GoTo ExitProcedure

		'=== Charge ID required
		If Len(Id) = 0 Then
           gcMisc.MMErrorMsg(Err(), TypeName(Me), "Process")
           gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Process"
           GoTo ExitProcedure
        Else
            '=== Set current detail property count
            lPropCount = 1

            '=== Loop through all properties and create column name and value strings
            For Each pProperty In Me.mcolCompareProperties

                Select Case pProperty.Name
                    Case "TimeStamp", "BatchNbr", "BatchDate"
                        ' Do not update the above fields
                    Case "Posted"
                        ' The posted flag written is the parent transaction's, not this detail's.
                        sColNames = sColNames & Me.Properties(lPropCount).SQLColumn & ", "
                        sColNewValues = sColNewValues & "'" & ConvertDB(ParentTransaction.Posted) & "', "
                    Case "DBAmount"
                        ' The stored amount fills two columns: adjustments and refunds write NULL
                        ' to paid_amt and the amount to adj_amt, and payments do the reverse.
                        sColNames = sColNames & Me.Properties(lPropCount).SQLColumn & ", adj_amt, "

                        Select Case Me.TransactionType
                            Case TransactionTypeConstants.mmTransTypeAdjustment, TransactionTypeConstants.mmTransTypeRefund
                                If Len(pProperty.DBValue) > 0 Then
                                    sColNewValues = sColNewValues & "NULL, " & pProperty.DBValue & ", "
                                Else
                                    GoTo ExitProcedure
                                End If

                            Case TransactionTypeConstants.mmTransTypePayment
                                If Len(pProperty.DBValue) > 0 Then
                                    sColNewValues = sColNewValues & pProperty.DBValue & ", NULL, "
                                Else
                                    GoTo ExitProcedure
                                End If
                        End Select

                    Case Else
                        sColNames = sColNames & Me.Properties(lPropCount).SQLColumn & ", "

                        ' An empty value is written as NULL. Text and time formats are quoted
                        ' after passing through DBCheckSingleQuotes, and numeric formats are
                        ' written bare.
                        If Len(pProperty.DBValue) = 0 Then
                            sColNewValues = sColNewValues & "NULL, "
                        Else
                            ' Format properly for SQL by column types
                            ' Numerics and dates do not take single quotes
                            Select Case Me.Properties(lPropCount).SQLColFormat
                                Case TransTypeFormat.ftypUnknownOldStyledLoadDataWithNewGeneric, TransTypeFormat.ftypDBTime
                                    sColNewValues = sColNewValues & "'" & gcODBC.DBCheckSingleQuotes(pProperty.DBValue) & "', "
                                Case TransTypeFormat.ftypUnknownAutoRosterIDNumberGeneration, TransTypeFormat.ftypTrailingSignNumeric
                                    sColNewValues = sColNewValues & pProperty.DBValue & ", "
                            End Select
                        End If
                End Select
                lPropCount = lPropCount + 1
            Next
            pProperty = Nothing
        End If

		' Union is not really needed here.  Everytime properties
		' are collected there is at least one session created.
		Dim colSessions(1) As MITAREXTransTSType
		colSessions(1) = New MITAREXTransTSType
		' Removes the trailing ", " left by the loop, so "trans_id, description, " becomes
		' "trans_id, description".
		sColNames = Left(sColNames, Len(sColNames) - 2)
		sColNewValues = Left(sColNewValues, Len(sColNewValues) - 2)
		colSessions(1).Sql = "insert into trans_detail "
		colSessions(1).Sql = colSessions(1).Sql & "(" & sColNames & ") VALUES (" & sColNewValues & ")"
        ' The statement is only built and stored here; it is not executed by this method.
        msSQL = colSessions(1).Sql

		'=== Set return value
		eReturnCode = ReturnCodeConstants.mmReturnCodeSuccess

		' Log any significant change events...
		If ParentTransaction.NewTransaction = False Then ' If in trans maintenance and an existing adjustment or payment then proceed
			If geSource = GalraNo.Epm.Components.Misc.SourceApplication.mmApplntTransMaintenance Then
				For lCount = 1 To mcolProperties.Count
                    sTemp = String.Empty
                    ' Checkpoint and snapshot values are paired by position, and only the amount,
                    ' deductible and line-item reason fields produce events.
                    If System.Convert.ToString(mcolProperties.Item(lCount).Value) <> _
                     System.Convert.ToString(mcolCompareProperties.Item(lCount).Value) Then
                        Select Case (TryCast(mcolProperties.Item(lCount).Name, String))
                            Case "DBAmount"
                                If TransactionType = TransactionTypeConstants.mmTransTypeAdjustment Or TransactionType = TransactionTypeConstants.mmTransTypeRefund Then
                                    sTemp = "Adj Amount"
                                Else
                                    sTemp = "Paid Amount"
                                End If
                                ' Create the significant events
                                mobjTransaction.LogTransSigEvents(System.Convert.ToString(mcolProperties.Item(lCount).Value), _
                                                 System.Convert.ToString(mcolCompareProperties.Item(lCount).Value), sTemp)

                            Case "Deductible"
                                sTemp = "Deductible"
                                ' Create the significant events
                                mobjTransaction.LogTransSigEvents(System.Convert.ToString(mcolProperties.Item(lCount).Value), _
                                      System.Convert.ToString(mcolCompareProperties.Item(lCount).Value), sTemp)

                            Case "ReasonCodesDisplayOnly"
                                sTemp = "Line Item Reasons"
                                ' Create the significant events
                                mobjTransaction.LogTransSigEvents(System.Convert.ToString(mcolProperties.Item(lCount).Value), _
                                          System.Convert.ToString(mcolCompareProperties.Item(lCount).Value), sTemp)
                        End Select

                    Else
                        'no change
                    End If
                Next lCount
            End If
        End If

ExitProcedure:
		' Every exit returns eReturnCode and calls ReRaiseError.
		oTransType = Nothing
		colSessions = Nothing
		Process = eReturnCode
		gcMisc.ReRaiseError()
		Exit Function
ErrHandler:
		gcMisc.MMErrorMsg(Err(), TypeName(Me), "Process")
		gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Process"
		GoTo ExitProcedure

    End Function

    ' FormatAmount method

    Public Sub FormatAmount(ByVal vValue As Object)

        ' Non-numeric input is ignored, and both amounts keep their values.
        If Not IsNumeric(vValue) Then Exit Sub

        ' ParentTransaction is read here before any null test, so it must be assigned before
        ' calling.
        If ParentTransaction.SystemGenerated = False Then
            ' Set sign of amounts within charge group unless system generated
            Dim bDBAmount As Boolean
            bDBAmount = True
            If CDec(vValue) > 0 And ParentTransaction.SignType < 0 Then bDBAmount = False
            If CDec(vValue) < 0 And ParentTransaction.SignType > 0 Then bDBAmount = False
            ' When the input's sign agrees with SignType, the stored amount is set from the
            ' entered amount multiplied by SignType.
            If bDBAmount = True Then
                SetValue(mvAmount, vValue, 14)
                SetValue(mvDBAmount, mvAmount * ParentTransaction.SignType, 14)
            Else
                'reverse transaction * allow sign override = true
                If Not ParentTransaction Is Nothing And ParentTransaction.AllowSignOverride = True Then 'sign was overriden
                    SetValue(mvAmount, vValue, 14)
                    SetValue(mvDBAmount, mvAmount * ParentTransaction.SignType, 14)
                Else
                    'injury trans
                    SetValue(mvAmount, vValue, 14)
                    ' Otherwise the magnitude of the entered amount is used, so the stored sign
                    ' comes only from SignType.
                    SetValue(mvDBAmount, Abs(mvAmount) * ParentTransaction.SignType, 14)
                End If
            End If

        Else    ' Value is system generated
            ' If system generated (aging/start pat bal) do not sign
            SetValue(mvAmount, vValue, 14)
            ' System-generated transactions store the entered value unchanged.
            SetValue(mvDBAmount, mvAmount, 14)
        End If

    End Sub

    Private Sub LogTransDetailSigEvents(ByRef sOldValue As String, ByRef sNewValue As String, ByRef sInputType As String)

        ' PURPOSE: Create a significant event for the transaction detail.
        ' ACCEPTS: sOldValue - The old value that the field contained.
        '          sNewValue - The new or current value that the field contains.
        '          sInputType - A Description of the field being changed.
        ' RETURNS: None

        Dim oSigEvent As GalraNo.Epm.Components.SignificantEvents.MITAREXEvent
        Dim sTemp As String
        Dim sTransactionSource As String

        sTemp = String.Empty

        ' Set default values if necessary.
        If Len(sOldValue) = 0 Then sOldValue = "<none>"
        If Len(sNewValue) = 0 Then sNewValue = "<none>"

        ' Adds a new event, fills it, then QuickSave persists it.
        oSigEvent = gcSigEvents.QuickAdd()

        With oSigEvent
            .ID = GalraNo.Epm.Components.SignificantEvents.EventIDConstants.mmEvntIDBatchTransRecSourceModf
            .PracticeID = gcMisc.PracticeID
            .SourceNbr = ParentTransaction.SourceNumber

            ' Batch Context
            sTemp = "Unposted Transaction Modified " & " Batch Date: " & ParentTransaction.BatchDate
            sTemp = sTemp & " Batch Nbr: " & ParentTransaction.BatchNbr
            sTemp = sTemp & " Batch Item Nbr: " & ParentTransaction.BatchItemNbr

            sTransactionSource = String.Empty
            ' The source letter chooses the ids recorded: an encounter stores the person id and
            ' the source id, and accounts, budgets and invoices store only the source id.
            Select Case DBSourceType
                Case "A"
                    sTransactionSource = "Account"
                    .Parent.MMSourceIDs(SignificantEvents.SourceIDConstants.mmSourceID1).ID = ParentTransaction.SourceID
                Case "B"
                    sTransactionSource = "Budget"
                    .Parent.MMSourceIDs(SignificantEvents.SourceIDConstants.mmSourceID1).ID = ParentTransaction.SourceID
                Case "V"
                    sTransactionSource = "Encounter"
                    .Parent.MMSourceIDs(SignificantEvents.SourceIDConstants.mmSourceID1).ID = ParentTransaction.PersonID
                    .Parent.MMSourceIDs(SignificantEvents.SourceIDConstants.mmSourceID2).ID = ParentTransaction.SourceID
                Case "I"
                    sTransactionSource = "Invoice"
                    .Parent.MMSourceIDs(SignificantEvents.SourceIDConstants.mmSourceID1).ID = ParentTransaction.SourceID
            End Select

            .BatchTransactionSource = sTransactionSource

            .OldData = sInputType & ": " & sOldValue
            .NewData = sInputType & ": " & sNewValue
            .BatchTransactionType = sTransactionSource
            .BatchDate = ParentTransaction.BatchDate
            .BatchNumber = ParentTransaction.BatchNbr
            .BatchItemNumber = ParentTransaction.BatchItemNbr

        End With

        gcSigEvents.QuickSave()
        oSigEvent = Nothing

    End Sub

#End Region
End Class
