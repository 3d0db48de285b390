' Carries one reason code link as properties and turns it into an insert statement for
' reason_code_links. Process first runs ValidateData, then builds the column and value lists with
' single quotes doubled, uses a new GUID from gcODBC when ChargeID is blank, and stores the
' statement in msSQL. Callers read the statement back through the read-only SQL property, because
' the class itself never runs it. CodeExists sends a SELECT on the same table through a
' MITAREXTransType request and gcODBC.DBLoadArray to check whether a matching link is already
' stored. Failures are reported through gcMisc.MMErrorMsg and appended to the shared
' gsErrorMessage.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports Microsoft.VisualBasic

Public Class MITAREXReasonCode

  Private msReasonCodeID As String '//Reason Code
  ''' <summary>
  ''' Must not be mmReasonCodeTypeNone for Process to build SQL. Its database text comes from
  ''' BizTranslateReasonCodeTypeDBValue, not the enum number.
  ''' </summary>
  Private meReasonCodeType As ReasonCodeTypeConstants '//ReasonCodeType
  Private msChargeID As String
  Private msTransID As String
  Private msPracticeID As String
  Private msWriteOffInd As String
  Private msTransAdjCode As String
  Private msDescription As String
  Private msKeyID As String
  ''' <summary>
  ''' Written only by Process, so a failed validation leaves the statement from an earlier
  ''' successful call in place.
  ''' </summary>
  Private msSQL As String
  Private msLibraryID As String
  Private msSourceID As String
  Private msReasonCode As String
  Private msNYHCRAExempt As String
  Private mbPrintOnStatement As Boolean
  Private msGroupCode As String
  Private mcAmount As Decimal
  Private msCPT4 As String
  Private msModifier1 As String
  Private msModifier2 As String
  Private msModifier3 As String
  Private msUnitsOfService As String
  Private msBeginDateOfService As String
  Private msEndDateOfService As String
  Private miFileChargeKey As Short
  Private mbSkipEraAdj As Boolean
  Private mbDefContAllowedAmt As Boolean
  Private msTransStatusID As String
  Private miIndex As Short
  Private msNYHCRAind As String
  Private msCOBReasonXref As String
  Private mbRemarkCodeInd As Boolean

  Public Property DefaultContractAllowedAmount() As Boolean
    Get
      DefaultContractAllowedAmount = mbDefContAllowedAmt
    End Get
    Set(value As Boolean)
      mbDefContAllowedAmt = value
    End Set
  End Property

  Public Property SkipEraAdjustment() As Boolean
    Get
      SkipEraAdjustment = mbSkipEraAdj
    End Get
    Set(value As Boolean)
      mbSkipEraAdj = value
    End Set
  End Property

  Public Property Amount() As Decimal
    Get
      Amount = mcAmount
    End Get
    Set(value As Decimal)
      mcAmount = value
    End Set
  End Property
  Public Property GroupCode() As String
    Get
      GroupCode = msGroupCode
    End Get
    Set(value As String)
      msGroupCode = value
    End Set
  End Property
  Public Property PrintOnStatement() As Boolean
    Get
      PrintOnStatement = mbPrintOnStatement
    End Get
    Set(value As Boolean)
      mbPrintOnStatement = value
    End Set
  End Property

  Public Property NYHCRAExempt() As String
    Get
      NYHCRAExempt = msNYHCRAExempt
    End Get
    Set(value As String)
      msNYHCRAExempt = value
    End Set
  End Property

  Public Property ReasonCode() As String
    Get
      ReasonCode = msReasonCode
    End Get
    Set(value As String)
      msReasonCode = value
    End Set
  End Property
  Public Property KeyID() As String
    Get
      KeyID = msKeyID
    End Get
    Set(value As String)
      msKeyID = value
    End Set
  End Property

  Public Property ReasonCodeType() As ReasonCodeTypeConstants
    Get
      ReasonCodeType = meReasonCodeType
    End Get
    Set(value As ReasonCodeTypeConstants)
      meReasonCodeType = value
    End Set
  End Property


  ''' <summary>
  ''' Required, because ValidateData rejects an empty value.
  ''' </summary>
  Public Property ReasonCodeID() As String
    Get
      ReasonCodeID = msReasonCodeID
    End Get
    Set(value As String)
      msReasonCodeID = value
    End Set
  End Property


  ''' <summary>
  ''' If this is blank or only spaces, Process writes a fresh GUID to charge_id instead of this
  ''' value.
  ''' </summary>
  Public Property ChargeID() As String
    Get
      ChargeID = msChargeID
    End Get
    Set(value As String)
      msChargeID = value
    End Set
  End Property

  ''' <summary>
  ''' Required when ReasonCodeType is mmReasonCodeTypeTrans. It is part of both the insert and the
  ''' CodeExists match.
  ''' </summary>
  Public Property TransID() As String
    Get
      TransID = msTransID
    End Get
    Set(value As String)
      msTransID = value
    End Set
  End Property


  ''' <summary>
  ''' Required for every type. ValidateData checks it last.
  ''' </summary>
  Public Property PracticeID() As String
    Get
      PracticeID = msPracticeID
    End Get
    Set(value As String)
      msPracticeID = value
    End Set
  End Property

  Public Property WriteOffInd() As String
    Get
      WriteOffInd = msWriteOffInd
    End Get
    Set(value As String)
      msWriteOffInd = value
    End Set
  End Property

  Public Property TransAdjCode() As String
    Get
      TransAdjCode = msTransAdjCode
    End Get
    Set(value As String)
      msTransAdjCode = value
    End Set
  End Property

  Public Property Description() As String '//Adding reason code desc
    Get
      Description = msDescription
    End Get
    Set(value As String)
      msDescription = value
    End Set
  End Property

  Public Property CPT4() As String
    Get
      CPT4 = msCPT4
    End Get
    Set(value As String)
      msCPT4 = value
    End Set
  End Property

  Public Property Modifier1() As String
    Get
      Modifier1 = msModifier1
    End Get
    Set(value As String)
      msModifier1 = value
    End Set
  End Property

  Public Property Modifier2() As String
    Get
      Modifier2 = msModifier2
    End Get
    Set(value As String)
      msModifier2 = value
    End Set
  End Property

  Public Property Modifier3() As String
    Get
      Modifier3 = msModifier3
    End Get
    Set(value As String)
      msModifier3 = value
    End Set
  End Property

  Public Property UnitsOfService() As String
    Get
      UnitsOfService = msUnitsOfService
    End Get
    Set(value As String)
      msUnitsOfService = value
    End Set
  End Property

  Public Property BeginDateOfService() As String
    Get
      BeginDateOfService = msBeginDateOfService
    End Get
    Set(value As String)
      msBeginDateOfService = value
    End Set
  End Property

  Public Property EndDateOfService() As String
    Get
      EndDateOfService = msEndDateOfService
    End Get
    Set(value As String)
      msEndDateOfService = value
    End Set
  End Property

  Public Property FileChargeKey() As Short
    Get
      FileChargeKey = miFileChargeKey
    End Get
    Set(value As Short)
      miFileChargeKey = value
    End Set
  End Property

  Public Property Index() As Short
    Get
      Index = miIndex
    End Get
    Set(value As Short)
      miIndex = value
    End Set
  End Property

  ''' <summary>
  ''' Has no setter and is filled only by Process, so read it after Process returns
  ''' mmReturnCodeSuccess.
  ''' </summary>
  Public ReadOnly Property SQL() As String
    Get
      SQL = msSQL
    End Get
  End Property

  Public Property LibraryID() As String
    Get
      LibraryID = msLibraryID
    End Get
    Set(value As String)
      msLibraryID = value
    End Set
  End Property
  Public Property SourceID() As String
    Get
      SourceID = msSourceID
    End Get
    Set(value As String)
      msSourceID = value
    End Set
  End Property

  Public Property TransStatusID() As String
    Get
      TransStatusID = msTransStatusID
    End Get
    Set(value As String)
      msTransStatusID = value
    End Set
  End Property

  Public Property NYHCRAInd() As String
    Get
      NYHCRAInd = msNYHCRAind
    End Get
    Set(value As String)
      msNYHCRAind = value
    End Set
  End Property

  Public Property COBReasonXref() As String
    Get
      COBReasonXref = msCOBReasonXref
    End Get
    Set(value As String)
      msCOBReasonXref = value
    End Set
  End Property

  Public Property RemarkCodeInd() As Boolean
    Get
      RemarkCodeInd = mbRemarkCodeInd
    End Get
    Set(value As Boolean)
      mbRemarkCodeInd = value
    End Set
  End Property

  Public Function Destroy() As Boolean
  End Function


  ''' <summary>
  ''' Returns mmReturnCodeSuccess only when validation passes and the statement is built. A failed
  ''' check or a runtime error returns mmReturnCodeFailure.
  ''' </summary>
  Public Function Process() As MITAREXBusinessEnums.ReturnCodeConstants
    '------------------------------------------------------------------------------------------------------------------------------------
    ' Process
    Dim RetVal As MITAREXBusinessEnums.ReturnCodeConstants
    ' Any runtime error below jumps to ErrHandler, which logs it and returns failure through
    ' ExitHere.
    On Error GoTo ErrHandler
    Dim sFields As String        '//fields listing for insert SQL stmt.
    Dim sValues As String        '//values listing for insert SQL stmt.

    '//Initialize vars
    RetVal = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure

    '//Validate data before loading into DB
    If ValidateData = False Then
      ' RetVal still holds failure here, so Process returns failure without touching msSQL.
      GoTo ExitHere
    End If

    ' The column order must match the value order built below: trans, charge, practice, reason
    ' code id, type, library, source.
    sFields = "trans_id, charge_id, practice_id, reason_code_id, reason_code_type, library_id, source_id "
    ' Single quotes are doubled to stay inside the SQL literal, so a TransID of O'Neil is written
    ' as 'O''Neil'.
    sValues = "'" & Replace(TransID, "'", "''") & "', "

    '//Only want to create new GUID for ChargeID when loading trans details.
    If Len(Trim(ChargeID)) > 0 Then
      ' Trim is used only to test for content. The untrimmed ChargeID, quote-escaped, is what gets
      ' written.
      sValues += "'" & Replace(ChargeID, "'", "''") & "', "
    Else
      ' A blank or spaces-only ChargeID such as "   " still yields a non-empty charge_id here.
      sValues += "'" & gcODBC.CreateGUID & "', "
    End If

    ' The type value is the translated text and is not quote-escaped. The last value has no
    ' trailing comma, which closes the list cleanly.
    sValues += "'" & Replace(PracticeID, "'", "''") & "', '" & Replace(ReasonCodeID, "'", "''") & "', '" & BizTranslateReasonCodeTypeDBValue(ReasonCodeType) & "', '" & Replace(LibraryID, "'", "''") & "', '" & Replace(SourceID, "'", "''") & "'"

    '//Build up final SQL stmt.
    msSQL = "insert into reason_code_links "
    ' Produces, for example, insert into reason_code_links (trans_id, charge_id, ...) VALUES
    ' ('T1', 'C1', ...).
    msSQL = msSQL & "(" & sFields & ") VALUES (" & sValues & ")"

    ' Reached only after validation passed and no error was raised.
    RetVal = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess

    '//indicate success of processing
    Process = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess

ExitHere:
    ' Every exit path passes through here, so RetVal decides the result and overrides any earlier
    ' assignment to Process.
    Process = RetVal
    ' Called on every exit, the success path included.
    gcMisc.ReRaiseError()
    Exit Function

ErrHandler:
    ' Logs the error with the class name and method name, then appends its description to the
    ' shared gsErrorMessage.
    gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
    gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Process"
    Process = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
    GoTo ExitHere

  End Function

  ''' <summary>
  ''' Returns True only when ReasonCodeID and PracticeID are non-empty, the type is not None, a
  ''' Trans link has a TransID, and a Detail link has a ChargeID or a TransID. On any other input it
  ''' returns the Boolean default, False.
  ''' </summary>
  Private Function ValidateData() As Boolean
    '------------------------------------------------------------------------------------------------------------------------------------
    'ValidateData
    ' validate all required values have been supplied before trying to save/update/delete
    If (Len(Me.ReasonCodeID) = 0) Then
      ' Each failing branch logs the current Err object and appends to gsErrorMessage, then exits
      ' with ValidateData still False.
      gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
      gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".ValidateData"
      Exit Function
    ElseIf (Me.ReasonCodeType = ReasonCodeTypeConstants.mmReasonCodeTypeNone) Then
      gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
      gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".ValidateData"
      Exit Function
    ElseIf (Me.ReasonCodeType = ReasonCodeTypeConstants.mmReasonCodeTypeTrans And Len(Me.TransID) = 0) Then
      gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
      gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".ValidateData"
      Exit Function
    ElseIf (Me.ReasonCodeType = ReasonCodeTypeConstants.mmReasonCodeTypeDetail And Len(Me.ChargeID) = 0 And Len(Me.TransID) = 0) Then
      gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
      gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".ValidateData"
      Exit Function
    ElseIf (Len(Me.PracticeID) = 0) Then
      gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
      gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".ValidateData"
      Exit Function
    Else
      ' The untrimmed Len checks let a spaces-only ChargeID pass as present.
      ValidateData = True
    End If
  End Function

  ''' <summary>
  ''' Returns True when reason_code_links already holds a row matching this link's trans, practice,
  ''' reason code id, type, library and source values. charge_id is not part of the match.
  ''' </summary>
  Private Function CodeExists() As Boolean
    '------------------------------------------------------------------------------------------------------------------------------------
    'CodeExists
    Dim oTrans As MITAREXTransType
    Dim aRS(,) As String
    Dim iCount As Short
    Dim iRC As Short
    Dim lRows As Integer
    Dim lRet As Short

    oTrans = New MITAREXTransType
    CodeExists = False
    aRS = Nothing
    With oTrans
      ' Init is called before Trans, Table, Columns and Where are set on the request.
      .Init()
      .Trans = "SELECT"
      .Table = "reason_code_links "
      .Columns = "trans_id, charge_id, practice_id, reason_code_id, reason_code_type, library_id, source_id"
      ' Uses the same quote doubling and type translation as Process, so a row built by Process
      ' matches these conditions.
      .Where = "WHERE trans_id = '" & Replace(TransID, "'", "''") & "' AND practice_id = '" & Replace(PracticeID, "'", "''") & "' AND reason_code_id = '" & Replace(ReasonCodeID, "'", "''") & "' AND reason_code_type = '" & BizTranslateReasonCodeTypeDBValue(ReasonCodeType) & "' AND library_id = '" & Replace(LibraryID, "'", "''") & "' AND source_id = '" & Replace(SourceID, "'", "''") & "'"
    End With
    ' Fills aRS and sets lRows, and only lRows decides the result below.
    lRet = gcODBC.DBLoadArray(oTrans, aRS, iCount, lRows, Nothing)
    iRC = gcMisc.Process(lRet)

    ' An lRows of 0 means no match. An lRows of 1 or more means the link already exists.
    If lRows >= 1 Then
      '//result set has a row, therefore ReasonCode, already exists in the Database
      CodeExists = True
    Else
      CodeExists = False
    End If

    ' Releases the request object before returning.
    oTrans = Nothing
  End Function


End Class
