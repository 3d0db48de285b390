Partial Friend Class NGEPMCVReferralRead
	Inherits GalraNo.Epm.Base.NGEPMBase 
    'Loop 2000C
    Private mi2000C As Short

    'Loop 2000D
    Private mi2000D As Short

    'Loop 2000E
    Private mi2000E As Short

    'Loop 2010E
    Private mi2010E As Short

    'Loop 2010EA
    Private mi2010EA As Short

    'Loop 2010EB
    Private mi2010EB As Short

    'Loop 2000F
    Private mi2000F As Short

    'Loop 2010F
    Private mi2010F As Short

    'Loop 2010FA
    Private mi2010FA As Short

    'Loop 2000G
    Private mi2000G As Short

    'Used to control the Processing flow for each Loop
    Private Const ng2000A As Short = 1
    ''' <summary>
    ''' These values are identifiers and do not follow the order in which loops are walked. For
    ''' example, 2000G is 13 while 2010EA is 14.
    ''' </summary>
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
    Private Const ng2010F As Short = 12
    Private Const ng2000G As Short = 13
    Private Const ng2010EA As Short = 14
    Private Const ng2010EB As Short = 15
    Private Const ng2010FA As Short = 16

    'Response returned from function ValidateRTCResponseForImaging
    Private mcRTCResp As GalraNo.RT.Client.Transaction

    Private msFileText As String    'used as output of function ProcessVReferralRead
    Private mIndx As Short  'Variable used for the loop index
    Private msVersion As String 'variable holds 4010 or 5010
    Private msTransID As String 'variable holds response table transaction ID

    ''' <summary>
    ''' Walks one referral reply in envelope order and returns its gathered text in sImageText. The
    ''' function returns True only when every step finishes. If an error jumps to ProcError first,
    ''' the return value stays at its default of False.
    ''' </summary>
    Public Function ProcessVReferralRead(ByRef cRTCResponse As GalraNo.RT.Client.Transaction, ByRef sImageText As String) As Boolean

        On Error GoTo ProcError

        ' set response object parameter (non class pointer) to module level variable with class scope (class pointer)
        mcRTCResp = cRTCResponse

        ' initialize strings and numerics not initialized in class initialize
        sImageText = vbNullString
        mi2000C = 0
        mi2000D = 0
        mi2010E = 0
        mi2000E = 0
        mi2000F = 0
        mi2010F = 0
        mi2000G = 0

        'Get 4010 or 5010
        msVersion = cRTCResponse.ViewReferralResponseBatch.Item(1).Transaction.X12Version

        'Iterate through all object tags, loop/segments and build file to scan to imaging server
        LoadISASegments()   'ISA segments (ISA, IEA) are not part of loops so code is within main object

        LoadGSSegments()    'GS segments (GS, GE) are not part of loops so code is within main object

        LoadSTSegments()

        LoadBHTSegments()

        LoadSIDSegments()

        Parse2000AUMOLevel()

        ' Trailer segments must come after the whole loop walk so that they close the text in
        ' reverse order of the ISA, GS and ST headers.
        LoadSESegments() 'SE segment is not part of loops so code is within main object

        LoadGESegments()  'GS segments (GS, GE) are not part of loops so code is within main object

        LoadIEASegments()   'ISA segments (ISA, IEA) are not part of loops so code is within main object

        ' sImageText is filled only after the full walk. After an error it keeps the null string
        ' set on entry.
        sImageText = msFileText

        ProcessVReferralRead = True
ProcExit:
        ' ProcExit is reached on both success and error paths, so ReRaiseError runs in either
        ' case.
        mcMisc.ReRaiseError()
        Exit Function
ProcError:
        'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessVReferralRead")
        GoTo ProcExit
    End Function

	Private Sub Parse2000AUMOLevel()
		On Error GoTo ProcError

		LoadHLSegment(eCurrentLoop.e2000A) 'MAIN object tag in file
		LoadAAASegment(eCurrentLoop.e2000A)

		Parse2010AUMOName()
		Parse2000BRequesterLevel()

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
		'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000AUMOLevel")
		GoTo ProcExit
    End Sub

	Private Sub Parse2010AUMOName()
		On Error GoTo ProcError

		LoadNM1Segment(eCurrentLoop.e2010A)
		LoadPERSegment(eCurrentLoop.e2010A)
		LoadAAASegment(eCurrentLoop.e2010A)   'Error segment

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
        'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010AUMOName")
        GoTo ProcExit
    End Sub

	Private Sub Parse2000BRequesterLevel()
		On Error GoTo ProcError

		LoadHLSegment(eCurrentLoop.e2000B)

		Parse2010BRequesterName()
		Parse2000CSubscriberLevel()

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
		'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000BRequesterLevel")
		GoTo ProcExit
	End Sub

	Private Sub Parse2010BRequesterName()
		On Error GoTo ProcError

		LoadNM1Segment(eCurrentLoop.e2010B)
		LoadREFSegment(eCurrentLoop.e2010B)
		LoadAAASegment(eCurrentLoop.e2010B)   'Error segment
		LoadPRVSegment(eCurrentLoop.e2010B)

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
		'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010BRequesterName")
		GoTo ProcExit
	End Sub

	Private Sub Parse2000CSubscriberLevel()
		On Error GoTo ProcError

		' Only the first transaction in the batch is walked, and it is also where the version was
		' read. A count of zero skips the body, so an absent loop adds nothing. The counter is a
		' Short, so a count above 32767 would overflow into ProcError.
		For mi2000C = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Count
			LoadHLSegment(eCurrentLoop.e2000C)
			LoadTRNSegment(eCurrentLoop.e2000C)

			' In 4010 the AAA, DTP and HI segments belong to the subscriber level. In 5010 they
			' are written at 2000E instead.
			If msVersion = "4010" Then
				LoadAAASegment(eCurrentLoop.e2000C)
				LoadDTPSegment(eCurrentLoop.e2000C)
                LoadHISegment(eCurrentLoop.e2000C)
			End If

			Parse2010CSubscriberName()
			Parse2000DDependentLevel()
			Parse2000EReferringProviderLevel()

		Next

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
		'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000CSubscriberLevel")
		GoTo ProcExit
	End Sub

	Private Sub Parse2010CSubscriberName()
		On Error GoTo ProcError

		LoadNM1Segment(eCurrentLoop.e2010C)
		LoadREFSegment(eCurrentLoop.e2010C)

		' N3 and N4 are written only for 5010, and INS only for 4010. Any other version string
		' gets neither.
		If msVersion = "5010" Then
			LoadN3Segment(eCurrentLoop.e2010C)
			LoadN4Segment(eCurrentLoop.e2010C)
		End If

		LoadAAASegment(eCurrentLoop.e2010C)
		LoadDMGSegment(eCurrentLoop.e2010C)

		If msVersion = "4010" Then
			LoadINSSegment(eCurrentLoop.e2010C)
		End If

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
		'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010CSubscriberName")
		GoTo ProcExit
	End Sub

	Private Sub Parse2000DDependentLevel()
		On Error GoTo ProcError

		' mi2000C is a module field set by the caller's loop, so this indexes the subscriber
		' currently being written. Calling this outside that loop would read a stale index.
		For mi2000D = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Count
			LoadHLSegment(eCurrentLoop.e2000D)
			LoadTRNSegment(eCurrentLoop.e2000D)

			If msVersion = "4010" Then
				LoadAAASegment(eCurrentLoop.e2000D)
				LoadDTPSegment(eCurrentLoop.e2000D)
                LoadHISegment(eCurrentLoop.e2000D)
			End If
			Parse2010DDependentName()
		Next

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
		'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000DDependentLevel")
		GoTo ProcExit
	End Sub

	Private Sub Parse2010DDependentName()
		On Error GoTo ProcError

		LoadNM1Segment(eCurrentLoop.e2010D)
		LoadREFSegment(eCurrentLoop.e2010D)

		If msVersion = "5010" Then
			LoadN3Segment(eCurrentLoop.e2010D)
			LoadN4Segment(eCurrentLoop.e2010D)
		End If

		LoadAAASegment(eCurrentLoop.e2010D)
		LoadDMGSegment(eCurrentLoop.e2010D)

		If msVersion = "4010" Then
			LoadINSSegment(eCurrentLoop.e2010D)
		End If

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
		'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010DDependentName")
		GoTo ProcExit
	End Sub

	Private Sub Parse2000EReferringProviderLevel()
		On Error GoTo ProcError

		For mi2000E = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Count
			LoadHLSegment(eCurrentLoop.e2000E)

			' This test is "not 5010" while the others test "= 4010". A version that is neither
			' takes the 4010 path here, but in 2000F it takes the 5010 path.
			If msVersion <> "5010" Then
				Parse2010EReferringProviderName()
			Else ' 5010 format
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
				LoadMSGSegment(eCurrentLoop.e2000E)

				'Parse 2010EA & 2010EB (Patient Event Provider Name) for 5010, for Info Purpose
				Parse2010EAPatientEventProviderName()
			End If

			' Service providers are nested under each referring provider in both versions. It must
			' run after the 2000E segments so that its text follows them.
			Parse2000FServiceProviderLevel()

		Next

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
		'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000EReferringProviderLevel")
		GoTo ProcExit
	End Sub

	Private Sub Parse2010EReferringProviderName()
		On Error GoTo ProcError

		' This runs only for non-5010 replies. In 5010, 2010E is walked by
		' Parse2010EAPatientEventProviderName as a container, and no 2010E segments of its own are
		' written.
		For mi2010E = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Count
			LoadNM1Segment(eCurrentLoop.e2010E)
			LoadREFSegment(eCurrentLoop.e2010E)
			LoadN3Segment(eCurrentLoop.e2010E)
			LoadN4Segment(eCurrentLoop.e2010E)
			LoadPERSegment(eCurrentLoop.e2010E)
			LoadAAASegment(eCurrentLoop.e2010E)
			LoadPRVSegment(eCurrentLoop.e2010E)
		Next

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
		'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010EReferringProviderName")
		GoTo ProcExit
	End Sub

	Private Sub Parse2010EAPatientEventProviderName()
		On Error GoTo ProcError

		mi2010E = 1
		' This reuses mi2010E. It is safe only because Parse2010EReferringProviderName never runs
		' for a 5010 reply.
		For mi2010E = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Count
			For mi2010EA = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Count
				LoadNM1Segment(eCurrentLoop.e2010EA)
				LoadREFSegment(eCurrentLoop.e2010EA)
				LoadN3Segment(eCurrentLoop.e2010EA)
				LoadN4Segment(eCurrentLoop.e2010EA)
				LoadPERSegment(eCurrentLoop.e2010EA)
				LoadAAASegment(eCurrentLoop.e2010EA)
				LoadPRVSegment(eCurrentLoop.e2010EA)
			Next

			' 2010EB writes only NM1, N3 and N4, after all 2010EA entries of the same 2010E item.
			For mi2010EB = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Count
				LoadNM1Segment(eCurrentLoop.e2010EB)
				LoadN3Segment(eCurrentLoop.e2010EB)
				LoadN4Segment(eCurrentLoop.e2010EB)
			Next
		Next

ProcExit:
		mcMisc.ReRaiseError()
		Exit Sub
ProcError:
		'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
		mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010EAPatientEventProviderName")
		GoTo ProcExit
	End Sub

	Private Sub Parse2000FServiceProviderLevel()
		On Error GoTo ProcError

		For mi2000F = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Count
			LoadHLSegment(eCurrentLoop.e2000F)

			If msVersion = "4010" Then
				LoadMSGSegment(eCurrentLoop.e2000F)
				' The counter is the module field mi2010F, so the routine called inside can see
				' which 2010F item is current.
				For mi2010F = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Count
					Parse2010FServiceProviderName()
				Next

				' 2000G is walked only for 4010. The 5010 branch writes service detail through the
				' SV1, SV2 and SV3 segments instead.
				For mi2000G = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Count
					Parse2000GServiceLevel()
				Next
			Else ' 5010
				LoadTRNSegment(eCurrentLoop.e2000F)
                LoadAAASegment(eCurrentLoop.e2000F)
                LoadUMSegment(eCurrentLoop.e2000F)
                LoadHCRSegment(eCurrentLoop.e2000F)
                LoadREFSegment(eCurrentLoop.e2000F)
                LoadDTPSegment(eCurrentLoop.e2000F)
                LoadSV1Segment(eCurrentLoop.e2000F)
                LoadSV2Segment(eCurrentLoop.e2000F)
                LoadSV3Segment(eCurrentLoop.e2000F)
                LoadCR1Segment(eCurrentLoop.e2000F)
                LoadCR2Segment(eCurrentLoop.e2000F)
                LoadTOOSegment(eCurrentLoop.e2000F)
                LoadHSDSegment(eCurrentLoop.e2000F)
                LoadMSGSegment(eCurrentLoop.e2000F)

                For mi2010F = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Count
                    Parse2010FServiceProviderName()
                Next
            End If
        Next

ProcExit:
        mcMisc.ReRaiseError()
        Exit Sub
ProcError:
        'Errors are logged using the class tracking what method the error occurred in and passed back to the main module
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000FServiceProviderLevel")
        GoTo ProcExit
    End Sub

End Class
