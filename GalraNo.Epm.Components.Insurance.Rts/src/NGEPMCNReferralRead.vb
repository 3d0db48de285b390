' Walks a new-referral response transaction loop by loop, calling a segment loader for each
' segment in X12 order, and then hands msFileText back to the caller as the image text.
' ProcessNReferralRead stores the response, resets the loop counters and reads the X12 version. It
' then runs the envelope loaders, the nested Parse routines and the trailer loaders, in that
' order. Each Parse routine loads its own segments and then calls the routines for the loops under
' it, so the call tree follows the 2000A, 2000B, 2000C, 2000D/2000E, 2000F hierarchy. The counters
' mi2000E, mi2000F, mi2010E, mi2010EA and mi2010FA hold the current repeat of each repeating loop
' while its loaders run. msVersion chooses which segments each level loads.
#Region " NGEPMCNReferralRead "
Option Strict Off
Option Explicit On
Imports System.Xml
Imports GalraNo.Epm.Base
Imports GalraNo.RT.Client
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.RT.TransactionsObject

Partial Friend Class NGEPMCNReferralRead : Inherits NGEPMBase


#Region "Import Segments"

	'2000E Segments
	''' <summary>
	''' Along with the other index fields here, this holds the current repeat used as a For counter,
	''' so it points at the entry being read while the Load calls run.
	''' </summary>
	Private mi2010E As Short
	''' <summary>
	''' Current 2010EA repeat within the current 2000E; the For in
	''' Parse2010EAPatientEventProviderName sets it.
	''' </summary>
	Private mi2010EA As Short

    'Added new for 5010 change
    Private mi2010F As Short
    ''' <summary>
    ''' Current 2010FA repeat within the current 2000F; it is only stepped when msVersion is "5010".
    ''' </summary>
    Private mi2010FA As Short

	'Passed in variables that will hold import file variables
	Private msCertIssueDate As String '.vatBeginTreatmentDate
	Private msCertExpireDate As String '.vatEndTreatmentDate
    'PROCEDURE CODE CLUSTER
    Private msProcedureCodes As String
    ''' <summary>
    ''' Taken once from the first transaction's X12Version and compared with the literals "4010" and
    ''' "5010" at each level; a value equal to neither takes whichever branch each test leaves as
    ''' its default.
    ''' </summary>
    Private msVersion As String
	'Needed for EOB transaction and hold the tokens
	'2000A Segments
	'Segment Enumerations
	Private Const ng2000A As Short = 1
	Private Const ng2000B As Short = 2
	Private Const ng2000C As Short = 3
	Private Const ng2000D As Short = 4
	Private Const ng2000E As Short = 5
	Private Const ng2000F As Short = 6
	Private Const ng2010A As Short = 7
	Private Const ng2010B As Short = 8
	Private Const ng2010C As Short = 9
	Private Const ng2010D As Short = 10
	Private Const ng2010E As Short = 11
	Private Const ng2010EA As Short = 12
	Private Const ng2010EB As Short = 13
	Private Const ng2010EC As Short = 14
    'Adding new segments for 5010 formatting 2010FA & FB
    Private Const ng2010FA As Short = 15
    Private Const ng2010FB As Short = 16

    ''' <summary>
    ''' Given back to the caller through sImageText once every loader has run.
    ''' </summary>
    Private msFileText As String
    Private msTransID As String

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Reads only the first item of NewReferralResponseBatch. That item's Transaction is cast to
    ''' X12Item for the version and to ReferralTransaction for the loop counts. Returns True only
    ''' when every step finishes; after an error the function value keeps the Boolean default of
    ''' False.
    ''' </summary>
    Public Function ProcessNReferralRead(ByRef cRTCResponse As RT.Client.Transaction, ByRef sImageText As String) As Boolean
        On Error GoTo ErrHandler
        ' Stored so the Parse routines can take their loop counts from the same response.
        mcRTCResp = cRTCResponse
        'Reset the current provider class loop to the first item
        mi2010E = 1
        mi2000E = 1
        mi2000F = 1
        ' The version is converted to a string once, because every branch below compares strings.
        msVersion = CType(CType(cRTCResponse.NewReferralResponseBatch.Item(1).Transaction, X12Item).X12Version, String)
        ' Envelope and header segments open the data in ISA, GS, ST, BHT order, before the
        ' hierarchy.
        LoadISASegments()
        LoadGSSegments()
        LoadSTSegments()
        LoadBHTSegments()
        LoadSIDSegments()
        Parse2000AUMOLevel()
        ' Trailers close the data in the reverse order of their headers: SE for ST, GE for GS, IEA
        ' for ISA.
        LoadSESegments()
        LoadGESegments()
        LoadIEASegments()
        sImageText = msFileText
        ProcessNReferralRead = True
' The normal path also falls through to this label, so ReRaiseError runs on every exit and not
' only after an error.
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Function
' MMErrorMsg receives Err and the routine name, and control then returns to ExitHandler; every
' routine below follows the same pattern.
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessNReferralRead")
        GoTo ExitHandler
    End Function

#End Region

#Region "2000A - Utilization Management Organization (UMO) Level"
    ''' <summary>
    ''' Loads the 2000A HL and AAA segments, then the 2010A name. 2000B is parsed last, so the whole
    ''' requester subtree follows the UMO segments.
    ''' </summary>
    Private Sub Parse2000AUMOLevel()
        On Error GoTo ErrHandler
        LoadHLSegment(eCurrentLoop.e2000A)
        LoadAAASegment(eCurrentLoop.e2000A)
        Parse2010AUMOName()

        '=== 2000B Requester Level
        Parse2000BRequesterLevel()
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000AUMOLevel")
        GoTo ExitHandler
    End Sub
#End Region

#Region "2010A - Utilization Management Organization (UMO) Name"
    ''' <summary>
    ''' UMO name, then contact (PER), then AAA, each loaded once.
    ''' </summary>
    Private Sub Parse2010AUMOName()
        On Error GoTo ErrHandler
        LoadNM1Segment(eCurrentLoop.e2010A)
        LoadPERSegment(eCurrentLoop.e2010A)
        LoadAAASegment(eCurrentLoop.e2010A)
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010AUMOName")
        GoTo ExitHandler
    End Sub
#End Region

#Region "2000B - Requester Level"
    ''' <summary>
    ''' The requester HL comes first, then its 2010B name, then the subscriber subtree nested
    ''' beneath it.
    ''' </summary>
    Private Sub Parse2000BRequesterLevel()
        On Error GoTo ErrHandler

        LoadHLSegment(eCurrentLoop.e2000B)
        Parse2010BRequesterName()

        '=== 2000C, PATIENT LEVEL
        Parse2000CSubscriberLevel()
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000BRequesterLevel")
        GoTo ExitHandler
    End Sub
#End Region

#Region "2010B - Requester Name"
    Private Sub Parse2010BRequesterName()
        '-- load name
        On Error GoTo ErrHandler

        ' Name first, then REF, AAA and PRV, loaded once each with no version branch.
        LoadNM1Segment(eCurrentLoop.e2010B)
        '-- capture REF segments
        LoadREFSegment(eCurrentLoop.e2010B)
        LoadAAASegment(eCurrentLoop.e2010B)
        LoadPRVSegment(eCurrentLoop.e2010B)
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010BRequesterName")
        GoTo ExitHandler
    End Sub
#End Region

#Region "2000C - Subscriber Level"
    ''' <summary>
    ''' AAA, DTP and HI are loaded at this level only for "4010". For example, with "5010" only the
    ''' HL segment loads here before the 2010C name.
    ''' </summary>
    Private Sub Parse2000CSubscriberLevel()
        On Error GoTo ErrHandler
        LoadHLSegment(eCurrentLoop.e2000C)
        If msVersion = "4010" Then
            LoadAAASegment(eCurrentLoop.e2000C)
            LoadDTPSegment(eCurrentLoop.e2000C)
            LoadHISegment(eCurrentLoop.e2000C)
        End If
        ' 2000E is called from here rather than from 2000D, so the service-provider loops come
        ' after the whole dependent subtree.
        Parse2010CSubscriberName()
        Parse2000DDependentLevel()
        Parse2000EServiceProviderLevel()
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000CSubscriberLevel")
        GoTo ExitHandler
    End Sub
#End Region

#Region "2010C - Subscriber Name"
    ''' <summary>
    ''' For "5010", N3 and N4 sit between REF and AAA, and INS is loaded after DMG; "4010" loads
    ''' NM1, REF, AAA and DMG only.
    ''' </summary>
    Private Sub Parse2010CSubscriberName()
        On Error GoTo ErrHandler
        LoadNM1Segment(eCurrentLoop.e2010C)
        LoadREFSegment(eCurrentLoop.e2010C)
        If msVersion = "5010" Then
            LoadN3Segment(eCurrentLoop.e2010C)
            LoadN4Segment(eCurrentLoop.e2010C)
        End If
        LoadAAASegment(eCurrentLoop.e2010C)
        LoadDMGSegment(eCurrentLoop.e2010C)
        If msVersion = "5010" Then
            LoadINSSegment(eCurrentLoop.e2010C)
        End If
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010CSubscriberName")
        GoTo ExitHandler
    End Sub
#End Region

#Region "2000D - Dependent Level"
    ''' <summary>
    ''' Called once for every subscriber pass, whether or not the data holds a dependent.
    ''' </summary>
    Private Sub Parse2000DDependentLevel()
        On Error GoTo ErrHandler
        LoadHLSegment(eCurrentLoop.e2000D)
        If msVersion = "4010" Then
            LoadAAASegment(eCurrentLoop.e2000D)
            LoadDTPSegment(eCurrentLoop.e2000D)
            LoadHISegment(eCurrentLoop.e2000D)
        End If
        Parse2010DDependentName()
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000DDependentLevel")
        GoTo ExitHandler
    End Sub
#End Region

#Region "2010D - Dependent Name"
    Private Sub Parse2010DDependentName()
        '-- load name
        On Error GoTo ErrHandler
        LoadNM1Segment(eCurrentLoop.e2010D)
        '-- capture REF segments
        LoadREFSegment(eCurrentLoop.e2010D)
        If msVersion = "5010" Then
            LoadN3Segment(eCurrentLoop.e2010D)
            LoadN4Segment(eCurrentLoop.e2010D)
        End If
        LoadAAASegment(eCurrentLoop.e2010D)
        LoadDMGSegment(eCurrentLoop.e2010D)
        ' INS is loaded here for every version, unlike the 2010C subscriber name.
        LoadINSSegment(eCurrentLoop.e2010D)
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010DDependentName")
        GoTo ExitHandler
    End Sub
#End Region

#Region "2000E - Service Provider Level"
    Private Sub Parse2000EServiceProviderLevel()
        On Error GoTo ErrHandler

        ' Repeats over the 2000E loops of the first 2000C only, with mi2000E as the shared index.
        ' A count of zero skips the body entirely. The Short counter means the count must fit in a
        ' Short.
        For mi2000E = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Count
            ' Anything other than "5010", for example "4010", loads only HL and MSG, followed by
            ' the repeating 2010E names. "5010" loads the full review set and then the
            ' 2010EA/EB/EC names.
            If msVersion <> "5010" Then
                LoadHLSegment(eCurrentLoop.e2000E)
                LoadMSGSegment(eCurrentLoop.e2000E)
                Parse2010EServiceProviderName()
            Else
                LoadHLSegment(eCurrentLoop.e2000E)
                LoadTRNSegment(eCurrentLoop.e2000E)
                LoadAAASegment(eCurrentLoop.e2000E)
                LoadUMSegment(eCurrentLoop.e2000E)
                LoadHCRSegment(eCurrentLoop.e2000E)
                LoadREFSegment(eCurrentLoop.e2000E)
                LoadDTPSegment(eCurrentLoop.e2000E)
                LoadHISegment(eCurrentLoop.e2000E)
                LoadHSDSegment(eCurrentLoop.e2000E)
                LoadCL1Segment(eCurrentLoop.e2000E)
                LoadCR1Segment(eCurrentLoop.e2000E)
                LoadCR2Segment(eCurrentLoop.e2000E)
                LoadCR5Segment(eCurrentLoop.e2000E)
                LoadCR6Segment(eCurrentLoop.e2000E)
                LoadPWKSegment(eCurrentLoop.e2000E)
                LoadMSGSegment(eCurrentLoop.e2000E)
                Parse2010EAPatientEventProviderName()
            End If

            ' Runs inside the For, so 2000F sees the current mi2000E. With two 2000E loops of
            ' three 2000F each, the 2000F body runs six times and mi2000F restarts at 1 for each
            ' 2000E.
            Parse2000FServiceLevel()
        Next
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000EServiceProviderLevel")
        GoTo ExitHandler
    End Sub
#End Region

#Region "2010E - Service Provider Name"
    Private Sub Parse2010EServiceProviderName()
        '-- load name
        On Error GoTo ErrHandler
        ' Repeats over the 2010E entries of the current 2000E; mi2010E tells the loaders which
        ' entry to read.
        For mi2010E = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Count
            LoadNM1Segment(eCurrentLoop.e2010E)
            '-- capture REF segments
            LoadREFSegment(eCurrentLoop.e2010E)
            LoadN3Segment(eCurrentLoop.e2010E)
            LoadN4Segment(eCurrentLoop.e2010E)
            LoadPERSegment(eCurrentLoop.e2010E)
            LoadAAASegment(eCurrentLoop.e2010E)
            LoadPRVSegment(eCurrentLoop.e2010E)
        Next mi2010E
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010EServiceProviderName")
        GoTo ExitHandler
    End Sub
#End Region

#Region "2010E/A/B - Patient Event Provider Name"
    ''' <summary>
    ''' 2010EA repeats, with its count taken from the first 2010E of the current 2000E. The 2010EB
    ''' and 2010EC names that follow the loop are loaded once per 2000E.
    ''' </summary>
    Private Sub Parse2010EAPatientEventProviderName()
        On Error GoTo ErrHandler
        For mi2010EA = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(1).LOOP_2010EA.Count
            LoadNM1Segment(eCurrentLoop.e2010EA)
            LoadREFSegment(eCurrentLoop.e2010EA)
            LoadN3Segment(eCurrentLoop.e2010EA)
            LoadN4Segment(eCurrentLoop.e2010EA)
            LoadPERSegment(eCurrentLoop.e2010EA)
            LoadAAASegment(eCurrentLoop.e2010EA)
            LoadPRVSegment(eCurrentLoop.e2010EA)
        Next mi2010EA

        '-- load name
        LoadNM1Segment(eCurrentLoop.e2010EB)
        LoadN3Segment(eCurrentLoop.e2010EB)
        LoadN4Segment(eCurrentLoop.e2010EB)
        LoadPERSegment(eCurrentLoop.e2010EB)

        '-- name = operating provider
        LoadNM1Segment(eCurrentLoop.e2010EC)
        LoadN3Segment(eCurrentLoop.e2010EC)
        LoadN4Segment(eCurrentLoop.e2010EC)
        LoadAAASegment(eCurrentLoop.e2010EC)
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010EAPatientEventProviderName")
        GoTo ExitHandler
    End Sub
#End Region

    '************** This section of code added for the 5010 formatting

#Region "2000F - Service Level"
    Private Sub Parse2000FServiceLevel()

        On Error GoTo ErrHandler
        ' Repeats over the 2000F entries of the current 2000E; mi2000F is the shared index for
        ' every loader in the body.
        For mi2000F = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Count
            LoadHLSegment(eCurrentLoop.e2000F)
            LoadTRNSegment(eCurrentLoop.e2000F)
            LoadAAASegment(eCurrentLoop.e2000F)
            LoadUMSegment(eCurrentLoop.e2000F)
            LoadHCRSegment(eCurrentLoop.e2000F)
            LoadREFSegment(eCurrentLoop.e2000F)
            LoadDTPSegment(eCurrentLoop.e2000F)
            LoadHISegment(eCurrentLoop.e2000F)
            ' Under "5010" the SV1, SV2, SV3 and TOO segments come before HSD.
            If msVersion = "5010" Then
                LoadSV1Segment(eCurrentLoop.e2000F)
                LoadSV2Segment(eCurrentLoop.e2000F)
                LoadSV3Segment(eCurrentLoop.e2000F)
                LoadTOOSegment(eCurrentLoop.e2000F)
            End If
            LoadHSDSegment(eCurrentLoop.e2000F)
            ' "4010" loads CL1 through CR6 after HSD. Any other version, "5010" included, loads
            ' PWK instead.
            If msVersion = "4010" Then
                LoadCL1Segment(eCurrentLoop.e2000F)
                LoadCR1Segment(eCurrentLoop.e2000F)
                LoadCR2Segment(eCurrentLoop.e2000F)
                LoadCR5Segment(eCurrentLoop.e2000F)
                LoadCR6Segment(eCurrentLoop.e2000F)
            Else
                LoadPWKSegment(eCurrentLoop.e2000F)
            End If
            LoadMSGSegment(eCurrentLoop.e2000F)
            If msVersion = "5010" Then

                ' 2010FA repeats, with its count taken from the first 2010F of the current 2000F.
                ' "4010" data loads neither 2010FA nor 2010FB.
                For mi2010FA = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Count
                    LoadNM1Segment(eCurrentLoop.e2010FA)

                    LoadREFSegment(eCurrentLoop.e2010FA)
                    LoadN3Segment(eCurrentLoop.e2010FA)
                    LoadN4Segment(eCurrentLoop.e2010FA)
                    LoadPERSegment(eCurrentLoop.e2010FA)
                    LoadAAASegment(eCurrentLoop.e2010FA)
                    LoadPRVSegment(eCurrentLoop.e2010FA)
                Next mi2010FA
                ' 2010FB is loaded once per 2000F, after every 2010FA repeat.
                LoadNM1Segment(eCurrentLoop.e2010FB)
                LoadREFSegment(eCurrentLoop.e2010FB)
                LoadN3Segment(eCurrentLoop.e2010FB)
                LoadN4Segment(eCurrentLoop.e2010FB)
                LoadPERSegment(eCurrentLoop.e2010FB)

            End If
        Next mi2000F

ExitHandler:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        ' This name, not the Sub's own, is what MMErrorMsg receives for errors raised in this
        ' routine.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse_2000G_ServiceLevel")
        GoTo ExitHandler
    End Sub
#End Region

End Class
#End Region
