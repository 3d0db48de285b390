' Turns parts of a referral response object into segment text, with elements joined by "*" and
' each segment ended by "~", and appends it to msFileText. The loaders choose a nested loop by
' eCurrentLoop and read from the first transaction in mcRTCResp's batch, using the shared indexes
' mi2000E and mi2000F, which must already point at the current items. Each loader fills a fixed
' element array and hands it with a segment ID to CreateResponseString, so segments appear in the
' output in the order the loaders are called. Certification dates are kept in fields exposed
' through properties.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.RT.Client
Imports GalraNo.Epm.Components.Images
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class NGEPMCNReferralRead5010
	Inherits NGEPMBase
	
	
    Private Enum eCurrentLoop
        ' No loop: the default of the loaders, which take 0 when no loop is passed.
        NoLoop = 0
        ''' <summary>
        ''' Shares the value 0 with NoLoop, so either name means no loop; neither loader has a Case
        ''' for 0, so passing it writes nothing.
        ''' </summary>
        eNone = 0
        e2000A = 1
        ''' <summary>
        ''' Members without a value count up from the one before, so e2000B is 2 and e2010FB is 16.
        ''' </summary>
        e2000B
        e2000C
        e2000D
        e2000E
        e2000F
        e2010A
        e2010B
        e2010C
        e2010D
        e2010E
        e2010EA
        e2010EB
        e2010EC
        e2010FA
        e2010FB
    End Enum

    ''' <summary>
    ''' When no loop is passed the default 0 matches no Case, and the sub appends nothing.
    ''' </summary>
    Private Sub LoadPWKSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        ' Indexes 0 to 9; index 0 is never read by CreateResponseString, and indexes 3, 4, 8 and 9
        ' are never set, so they stay empty elements in the output.
        Dim asArray(9) As String
        Dim i As Integer
        Dim ipwk As GalraNo.RT.TransactionsObject.PWK

        On Error GoTo ErrorHandler

        Select Case cLoop
            Case eCurrentLoop.e2000E
                ' Reads the PWK list of the 2000E item at mi2000E, under the first 2000C item of
                ' the first transaction in the batch. The same array is reused on every pass, and
                ' every slot the loop writes is overwritten each time.
                For i = 1 To DirectCast(CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).PWK, List(Of GalraNo.RT.TransactionsObject.PWK)).Count
                    ipwk = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).PWK.Item(i)
                    asArray(1) = ipwk.ReportTypeCode
                    asArray(2) = ipwk.ReportTransmissionCode
                    asArray(5) = ipwk.IdentificationCodeQualifier
                    asArray(6) = ipwk.IdentificationCode
                    asArray(7) = ipwk.Description
                    ipwk = Nothing
                    ' Only entries with a non-blank element 2 are written; an entry is dropped
                    ' when that element is blank, even if its other elements are filled.
                    If Len(Trim(asArray(2))) > 0 Then
                        CreateResponseString(asArray, "PWK")
                    End If
                Next
            Case eCurrentLoop.e2000F
                ' Same as the 2000E case, but reads the 2000F item at mi2000F inside the current
                ' 2000E item.
                For i = 1 To DirectCast(CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).PWK, List(Of GalraNo.RT.TransactionsObject.PWK)).Count
                    ipwk = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).PWK.Item(i)
                    asArray(1) = ipwk.ReportTypeCode
                    asArray(2) = ipwk.ReportTransmissionCode
                    asArray(5) = ipwk.IdentificationCodeQualifier
                    asArray(6) = ipwk.IdentificationCode
                    asArray(7) = ipwk.Description
                    ipwk = Nothing
                    If Len(Trim(asArray(2))) > 0 Then
                        CreateResponseString(asArray, "PWK")
                    End If
                Next
        End Select
ExitHandler:
        ' The normal path and the error path both end here, so the array is cleared and
        ' mcMisc.ReRaiseError is called either way.
        Array.Clear(asArray, 0, asArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadPWKSegment")
        GoTo ExitHandler
    End Sub
    Private Sub LoadTOOSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        Dim asArray(3) As String
        Dim i As Integer
        Dim iTOO As GalraNo.RT.TransactionsObject.TOO
        Dim sTransCodeList As String = String.Empty
        On Error GoTo ErrorHandler

        Select Case cLoop
            Case eCurrentLoop.e2000F
                For i = 1 To DirectCast(CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TOO, List(Of GalraNo.RT.TransactionsObject.TOO)).Count
                    iTOO = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, GalraNo.RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TOO.Item(i)
                    asArray(1) = iTOO.CodeListQualifierCode
                    asArray(2) = iTOO.IndustryCode
                    ' Reset on every pass so one entry's tooth surfaces do not carry over to an
                    ' entry that has none.
                    asArray(3) = String.Empty
                    ' The later codes are used only when the first code is present. Each later
                    ' code is checked on its own, so first "a", second empty and third "b" give
                    ' "a:b".
                    If Len(iTOO.ToothSurface.ToothSurfaceCode) > 0 Then
                        sTransCodeList = iTOO.ToothSurface.ToothSurfaceCode
                        If Len(iTOO.ToothSurface.ToothSurfaceCode2) > 0 Then
                            sTransCodeList = sTransCodeList & ":" & iTOO.ToothSurface.ToothSurfaceCode2
                        End If
                        If Len(iTOO.ToothSurface.ToothSurfaceCode3) > 0 Then
                            sTransCodeList = sTransCodeList & ":" & iTOO.ToothSurface.ToothSurfaceCode3
                        End If
                        If Len(iTOO.ToothSurface.ToothSurfaceCode4) > 0 Then
                            sTransCodeList = sTransCodeList & ":" & iTOO.ToothSurface.ToothSurfaceCode4
                        End If
                        If Len(iTOO.ToothSurface.ToothSurfaceCode5) > 0 Then
                            sTransCodeList = sTransCodeList & ":" & iTOO.ToothSurface.ToothSurfaceCode5
                        End If
                        asArray(3) = sTransCodeList
                    End If
                    iTOO = Nothing
                    ' The segment is written only when the industry code, element 2, is non-blank.
                    If Len(Trim(asArray(2))) > 0 Then
                        CreateResponseString(asArray, "TOO")
                    End If
                Next
        End Select
ExitHandler:
        Array.Clear(asArray, 0, asArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadTOOSegment")
        GoTo ExitHandler
    End Sub
    Private Sub CreateResponseString(ByRef asArray() As String, ByRef sSegment As String)

        Dim bValid As Boolean
        Dim i As Short
        Dim sFutureString As String = String.Empty
        On Error GoTo ErrorHandler

        bValid = False

        ' Walks from the highest index down to 1 so that trailing blanks can be dropped while
        ' blanks between filled elements are kept.
        For i = UBound(asArray) To 1 Step -1
            ' Once a non-blank element is found, every lower element is kept, even a blank one.
            ' Blankness is tested after Trim, but the untrimmed value is what gets appended.
            ' Example: 1="a", 2="b", 6="c" and the rest empty gives "*a*b****c".
            If bValid Or Trim(asArray(i)) <> vbNullString Then
                sFutureString = "*" & asArray(i) & sFutureString
                bValid = True
            End If
        Next i

        ' If every element is blank, nothing is appended.
        If Len(sFutureString) > 0 Then

            ' With sSegment "PWK", the example above becomes "PWK*a*b****c~".
            sFutureString = sSegment & sFutureString & "~"

            msFileText = msFileText & sFutureString

        End If

ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateResponseString")
        GoTo ExitHandler
    End Sub

    Private Sub CreateCertificationDates(ByRef asArray() As String)

        Dim bValid As Boolean
        Dim sFutureString As String = String.Empty
        On Error GoTo ErrorHandler

        bValid = False
        ' The qualifier in element 1 picks the target, and element 3 is stored as given. Any other
        ' qualifier leaves both dates unchanged.
        If asArray(1) = "102" Then
            msCertIssueDate = asArray(3)
        End If
        If asArray(1) = "036" Then
            msCertExpireDate = asArray(3)
        End If

ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateCertificationDates")
        GoTo ExitHandler
    End Sub
''' <summary>
''' Returns whatever CreateCertificationDates last stored, unless a caller has set it since.
''' </summary>
Public Property CertificationIssueDate() As String
        Get
            CertificationIssueDate = msCertIssueDate
        End Get

        Set(ByVal Value As String)
            msCertIssueDate = Value
        End Set
    End Property
Public Property TransID() As String
        Get
            TransID = msTransID
        End Get

        Set(ByVal Value As String)
            msTransID = Value
        End Set
    End Property
''' <summary>
''' Returns the value CreateCertificationDates stores for qualifier "036", unless a caller has set
''' it since.
''' </summary>
Public Property CertificationExpireDate() As String
    Get
        CertificationExpireDate = msCertExpireDate
    End Get

    Set(ByVal Value As String)
        msCertExpireDate = Value
    End Set
End Property
Public Property ActionCode() As String
    Get
        ActionCode = msActionCode
    End Get

    Set(ByVal Value As String)
        msActionCode = Value
    End Set
End Property
Public Property CertificationNbr() As String
    Get
        CertificationNbr = msCertificationNbr
    End Get

    Set(ByVal Value As String)
        msCertificationNbr = Value
    End Set
End Property
Public Property QuantityQualifier() As String
    Get
        QuantityQualifier = msQuantityQualifier
    End Get

    Set(ByVal Value As String)
        msQuantityQualifier = Value
    End Set
End Property
Public Property NbrVisits() As String
    Get
        NbrVisits = msNbrVisits
    End Get

    Set(ByVal Value As String)
        msNbrVisits = Value
    End Set
End Property
Public Property ProcedureCodes() As String
    Get
        ProcedureCodes = msProcedureCodes
    End Get

    Set(ByVal Value As String)
        msProcedureCodes = Value
    End Set
End Property

''' <summary>
''' The base constructor receives Nothing for all eight arguments. Every error handler here calls
''' mcMisc.MMErrorMsg, and every exit calls mcMisc.ReRaiseError, so these routines depend on oMisc
''' being stored here.
''' </summary>
Public Sub New(ByVal oMisc As MITAREXMisc)
    MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
    mcMisc = oMisc
End Sub

End Class
