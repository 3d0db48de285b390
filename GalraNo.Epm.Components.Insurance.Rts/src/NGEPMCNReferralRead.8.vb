' Turns the PWK and TOO records of a referral response (mcRTCResp) into delimited segment text
' appended to msFileText, and exposes the resulting referral values as string properties. Each
' loader uses cLoop to choose the loop, walks the records at the current mi2000E and mi2000F
' indexes, copies their fields into an element array, and hands the array to CreateResponseString.
' CreateResponseString joins the elements with "*" and ends the segment with "~". The loaders read
' mi2000E and mi2000F as they stand, so those indexes must point at the intended records before a
' loader is called. The misc helper given to the constructor handles errors in every routine.
#Region "Imports"

Imports GalraNo.RT.Client.Transaction
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Shared.Licensing.License

#End Region



Partial Friend Class NGEPMCNReferralRead
    Inherits NGEPMBase

#Region "Private Enums"
    ''' <summary>
    ''' None, e0 and NA all equal 0, so a Select Case on cLoop cannot tell them apart; the loaders
    ''' react only to the specific loop values they list.
    ''' </summary>
    Private Enum eCurrentLoop
        ' No loop: the default of the loaders, which take 0 when no loop is passed.
        None = 0
        e0 = 0
        NA = 0
        e2000A = 1
        e2000B = 2
        e2000C = 3
        e2000D = 4
        e2000E = 5
        e2000F = 6
        e2010A = 7
        e2010B = 8
        e2010C = 9
        e2010D = 10
        e2010E = 11
        e2010EA = 12
        e2010EB = 13
        e2010EC = 14
        e2010FA = 15
        e2010FB = 16

    End Enum
#End Region

#Region "Public Prop"
#End Region

#Region "RTC Private objects"

#End Region

#Region "RTC PWK"
    Private Sub LoadPWKSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)

        ' Indexes run 0 to 9, and CreateResponseString ignores index 0. Elements 3, 4 and 8 are
        ' never assigned here, so they stay Nothing and read as blank.
        Dim asElements(9) As String
        'Output Structure In Array
        '0-Segment ID
        '1-Report Type Code
        '2-Report Transmission Code
        '3-Report Copies Needed
        '4-Entity
        '5-Identification Code Qualifier
        '6-Identification Code
        '7-Description
        '8-Actions Indicated



        On Error GoTo ErrorHandler
        ' Only e2000E and e2000F produce output; the default of 0 and any other loop write
        ' nothing.
        Select Case cLoop
            Case eCurrentLoop.e2000E
                ' The upper bound is evaluated once, when the loop starts. Items are 1-based, and
                ' batch item 1 and Loop_2000C item 1 are always the ones used.
                For i As Integer = 1 To mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(
                    mi2000E).PWK.Count
                    With mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.
                            Item(1).Loop_2000E.Item(Me.mi2000E).PWK.Item(i)
                            asElements(1) = .ReportTypeCode
                            asElements(2) = .ReportTransmissionCode
                            asElements(5) = .IdentificationCodeQualifier
                            asElements(6) = .IdentificationCode
                            asElements(7) = .Description
                        End With
                    ' A record whose transmission code is blank or whitespace produces no PWK
                    ' segment, even if its other fields are filled.
                    If Len(Trim(asElements(2))) > 0 Then Me.CreateResponseString(asElements, "PWK")
                Next i
            Case eCurrentLoop.e2000F

                For i As Integer = 1 To mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(
                    Me.mi2000E).Loop_2000F.Item(Me.mi2000F).PWK.Count
                    With mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.
                            Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(
                            mi2000F).PWK.Item(i)
                            asElements(1) = .ReportTypeCode
                            asElements(2) = .ReportTransmissionCode
                            asElements(5) = .IdentificationCodeQualifier
                            asElements(6) = .IdentificationCode
                            asElements(7) = .Description
                        End With
                    If Len(Trim(asElements(2))) > 0 Then Me.CreateResponseString(asElements, "PWK")
                Next i
        End Select

CleanUp:
        ' Both the normal path and the error path end here, because the handler jumps back after
        ' logging, so the array is cleared either way.
        Array.Clear(asElements, 0, asElements.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.ToString(), "LoadPWKSegment")
        GoTo CleanUp
    End Sub
#End Region

#Region "RTC TOO"
    Private Sub LoadTOOSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        Dim asElements(3) As String
        Dim iElement As Integer
        Dim sString As String = String.Empty

        On Error GoTo ErrorHandler
        Select Case cLoop
            Case eCurrentLoop.e2000F
                For iElement = 1 To mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.
                    Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).
                    TOO.Count

                    With mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.
                            Item(1).Loop_2000E.Item(Me.mi2000E).Loop_2000F.
                            Item(Me.mi2000F).TOO.Item(iElement)
                            asElements(1) = .CodeListQualifierCode
                            asElements(2) = .IndustryCode
                            asElements(3) = String.Empty
                            ' The tooth surface codes are joined with ":" only when the first code
                            ' is present. For example, codes "M", "O", "", "D" give "M:O:D",
                            ' because an empty code is skipped without leaving a gap. If the first
                            ' code is empty, element 3 stays empty whatever the other codes hold.
                            If Len(.ToothSurface.ToothSurfaceCode) > 0 Then
                                ' sString carries over from the previous record but is reassigned
                                ' here before any use, so no stale value leaks into the next
                                ' segment.
                                sString = .ToothSurface.ToothSurfaceCode
                                If Len(.ToothSurface.ToothSurfaceCode2) > 0 Then sString = sString & ":" & _
                                    .ToothSurface.ToothSurfaceCode2

                                If Len(.ToothSurface.ToothSurfaceCode3) > 0 Then sString = sString & ":" & _
                                    .ToothSurface.ToothSurfaceCode3

                                If Len(.ToothSurface.ToothSurfaceCode4) > 0 Then sString = sString & ":" & _
                                    .ToothSurface.ToothSurfaceCode4

                                If Len(.ToothSurface.ToothSurfaceCode5) > 0 Then sString = sString & ":" & _
                                    .ToothSurface.ToothSurfaceCode5
                                asElements(3) = sString
                            End If
                        End With
                    ' A TOO segment is written only when its industry code is not blank.
                    If Len(Trim(asElements(2))) > 0 Then Me.CreateResponseString(
                        asElements, "TOO")
                Next iElement
        End Select

CleanUp:
        Array.Clear(asElements, 0, asElements.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.ToString(), "LoadTOOSegment")
        GoTo CleanUp
    End Sub
#End Region

#Region "Create response string"
    Private Sub CreateResponseString(ByRef asArray() As String, ByRef sSegment As String)
        Dim lastElement As Short
        Dim okToInsert As Boolean
        Dim sString As String = String.Empty
        On Error GoTo ErrorHandler
        okToInsert = False
        ' The loop walks down from the last index to 1. Blank trailing elements are dropped until
        ' the first non-blank one is met, and from then on every element is kept, blanks included.
        ' For example, elements 1 to 9 of "A", "", "B" followed by blanks give "*A**B", which
        ' becomes "PWK*A**B~". Trim turns Nothing into an empty string, so unset elements count as
        ' blank.
        For lastElement = UBound(asArray) To 1 Step -1
            If (okToInsert Or (Trim(asArray(lastElement)) <> vbNullString)) Then
                sString = "*" & asArray(lastElement) & sString
                okToInsert = True
            End If
        Next lastElement
        ' If every element is blank, nothing is appended, not even the segment ID.
        If Len(sString) > 0 Then
            sString = sSegment & sString & "~"
            Me.msFileText = Me.msFileText & sString
        End If
CleanUp:
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.ToString(), "CreateResponseString")
        GoTo CleanUp
    End Sub
#End Region

#Region "Only for certification"
    Private Sub CreateCertificationDates(ByRef asArray() As String)
        Dim okToInsert As Boolean
        Dim sString As String = String.Empty
        On Error GoTo ErrorHandler
        okToInsert = False
        ' The qualifier in element 1 decides which date element 3 fills: "102" sets the issue date
        ' and "036" sets the expiry date. Both tests compare the same element, so a single call
        ' sets at most one of the two dates.
        If asArray(1) = "102" Then
            Me.msCertIssueDate = asArray(3)
        End If

        If asArray(1) = "036" Then
            Me.msCertExpireDate = asArray(3)
        End If

CleanUp:
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.ToString(), "CreateCertificationDates")
        GoTo CleanUp
    End Sub
#End Region

#Region "Properties"
    Public Property TransID() As String
        Get
            Return msTransID
        End Get
        Set(ByVal Value As String)
            msTransID = Value
        End Set
    End Property

    ''' <summary>
    ''' The value can come from this setter or from CreateCertificationDates; whichever runs last
    ''' wins.
    ''' </summary>
    Public Property CertificationIssueDate() As String
        Get
            Return Me.msCertIssueDate
        End Get
        Set(ByVal value As String)
            Me.msCertIssueDate = value
        End Set
    End Property

    Public Property CertificationExpireDate() As String
        Get
            Return Me.msCertExpireDate
        End Get
        Set(ByVal value As String)
            Me.msCertExpireDate = value
        End Set
    End Property

    Public Property ActionCode() As String
        Get
            Return Me.msActionCode
        End Get
        Set(ByVal value As String)
            Me.msActionCode = value
        End Set
    End Property

    Public Property CertificationNbr() As String
        Get
            Return Me.msCertificationNbr
        End Get
        Set(ByVal value As String)
            Me.msCertificationNbr = value
        End Set
    End Property

    Public Property QuantityQualifier() As String
        Get
            Return Me.msQuantityQualifier
        End Get
        Set(ByVal value As String)
            Me.msQuantityQualifier = value
        End Set
    End Property

    Public Property NbrVisits() As String
        Get
            Return Me.msNbrVisits
        End Get
        Set(ByVal value As String)
            Me.msNbrVisits = value
        End Set
    End Property


    Public Property ProcedureCodes() As String
        Get
            Return Me.msProcedureCodes
        End Get
        Set(ByVal value As String)
            Me.msProcedureCodes = value
        End Set
    End Property

#End Region

#Region "New"
    Public Sub New(ByVal oMisc As MITAREXMisc)
        ' All eight base arguments are Nothing, so this object depends on mcMisc, set on the next
        ' line, for the error reporting that every routine's handler calls.
        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        Me.mcMisc = oMisc
    End Sub
#End Region

End Class
