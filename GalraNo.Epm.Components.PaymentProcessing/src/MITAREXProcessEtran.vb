' Drives one electronic payment transaction (NGEPMCETransaction) from the request to the vendor
' through to saving the result. WebSvcPost is the entry point. It first makes the transaction
' current. For a sale it then checks for an earlier sale, card expiry, the configured processor,
' merchant IDs and data validity, builds a vendor request with SetVendorValues and sends it
' through VendorManager. SetEtranResponseValues copies the vendor reply onto the current
' transaction, reports the outcome and, on approval, calls SaveETransSale, which saves and then
' re-reads the database to confirm. Each message goes to a message box, or to the debug log when
' mcMisc.SilentMode is set.
Imports GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts
Imports GalraNo.Epm.Components.PaymentProcessing.Vendors.Manager
Imports GalraNo.Epm.Components.PaymentProcessing.CCProcessing
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.App


''' <summary>
''' Holds one current transaction at a time in mobjCurrentEtran, and most private helpers read
''' CurrentEtran instead of taking a parameter. The public entry points therefore set it before
''' calling them, and one instance serves one transaction at a time.
''' </summary>
Public Class MITAREXProcessEtran

  'class object variables
  '------------------------------------------------------------------------------
  Private mobjCurrentEtran As GalraNo.Epm.Components.PaymentProcessing.NGEPMCETransaction
  ''' <summary>
  ''' Supplies SilentMode, which each message in this class checks to choose between ShowMessageBox
  ''' and WriteToDebugLogFile. It also supplies PracticeID, error reporting and the Process wrapper
  ''' used around database calls.
  ''' </summary>
  Private mcMisc As MITAREXMisc
  ''' <summary>
  ''' Written only by IConnectionAvail, which sets it True and then sets it False when no network is
  ''' reported.
  ''' </summary>
  Private mbConnectionAvail As Boolean
  ''' <summary>
  ''' Source of user, practice and enterprise preferences, and of the DBLoadArray queries for
  ''' location settings, save confirmation and the duplicate-sale check.
  ''' </summary>
  Private mcODBC As NGEPMCDB

  '2429-001 set terminal ID
  Public Const DefaultTerminalID As String = "001"
  ''' <summary>
  ''' These two constants are the last-resort TerminalID and StoreID in LoadRegMerchID. They are
  ''' used only when neither the user preference, the location row nor the practice preference
  ''' supplies a value.
  ''' </summary>
  Public Const DefaultStoreID As String = "001"


  Private mcSigEvents As MITAREXSigEvents

  ''' <summary>
  ''' Setting runs SetCurrentEtran rather than a plain assignment, so the parent link is kept in
  ''' step. Getting returns the stored reference, which is Nothing until a constructor, WebSvcPost
  ''' or SaveETransSale supplies a transaction.
  ''' </summary>
  Private Property CurrentEtran As NGEPMCETransaction
    Set(value As NGEPMCETransaction)
      SetCurrentEtran(value)
    End Set
    Get
      Return mobjCurrentEtran
    End Get
  End Property


  'Constructor
  '------------------------------------------------------------------------------
  Public Sub New(ByVal oMisc As MITAREXMisc, oODBC As NGEPMCDB, ByRef objEtran As NGEPMCETransaction, ByVal oSigEvents As MITAREXSigEvents)
    ' Goes through the property, so the supplied transaction's Parent.Etransaction is pointed at
    ' it as well.
    CurrentEtran = objEtran
    mcMisc = oMisc
    mcODBC = oODBC
  End Sub

  ''' <summary>
  ''' With this overload CurrentEtran stays Nothing until WebSvcPost or SaveETransSale sets it.
  ''' Until then SetEtranResponseValues does nothing, because it checks for Nothing first.
  ''' </summary>
  Public Sub New(ByVal oMisc As MITAREXMisc, oODBC As NGEPMCDB, ByVal oSigEvents As MITAREXSigEvents)
    mcODBC = oODBC
    mcMisc = oMisc
    mcSigEvents = oSigEvents
  End Sub

  '------------------------------------------------------------------------------
  'Purpose: Sets the internal objects and triggers/flags
  '------------------------------------------------------------------------------
  Private Function SetCurrentEtran(ByRef objValue As NGEPMCETransaction)
    ' The function has no declared return type and always returns Nothing. Callers use it only for
    ' its effect on the current transaction.
    SetCurrentEtran = Nothing
    ' Cleared first, so passing Nothing leaves no current transaction instead of keeping the
    ' previous one.
    mobjCurrentEtran = Nothing
    If Not objValue Is Nothing Then
      With objValue
        ' Links the parent record back to this child so both sides of the pair refer to the same
        ' object. A transaction without a parent is still accepted and made current.
        If Not .Parent Is Nothing Then
          .Parent.Etransaction = objValue
        End If

        mobjCurrentEtran = objValue
      End With
    End If
  End Function

  '------------------------------------------------------------------------------
  'Purpose:
  '------------------------------------------------------------------------------
  Private Function GetSendValue(ByVal Value As String) As String

    ' Converts Nothing to an empty string so optional fields such as PO number, address, ZIP or
    ' track data reach the vendor calls as text. Any other value, including whitespace, is
    ' returned unchanged.
    Try
      If Value Is Nothing Then
        GetSendValue = String.Empty
      Else
        GetSendValue = Value
      End If

    Catch ex As Exception
      ' Only the comparison can raise here. The failure is reported interactively or logged, and
      ' an empty string is returned either way.
      If Not mcMisc.SilentMode Then
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSendValue")
      Else
        mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in GetSendValue")
      End If
      GetSendValue = String.Empty
    End Try

  End Function

  '------------------------------------------------------------------------------
  'Purpose:
  '------------------------------------------------------------------------------
  Public Function GetCardType(ByVal sCardNum As String, ByVal objEtran As NGEPMCETransaction) As Integer

    ' Classifies a card number by its first digit and its length, returning 1 to 4 for the four
    ' recognised brands or 0 otherwise, and records the brand name on objEtran as it goes. For
    ' example, a 16-digit number starting with 4 gives 1. A 15-digit number starting with 4 gives
    ' 0 with no message, because only an unknown first digit triggers the warning. An empty or
    ' Nothing number fails at Substring and reaches ErrorHandler, and the result stays 0.
    On Error GoTo ErrorHandler

    ' Vendor and VendorName are reset first, so a failed match never leaves the brand of an
    ' earlier card on the transaction.
    objEtran.Vendor = Nothing
    objEtran.VendorName = Nothing

    'get vendor info based on the first digit
    GetCardType = 0
    ' Val reads the first character as a number. A non-digit first character therefore gives 0 and
    ' falls through to Case Else with its warning.
    Select Case CInt(Val(sCardNum.Substring(0, 1)))

      Case 4
        If Len(sCardNum) = 16 Then
          GetCardType = 1
          objEtran.VendorName = "Visa"
        End If
      Case 5
        If Len(sCardNum) = 16 Then
          GetCardType = 2
          objEtran.VendorName = "MasterCard"
        End If
      Case 3
        ' This case is the only one expecting 15 digits. The other three require exactly 16, and
        ' any other length keeps the result at 0 and VendorName at Nothing.
        If Len(sCardNum) = 15 Then
          GetCardType = 3
          objEtran.VendorName = "AmericanExpress"
        End If
      Case 6
        If Len(sCardNum) = 16 Then
          GetCardType = 4
          objEtran.VendorName = "Discover"
        End If
      Case Else
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The card number was not recognized as Visa, MasterCard, Amex, or Discover and can not be used.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: The card number was not recognized as Visa, MasterCard, Amex, or Discover and can not be used.")
        End If
    End Select

    Exit Function
ErrorHandler:
    ' The result is already 0 when an error arrives here, so callers see an unrecognised card as
    ' well as the reported error.
    If Not mcMisc.SilentMode Then
      mcMisc.MMErrorMsg(Err, TypeName(Me), "GetCardType")
    Else
      mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in GetCardType")
    End If
  End Function

  ''' <summary>
  ''' Purpose: Sets the Vendor Name for the current eTran if no vendor name has been set yet.  This would occur if a
  ''' credit card was swiped.  A user selects a vendor from combobox in order to process a bankcarddebit transaction.
  ''' This way the results form can display/print a template.
  ''' </summary>
  Private Sub GetVendorName()
    ' Maps the ETVendors value on the current transaction to a display name for messages and
    ' templates. Any other value, including an unset one, leaves VendorName as it was. WebSvcPost
    ' calls this only when VendorName is empty, so CurrentEtran is always set by then.
    Select Case CurrentEtran.Vendor
      Case ETVendors.mmVisa
        CurrentEtran.VendorName = "Visa"
      Case ETVendors.mmMasterCard
        CurrentEtran.VendorName = "MasterCard"
      Case ETVendors.mmAmericanExpress
        CurrentEtran.VendorName = "American Express"
      Case ETVendors.mmDiscover
        CurrentEtran.VendorName = "Discover"
    End Select
  End Sub
  ''' <summary>
  ''' Asks the parent transaction to validate itself. ValidTranData returns an integer that is cast
  ''' to ETReturnCodeConstants, so the parent's codes must match that enum's values. Only
  ''' mmReturnCodeSuccess counts as valid, and any other code is reported. A transaction without a
  ''' Parent fails at the first read and goes to ErrorHandler.
  ''' </summary>
  Public Function ValidateParentTran(ByVal objEtran As NGEPMCETransaction) As ETReturnCodeConstants
    'Purpose: Validates the data for an eTran

    On Error GoTo ErrorHandler

    Dim iReturnValue As Int32
    Dim enReturnValue As ETReturnCodeConstants

    ' Preset to failure, so the non-silent ErrorHandler path returns a failure code if
    ' ValidTranData raises before a real code is read.
    enReturnValue = ETReturnCodeConstants.mmReturnCodeFailure
    iReturnValue = objEtran.Parent.ValidTranData
    enReturnValue = CType(iReturnValue, ETReturnCodeConstants)

    If enReturnValue = ETReturnCodeConstants.mmReturnCodeSuccess Then
      ValidateParentTran = ETReturnCodeConstants.mmReturnCodeSuccess
    Else
      If Not mcMisc.SilentMode Then
        mcMisc.ShowMessageBox("The electronic transaction's parent transaction data could not be validated.  Please contact Technical Support.", MsgBoxStyle.Critical)
        ValidateParentTran = enReturnValue
      Else
        mcMisc.WriteToDebugLogFile("In MITAREXProcessEtran:: The electronic transaction's parent transaction data could not be validated.  Please contact Technical Support.")
      End If
    End If

    Exit Function
ErrorHandler:
    If Not mcMisc.SilentMode Then
      mcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateParentTran")
      ValidateParentTran = enReturnValue
    Else
      mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in ValidateParentTran")
    End If

  End Function

  '------------------------------------------------------------------------------
  'Purpose: Loads global values from the database
  '------------------------------------------------------------------------------
  Public Function LoadRegMerchID(ByRef objEtran As NGEPMCETransaction) As Boolean

    ' Fills in the merchant identifiers for the chosen processor, trying each setting in order:
    ' the user preference, then the matching location_mstr column, then the practice preference,
    ' and for terminal and store IDs finally the default constants. It returns True only when the
    ' processor branch completes with its required IDs present. A Nothing transaction, an
    ' unhandled processor value, missing IDs or an exception all return False, and WebSvcPost
    ' stops the sale on False.
    Dim sSQL As MITAREXTransType
    Dim iRetVal As Short

    Dim sMerchantID As String = String.Empty
    Dim sRegKey As String = String.Empty
    Dim sInstaMedSwipeMerchantID As String = String.Empty
    Dim sInstaMedNonSwipeMerchantID As String = String.Empty
    Dim sInstaMedTerminalID As String = String.Empty
    Dim sInstaMedStoreID As String = String.Empty
    Dim iOutBoundArrayUB As Int16
    Dim sOutBoundArray(,) As String
    Dim iDBRows As Int32
    Dim objTranscript As Object


    Try
      LoadRegMerchID = False

      ' A Nothing transaction returns False before any query runs or any field is touched.
      If objEtran Is Nothing Then
        Exit Function
      End If

      ' 1. Swipes, stored value transaction (from cover sheet, or inline)
      ' 2. Collect payment screen
      ' 3. Non-swipes, manual reconciliation (Pay 1x1)	

      ' Table "et_swipe_mid, et_non_swipe_mid, et_terminal_id, et_store_id" added to support Instamed 
      ' Travel this path only if the User is logged into a Practice. 
      'Purpose: data warehouse practice config from current database to permanent config tables (locationdb)
      If CurrentEtran.Parent.SourceType = 4 Then

        ' Only a parent with source type 4 has its location row read. The source type is read from
        ' CurrentEtran and the location ID from objEtran; WebSvcPost passes CurrentEtran itself,
        ' so both refer to one transaction.
        objTranscript = Nothing
        sSQL = New MITAREXTransType
        With sSQL
          .Trans = "SELECT"
          .Columns = "et_swipe_mid, et_non_swipe_mid, et_terminal_id, et_store_id, et_merchant_id, et_regkey_id " '3702
          .Table = "location_mstr"
          ' Single quotes in the location ID are doubled so the value stays inside its SQL string
          ' literal. For example, 12'3 becomes 12''3.
          .Where = "WHERE location_id = '" & Replace(CStr(objEtran.Parent.AssociatedSource.LocationID), "'", "''") & "' "
        End With

        ' DBLoadArray fills sOutBoundArray indexed by column and then row, starting at 1. So (1,
        ' 1) is et_swipe_mid and (6, 1) is et_regkey_id of the first row, following the column
        ' order listed above.
        iRetVal = mcMisc.Process(mcODBC.DBLoadArray(sSQL, sOutBoundArray, iOutBoundArrayUB, iDBRows, objTranscript))
        '3702 Logged in at Practice/Location level. Not Enterprise.
      Else
        ' Without a location row, a 6-by-1 array of Nothing cells is built. The column lookups
        ' below then see zero length and fall through to the practice preferences instead of
        ' failing on an undefined array. iRetVal is reused as the loop counter.
        ReDim sOutBoundArray(6, 1)
        For iRetVal = 1 To 6
          sOutBoundArray(iRetVal, 1) = Nothing
        Next
      End If

      '==============================================================================================================
      Select Case objEtran.CCVendProcessor
          '----------------------------------------------------------
        Case ETVendorType.Instamed
          'Set the local Instamed MerchantID using the following preferences in this order sequence: Enterprise USER-, Enterprise DEFAULT and Practice.
          '--------------------------------------------------------------------------------------------------------------------------------------------------------
          ' 1. Swipes, stored value transaction (from cover sheet, or inline)
          ' 2. Collect payment screen
          ' 3. Non-swipes, manual reconciliation (Pay 1x1)
          '
          ' Travel this path only if the User is logged into a Practice. 
          'Purpose: data warehouse practice config from current database to permanent config tables (locationdb)
          '--------------------------------------------------------------------------------------------------------------------------------------------------------

          'If the Enterprise USER-specific Instamed MerchantID preference is available.
          If Not (mcODBC.GetUserPref(PreferenceKeyID.ETInstamedSwipeMIDPwd, False) = Nothing) Then
            'If the Enterprise USER-specific Instamed MerchantID preference is in the Practice/Location Prefs table.
            sInstaMedSwipeMerchantID = CStr(mcODBC.GetUserPref(PreferenceKeyID.ETInstamedSwipeMIDPwd))
            '3702
          ElseIf Len(sOutBoundArray(1, 1)) <> 0 Then

            '  'If the Enterprise USER-specific Instamed Regkey preference is not available then Get Default Instamed Regkey from Practice Prefs.
            sInstaMedSwipeMerchantID = Trim(sOutBoundArray(1, 1))
          Else
            ' Third choice for the swipe merchant ID. Each Not (x = Nothing) test treats an unset
            ' preference as absent, and because VB compares Nothing to a string as empty text, an
            ' empty value counts as absent too. The preference is then read again without the
            ' False argument to take its value.
            If Not (mcODBC.GetPracticePref(PreferenceKeyID.ETInstamedSwipeMIDPwdPractice, False) = Nothing) Then
              sInstaMedSwipeMerchantID = CStr(mcODBC.GetPracticePref(PreferenceKeyID.ETInstamedSwipeMIDPwdPractice))
            End If
          End If

          'If the Enterprise USER-specific Instamed MerchantID preference is available.
          If Not (mcODBC.GetUserPref(PreferenceKeyID.ETInstamedNonSwipeMIDPwd, False) = Nothing) Then
            'If the Enterprise USER-specific Instamed Regkey preference is not available then Get Default Instamed Regkey from Practice Prefs.
            sInstaMedNonSwipeMerchantID = CStr(mcODBC.GetUserPref(PreferenceKeyID.ETInstamedNonSwipeMIDPwd))
            '3702
          ElseIf Len(sOutBoundArray(2, 1)) <> 0 Then
            'If the Enterprise USER-specific Instamed MerchantID preference is in the Practice/Location Prefs table.
            sInstaMedNonSwipeMerchantID = Trim(sOutBoundArray(2, 1))
          Else
            ' Versions 5.6.2 and earlier direct this point
            If Not (mcODBC.GetPracticePref(PreferenceKeyID.ETInstamedNonSwipeMIDPwdPractice, False) = Nothing) Then
              ' The non-swipe ID follows the same three-step order as the swipe ID. If all three
              ' are empty it stays String.Empty, which is allowed as long as the swipe ID has a
              ' value.
              sInstaMedNonSwipeMerchantID = CStr(mcODBC.GetPracticePref(PreferenceKeyID.ETInstamedNonSwipeMIDPwdPractice))
            End If
          End If

          '2429-002 If TerminalID is Nothing then use terinal
          If Not (mcODBC.GetUserPref(PreferenceKeyID.ETInstaMedTerminalId, False) = Nothing) Then
            sInstaMedTerminalID = CStr(mcODBC.GetUserPref(PreferenceKeyID.ETInstaMedTerminalId))
            '3702
          ElseIf Len(sOutBoundArray(3, 1)) <> 0 Then
            ' Location columns are trimmed on both sides. Preference values are taken as stored
            ' and only right-trimmed later, when they are copied to the transaction.
            sInstaMedTerminalID = Trim(sOutBoundArray(3, 1))
          Else
            If Not (mcODBC.GetPracticePref(PreferenceKeyID.ETInstaMedTerminalIdPractice, False) = Nothing) Then
              sInstaMedTerminalID = CStr(mcODBC.GetPracticePref(PreferenceKeyID.ETInstaMedTerminalIdPractice))
            Else
              ' Terminal ID, like store ID, always ends with a value here, since the constant is
              ' used when no preference or location column supplies one.
              sInstaMedTerminalID = DefaultTerminalID
            End If
          End If

          'load the global store ID field associated with this Instamed MerchantID
          If Not (mcODBC.GetUserPref(PreferenceKeyID.ETInstaMedStoreId, False) = Nothing) Then
            sInstaMedStoreID = CStr(mcODBC.GetUserPref(PreferenceKeyID.ETInstaMedStoreId))

            '3702
          ElseIf Len(sOutBoundArray(4, 1)) <> 0 Then
            sInstaMedStoreID = Trim(sOutBoundArray(4, 1))
          Else
            If Not (mcODBC.GetPracticePref(PreferenceKeyID.ETInstaMedStoreIdPractice, False) = Nothing) Then
              sInstaMedStoreID = CStr(mcODBC.GetPracticePref(PreferenceKeyID.ETInstaMedStoreIdPractice))
            Else
              ' Same default rule as the terminal ID, using DefaultStoreID.
              sInstaMedStoreID = DefaultStoreID
            End If
          End If

          ' At least one merchant ID must be present. With both empty, the method returns False
          ' before anything is written to objEtran. With only one present, MerchantID is chosen
          ' below from whichever exists, where the entry method allows it.
          If sInstaMedSwipeMerchantID.Length = 0 And sInstaMedNonSwipeMerchantID.Length = 0 Then
            mcMisc.ShowMessageBox("The InstaMed Merchant ID setting(s) in Practice Prefs does not have a value. Please input the appropriate values in at least one of the Merchant ID fields.", MsgBoxStyle.Critical, "Payment Processing")
            Exit Function
          End If


          '974
          '3702
          objEtran.SwipeMID = RTrim(sInstaMedSwipeMerchantID)
          ' Both IDs are stored on the transaction so the choice of MerchantID below, and any
          ' later run, can see which ones were configured.
          objEtran.NonSwipeMID = RTrim(sInstaMedNonSwipeMerchantID)
          'load the global terminal ID field associated with this Instamed MerchantID
          objEtran.TerminalID = RTrim(sInstaMedTerminalID)
          objEtran.StoreID = RTrim(sInstaMedStoreID)


          'Set the local Instamed MerchantID based on the combination of the eTran's card entry method and
          'the Vendor's merchant ID's assigned to the card entry method.
          ' This will happen when the payment is being made based on swipe data
          If objEtran.CardEntryMethod = ETCardEntryMethod.mmSwiped Then
            ' Swiped cards use SwipeMID when it has text and otherwise NonSwipeMID. Keyed cards
            ' and every other entry method, such as a check, use NonSwipeMID. For example,
            ' SwipeMID empty and NonSwipeMID B gives MerchantID B for a swipe. SwipeMID A with a
            ' keyed card still gives B, and a keyed card with no NonSwipeMID gets an empty
            ' MerchantID.
            If Len(objEtran.SwipeMID) > 0 Then
              objEtran.MerchantID = objEtran.SwipeMID
              '3702
            Else
              objEtran.MerchantID = objEtran.NonSwipeMID
            End If

          ElseIf objEtran.CardEntryMethod = ETCardEntryMethod.mmKeyed Then
            'Versions 5.6.2 and earlier direct this scenario traffic here.
            'This will happen when the payment if being made after typing in the card number
            objEtran.MerchantID = objEtran.NonSwipeMID
          Else
            ' Setting the vendor will happen when a check transaction is performed.
            '3702
            objEtran.MerchantID = objEtran.NonSwipeMID
          End If

          '3702
          LoadRegMerchID = True

          '----------------------------------------------------------
        Case ETVendorType.Transfirst
          ' For the ETVendorType.Transfirst case, sMerchantID is filled from the
          ' ETTransfirstRegKey user preference, then location column 5 (et_merchant_id), then the
          ' ETTransfirstRegKeyPractice preference. It is stored as MerchantID below.
          If Not (mcODBC.GetUserPref(PreferenceKeyID.ETTransfirstRegKey, False) = Nothing) Then
            sMerchantID = CStr(mcODBC.GetUserPref(PreferenceKeyID.ETTransfirstRegKey))
          ElseIf Len(sOutBoundArray(5, 1)) <> 0 Then
            'Added logic so this method returns the regkey when the user object has a value other than empty string or nothing
            sMerchantID = Trim(sOutBoundArray(5, 1))
          Else
            If Not (mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstRegKeyPractice, False) = Nothing) Then
              sMerchantID = CStr(mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstRegKeyPractice))
            End If
          End If

          ' sRegKey is filled from the ETTransfirstMerchantID user preference, then location
          ' column 6 (et_regkey_id), then the ETTransfirstMerchantIDPractice preference. It is
          ' stored as RegKeyID below.
          If Not (mcODBC.GetUserPref(PreferenceKeyID.ETTransfirstMerchantID, False) = Nothing) Then
            sRegKey = CStr(mcODBC.GetUserPref(PreferenceKeyID.ETTransfirstMerchantID))
          ElseIf Len(sOutBoundArray(6, 1)) <> 0 Then
            'Added logic so this method returns the merchant ID when the user object has a value other than empty string or nothing
            sRegKey = Trim(sOutBoundArray(6, 1))
          Else
            If Not (mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstMerchantIDPractice, False) = Nothing) Then
              sRegKey = CStr(mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstMerchantIDPractice))
            End If
          End If

          ' Unlike the other branch, both values must be non-empty here. If either is missing, the
          ' method returns False without changing objEtran.
          If sRegKey.Length = 0 Or sMerchantID.Length = 0 Then
            mcMisc.ShowMessageBox("The RegKey and/or the Merchant ID in Practice Prefs does not have a value.  Both fields must have a value before an electronic transaction is possible. Please input the appropriate values in these fields.", MsgBoxStyle.Critical, "Payment Processing")
            Exit Function
          End If

          objEtran.MerchantID = RTrim(sMerchantID)
          objEtran.RegKeyID = RTrim(sRegKey)
          LoadRegMerchID = True
      End Select
    Catch ex As Exception
      ' Any exception clears the result to False and is reported through MMErrorMsg. WebSvcPost
      ' then stops the sale as it would for missing configuration.
      LoadRegMerchID = False
      mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadRegMerchID")
    Finally
    End Try

  End Function

  '------------------------------------------------------------------------------
  'Purpose: This function determines whether an internet connection is available
  '------------------------------------------------------------------------------
  Public Function IConnectionAvail() As Boolean

    'check for connection to internet before posting
    Dim bConnected As Boolean
    ' My.Computer.Network.IsAvailable only reports whether the machine has a network connection;
    ' it does not test whether a vendor can be reached. The result starts True and is set to
    ' False, with a warning, only when no network is reported.
    bConnected = My.Computer.Network.IsAvailable
    mbConnectionAvail = True
    IConnectionAvail = True
    Try
      If bConnected = False Then
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("It appears there is currently no connectivity to the network.  Please be aware you will be unable to process electronic transactions at this time.  Please check connectivity.", MsgBoxStyle.Exclamation, "")
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: It appears there is currently no connectivity to the network.  Please be aware you will be unable to process electronic transactions at this time.  Please check connectivity.")
        End If

        mbConnectionAvail = False
        IConnectionAvail = False
      End If
    Finally
    End Try
  End Function

  '------------------------------------------------------------------------------
  'Purpose: Checks the database to see if eTranaction data was successfully written
  '------------------------------------------------------------------------------
  Private Function ConfirmEtranDBSave(ByVal sEtranID As String) As Boolean

    ' Confirms a save by selecting et_trans_id from etransactions for this ID and the current
    ' mcMisc.PracticeID, and any matching row gives True. A -1 result from Process, no rows, or an
    ' exception all give False, which SaveETransSale turns into the record-the-vendor-ID message.
    Dim sOutBoundArray(,) As String
    Dim iOutBoundArrayUB As Short
    Dim iRows As Int32
    Dim iRetVal As Short
    Dim objTranscript As Object
    Dim sSQL As MITAREXTransType

    Try
      ConfirmEtranDBSave = False

      sOutBoundArray = Nothing
      sSQL = New MITAREXTransType
      With sSQL
        .Trans = "SELECT"
        .Columns = "et_trans_id "
        .Table = "etransactions"
        ' Both values have single quotes doubled before going into the WHERE clause. The ID is the
        ' transaction's current ID, which WebSvcPostSale replaces with the vendor's RefID before
        ' saving.
        .Where = "WHERE et_trans_id = '" & Replace(sEtranID, "'", "''") & "'" & "AND practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' "
      End With

      iRetVal = mcMisc.Process(mcODBC.DBLoadArray(sSQL, sOutBoundArray, iOutBoundArrayUB, iRows, objTranscript))

      If iRetVal = -1 Then Exit Function

      ' One or more rows means the write landed. The row content itself is not inspected.
      If iRows < 1 Then
        ConfirmEtranDBSave = False
      Else
        ConfirmEtranDBSave = True
      End If

    Catch ex As Exception
      If Not mcMisc.SilentMode Then
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ConfirmEtranDBSave")
      Else
        mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in ConfirmEtranDBSave")
      End If
    End Try

    sOutBoundArray = Nothing
    sSQL = Nothing

  End Function

  '------------------------------------------------------------------------------
  'Purpose: Post message when save transaction into etransactions table failed
  '------------------------------------------------------------------------------
  Public Sub SaveTranErrMsg(ByVal objEtran As NGEPMCETransaction)

    ' Tells the user that the vendor approved the payment but the save could not be confirmed. It
    ' includes CCVendorIDNbr so the payment can still be voided or credited later, and in silent
    ' mode the same text goes to the debug log.
    Dim sb As New System.Text.StringBuilder()
    sb.Append("The electronic transaction was successfully approved by the vendor, but it appears there was an error in writing the electronic transaction and/or parent transaction to the database.")
    sb.Append(" Please record the following information that will be required in the event a void or credit transaction needs to be created for the payment transaction in the future.")
    sb.Append(vbCr & vbCr)
    sb.Append("Vendor Transaction ID: " & objEtran.CCVendorIDNbr & vbCr)

    If Not mcMisc.SilentMode Then
      mcMisc.ShowMessageBox(sb.ToString(), MsgBoxStyle.Exclamation)
    Else
      mcMisc.WriteToDebugLogFile("In MITAREXProcessEtran:: '" & sb.ToString & "'")
    End If
  End Sub
  ''' <summary>
  ''' Delegates to the transaction's own ValidateData and passes bValidateResponse through.
  ''' SaveETransSale sets it True after the vendor has replied, while WebSvcPost leaves it False
  ''' before sending. Only mmReturnCodeSuccess passes, and any other code is reported as missing
  ''' vendor fields.
  ''' </summary>
  Public Function ValidateETransData(ByVal objEtran As NGEPMCETransaction, Optional ByVal bValidateResponse As Boolean = False) As ETReturnCodeConstants
    'Purpose: Validates the data for an eTran

    On Error GoTo ErrorHandler

    Dim enReturnValue As ETReturnCodeConstants

    enReturnValue = ETReturnCodeConstants.mmReturnCodeFailure
    enReturnValue = objEtran.ValidateData(bValidateResponse)

    If enReturnValue = ETReturnCodeConstants.mmReturnCodeSuccess Then
      ValidateETransData = ETReturnCodeConstants.mmReturnCodeSuccess
    Else
      If Not mcMisc.SilentMode Then
        mcMisc.ShowMessageBox("One or more vendor required fields is missing.  Please contact Technical Support.", MsgBoxStyle.Critical)
        ValidateETransData = enReturnValue
      Else
        mcMisc.WriteToDebugLogFile("In MITAREXProcessEtran:: One or more vendor required fields is missing.  Please contact Technical Support.")
      End If
    End If

    Exit Function
ErrorHandler:
    If Not mcMisc.SilentMode Then
      mcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateETransData")
      ValidateETransData = enReturnValue
    Else
      mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in ValidateEtransData")
    End If

  End Function


  ''' <summary>
  ''' Purpose: Saves a cc or ach sale to the database
  ''' </summary>
  ''' <param name="objEtran"></param>
  ''' <remarks></remarks>
  Public Sub SaveETransSale(ByVal objEtran As NGEPMCETransaction)
    'Purpose: saves an eTransaction
    Dim ValidateData As ETReturnCodeConstants

    ' Saves a transaction the vendor has already approved. Validation failures only add a warning
    ' with the vendor ID; the save is still attempted because the charge has already happened. The
    ' steps run in order: Save when the object is dirty, ExecuteSQL when that succeeded, then
    ' ConfirmEtranDBSave to re-read the row. SaveSuccess is set only after that confirmation.
    On Error GoTo ErrorHandler

    ' VB's Or does not short-circuit, so both validators run and each can show its own message
    ' before this combined warning.
    If ValidateETransData(objEtran, True) <> ETReturnCodeConstants.mmReturnCodeSuccess Or ValidateParentTran(objEtran) <> ETReturnCodeConstants.mmReturnCodeSuccess Then
      Dim saveETranErrorMessage As String = "The electronic transaction was successfully approved by the vendor, but it appears there was an error in validating ETransaction/parent transaction data."
      saveETranErrorMessage = saveETranErrorMessage & ControlChars.NewLine
      saveETranErrorMessage = saveETranErrorMessage & "An attempt will be made to save both the ETransaction and transaction record."
      saveETranErrorMessage = saveETranErrorMessage & ControlChars.NewLine
      saveETranErrorMessage = saveETranErrorMessage & "The save process may fail. Please record the following information that will be required in the event the save fails and a void or credit transaction needs to be created for the payment transaction in the future."
      saveETranErrorMessage = saveETranErrorMessage & ControlChars.NewLine
      saveETranErrorMessage = saveETranErrorMessage & ControlChars.NewLine
      saveETranErrorMessage = saveETranErrorMessage & "Vendor Transaction ID: " & objEtran.CCVendorIDNbr & ControlChars.NewLine

      If Not mcMisc.SilentMode Then
        mcMisc.ShowMessageBox(saveETranErrorMessage, MsgBoxStyle.Exclamation)
      Else
        mcMisc.WriteToDebugLogFile("In MITAREXProcessEtran:: '" & saveETranErrorMessage & "'")
      End If

    End If
    'Validate the Etransaction Data based on whether or not the vendor sent back data.

    If objEtran.Dirty("") Then
      'save etran AND parent
      ValidateData = objEtran.Save(True, False) 'save etran AND parent
    End If

    ' ExecuteSQL runs only after a successful Save. If the object was not dirty, Save is skipped
    ' and ValidateData keeps its initial value.
    If ValidateData = ETReturnCodeConstants.mmReturnCodeSuccess Then
      ValidateData = objEtran.ExecuteSQL
    End If

    'verify db write...
    If ValidateData = ETReturnCodeConstants.mmReturnCodeSuccess Then
      ' The row is looked up by objEtran.ID. A missing row means the write did not land, so the
      ' user is told to record the vendor ID rather than the payment being marked as saved.
      If ConfirmEtranDBSave(objEtran.ID) = False Then
        'verify manually and synchronize data with practice transactions
        SaveTranErrMsg(objEtran)
      Else
        objEtran.SaveSuccess = True
      End If
      ' Both branches make this transaction current again, so later response handling and messages
      ' refer to it even after a failed save.
      SetCurrentEtran(objEtran)
    Else
      SaveTranErrMsg(objEtran)
      SetCurrentEtran(objEtran)
      'manually insert eTrans and PMTs
    End If

    Exit Sub
ErrorHandler:
    If Not mcMisc.SilentMode Then
      mcMisc.MMErrorMsg(Err, TypeName(Me), "SaveETransSale")
    Else
      mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in SaveETransSale")
    End If
    ' Any runtime error during validation or saving also ends with the vendor-ID message, since
    ' the vendor approval has already happened by this point.
    SaveTranErrMsg(objEtran)
  End Sub
  ''' <summary>
  ''' Decides from practice preferences whether card processing is configured; per the note,
  ''' ElectronicTransactionsUsed holds 0, 1 or 2. When that preference is unset the answer is False.
  ''' When it is 1, ETTransfirstRegKeyPractice and ETTransfirstMerchantIDPractice must both be
  ''' non-empty. For any other value the answer is False if ElectronicTransactionsUsed itself or
  ''' ETTransfirstMerchantIDPractice compares equal to an empty string.
  ''' </summary>
  Public Function AllowCCProcessing(ByVal vDBAmount As Object) As Boolean
    'Purporse: This function determines what types of payments are allowed.
    Try
      AllowCCProcessing = True 'This return value will remain if the main If condition is False.

      If mcODBC.GetPracticePref(PreferenceKeyID.ElectronicTransactionsUsed, False) IsNot Nothing Then 'Value is 0/1/2
        If mcODBC.GetPracticePref(PreferenceKeyID.ElectronicTransactionsUsed, False) = 1 Then 'CC
          If mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstRegKeyPractice, False) = String.Empty _
          Or mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstMerchantIDPractice, False) = String.Empty Then
            AllowCCProcessing = False
          End If
        Else 'Both  
          If mcODBC.GetPracticePref(PreferenceKeyID.ElectronicTransactionsUsed, False) = String.Empty _
          Or mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstMerchantIDPractice, False) = String.Empty Then
            'Map this preference gcEPMAttrib.ETTransFirstTrxMsg.
            AllowCCProcessing = False
          End If
        End If
      Else
        AllowCCProcessing = False
      End If


    Catch ex As Exception
      If Not mcMisc.SilentMode Then
        mcMisc.MMErrorMsg(Err, TypeName(Me), "AllowCCProcessing")
      Else
        mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in AllowCCProcessing")
      End If
    End Try
  End Function
  ''' <summary>
  ''' Returns True when the first matching branch is found. Each branch pairs an Allow preference
  ''' flag with a non-empty companion preference and a sign of vDBAmount. Only the first branch
  ''' accepts a negative amount, every later one needs a positive amount, and zero matches none. For
  ''' example, -25 with AllowVisaDebitSales on and ETTransfirstMerchantIDPractice set gives True,
  ''' while -25 with only AllowVisaSales on gives False.
  ''' </summary>
  Public Function AllowCC(ByVal vDBAmount As Object) As Boolean
    'Purporse: This function determines what types of credit card transactions are allowed.
    AllowCC = False

    Try
      'AllowDebitCardSales
      If mcODBC.GetPracticePref(PreferenceKeyID.AllowVisaDebitSales, False) And mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstMerchantIDPractice, False) <> String.Empty And vDBAmount < 0 Then
        AllowCC = True

        'AllowDebitCardCredits
      ElseIf mcODBC.GetPracticePref(PreferenceKeyID.AllowVisaDebitCredits, False) And mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstTrxMsgDebitCredits, False) <> String.Empty And vDBAmount > 0 Then
        AllowCC = True

        'AllowMasterCardDebitCardSales
      ElseIf mcODBC.GetPracticePref(PreferenceKeyID.AllowMasterCardDebitSales, False) And mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstTrxMsgMCDebitSales, False) <> String.Empty And vDBAmount > 0 Then
        AllowCC = True

        'AllowMasterCardDebitCardCredits
      ElseIf mcODBC.GetPracticePref(PreferenceKeyID.AllowMasterCardDebitCredits, False) And mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstTrxMsgMCDebitCredits, False) <> String.Empty And vDBAmount > 0 Then
        AllowCC = True

        'AllowVisaCredits
      ElseIf mcODBC.GetPracticePref(PreferenceKeyID.AllowVisaCredits, False) And mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstTrxMsgVisaCredits, False) <> String.Empty And vDBAmount > 0 Then
        AllowCC = True

        'AllowVisaSales
      ElseIf mcODBC.GetPracticePref(PreferenceKeyID.AllowVisaSales, False) And mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstTrxMsgVisa, False) <> String.Empty And vDBAmount > 0 Then
        AllowCC = True

        'AllowMasterCardCredits
      ElseIf mcODBC.GetPracticePref(PreferenceKeyID.AllowMasterCardCredits, False) And mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstTrxMsgMCCredits, False) <> String.Empty And vDBAmount > 0 Then
        AllowCC = True

        'AllowMasterCardSales
      ElseIf mcODBC.GetPracticePref(PreferenceKeyID.AllowMasterCardSales, False) And mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstTrxMsgMastercard, False) <> String.Empty And vDBAmount > 0 Then
        AllowCC = True
      End If
      'End of AllowCC Function

    Catch ex As Exception
      ' An exception leaves the False assigned before the Try, so a failed preference read denies
      ' the payment type.
      If Not mcMisc.SilentMode Then
        mcMisc.MMErrorMsg(Err, TypeName(Me), "AllowCC")
      Else
        mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in AllowCC")
      End If
    End Try
  End Function

  '------------------------------------------------------------------------------
  'Purpose: This function determines if (A)ch Transactions are allowed.
  '------------------------------------------------------------------------------
  Public Function AllowACH(ByVal vDBAmount As Object) As Boolean
    ' Allows a check sale only when AllowAchSales is on, ETTransfirstTrxMsgECheck is non-empty and
    ' vDBAmount is negative. For example, -40 with both settings passes, while 40 or 0 does not.
    ' Every other case, including an exception, returns the function's default of False.
    Try
      'AllowACHSales
      If (mcODBC.GetPracticePref(PreferenceKeyID.AllowAchSales, False) And mcODBC.GetPracticePref(PreferenceKeyID.ETTransfirstTrxMsgECheck, False) <> String.Empty And vDBAmount < 0) Then
        AllowACH = True
      End If

    Catch ex As Exception
      If Not mcMisc.SilentMode Then
        mcMisc.MMErrorMsg(Err, TypeName(Me), "AllowACH")
      Else
        mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in AllowACH")
      End If
    End Try
  End Function

  ''' <summary>
  ''' This method processes the result of the process to set various values on the
  ''' ETransaction based on the result of the request. This method processes the response from the 
  ''' vendor based on the returntype of vendorresponse. (ACHSale or ACHCredit or ACHVoid or CCsale or CCCredit or CCVoid etc etc)
  ''' It sets the object variables for the ETransaction and Transaction objects based on the vendor response
  ''' after processing the sale, reversal or credit
  ''' </summary>
  ''' <param name="objVendorResponse"></param>
  ''' <remarks></remarks>
  Private Sub SetEtranResponseValues(ByRef objVendorResponse As Object)
    ' Dispatches on the runtime interface of the vendor reply: payment, void or credit. A reply
    ' that implements none of them, a Nothing reply, or no current transaction changes nothing.
    ' objVendorResponse is an Object, so each property read below is late-bound and a missing
    ' member fails at run time.
    If CurrentEtran IsNot Nothing Then
      Dim MsgResult As MsgBoxResult
      Dim objEtran As NGEPMCETransaction

      If TypeOf objVendorResponse Is IVendorSubmitPaymentResponse Then
        ' objEtran and CurrentEtran refer to the same object here, so writes through either name
        ' are seen through the other.
        objEtran = CurrentEtran

        objEtran.Status = objVendorResponse.Status
        ' ECheckSuccess carries the check result. When it is empty, the status is copied in so
        ' Success is not left blank for card replies.
        objEtran.Success = objVendorResponse.ECheckSuccess
        If Len(objEtran.Success) = 0 Then
          objEtran.Success = objVendorResponse.Status
        End If

        'send error message if invalid ACH data
        If objVendorResponse.ValidationErrorCode <> ValidationErrorCodes.None Then
          ' A validation error code, an empty status or mmInvalidData all end with only a message;
          ' no vendor fields are copied and nothing is saved. When the code is None the call shows
          ' nothing, since GetValidationErrorMsg has no case for None.
          Me.GetValidationErrorMsg(objVendorResponse.ValidationErrorCode)
        ElseIf Len(objEtran.Status) <= 0 Then
          Me.GetValidationErrorMsg(objVendorResponse.ValidationErrorCode)
        ElseIf objEtran.Status = ETranStatusTypes.mmInvalidData Then
          Me.GetValidationErrorMsg(objVendorResponse.ValidationErrorCode)
        Else

          ' The amount is replaced only by a positive vendor amount, so a zero or missing value
          ' keeps the amount that was sent.
          If Len(objVendorResponse.Amount) > 0 Then
            If objVendorResponse.Amount > 0 Then
              objEtran.Amount = objVendorResponse.Amount
            End If

          End If

          objEtran.AddrVerCode = objVendorResponse.AddressVerificationResponseCode
          objEtran.AddrVerDesc = objVendorResponse.AddressVerificationResponseDescription
          objEtran.AuthCode = objVendorResponse.AuthorizationNumber
          objEtran.RespCode = objVendorResponse.ResponseCode
          objEtran.Message = objVendorResponse.ResponseMessage

          ' Merchant, store and terminal IDs are overwritten only when the vendor returns text,
          ' otherwise keeping the values LoadRegMerchID set.
          If Len(objVendorResponse.MerchantID) > 0 Then
            objEtran.MerchantID = objVendorResponse.MerchantID
          End If

          If Len(objVendorResponse.StoreID) > 0 Then
            objEtran.StoreID = objVendorResponse.StoreID
          End If

          If Len(objVendorResponse.TerminalID) > 0 Then
            objEtran.TerminalID = objVendorResponse.TerminalID
          End If

          'Universal Gateway 5.9
          'Populates the etransactions.et_vendor_id_nbr column that updates the transactions table's trans.cc_vend_id_nbr table's column.
          If Len(objVendorResponse.VendorTransactionID) > 0 Then
            ' This vendor transaction ID is what SaveTranErrMsg later shows, and what
            ' SetVendorValues sends back for voids and for most credits.
            objEtran.CCVendorIDNbr = objVendorResponse.VendorTransactionID
          End If

          objEtran.SettledDate = objVendorResponse.SettledDate
          objEtran.AVSCode = objVendorResponse.AVSCode
          objEtran.ETPostDate = objVendorResponse.PostedDate
          objEtran.RefID = objVendorResponse.TransUIDToVendor
          objEtran.CVVCode = objVendorResponse.CVV2Code

          If Len(objVendorResponse.ETransType) > 0 Then
            ' ETransType is converted to the ETranTypes enum. An empty value keeps the type that
            ' was sent.
            objEtran.ETranType = CType(objVendorResponse.ETransType, ETranTypes)
          End If

          objEtran.CCVendSOFNbr = objVendorResponse.VendorSOFTranID

          ' Significant events are logged after the vendor fields are copied and before the
          ' outcome message and the save.
          CurrentEtran.LogSigEvents(CurrentEtran)


          If objEtran.PayMethod = PayMethods.mmCreditCard Then
            'Purpose: This function processes the result of the authorization attempt for Credit Cards
            If CurrentEtran.Status = 1 Then
              If Not mcMisc.SilentMode Then
                ' Status 1 is treated as approval for card sales. The message shows the last four
                ' characters of CardNbr (1234567812345678 gives 5678), so CardNbr must hold at
                ' least four characters. Only an approved sale goes to SaveETransSale; a declined
                ' one is reported with RespCode and Message and is not saved.
                mcMisc.ShowMessageBox("The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been authorized.", MsgBoxStyle.Exclamation, "Payment Processing")
              Else
                mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been authorized.")
              End If

              SaveETransSale(CurrentEtran)
            Else

              If Not mcMisc.SilentMode Then
                mcMisc.ShowMessageBox("The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been declined with the following message: " & CurrentEtran.RespCode & " - " & CurrentEtran.Message & ".", MsgBoxStyle.Exclamation, "Payment Processing")
              Else
                mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been declined with the following message: " & CurrentEtran.RespCode & " - " & CurrentEtran.Message & ".")
              End If

            End If

          Else 'not a credit card sale, check or spark trx
            'Purpose: This function processes the sale result for EFTs
            If CurrentEtran.Status = 1 Then
              If Not mcMisc.SilentMode Then
                ' Non-card methods use the same status-1 rule but show the last four characters of
                ' BankAcctNbr, which must therefore be at least four long.
                mcMisc.ShowMessageBox("The sale transaction for the bank account ending in " & CurrentEtran.BankAcctNbr.Substring(Len(CurrentEtran.BankAcctNbr) - 4, 4) & " has been approved.", MsgBoxStyle.Exclamation, "Payment Processing")
              Else
                mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for the bank account ending in " & CurrentEtran.BankAcctNbr.Substring(Len(CurrentEtran.BankAcctNbr) - 4, 4) & " has been approved.")
              End If

              SaveETransSale(CurrentEtran)
            Else

              If Not mcMisc.SilentMode Then
                mcMisc.ShowMessageBox("The sale transaction for bank account ending in " & CurrentEtran.BankAcctNbr.Substring(Len(CurrentEtran.BankAcctNbr) - 4, 4) & " has been denied with the following message: " & CurrentEtran.RespCode & " - " & CurrentEtran.Message & ".", MsgBoxStyle.Exclamation, "Payment Processing")
              Else
                mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for bank account ending in " & CurrentEtran.BankAcctNbr.Substring(Len(CurrentEtran.BankAcctNbr) - 4, 4) & " has been denied with the following message: " & CurrentEtran.RespCode & " - " & CurrentEtran.Message & ".")
              End If
            End If
          End If

        End If
        objEtran = Nothing

        'added other transaction types to trap
      ElseIf TypeOf objVendorResponse Is IVendorSubmitVoidResponse Then
        objEtran = CurrentEtran

        ' For a void reply only the status is taken before the checks. Other fields are copied
        ' only when the void is neither invalid nor settled.
        objEtran.Status = objVendorResponse.Status

        'send error message if invalid ACH data
        If objVendorResponse.ValidationErrorCode <> ValidationErrorCodes.None Then
          Me.GetValidationErrorMsg(objVendorResponse.ValidationErrorCode)
        Else

          ' For ETVendorType.Transfirst an unset status is read as settled. That sends the flow
          ' into the settled branch below, which offers a credit instead of a void.
          If objEtran.CCVendProcessor = ETVendorType.Transfirst Then
            If objEtran.Status = Nothing Then
              objEtran.Status = ETranStatusTypes.mmSettled
            End If
          End If

          If Len(objEtran.Status) <= 0 Then
            Me.GetValidationErrorMsg(objVendorResponse.ValidationErrorCode)
          ElseIf objEtran.Status = ETranStatusTypes.mmInvalidData Then
            Me.GetValidationErrorMsg(objVendorResponse.ValidationErrorCode)
          ElseIf objEtran.Status = ETranStatusTypes.mmSettled Then 'transaction type for ACH void was changed to credit since transaction cannot be voided
            'If the transaction has been settled, a credit must be used instead of void. 
            'Credit full amount of original sale to the same credit card.
            If Not mcMisc.SilentMode Then
              ' A settled transaction cannot be voided. Yes switches the type to credit and
              ' re-enters WebSvcPost with the same transaction, which submits a credit and returns
              ' here with a credit reply. No or Cancel restores the void type and stops. In silent
              ' mode only a log line is written and nothing is resubmitted.
              MsgResult = mcMisc.ShowMessageBox("This electronic transaction has been settled and cannot be voided.  A credit will be created. Please note that the FULL amount of the original sale will be credited. Continue?", MsgBoxStyle.YesNoCancel)
              If MsgResult = MsgBoxResult.No Or MsgResult = MsgBoxResult.Cancel Then
                objEtran.ETranType = ETranTypes.mmETranTypeVoid
                Exit Sub
              Else
                objEtran.ETranType = ETranTypes.mmEtranTypeCredit
                WebSvcPost(CurrentEtran)
              End If
            Else
              mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: This electronic transaction has been settled and cannot be voided.  A credit will be created. Please note that the FULL amount of the original sale will be credited.")
            End If
          Else
            ' Each vendor field replaces the stored one only when it has text, so a partial void
            ' reply keeps the original sale's values.
            If Len(objVendorResponse.MerchantID) > 0 Then
              objEtran.MerchantID = objVendorResponse.MerchantID
            End If

            If Len(objVendorResponse.StoreID) > 0 Then
              objEtran.StoreID = objVendorResponse.StoreID
            End If

            If Len(objVendorResponse.TerminalID) > 0 Then
              objEtran.TerminalID = objVendorResponse.TerminalID
            End If

            If Len(objVendorResponse.VendorTransactionID) > 0 Then
              objEtran.CCVendorIDNbr = objVendorResponse.VendorTransactionID
            End If

            If Len(objVendorResponse.Amount) > 0 Then
              If objVendorResponse.Amount > 0 Then
                objEtran.Amount = objVendorResponse.Amount
              End If
            End If

            If Len(objVendorResponse.PostedDate) > 0 Then
              objEtran.ETPostDate = objVendorResponse.PostedDate
            End If

            If Len(objVendorResponse.SettledDate) > 0 Then
              objEtran.SettledDate = objVendorResponse.SettledDate
            End If

            If Len(objVendorResponse.AuthorizationNumber) > 0 Then
              objEtran.AuthCode = objVendorResponse.AuthorizationNumber
            End If

            If Len(objVendorResponse.AVSCode) > 0 Then
              objEtran.AVSCode = objVendorResponse.AVSCode
            End If

            If Len(objVendorResponse.TransUIDToVendor) > 0 Then
              objEtran.RefID = objVendorResponse.TransUIDToVendor
            End If

            CurrentEtran.LogSigEvents(CurrentEtran)

            If objEtran.PayMethod = PayMethods.mmCreditCard Then
              ' Status 3 is the voided outcome for card transactions, and any other status is
              ' reported as a declined void with RespCode and Message. Void results are not saved
              ' here.
              If CurrentEtran.Status = 3 Then

                If Not mcMisc.SilentMode Then
                  mcMisc.ShowMessageBox("The transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been voided.", MsgBoxStyle.Exclamation, "Payment Processing")
                Else
                  mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been voided.")
                End If

              Else

                If Not mcMisc.SilentMode Then
                  mcMisc.ShowMessageBox("The void transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been declined with the following message: " & CurrentEtran.RespCode & " - " & CurrentEtran.Message & ".", MsgBoxStyle.Exclamation, "Payment Processing")
                Else
                  mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The void transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been declined with the following message: " & CurrentEtran.RespCode & " - " & CurrentEtran.Message & ".")
                End If

              End If

            Else 'not a credit card sale, check or spark trx
              ' Same status-3 rule for bank accounts, with the last four characters of BankAcctNbr
              ' in the message.
              If CurrentEtran.Status = 3 Then

                If Not mcMisc.SilentMode Then
                  mcMisc.ShowMessageBox("The void transaction for the bank account ending in " & CurrentEtran.BankAcctNbr.Substring(Len(CurrentEtran.BankAcctNbr) - 4, 4) & " has been voided.", MsgBoxStyle.Exclamation, "Payment Processing")
                Else
                  mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The transaction for the bank account ending in " & CurrentEtran.BankAcctNbr.Substring(Len(CurrentEtran.BankAcctNbr) - 4, 4) & " has been voided.")
                End If

              Else

                If Not mcMisc.SilentMode Then
                  mcMisc.ShowMessageBox("The void transaction for the bank account ending in " & CurrentEtran.BankAcctNbr.Substring(Len(CurrentEtran.BankAcctNbr) - 4, 4) & " has been declined with the following message: " & CurrentEtran.RespCode & " - " & CurrentEtran.Message & ".", MsgBoxStyle.Exclamation, "Payment Processing")
                Else
                  mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The void transaction for the bank account ending in " & CurrentEtran.BankAcctNbr.Substring(Len(CurrentEtran.BankAcctNbr) - 4, 4) & " has been declined with the following message: " & CurrentEtran.RespCode & " - " & CurrentEtran.Message & ".")
                End If

              End If

            End If
          End If
        End If
        objEtran = Nothing

        'Purpose: objVendorResponse is a credit
      ElseIf TypeOf objVendorResponse Is IVendorCreditResponse Then

        objEtran = CurrentEtran

        objEtran.Status = objVendorResponse.Status

        'raise error if invalid data
        If objVendorResponse.ValidationErrorCode <> ValidationErrorCodes.None Then
          Me.GetValidationErrorMsg(objVendorResponse.ValidationErrorCode)
        Else

          If CurrentEtran.CCVendProcessor = ETVendorType.Transfirst Then
            ' For ETVendorType.Transfirst, a credit reply with VendorTransactionID 0 and a status
            ' other than mmInvalidData is marked mmVoided before the status checks below run.
            If objVendorResponse.VendorTransactionID = 0 And objEtran.Status <> ETranStatusTypes.mmInvalidData Then
              objEtran.Status = ETranStatusTypes.mmVoided
            End If
          End If

          If Len(objEtran.Status) <= 0 Then
            Me.GetValidationErrorMsg(objVendorResponse.ValidationErrorCode)
          ElseIf objEtran.Status = ETranStatusTypes.mmInvalidData Then
            Me.GetValidationErrorMsg(objVendorResponse.ValidationErrorCode)
          ElseIf objEtran.Status <> ETranStatusTypes.mmApproved Then
            'If the transaction has not been settled, there is nothing to credit yet.  A void must be created instead.
            'VOID full amount of original sale on same credit card.
            If Not mcMisc.SilentMode Then
              ' A status other than mmApproved means there is nothing settled to credit. Yes
              ' switches to a void and re-enters WebSvcPost, No or Cancel restores the credit type
              ' and stops, and silent mode only logs.
              MsgResult = mcMisc.ShowMessageBox("This electronic transaction has not been settled and cannot be credited.  A void will be created. Please note that the FULL amount of the original sale will be voided. Continue?", MsgBoxStyle.YesNoCancel, "")
              If MsgResult = MsgBoxResult.No Or MsgResult = MsgBoxResult.Cancel Then
                objEtran.ETranType = ETranTypes.mmEtranTypeCredit
                Exit Sub
              Else
                objEtran.ETranType = ETranTypes.mmETranTypeVoid
                WebSvcPost(CurrentEtran)
              End If
            Else
              mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: This electronic transaction has not been settled and cannot be credited.  A void will be created. Please note that the FULL amount of the original sale will be voided.")
            End If
          Else
            ' An approved credit copies the same vendor fields as a sale, again keeping the sent
            ' amount unless the vendor returns a positive one.
            If Len(objVendorResponse.Amount) > 0 Then
              If objVendorResponse.Amount > 0 Then
                objEtran.Amount = objVendorResponse.Amount
              End If
            End If

            objEtran.AddrVerCode = objVendorResponse.AddressVerificationResponseCode
            objEtran.AddrVerDesc = objVendorResponse.AddressVerificationResponseDescription
            objEtran.AuthCode = objVendorResponse.AuthorizationNumber
            objEtran.RespCode = objVendorResponse.ResponseCode
            objEtran.Message = objVendorResponse.ResponseMessage

            If Len(objVendorResponse.MerchantID) > 0 Then
              objEtran.MerchantID = objVendorResponse.MerchantID
            End If

            If Len(objVendorResponse.StoreID) > 0 Then
              objEtran.StoreID = objVendorResponse.StoreID
            End If

            If Len(objVendorResponse.TerminalID) > 0 Then
              objEtran.TerminalID = objVendorResponse.TerminalID
            End If

            If Len(objVendorResponse.VendorTransactionID) > 0 Then
              objEtran.CCVendorIDNbr = objVendorResponse.VendorTransactionID
            End If

            objEtran.SettledDate = objVendorResponse.SettledDate
            objEtran.AVSCode = objVendorResponse.AVSCode
            objEtran.ETPostDate = objVendorResponse.PostedDate
            objEtran.RefID = objVendorResponse.TransUIDToVendor
            objEtran.CVVCode = objVendorResponse.CVV2Code

            If Len(objVendorResponse.ETransType) > 0 Then
              objEtran.ETranType = CType(objVendorResponse.ETransType, ETranTypes)   'BS-820 Autonull - objEtran.Status was null for transaction
            End If

            ' Credits also record ECheckSuccess and the vendor's CreditID, which the payment
            ' branch does not copy.
            objEtran.Success = objVendorResponse.ECheckSuccess
            objEtran.CreditID = objVendorResponse.CreditID

            CurrentEtran.LogSigEvents(CurrentEtran)

            'Visa and MasterCard / Debit and Credit Payment Return Values.
            If CurrentEtran.PayMethod = PayMethods.mmCreditCard Then
              'Purpose: This function processes the result of the authorization attempt for Credit Cards
              If CurrentEtran.Status = 1 Then

                If Not mcMisc.SilentMode Then
                  ' Only card credits produce a message: status 1 is reported as authorized and
                  ' anything else as declined. Other pay methods finish without a message, and
                  ' credit results are not saved here.
                  mcMisc.ShowMessageBox("The credit transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been authorized.", MsgBoxStyle.Exclamation, "Payment Processing")
                Else
                  mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been authorized.")
                End If

              Else

                If Not mcMisc.SilentMode Then
                  mcMisc.ShowMessageBox("The credit transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been declined.", MsgBoxStyle.Exclamation, "Payment Processing")
                Else
                  mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The credit transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has been declined.")
                End If

              End If
            End If
          End If
        End If
        objEtran = Nothing
      End If

    End If

  End Sub

  '------------------------------------------------------------------------------
  'Purpose:
  '------------------------------------------------------------------------------
  Private Sub GetValidationErrorMsg(ByVal ErrorCode As ValidationErrorCodes)

    ' Turns a ValidationErrorCodes value into a user message, or into a debug-log line in silent
    ' mode. Codes without a case, including None, produce nothing. Each case only reports; the
    ' callers decide what happens to the transaction.
    Select Case ErrorCode

      Case ValidationErrorCodes.InvalidAccountType
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Account Type for this transaction is invalid.  Please check the Account Type.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Account Type for this transaction is invalid.  Please check the Account Type.")
        End If
      Case ValidationErrorCodes.InvalidAccountNumber
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Account Number for this transaction is invalid.  Please check the Account Number.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Account Number for this transaction is invalid.  Please check the Account Number.")
        End If
      Case ValidationErrorCodes.InvalidAddress
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Address for this transaction is invalid.  Please check the Address.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Address for this transaction is invalid.  Please check the Address.")
        End If
      Case ValidationErrorCodes.InvalidAmount
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Amount for this transaction is invalid.  Please check the Amount.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Amount for this transaction is invalid.  Please check the Amount.")
        End If
      Case ValidationErrorCodes.InvalidCardEntryMethod
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Card Entry Method for this transaction is invalid.  Please check the Card Entry Method.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Card Entry Method for this transaction is invalid.  Please check the Card Entry Method.")
        End If
      Case ValidationErrorCodes.InvalidCardNumber
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Card Number for this transaction is invalid.  Please check the Card Number.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Card Number for this transaction is invalid.  Please check the Card Number.")
        End If
      Case ValidationErrorCodes.InvalidCity
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The City for this transaction is invalid.  Please check the City name.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The City for this transaction is invalid.  Please check the City name.")
        End If
      Case ValidationErrorCodes.InvalidCountry
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Country for this transaction is invalid.  Please check the Country name.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Country for this transaction is invalid.  Please check the Country name.")
        End If
      Case ValidationErrorCodes.InvalidExpirationDate
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Expiration Date for this transaction is invalid.  Please check the Expiration Date.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Expiration Date for this transaction is invalid.  Please check the Expiration Date.")
        End If
      Case ValidationErrorCodes.InvalidMerchantID
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Merchant ID for this transaction is invalid.  Please check the Merchant ID.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Merchant ID for this transaction is invalid.  Please check the Merchant ID.")
        End If
      Case ValidationErrorCodes.InvalidPatientID
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Patient ID for this transaction is invalid.  Please check the Patient ID.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Patient ID for this transaction is invalid.  Please check the Patient ID.")
        End If
      Case ValidationErrorCodes.InvalidPatientName
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Patient Name for this transaction is invalid.  Please check the Patient Name.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Patient Name for this transaction is invalid.  Please check the Patient Name.")
        End If
      Case ValidationErrorCodes.InvalidRoutingNumber
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Routing Number for this transaction is invalid.  Please check the Routing Number.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Routing Number for this transaction is invalid.  Please check the Routing Number.")
        End If
      Case ValidationErrorCodes.InvalidState
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The State for this transaction is invalid.  Please check the Address - State.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The State for this transaction is invalid.  Please check the Address - State.")
        End If
      Case ValidationErrorCodes.InvalidStoreID
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Store ID for this transaction is invalid.  Please check the Store ID.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Store ID for this transaction is invalid.  Please check the Store ID.")
        End If
      Case ValidationErrorCodes.InvalidTerminalID
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Terminal ID for this transaction is invalid.  Please check the Terminal ID.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Terminal ID for this transaction is invalid.  Please check the Terminal ID.")
        End If
      Case ValidationErrorCodes.InvalidTrackData
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Track Data for this transaction is invalid.  Please check the Credit Card.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Track Data for this transaction is invalid.  Please check the Credit Card.")
        End If
      Case ValidationErrorCodes.InvalidZipCode
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Zip Code for this transaction is invalid.  Please check the Zip Code.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Zip Code for this transaction is invalid.  Please check the Zip Code.")
        End If
      Case ValidationErrorCodes.InvalidRefID
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Ref ID for this transaction is invalid. Please check the Ref ID", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Ref ID for this transaction is invalid. Please check the Ref ID")
        End If

      Case ValidationErrorCodes.InvalidRegKey
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Reg Key for this transaction is invalid. Please check the Reg Key", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Reg Key for this transaction is invalid. Please check the Reg Key")
        End If
      Case ValidationErrorCodes.InvalidPayMethod
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Payment Method (visa, amex, check...) for this transaction is invalid. Please check the Pay Method", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Payment Method (visa, amex, check...) for this transaction is invalid. Please check the Pay Method")
        End If
      Case ValidationErrorCodes.NoConnectivity
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("In checking connectivity to the vendor, no response was receieved.  Please check connectivity and/or username and password and try again.", MsgBoxStyle.Exclamation)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: In checking connectivity to the vendor, no response was receieved.  Please check connectivity and/or username and password and try again.")
        End If
      Case ValidationErrorCodes.NoVendorResponse
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("No response was recieved from the Vendor.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Exclamation)
        Else
          mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: Web Exception: No response was recieved from the Vendor.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.")
        End If
      Case ValidationErrorCodes.NotOriginalVendor
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Vendor currently selected is not the original Vendor for this transaction.  A void attempt will not be made.", MsgBoxStyle.Exclamation)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: It appears there is currently no connectivity to the network.  Please be aware you will be unable to process electronic transactions at this time.  Please check connectivity.")
        End If
      Case ValidationErrorCodes.InvalidFirstName
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Account Holder First Name is invalid.  Please check the First Name.", MsgBoxStyle.Exclamation)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Account Holder First Name is invalid.  Please check the First Name.")
        End If
      Case ValidationErrorCodes.InvalidLastName
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("The Account Holder Last Name is invalid.  Please check the Last Name.", MsgBoxStyle.Exclamation)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Account Holder Last Name is invalid.  Please check the Last Name.")
        End If
      Case ValidationErrorCodes.InvalidVendorIDNbr
        If Not mcMisc.SilentMode Then
          ' This is the one message that reads CurrentEtran. SetEtranResponseValues checks that
          ' CurrentEtran is set before any of its calls reach this method.
          mcMisc.ShowMessageBox("The Vendor ID Nbr for this electronic transaction was not recognized by " & CurrentEtran.CCVendProcessorName & ".", MsgBoxStyle.Exclamation)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessETran:: The Vendor ID Nbr for this electronic transaction was not recognized by " & CurrentEtran.CCVendProcessorName & ".")
        End If
    End Select
  End Sub

  ''' <summary>
  ''' This method processes the vendor and merchant specific settings for both the instamed
  ''' and transfirst vendors. This method will inject the passed value with values specific
  ''' to the vendor and merchant passed with the ETTransaction
  ''' </summary>
  ''' <param name="objVendor">The vendor object to inject with vendor specific values</param>
  ''' <returns>the vendor object injected with vendor specific values</returns>
  ''' <remarks></remarks>
  Private Function SetVendorValues(ByRef objVendor As Object)

    ' Copies the current transaction onto a vendor request object by late binding and returns the
    ' same object, so WebSvcPost can pass it straight to VendorManager. Payment and credit
    ' requests get card, check, address and audit fields. Void requests get only the identifiers
    ' needed to find the original sale, plus that sale's timestamp. Any object whose
    ' VendorProcessor is mmTransFirst also gets the enterprise user name and password at the end.
    If TypeOf objVendor Is VendorPayment Or _
       TypeOf objVendor Is VendorCreditPayment Then

      Dim objSale As Object = objVendor

      objSale.MerchantId = CurrentEtran.MerchantID
      objSale.StoreId = CurrentEtran.StoreID
      objSale.TerminalId = CurrentEtran.TerminalID
      objSale.CardNumber = CurrentEtran.CardNbr
      objSale.CardholderName = CurrentEtran.CardholderName
      ' Amount is sent as text for payments and credits, but as the stored value for voids.
      objSale.Amount = CurrentEtran.Amount.ToString

      objSale.ExpMonth = CurrentEtran.ExpMonth
      objSale.ExpYear = CurrentEtran.ExpYear
      ' Nothing track data becomes an empty string before ToUpper, so a keyed card sends an empty
      ' Track1Data instead of failing.
      objSale.Track1Data = GetSendValue(CurrentEtran.TrackData).ToUpper  'needs to be capitalized. 
      objSale.Track2Data = String.Empty
      ' The entry method sent to the vendor depends on whether track data is present. It does not
      ' use the transaction's CardEntryMethod property, which LoadRegMerchID uses to pick a
      ' merchant ID.
      If Len(CurrentEtran.TrackData) > 0 Then
        objSale.CardEntryMethod = CardEntryMethod.mmSwiped
      Else
        objSale.CardEntryMethod = CardEntryMethod.mmKeyed
      End If
      ' Enum.Format with "d" sends the member's numeric value as text; a member with value 2
      ' becomes "2".
      objSale.PaymentMethod = [Enum].Format(GetType(PayMethods), CurrentEtran.PayMethod, "d")
      objSale.RegKey = CurrentEtran.RegKeyID

      objSale.TransUIDToVendor = CurrentEtran.ID
      ' FirstName starts as the cardholder name and is replaced below by AcctholderName when that
      ' is set, so check payments carry the account holder. The ZIP that follows keeps its first
      ' five characters (12345-6789 becomes 12345); a ZIP shorter than five characters raises an
      ' exception that reaches the caller's error handler.
      objSale.FirstName = CurrentEtran.CardholderName

      'BUG 3291
      objSale.AddressZip = CurrentEtran.ZipCode.Substring(0, 5)

      objSale.AddressLine1 = CurrentEtran.Address

      ' Credits for ETVendorType.Instamed refer back to the sale by CCVendSOFNbr. All other
      ' payment and credit requests use CCVendorIDNbr.
      If TypeOf objVendor Is VendorCreditPayment And CurrentEtran.CCVendProcessor = ETVendorType.Instamed Then
        objSale.VendorTransactionId = CurrentEtran.CCVendSOFNbr
      Else
        objSale.VendorTransactionId = CurrentEtran.CCVendorIDNbr
      End If
      'The BluePay and Instamed reversals place the CCVendSOFNbr in the objVendor.VendorTransactionID variable.
      objSale.VendorSOFTranID = CurrentEtran.CCVendSOFNbr
      objSale.VendorProcessor = CurrentEtran.CCVendProcessor
      objSale.ETransType = [Enum].Format(GetType(ETranTypes), CurrentEtran.ETranType, "d")

      objSale.ECheckRoutingNumber = CurrentEtran.RoutingNbr
      objSale.ECheckAccountNumber = CurrentEtran.BankAcctNbr

      'Purpose: Prepare checking values in order to a process a check transaction with the External Payment Integration PaymentType object.
      'C# is adding these fields directly from the user interface.  VB.Net is adding these fields in at this point.
      objSale.ECheckAccountType = CheckType.mmPersonalLabel
      ' The check fields are filled for every payment and credit, but they are used only when the
      ' pay method is a check.
      objSale.ProcessDate = CurrentEtran.ETProcessDate
      If Len(CurrentEtran.AcctholderName) > 0 Then
        objSale.FirstName = CurrentEtran.AcctholderName
      End If

      ' These audit fields read the global gcMisc rather than mcMisc. The location ID is added
      ' only for parent source type 4, the same case in which LoadRegMerchID reads location_mstr.
      objSale.UserDefined1 = "Practice ID " & gcMisc.PracticeID
      objSale.UserDefined2 = "User ID " & gcMisc.User

      If CurrentEtran.Parent.SourceType = 4 Then
        objSale.UserDefined3 = "Location ID " & CurrentEtran.Parent.AssociatedSource.LocationID
      End If

    ElseIf TypeOf objVendor Is VendorVoidPayment Then
      ' Void requests carry the IDs needed to find the original sale rather than card or account
      ' data.
      Dim objSale As Object = objVendor
      objSale.VendorTransactionID = CurrentEtran.CCVendorIDNbr
      objSale.MerchantID = CurrentEtran.MerchantID
      objSale.StoreID = CurrentEtran.StoreID
      objSale.TerminalID = CurrentEtran.TerminalID
      If Len(CurrentEtran.TrackData) > 0 Then
        objSale.CardEntryMethod = CardEntryMethod.mmSwiped
      Else
        objSale.CardEntryMethod = CardEntryMethod.mmKeyed
      End If
      objSale.PaymentMethod = [Enum].Format(GetType(PayMethods), CurrentEtran.PayMethod, "d")
      objSale.RegKey = CurrentEtran.RegKeyID
      objSale.ETransType = [Enum].Format(GetType(ETranTypes), CurrentEtran.ETranType, "d")
      objSale.VendorProcessor = CurrentEtran.CCVendProcessor
      objSale.Amount = CurrentEtran.Amount

      ' For voids, ETVendorType.Instamed identifies the sale by CCVendSOFNbr and the others by
      ' CCVendorIDNbr, matching the credit rule above.
      If CurrentEtran.CCVendProcessor = ETVendorType.Instamed Then
        objSale.VendorSOFTranID = CurrentEtran.CCVendSOFNbr
      Else
        objSale.VendorSOFTranID = CurrentEtran.CCVendorIDNbr
      End If

      ' ParentTimestamp comes from ETranTimestamp, which reads the original sale row's
      ' create_timestamp and gives Nothing when no single row is found.
      objSale.ParentTimestamp = ETranTimestamp(CurrentEtran.TransactionID)
    End If

    ' Runs after either branch, and for any object passed in. The credentials come from enterprise
    ' preferences through the global gcODBC and are trimmed.
    If objVendor.VendorProcessor = VendorType.mmTransFirst Then
      objVendor.UserName = Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CPPTransFirstUserName, False))
      objVendor.Password = Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CPPTransFirstPassword, False))
    End If

    Return objVendor

  End Function

  '------------------------------------------------------------------------------
  ' Get vendor processor
  ' 4.2.01
  '------------------------------------------------------------------------------
  Private Sub GetVendorProcessor()
    ' Picks the processor only when the practice has electronic transactions enabled and the
    ' enterprise enables at least one of the two processors. The ElectronicTransactionsUsed value
    ' then becomes CCVendProcessor and chooses which brand-name preference fills
    ' CCVendProcessorName. When a condition fails, CCVendProcessor keeps whatever value it already
    ' had.
    Try
      'check if practice has selected a vendor
      If mcODBC.GetPracticePref(PreferenceKeyID.ElectronicTransactionsEnabledForCustomers) _
       And (mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CPPEnableTransfirst) Or mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CPPEnableInstamed)) Then
        ' The preference value is assigned directly as the ETVendorType, so its stored numbers
        ' must match that enum's members.
        CurrentEtran.CCVendProcessor = mcODBC.GetPracticePref(PreferenceKeyID.ElectronicTransactionsUsed)
        Select Case CurrentEtran.CCVendProcessor
          Case ETVendorType.Instamed
            CurrentEtran.CCVendProcessorName = Trim(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CPPInstamedBrandName, False))
          Case ETVendorType.Transfirst
            CurrentEtran.CCVendProcessorName = Trim(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CPPTransfirstBrandName, False))
        End Select
      End If

      ' Runs whether or not the block above assigned a processor. WebSvcPost stops the sale after
      ' this warning when the value is None.
      If CurrentEtran.CCVendProcessor = ETVendorType.None Then

        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("There is no Vendor  currently selected for this practice.  You will not be able to process electronic transactions.  Please set a Vendor and try again.", MsgBoxStyle.Critical)
        Else
          mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: There is no Vendor  currently selected for this practice.  You will not be able to process electronic transactions.  Please set a Vendor and try again.")
        End If

      End If

    Catch ex As Exception
      If Not mcMisc.SilentMode Then
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetVendorProcessor")
      Else
        mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in GetVendorProcessor")
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Main entry for sending a transaction to the vendor. ETranType decides whether a sale, a credit
  ''' or a void is submitted. Runtime errors here and in helpers without their own handlers reach
  ''' ErrorHandler, which reports them and returns.
  ''' </summary>
  Public Sub WebSvcPost(ByRef objEtran As NGEPMCETransaction)
    On Error GoTo ErrorHandler


    ' One VendorManager serves whichever request type is chosen below.
    Dim objTransfirst As New VendorManager()

    ' The transaction must be made current first, because GetVendorName, GetVendorProcessor,
    ' SetVendorValues, SaleExists and SetEtranResponseValues all read CurrentEtran rather than a
    ' parameter.
    SetCurrentEtran(objEtran)

    'set vendor name if swiped card as eTran.Vendor / MC eTran.Vendorname is set in InitEtran which is
    'attached to combo index changed event so that the vendrname will be immediately available to the payment
    If Len(CurrentEtran.VendorName) = 0 Then
      ' A swiped card may arrive with only the ETVendors value set. This fills VendorName for the
      ' messages and result templates.
      GetVendorName()
    End If
    'New prefs for 5.3: credit transactions need vendor name
    If CurrentEtran.ETranType <> ETranTypes.mmETranTypeSale Then
      ' Credits and voids need the processor's display name, for example for the
      ' InvalidVendorIDNbr message. It is filled from the enterprise brand preference when empty.
      If Len(CurrentEtran.CCVendProcessorName) = 0 Then
        Select Case CurrentEtran.CCVendProcessor
          Case ETVendorType.Instamed
            CurrentEtran.CCVendProcessorName = mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CPPInstamedBrandName)
          Case ETVendorType.Transfirst
            CurrentEtran.CCVendProcessorName = mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CPPTransFirstBrandName)
        End Select
      End If
    End If

    '------------------------------------------------------
    Dim processorResult As IVendorSubmitPaymentResponse = Nothing
    ' Each result variable has the interface type that SetEtranResponseValues tests with TypeOf,
    ' so each reply is routed to the matching branch there.
    Dim creditProcessorResult As IVendorCreditResponse = Nothing
    Dim voidProcessorResult As IVendorSubmitVoidResponse = Nothing

    Select Case CurrentEtran.ETranType
      Case Is = ETranTypes.mmETranTypeSale

        'if this is a sale and it has a time stamp (vendor return code)
        'then the user is trying to click the submit button again,

        If ETranTimestamp(CurrentEtran.TransactionID) <> Nothing Then
          ' An existing sale row for this TransactionID means a sale was already sent, for example
          ' after a second click on submit. SaleExists reports it and sets the status, and nothing
          ' is resubmitted.
          SaleExists()
          Exit Sub
        End If

        'Validate the expiration date to be sure the card is not expired
        If CurrentEtran.PayMethod <> PayMethods.mmETCheck Then
          ' Expiry check for non-check payments. A year before the current two-digit year fails;
          ' in the current year, a month before the current two-digit month fails, so a card stays
          ' usable through its expiry month. For example, ExpMonth 03 in the current year fails
          ' during month 04 but passes during month 03.
          If CurrentEtran.ExpYear < Now.ToString("yy") Then
            mcMisc.ShowMessageBox("This card may be expired.  Please check the expiration date and swipe again.", MsgBoxStyle.Critical)
            Exit Sub
          ElseIf CurrentEtran.ExpYear = Now.ToString("yy") Then
            If CurrentEtran.ExpMonth < Now.ToString("MM") Then
              mcMisc.ShowMessageBox("This card may be expired.  Please check the expiration date and swipe again.", MsgBoxStyle.Critical)
              Exit Sub
            End If
          End If
        End If

        ' Processor selection, merchant IDs and validation run only for sales. The credit and void
        ' cases below rely on the values already stored on the transaction.
        GetVendorProcessor()



        'UC-603 Add Vendor Who Processed the Item to the Patient Payment Search Screen.
        ' 4.2.01
        If CurrentEtran.CCVendProcessor = ETVendorType.None Then
          Exit Sub
        End If

        'Get Vendor specific Merchant IDs
        If LoadRegMerchID(CurrentEtran) = False Then
          Exit Sub
        End If

        '77 Validate Vendor data before any Vendor specific processing.
        If ValidateETransData(CurrentEtran) <> ETReturnCodeConstants.mmReturnCodeSuccess Or ValidateParentTran(CurrentEtran) <> ETReturnCodeConstants.mmReturnCodeSuccess Then
          ' Both validators run because Or does not short-circuit, and each reports its own
          ' failure. Validation follows LoadRegMerchID so the merchant fields are already present
          ' when checked.
          Exit Sub
        End If

        Dim objSale As New VendorPayment

        'Purpose: Submit ETCheck with TransFirst
        If CurrentEtran.PayMethod = PayMethods.mmETCheck And CurrentEtran.CCVendProcessor = ETVendorType.Transfirst Then
          ' Transfirst check code handled in this method.
          WebSvcPostSale(CurrentEtran)
          ' Check sales through ETVendorType.Transfirst use WebSvcPostSale's direct call and its
          ' own response handling instead of VendorManager, so SetEtranResponseValues is not used
          ' on that path.
          Exit Sub
        End If

        ' SetVendorValues fills the new VendorPayment from CurrentEtran and returns it, and
        ' gcMisc.LocalDirectory is passed with it. The reply, which may be Nothing, goes to
        ' SetEtranResponseValues, which copies it, reports it and saves on approval.
        processorResult = objTransfirst.SubmitPayment(SetVendorValues(objSale), gcMisc.LocalDirectory)
        SetEtranResponseValues(processorResult)


      Case Is = ETranTypes.mmEtranTypeCredit

        Dim objCredit As New VendorCreditPayment
        ' Credits and voids are submitted without the duplicate, expiry or configuration checks
        ' used for sales.
        creditProcessorResult = objTransfirst.SubmitCredit(SetVendorValues(objCredit), gcMisc.LocalDirectory)
        SetEtranResponseValues(creditProcessorResult)

      Case Is = ETranTypes.mmETranTypeVoid
        ' The void request is built by the VendorVoidPayment branch of SetVendorValues, which also
        ' looks up the original sale's timestamp.
        Dim objVoid As New VendorVoidPayment
        'Set vendor values
        voidProcessorResult = objTransfirst.SubmitVoid(SetVendorValues(objVoid), gcMisc.LocalDirectory)
        'Place results into etran
        SetEtranResponseValues(voidProcessorResult)
    End Select

    Exit Sub
ErrorHandler:
    If Not mcMisc.SilentMode Then
      mcMisc.MMErrorMsg(Err, TypeName(Me), "WebSvcPost")
    Else
      mcMisc.WriteToDebugLogFile("MITAREXProcessEtran:: Exception in WebSvcPost")
    End If
  End Sub

  'Transfirst

  ''' <summary>
  ''' Purpose: submit transaction to gateway and process response from vendor.
  ''' Uses the Transfirst's Merchant ID, ZipCode, Webservice URL to post to the Transfirst webservice
  ''' Adds the Transfirst responsecode info to the ETransaction object.  If credit card sale depending upon result (settled,canceled,voided etc). 
  ''' If debit card or ACH transaction depending upon result (approved or declined).
  ''' Adds the Transfirst ID Number to the ETransaction object.  If credit card sale depending upon result (settled,canceled,voided etc).  
  ''' If debit card or ACH transaction depending upon result (approved or declined).
  ''' </summary>
  ''' <param name="objEtran">The eTransaction object.</param>
  ''' <remarks></remarks>
  Private Sub WebSvcPostSale(ByRef objEtran As NGEPMCETransaction)

    ' Purpose: This function handles the 6.0 3.5 configuration for TransFirst.  The SOAP server is contacted and data is sent/retrieved for 
    ' credit card and ACH sales
    Dim objCredCard As New CreditCard
    ' Sends a sale straight to the processor's web service: card and debit payments through
    ' CreditCard.CreditCardSaleAll, and checks through CheckVerify.ACHDebit. A Nothing reply, a
    ' web exception or any other exception sets Status to Nothing, leaving the outcome to be
    ' checked with the vendor. Only an authorized card sale or a successful check is copied onto
    ' the transaction and saved through SaveETransSale.
    Dim objAch As New ACHProcessing.CheckVerify
    Dim objCheckStat As New ACHProcessing.CheckStatus

    Dim objccsale As New BankCardDebitStatus

    Try
      Select Case objEtran.PayMethod
        Case PayMethods.mmCreditCard, PayMethods.mmDebitCard
          ' The timeout is set on the service object before the call, and the check call below
          ' sets the same value.
          objCredCard.Timeout = 65000

          ' Optional fields go through GetSendValue, so Nothing becomes an empty string. The
          ' expiry is sent as the ExpMonth text followed by the ExpYear text, giving MMYY.
          objccsale = objCredCard.CreditCardSaleAll(objEtran.MerchantID, objEtran.RegKeyID, objEtran.Amount, objEtran.SaleTaxAmount, _
                                                    GetSendValue((objEtran.PONumber)), objEtran.CardNbr, objEtran.CardholderName, _
                                                    objEtran.ExpMonth & objEtran.ExpYear, GetSendValue((objEtran.CVVCode)), objEtran.ID, GetSendValue((objEtran.Address)), _
                                                    GetSendValue((objEtran.ZipCode)), GetSendValue((objEtran.UserID)), GetSendValue((objEtran.TrackData)), _
                                                    String.Empty, String.Empty, String.Empty, String.Empty)

          'Purpose: if no response returned from the call to the TransFirst web service
          If objccsale Is Nothing Then
            If Not mcMisc.SilentMode Then
              mcMisc.ShowMessageBox("No response was received from TransFirst.  The transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Exclamation, "Payment Processing")
            Else
              mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: No response was received from TransFirst.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.")
            End If
            objEtran.Status = Nothing
            Exit Sub
          End If

          Select Case objccsale.Status
            ' Canceled and queued replies are shown with the vendor's message and their status is
            ' stored, but the sale is not saved.
            Case StatusCode.Canceled, StatusCode.Qued
              If Not mcMisc.SilentMode Then
                mcMisc.ShowMessageBox("TransFirst Message: " & objccsale.Message & "", MsgBoxStyle.Information)
              Else
                mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: TransFirst Message: " & objccsale.Message & "")
              End If
              objEtran.Status = objccsale.Status
            Case Else
              If objccsale.Status = StatusCode.Authorized Then
                If Not mcMisc.SilentMode Then
                  mcMisc.ShowMessageBox("The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been authorized.", MsgBoxStyle.Exclamation, "Payment Processing")
                Else
                  mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been authorized.")
                End If
                With objEtran
                  .SettledDate = CStr(objccsale.SettledDate)
                  .AuthCode = objccsale.AuthCode
                  .AVSCode = objccsale.AVSCode
                  .Status = objccsale.Status
                  .ETPostDate = objccsale.PostedDate
                  ' The transaction ID is replaced with the vendor's RefID before SaveETransSale,
                  ' so the save and ConfirmEtranDBSave both use that value.
                  .ID = objccsale.RefID
                  .Amount = CDec(objccsale.Amount)
                  .CCVendorIDNbr = objccsale.TransID
                  .CVVCode = objccsale.CVV2Code
                  .Message = objccsale.Message
                End With
                SaveETransSale(objEtran)
              Else

                If Not mcMisc.SilentMode Then
                  mcMisc.ShowMessageBox("The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been declined. " & objEtran.RespCode & "" & objEtran.Message & ".", MsgBoxStyle.Exclamation, "Payment Processing")
                Else
                  mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been declined. " & objEtran.RespCode & "" & objEtran.Message & ".")
                End If
              End If

              ' The vendor status is stored after both the authorized and the declined paths, so a
              ' declined sale keeps the vendor's status without being saved.
              objEtran.Status = objccsale.Status

          End Select

        Case PayMethods.mmETCheck
          objAch.Timeout = 65000
          ' The amount is converted to text and back to Decimal for the call. Address, ZIP and
          ' payment description pass through GetSendValue.
          objCheckStat = objAch.ACHDebit(objEtran.MerchantID, objEtran.RegKeyID, objEtran.ID, CDec(CStr(objEtran.Amount)), objEtran.RoutingNbr, objEtran.BankAcctNbr, objEtran.BankAcctType, objEtran.AcctholderName, GetSendValue((objEtran.Address)), GetSendValue((objEtran.ZipCode)), objEtran.ETProcessDate, objEtran.CheckType, GetSendValue((objEtran.PaymentDesc)))

          'Purpose: No response was received from TransFirst.
          If objCheckStat Is Nothing Then
            If Not mcMisc.SilentMode Then
              mcMisc.ShowMessageBox("No response was received from TransFirst.  The transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Exclamation)
            Else
              mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: No response was received from TransFirst.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.")
            End If
            objEtran.Status = Nothing
            Exit Sub
          End If

          ' Success is a Boolean here. On True the fields are copied, the ID is replaced with the
          ' vendor's RefID and the sale is saved; otherwise only the status is kept.
          If objCheckStat.Success = True Then
            'BUG 2112
            If Not mcMisc.SilentMode Then
              mcMisc.ShowMessageBox("The sale transaction for the bank account ending in " & objEtran.BankAcctNbr.Substring(Len(objEtran.BankAcctNbr) - 4, 4) & " has been approved.", MsgBoxStyle.Exclamation, "Payment Processing")
            Else
              mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for the bank account ending in " & objEtran.BankAcctNbr.Substring(Len(objEtran.BankAcctNbr) - 4, 4) & " has been approved.")
            End If

            With objEtran
              ' Convert.ToString of True gives the text True, which is what this field stores for
              ' a successful check.
              .Success = Convert.ToString(objCheckStat.Success)
              .CCVendorIDNbr = objCheckStat.TransID
              .ID = objCheckStat.RefID
              .ETPostDate = CStr(objCheckStat.PostedDate)
              .AuthCode = objCheckStat.AuthCode
              .Status = objCheckStat.Status
              .Message = objCheckStat.Message
              .Amount = Convert.ToDecimal(objCheckStat.Amount)
            End With
            SaveETransSale(objEtran)
          Else

            If Not mcMisc.SilentMode Then
              mcMisc.ShowMessageBox("The sale transaction for bank account ending in " & objEtran.BankAcctNbr.Substring(Len(objEtran.BankAcctNbr) - 4, 4) & " has been denied.", MsgBoxStyle.Exclamation, "Payment Processing")
            Else
              mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for bank account ending in " & objEtran.BankAcctNbr.Substring(Len(objEtran.BankAcctNbr) - 4, 4) & " has been denied.")
            End If

            objEtran.Status = objCheckStat.Status
          End If
      End Select
    Catch exweb As Net.WebException
      'Added logic to handle request timeout
      Dim costatus As Net.WebExceptionStatus
      ' A timeout gets its own message. Other web errors show a generic message and then the full
      ' exception text. Either way Status is cleared, because the vendor may or may not have
      ' processed the sale.
      costatus = exweb.Status
      If Not mcMisc.SilentMode Then
        If costatus = Net.WebExceptionStatus.Timeout Then
          mcMisc.ShowMessageBox("The request to TransFirst has timed out.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Exclamation)
        Else
          mcMisc.ShowMessageBox("A web exception has occurred.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Critical)
          mcMisc.ShowMessageBox(exweb.ToString(), MsgBoxStyle.OkOnly)
        End If
      Else
        mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: Web Exception: '" & exweb.ToString() & "'")
      End If
      objEtran.Status = Nothing
    Catch ex As Exception
      If Not mcMisc.SilentMode Then
        mcMisc.MMErrorMsg(Err, TypeName(Me), "WebSvcPostSale")
        ' In interactive mode, track data is also cleared from the current transaction after an
        ' unexpected error, so the swipe data is not kept on it.
        If CurrentEtran.TrackData IsNot Nothing Then
          CurrentEtran.TrackData = Nothing
        End If
        mcMisc.ShowMessageBox("An exception has occurred within Payment Processing.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Critical)
      Else
        mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: An exception has occurred within ProcessEtran.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.")
      End If
      objEtran.Status = Nothing
    Finally
      objCredCard = Nothing
      objccsale = Nothing
      objAch = Nothing
      objCheckStat = Nothing
    End Try
  End Sub

  Private Sub WebSvcPostCredit(ByRef objEtran As NGEPMCETransaction)

    ' Purpose: This function handles the 3.5 configuration for TransFirst.  The SOAP server is contacted and data is sent/retrieved for 
    ' credit card credits
    Dim objCredCard As New CreditCard
    Dim objccCredit As New BankCardCreditStatus
    Dim objccSale As New BankCardDebitStatus


    Try
      ' Before crediting, the original sale's state is read with GetBankCardDebitStatus. Only a
      ' settled sale can be credited; an unsettled one is turned into a void of the full original
      ' amount. With no reply, the method returns without changing the transaction.
      objccSale = objCredCard.GetBankCardDebitStatus(objEtran.CCVendorIDNbr, objEtran.MerchantID, objEtran.RegKeyID)
      'Purpose: objccSale see definition of this object in methods above
      If objccSale Is Nothing Then
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("No response was received from TransFirst.  The transmission and Approval/Decline status will need to be verified with the vendor", MsgBoxStyle.Exclamation, "Payment Processing")
        Else
          mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: No response was received from TransFirst.  The transmission and Approval/Decline status will need to be verified with the vendor")
        End If
        Exit Sub
      End If

      If objccSale.Status <> StatusCode.Settled Then
        Dim msgResult As MsgBoxResult

        'If the transaction has not been settled, there is nothing to credit yet.  A void must be created instead.
        'VOID full amount of original sale on same credit card.
        If Not mcMisc.SilentMode Then
          ' No or Cancel sets the type back to sale and stops. Yes, or silent mode, copies
          ' InitCredAmt into the parent's DBAmount and hands the transaction to WebSvcPostVoid,
          ' which reads the vendor status again itself.
          msgResult = mcMisc.ShowMessageBox("This electronic transaction has not been settled and cannot be credited.  A void will be created. Please note that the FULL amount of the original sale will be voided. Continue?", MsgBoxStyle.YesNoCancel)
          If msgResult = MsgBoxResult.No Or msgResult = MsgBoxResult.Cancel Then
            CurrentEtran.ETranType = ETranTypes.mmETranTypeSale
            Exit Sub
          End If
        Else
          mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: This electronic transaction has not been settled and cannot be credited.  A void will be created. Please note that the FULL amount of the original sale will be voided.")
        End If

        objEtran.Parent.DBAmount = objEtran.InitCredAmt '2362 Add original credit amount to DBAmount prior to running void code.

        objEtran.ETranType = ETranTypes.mmETranTypeVoid

        WebSvcPostVoid(objEtran)
        Exit Sub
      End If

      'If this transaction is settled, then see if client can handle a credit.
      'Ensure everything is formatted correctly before attempting the credit.
      'Purpose: If this transaction is settled, then see if client can handle a credit.
      If objEtran.ValidateData() <> ETReturnCodeConstants.mmReturnCodeSuccess Then
        'If not, change eTran type to sale.
        objEtran.ETranType = ETranTypes.mmETranTypeSale
        ' A settled sale whose data fails ValidateData is also set back to the sale type, and the
        ' credit is not sent.
        Exit Sub
      End If


      'Purpose: This code only executes if the transcation has been setteled.
      objccCredit = objCredCard.CreditCardCredit(objEtran.MerchantID, objEtran.RegKeyID, CDec(CStr(objEtran.Amount)), objEtran.CCVendorIDNbr, objEtran.ID)

      'Purpose: objccCredit see definition of this object in other source code example above.
      'No response was received from Transfirst.
      If objccCredit Is Nothing Then
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("No response was received from TransFirst.  The transmission and Approval/Decline status will need to be verified with the vendor", MsgBoxStyle.Exclamation, "Payment Processing")
        Else
          mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: No response was received from TransFirst.  The success of the transmission and Approval/Decline status will need to be verified with the vendor")
        End If
        Exit Sub
      End If

      'Purpose: This is the switch where the code flow is driven.
      Select Case objccCredit.Status

        ' Canceled and queued credits show the vendor message and leave the transaction unchanged.
        Case StatusCode.Canceled, StatusCode.Qued
          If Not mcMisc.SilentMode Then
            mcMisc.ShowMessageBox("TransFirst Message: " & objccCredit.Message & "", MsgBoxStyle.Information)
          Else
            mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: TransFirst Message: " & objccCredit.Message & "")
          End If
          Exit Sub
        Case Else
          If objccCredit.Status = StatusCode.Authorized Then

            If Not mcMisc.SilentMode Then
              mcMisc.ShowMessageBox("The transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been credited.", MsgBoxStyle.Exclamation, "Payment Processing")
            Else
              mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been credited.")
            End If

            With objEtran
              ' An authorized credit replaces the vendor ID, status, amount, dates, CreditID and
              ' transaction ID with the vendor's values. Nothing is saved in this method.
              .CCVendorIDNbr = objccCredit.TransID
              .Status = objccCredit.Status
              .Amount = Convert.ToDecimal(objccCredit.Amount)
              .ETPostDate = CStr(objccCredit.PostedDate)
              .CreditID = CStr(objccCredit.CreditID)
              .SettledDate = CStr(objccCredit.SettledDate)
              .ID = objccCredit.RefID
            End With
            Exit Sub
          Else

            If Not mcMisc.SilentMode Then
              mcMisc.ShowMessageBox("The transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been declined.", MsgBoxStyle.Exclamation, "Payment Processing")
            Else
              mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been declined.")
            End If

            Exit Sub
          End If
      End Select
    Catch exweb As Net.WebException
      'Added logic to handle request timeout
      Dim costatus As Net.WebExceptionStatus
      costatus = exweb.Status
      If Not mcMisc.SilentMode Then
        If costatus = Net.WebExceptionStatus.Timeout Then
          mcMisc.ShowMessageBox("The request to TransFirst has timed out.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Exclamation)
        Else
          mcMisc.ShowMessageBox("A web exception has occurred.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Critical)
          mcMisc.ShowMessageBox(exweb.ToString(), MsgBoxStyle.OkOnly)
        End If
      Else
        mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: Web Exception: '" & exweb.ToString() & "'")
      End If
      ' Status is cleared after a web exception, since the credit's outcome is unknown.
      objEtran.Status = Nothing
    Catch ex As Exception
      If Not mcMisc.SilentMode Then
        mcMisc.MMErrorMsg(Err, TypeName(Me), "WebSvcPostCredit")
        If CurrentEtran.TrackData IsNot Nothing Then
          CurrentEtran.TrackData = Nothing
        End If
        mcMisc.ShowMessageBox("An exception has occurred within Payment Processing.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Critical)
      Else
        mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: An exception has occurred within ProcessEtran.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.")
      End If
      objEtran.Status = Nothing
    Finally
      objCredCard = Nothing
      objccCredit = Nothing
      objccSale = Nothing
    End Try
  End Sub

  Private Sub WebSvcPostVoid(ByRef objEtran As NGEPMCETransaction)
    Dim objCredCard As New CreditCard
    Dim objccSale As New BankCardDebitStatus
    Dim objccVoid As New BankCardDebitStatus

    Try
      ' Mirrors WebSvcPostCredit: the original sale's status is read first, a settled sale is
      ' offered as a full credit through WebSvcPostCredit, and only an unsettled sale is voided.
      ' Each method reads the vendor status afresh before switching, so a void handed over as a
      ' credit is checked again there.
      objccVoid = objCredCard.GetBankCardDebitStatus(objEtran.CCVendorIDNbr, objEtran.MerchantID, objEtran.RegKeyID)

      If objccVoid Is Nothing Then 'Purpose: Always executes with no response received from the webservice.
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("No response was received from TransFirst.  The transmission and Approval/Decline status will need to be verified with the vendor", MsgBoxStyle.Exclamation, "Payment Processing")
        Else
          mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: No response was received from TransFirst.  The transmission and Approval/Decline status will need to be verified with the vendor")
        End If
        Exit Sub
      End If

      'If the transaction has been settled, then a credit will be created instead.  Ask the user.
      'Credit full amount of original sale on same credit card.
      If objccVoid.Status = StatusCode.Settled Then
        Dim msgResult As MsgBoxResult

        If Not mcMisc.SilentMode Then
          ' No or Cancel restores the sale type and stops. Yes, or silent mode, changes the type
          ' to credit and calls WebSvcPostCredit.
          msgResult = mcMisc.ShowMessageBox("This electronic transaction has been settled and cannot be voided.  A credit will be created. Please note that the FULL amount of the original sale will be credited. Continue?", MsgBoxStyle.YesNoCancel)

          If msgResult = MsgBoxResult.No Or msgResult = MsgBoxResult.Cancel Then
            CurrentEtran.ETranType = ETranTypes.mmETranTypeSale
            Exit Sub
          End If
        Else
          mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: This electronic transaction has been settled and cannot be voided.  A credit will be created. Please note that the FULL amount of the original sale will be credited.")
        End If


        objEtran.ETranType = ETranTypes.mmEtranTypeCredit
        WebSvcPostCredit(objEtran)
        Exit Sub
      End If

      'If this transaction is not settled, then see if client can handle a void.
      'Ensure everything is formatted correctly before attempting the void.
      'Purpose: formatting validation
      If objEtran.ValidateData() <> ETReturnCodeConstants.mmReturnCodeSuccess Then
        'If not, change eTran type to sale.
        objEtran.ETranType = ETranTypes.mmETranTypeSale
        ' An unsettled sale whose data fails ValidateData returns to the sale type, and no void is
        ' sent.
        Exit Sub
      End If

      'Purpose: This code block only executes if the transaction has not been setteled.
      objccVoid = objCredCard.VoidCreditCardSale(objEtran.MerchantID, objEtran.RegKeyID, objEtran.CCVendorIDNbr)

      'Purpose: objccVoid see the definition in the code above.
      If objccVoid Is Nothing Then 'Purpose: Never a response received from the webservice.
        If Not mcMisc.SilentMode Then
          mcMisc.ShowMessageBox("No response was received from TransFirst.  The transmission and Approval/Decline status will need to be verified with the vendor", MsgBoxStyle.Exclamation, "Payment Processing")
        Else
          mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: No response was received from TransFirst.  The transmission and Approval/Decline status will need to be verified with the vendor")
        End If
        Exit Sub
      End If

      'Process response.
      'TransFirst returns a status of "queued" when it accepts a request. 
      Select Case objccVoid.Status

        ' Per the note above, the vendor answers an accepted request with a queued status.
        ' Canceled and queued replies show the vendor message and leave the transaction as it was.
        Case StatusCode.Canceled, StatusCode.Qued
          If Not mcMisc.SilentMode Then
            mcMisc.ShowMessageBox("TransFirst Message: " & objccVoid.Message & "", MsgBoxStyle.Information)
          Else
            mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: TransFirst Message: " & objccVoid.Message & "")
          End If
          Exit Sub
        Case Else
          ' Only a Voided status copies the vendor's values onto the transaction; any other status
          ' is reported as a declined void.
          If objccVoid.Status = StatusCode.Voided Then
            If Not mcMisc.SilentMode Then
              mcMisc.ShowMessageBox("The transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been voided.", MsgBoxStyle.Exclamation, "Payment Processing")
            Else
              mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been voided.")

            End If
            With objEtran
              .CCVendorIDNbr = objccVoid.TransID
              .Status = objccVoid.Status
              .Amount = Convert.ToDecimal(objccVoid.Amount)
              .ETPostDate = CStr(objccVoid.PostedDate)
              .SettledDate = CStr(objccVoid.SettledDate)
              .AuthCode = objccVoid.AuthCode
              .AVSCode = objccVoid.AVSCode
              .RefID = objccVoid.RefID
            End With
          Else

            If Not mcMisc.SilentMode Then
              mcMisc.ShowMessageBox("The void transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been declined.", MsgBoxStyle.Exclamation, "Payment Processing")
            Else
              mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The void transaction for the " & CurrentEtran.VendorName & " card ending in " & objEtran.CardNbr.Substring(Len(objEtran.CardNbr) - 4, 4) & " has been declined.")

            End If
          End If

      End Select
    Catch exweb As Net.WebException
      'Added logic to handle request timeout
      Dim costatus As Net.WebExceptionStatus
      costatus = exweb.Status
      If Not mcMisc.SilentMode Then
        If costatus = Net.WebExceptionStatus.Timeout Then
          mcMisc.ShowMessageBox("The request to TransFirst has timed out.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Exclamation)
        Else
          mcMisc.ShowMessageBox("A web exception has occurred.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Critical)
          mcMisc.ShowMessageBox(exweb.ToString(), MsgBoxStyle.OkOnly)
        End If
      Else
        mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: Web Exception: '" & exweb.ToString() & "'")
      End If
    Catch ex As Exception
      If Not mcMisc.SilentMode Then
        mcMisc.MMErrorMsg(Err, TypeName(Me), "WebSvcPostCredit")
        If CurrentEtran.TrackData IsNot Nothing Then
          CurrentEtran.TrackData = Nothing
        End If
        mcMisc.ShowMessageBox("An exception has occurred within Payment Processing.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.", MsgBoxStyle.Critical)
      Else
        mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: An exception has occurred within ProcessEtran.  The success of the transmission and Approval/Decline status will need to be verified with the vendor.")
      End If
    Finally
      objCredCard = Nothing
      objccVoid = Nothing
      objccSale = Nothing
    End Try
  End Sub

  '------------------------------------------------------------------------------
  '  Get timestamp from documented ETransaction
  '------------------------------------------------------------------------------
  Private Function ETranTimestamp(ByVal ETranID As String) As String
    ' Looks up the create_timestamp of a sale row (tran_type S) in etransactions for the current
    ' transaction's TransactionID, using the nolock hint so the read does not wait on locks. It
    ' returns that text when exactly one row comes back and Nothing otherwise. WebSvcPost treats
    ' any result other than Nothing as an existing sale, and SetVendorValues sends it as a void's
    ' ParentTimestamp. The query uses CurrentEtran, so a current transaction must be set first.
    Dim objDB As New MITAREXTransType
    Dim sETTimestamp As String
    Dim iOBUB As Short
    Dim sOutboundArray(,) As String
    Dim iRetVal As Short
    Dim iOBRows As Int32

    sETTimestamp = Nothing
    sOutboundArray = Nothing
    With objDB
      .Trans = "Select top 1"
      .Columns = "create_timestamp"
      .Table = "etransactions (nolock)"
      ' The transaction ID has single quotes doubled, as in the other queries in this class.
      .Where = "WHERE trans_id = '" & Replace(CurrentEtran.TransactionID, "'", "''") & "' and tran_type = 'S'"
    End With

    iRetVal = mcMisc.Process(mcODBC.DBLoadArray(objDB, sOutboundArray, iOBUB, iOBRows, Nothing))

    ' Top 1 limits the result to a single row, so iOBRows is 0 or 1 and (1, 1) is the timestamp of
    ' that row.
    If iOBRows = 1 Then sETTimestamp = sOutboundArray(1, 1)
    ETranTimestamp = sETTimestamp
  End Function

  '------------------------------------------------------------------------------
  'Purpose:
  '------------------------------------------------------------------------------
  Private Sub SaleExists()
    ' 1.  Raise error
    ' 2.  Do not allow etran to proceed
    CurrentEtran.Status = "1"
    'Purpose: UC-598 Prevent duplicate swipes process at the same time.
    If CurrentEtran.PayMethod <> PayMethods.mmETCheck Then
      ' The status has just been set to "1", the value SetEtranResponseValues treats as approved.
      ' The user is told the earlier sale was already authorized or approved, with the last four
      ' characters of the card or bank account number. WebSvcPost then returns without sending
      ' anything.
      If Not mcMisc.SilentMode Then
        mcMisc.ShowMessageBox("The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has already been authorized.", MsgBoxStyle.Exclamation, "Payment Processing")
      Else
        mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for the " & CurrentEtran.VendorName & " card ending in " & CurrentEtran.CardNbr.Substring(Len(CurrentEtran.CardNbr) - 4, 4) & " has already been authorized.")
      End If
    Else
      If Not mcMisc.SilentMode Then
        mcMisc.ShowMessageBox("The sale transaction for the bank account ending in " & CurrentEtran.BankAcctNbr.Substring(Len(CurrentEtran.BankAcctNbr) - 4, 4) & " has already been approved.", MsgBoxStyle.Exclamation, "Payment Processing")
      Else
        mcMisc.WriteToDebugLogFile("In NGEPMProcessEtran:: The sale transaction for the bank account ending in " & CurrentEtran.BankAcctNbr.Substring(Len(CurrentEtran.BankAcctNbr) - 4, 4) & " has already been approved.")
      End If
    End If

  End Sub

End Class
