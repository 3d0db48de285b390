''' <summary>
''' Stores one HI segment as twelve entries, each a qualifier enum plus three strings, and exposes
''' them both as public properties and through the _NGEPMIHISegment interface. The interface's
''' HInn01 elements translate each qualifier to and from the text codes BO, BQ and BBQ. HInn02 to
''' HInn04 pass the strings through unchanged, and HInn05 reads as empty and drops writes.
''' PrintString hands the object to SuppressPrintFields, which reads every value back through those
''' interface elements. SegmentParent has to be assigned before Required is set to True, because
''' that setter asks the parent to raise its segment count.
''' </summary>
Public Class NGEPMCHIOtherProc
#Region "Implements NGEPMIHISegment"
	Implements _NGEPMIHISegment
#End Region
	
#Region "Local Variables"
	''' <summary>
	''' Parent object that keeps the segment count. The Required setter calls IncrementSegmentCount
	''' on it, so it must be assigned first; otherwise that call is made on Nothing and raises
	''' NullReferenceException.
	''' </summary>
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent
	''' <summary>
	''' Holds only the flag. The parent's count is raised in the Required setter, so writing this
	''' field directly would record the flag without counting the segment.
	''' </summary>
	Private mbRequired As Boolean
	''' <summary>
	''' Entry 1 spans four fields: this enum, which becomes BO, BQ or BBQ text only when HI0101 is
	''' read, and three strings that HI0102 to HI0104 hand out unchanged. Entries 2 to 12 below
	''' repeat the same four-field layout, one group per composite, in print order. For example,
	''' with : as the sub-field delimiter, QualCode1 set to International and the three strings A, B
	''' and C print as BQ:A:B:C: in the first composite.
	''' </summary>
	Private meQualCode1 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode1 As String
	Private msDateTimeFmt1 As String
	Private msDateTimePeriod1 As String
	''' <summary>
	''' Entry 2 is printed as the second composite. Its enum can hold the ICD10 member only when
	''' assigned through QualCode2.
	''' </summary>
	Private meQualCode2 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode2 As String
	Private msDateTimeFmt2 As String
	Private msDateTimePeriod2 As String
	Private meQualCode3 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode3 As String
	Private msDateTimeFmt3 As String
	Private msDateTimePeriod3 As String
	Private meQualCode4 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode4 As String
	Private msDateTimeFmt4 As String
	Private msDateTimePeriod4 As String
	Private meQualCode5 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode5 As String
	Private msDateTimeFmt5 As String
	Private msDateTimePeriod5 As String
	Private meQualCode6 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode6 As String
	Private msDateTimeFmt6 As String
	Private msDateTimePeriod6 As String
	Private meQualCode7 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode7 As String
	Private msDateTimeFmt7 As String
	Private msDateTimePeriod7 As String
	Private meQualCode8 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode8 As String
	Private msDateTimeFmt8 As String
	Private msDateTimePeriod8 As String
	Private meQualCode9 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode9 As String
	Private msDateTimeFmt9 As String
	Private msDateTimePeriod9 As String
	Private meQualCode10 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode10 As String
	Private msDateTimeFmt10 As String
	Private msDateTimePeriod10 As String
	Private meQualCode11 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode11 As String
	Private msDateTimeFmt11 As String
	Private msDateTimePeriod11 As String
	''' <summary>
	''' Entry 12 is the last group; SuppressPrintFields reads nothing beyond HI1205.
	''' </summary>
	Private meQualCode12 As NGEPMCHISegments.HIPrincipalProcQualCode
	Private msIndustryCode12 As String
	Private msDateTimeFmt12 As String
	Private msDateTimePeriod12 As String
#End Region
	
#Region "Properties"
	''' <summary>
	''' Reading returns the stored enum as it is, with no text conversion. Assigning the enum
	''' directly skips the text check in HI0101, so any value of the enum type can be stored. A
	''' value outside the three mapped members prints as an empty qualifier element.
	''' </summary>
	Public Property QualCode1() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode1 = meQualCode1
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode1 = Value
		End Set
	End Property
	
	''' <summary>
	''' No trimming, length or content check is made, here or in HI0102. The text is printed as
	''' given, so a value holding either delimiter would split into extra elements in the output.
	''' </summary>
	Public Property IndustryCode1() As String
		Get
			IndustryCode1 = msIndustryCode1
		End Get
		Set(ByVal Value As String)
			msIndustryCode1 = Value
		End Set
	End Property
	
	''' <summary>
	''' Read and written unchanged by HI0103 and printed third in the first composite. Nothing
	''' prints as an empty element because the module joins values with &amp;.
	''' </summary>
	Public Property DateTimeFmt1() As String
		Get
			DateTimeFmt1 = msDateTimeFmt1
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt1 = Value
		End Set
	End Property
	
	''' <summary>
	''' No check ties this to DateTimeFmt1: either may be set without the other, and both are
	''' printed in their own positions regardless.
	''' </summary>
	Public Property DateTimePeriod1() As String
		Get
			DateTimePeriod1 = msDateTimePeriod1
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod1 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entries 2 to 12 read back all three qualifiers. Their HIn01 setters accept only the
	''' health-care and international codes.
	''' </summary>
	Public Property QualCode2() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode2 = meQualCode2
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode2 = Value
		End Set
	End Property
	
	Public Property IndustryCode2() As String
		Get
			IndustryCode2 = msIndustryCode2
		End Get
		Set(ByVal Value As String)
			msIndustryCode2 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt2() As String
		Get
			DateTimeFmt2 = msDateTimeFmt2
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt2 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod2() As String
		Get
			DateTimePeriod2 = msDateTimePeriod2
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod2 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entry 3 feeds the third composite. HI0301 turns this enum into BO, BQ or BBQ when read,
	''' while HI0302 to HI0304 return its three strings as stored.
	''' </summary>
	Public Property QualCode3() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode3 = meQualCode3
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode3 = Value
		End Set
	End Property
	
	Public Property IndustryCode3() As String
		Get
			IndustryCode3 = msIndustryCode3
		End Get
		Set(ByVal Value As String)
			msIndustryCode3 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt3() As String
		Get
			DateTimeFmt3 = msDateTimeFmt3
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt3 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod3() As String
		Get
			DateTimePeriod3 = msDateTimePeriod3
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod3 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entry 4. Writes through HI0401 can store only the health-care or international member, so
	''' this property is the one way to give entry 4 the ICD10 qualifier.
	''' </summary>
	Public Property QualCode4() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode4 = meQualCode4
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode4 = Value
		End Set
	End Property
	
	Public Property IndustryCode4() As String
		Get
			IndustryCode4 = msIndustryCode4
		End Get
		Set(ByVal Value As String)
			msIndustryCode4 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt4() As String
		Get
			DateTimeFmt4 = msDateTimeFmt4
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt4 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod4() As String
		Get
			DateTimePeriod4 = msDateTimePeriod4
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod4 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entry 5, the fifth composite. The three strings that follow it have no checks and are read
	''' back unchanged by HI0502 to HI0504, while HI0505 stays empty.
	''' </summary>
	Public Property QualCode5() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode5 = meQualCode5
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode5 = Value
		End Set
	End Property
	
	Public Property IndustryCode5() As String
		Get
			IndustryCode5 = msIndustryCode5
		End Get
		Set(ByVal Value As String)
			msIndustryCode5 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt5() As String
		Get
			DateTimeFmt5 = msDateTimeFmt5
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt5 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod5() As String
		Get
			DateTimePeriod5 = msDateTimePeriod5
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod5 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entry 6. An enum value outside the three mapped members makes HI0601 return vbNullString, so
	''' the sixth composite then begins with the sub-field delimiter.
	''' </summary>
	Public Property QualCode6() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode6 = meQualCode6
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode6 = Value
		End Set
	End Property
	
	Public Property IndustryCode6() As String
		Get
			IndustryCode6 = msIndustryCode6
		End Get
		Set(ByVal Value As String)
			msIndustryCode6 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt6() As String
		Get
			DateTimeFmt6 = msDateTimeFmt6
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt6 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod6() As String
		Get
			DateTimePeriod6 = msDateTimePeriod6
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod6 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entry 7, the seventh composite. Assigning here replaces whatever HI0701 last stored, since
	''' both write the same field.
	''' </summary>
	Public Property QualCode7() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode7 = meQualCode7
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode7 = Value
		End Set
	End Property
	
	Public Property IndustryCode7() As String
		Get
			IndustryCode7 = msIndustryCode7
		End Get
		Set(ByVal Value As String)
			msIndustryCode7 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt7() As String
		Get
			DateTimeFmt7 = msDateTimeFmt7
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt7 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod7() As String
		Get
			DateTimePeriod7 = msDateTimePeriod7
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod7 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entry 8. Assigning here never throws, whereas the text path through HI0801 throws for
	''' anything but BO or BQ.
	''' </summary>
	Public Property QualCode8() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode8 = meQualCode8
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode8 = Value
		End Set
	End Property
	
	Public Property IndustryCode8() As String
		Get
			IndustryCode8 = msIndustryCode8
		End Get
		Set(ByVal Value As String)
			msIndustryCode8 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt8() As String
		Get
			DateTimeFmt8 = msDateTimeFmt8
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt8 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod8() As String
		Get
			DateTimePeriod8 = msDateTimePeriod8
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod8 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entry 9. Until assigned, it holds the enum type's default value, and HI0901 prints that as
	''' one of the three codes or as an empty element, depending on which member it is.
	''' </summary>
	Public Property QualCode9() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode9 = meQualCode9
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode9 = Value
		End Set
	End Property
	
	Public Property IndustryCode9() As String
		Get
			IndustryCode9 = msIndustryCode9
		End Get
		Set(ByVal Value As String)
			msIndustryCode9 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt9() As String
		Get
			DateTimeFmt9 = msDateTimeFmt9
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt9 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod9() As String
		Get
			DateTimePeriod9 = msDateTimePeriod9
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod9 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entry 10, the tenth composite. Its fifth element, HI1005, is always empty, as it is for
	''' every entry.
	''' </summary>
	Public Property QualCode10() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode10 = meQualCode10
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode10 = Value
		End Set
	End Property
	
	Public Property IndustryCode10() As String
		Get
			IndustryCode10 = msIndustryCode10
		End Get
		Set(ByVal Value As String)
			msIndustryCode10 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt10() As String
		Get
			DateTimeFmt10 = msDateTimeFmt10
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt10 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod10() As String
		Get
			DateTimePeriod10 = msDateTimePeriod10
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod10 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entry 11, written either here or through HI1101; whichever write comes later is the one
	''' kept.
	''' </summary>
	Public Property QualCode11() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode11 = meQualCode11
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode11 = Value
		End Set
	End Property
	
	Public Property IndustryCode11() As String
		Get
			IndustryCode11 = msIndustryCode11
		End Get
		Set(ByVal Value As String)
			msIndustryCode11 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt11() As String
		Get
			DateTimeFmt11 = msDateTimeFmt11
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt11 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod11() As String
		Get
			DateTimePeriod11 = msDateTimePeriod11
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod11 = Value
		End Set
	End Property
	
	''' <summary>
	''' Entry 12, the last qualifier. SuppressPrintFields reads it through HI1201 after the other
	''' eleven composites.
	''' </summary>
	Public Property QualCode12() As NGEPMCHISegments.HIPrincipalProcQualCode
		Get
			QualCode12 = meQualCode12
		End Get
		Set(ByVal Value As NGEPMCHISegments.HIPrincipalProcQualCode)
			meQualCode12 = Value
		End Set
	End Property
	
	Public Property IndustryCode12() As String
		Get
			IndustryCode12 = msIndustryCode12
		End Get
		Set(ByVal Value As String)
			msIndustryCode12 = Value
		End Set
	End Property
	
	Public Property DateTimeFmt12() As String
		Get
			DateTimeFmt12 = msDateTimeFmt12
		End Get
		Set(ByVal Value As String)
			msDateTimeFmt12 = Value
		End Set
	End Property
	
	Public Property DateTimePeriod12() As String
		Get
			DateTimePeriod12 = msDateTimePeriod12
		End Get
		Set(ByVal Value As String)
			msDateTimePeriod12 = Value
		End Set
	End Property
	
	''' <summary>
	''' Plain reference holder with no check for Nothing. Replacing the parent does not move counts
	''' that Required already added to the earlier one.
	''' </summary>
	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			SegmentParent = mobjSegParent
		End Get
		Set(ByVal Value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = Value
		End Set
	End Property
	
	''' <summary>
	''' Reads return the stored flag. Only a write of True has a side effect on the parent, and that
	''' write needs SegmentParent to be set already.
	''' </summary>
	Public Property Required() As Boolean
		Get
			Required = mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			' Each write of True calls IncrementSegmentCount again, so setting True twice counts
			' the segment twice. Writing False leaves the count unchanged.
			If mbRequired Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	
#Region "Implements NGEPMIHISegment_HI0101"
	''' <summary>
	''' Private, so it is reached only through a _NGEPMIHISegment reference, as SuppressPrintFields
	''' does. Reading maps the stored enum to its text code, for example HealthCare to BO and ICD10
	''' to BBQ, and writing maps the text back. This is the only HInn01 setter that accepts BBQ, so
	''' entry 1 is the only entry where all three codes round-trip.
	''' </summary>
	Private Property I_HI0101() As String Implements _NGEPMIHISegment.HI0101
		Get
			Select Case QualCode1
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI0101 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI0101 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI0101 = "BBQ"
				' An enum value outside the three listed members gives vbNullString, which is
				' Nothing. The module concatenates with &, so it prints as an empty element and
				' the composite opens with the sub-field delimiter.
				Case Else
					I_HI0101 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode1 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode1 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case "BBQ"
					QualCode1 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
				Case Else
					' Any other text, including an empty string or Nothing, throws
					' ArgumentException. QualCode1 is assigned only inside a matching Case, so a
					' failed write leaves its previous value in place.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0101")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0102"
	Private Property I_HI0102() As String Implements _NGEPMIHISegment.HI0102
		Get
			' Pass-through to IndustryCode1 in both directions, with no conversion at this layer.
			I_HI0102 = IndustryCode1
		End Get
		Set(ByVal value As String)
			IndustryCode1 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0103"
	Private Property I_HI0103() As String Implements _NGEPMIHISegment.HI0103
		Get
			' Third element of the first composite, taken unchanged from DateTimeFmt1.
			I_HI0103 = DateTimeFmt1
		End Get
		Set(ByVal value As String)
			DateTimeFmt1 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0104"
	Private Property I_HI0104() As String Implements _NGEPMIHISegment.HI0104
		Get
			' Fourth element, taken unchanged from DateTimePeriod1.
			I_HI0104 = DateTimePeriod1
		End Get
		Set(ByVal value As String)
			DateTimePeriod1 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0105"
	Private Property I_HI0105() As String Implements _NGEPMIHISegment.HI0105
		Get
			' Always empty, and writes are discarded. As a result every composite ends with a
			' sub-field delimiter, for example BO:A:B:C: when the sub-field delimiter is a colon.
			I_HI0105 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0201"
	''' <summary>
	''' Reads map the same three qualifiers as HI0101.
	''' </summary>
	Private Property I_HI0201() As String Implements _NGEPMIHISegment.HI0201
		Get
			Select Case QualCode2
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI0201 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI0201 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI0201 = "BBQ"
				Case Else
					' This branch returns Nothing, while HI0205 returns String.Empty. Both print
					' as an empty element through the module's & joins, but a caller testing with
					' Is Nothing would see the difference.
					I_HI0201 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			' A value read out of HI0201 as BBQ cannot be written back here: the write throws and
			' QualCode2 keeps its old value. Copying the segment element by element therefore
			' fails on an ICD10 entry 2 unless QualCode2 is assigned directly.
			Select Case Value
				Case "BO"
					QualCode2 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode2 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0201")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0202"
	Private Property I_HI0202() As String Implements _NGEPMIHISegment.HI0202
		Get
			' Unchanged pass-through. An unset IndustryCode2 returns Nothing, which the module
			' prints as empty.
			I_HI0202 = IndustryCode2
		End Get
		Set(ByVal value As String)
			IndustryCode2 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0203"
	Private Property I_HI0203() As String Implements _NGEPMIHISegment.HI0203
		Get
			' Third element of the second composite, returned exactly as stored in DateTimeFmt2.
			I_HI0203 = DateTimeFmt2
		End Get
		Set(ByVal value As String)
			DateTimeFmt2 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0204"
	Private Property I_HI0204() As String Implements _NGEPMIHISegment.HI0204
		Get
			' Fourth element of the second composite, from DateTimePeriod2 without conversion.
			I_HI0204 = DateTimePeriod2
		End Get
		Set(ByVal value As String)
			DateTimePeriod2 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0205"
	Private Property I_HI0205() As String Implements _NGEPMIHISegment.HI0205
		Get
			' Constant empty fifth element, as for entry 1; the written value is dropped.
			I_HI0205 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0301"
	''' <summary>
	''' Uses the same mapping as HI0201.
	''' </summary>
	Private Property I_HI0301() As String Implements _NGEPMIHISegment.HI0301
		Get
			Select Case QualCode3
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI0301 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI0301 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI0301 = "BBQ"
				Case Else
					I_HI0301 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode3 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode3 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					' The exception message names HI0301, which shows which entry rejected the
					' text. Each HInn01 setter names its own element the same way.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0301")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0302"
	Private Property I_HI0302() As String Implements _NGEPMIHISegment.HI0302
		Get
			' Unchanged pass-through to IndustryCode3. Writing here and assigning IndustryCode3
			' have the same effect.
			I_HI0302 = IndustryCode3
		End Get
		Set(ByVal value As String)
			IndustryCode3 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0303"
	Private Property I_HI0303() As String Implements _NGEPMIHISegment.HI0303
		Get
			' Passes DateTimeFmt3 through; no format is parsed or checked.
			I_HI0303 = DateTimeFmt3
		End Get
		Set(ByVal value As String)
			DateTimeFmt3 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0304"
	Private Property I_HI0304() As String Implements _NGEPMIHISegment.HI0304
		Get
			' Passes DateTimePeriod3 through unchanged.
			I_HI0304 = DateTimePeriod3
		End Get
		Set(ByVal value As String)
			DateTimePeriod3 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0305"
	Private Property I_HI0305() As String Implements _NGEPMIHISegment.HI0305
		Get
			I_HI0305 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0401"
	''' <summary>
	''' Uses the same mapping as HI0201.
	''' </summary>
	Private Property I_HI0401() As String Implements _NGEPMIHISegment.HI0401
		Get
			Select Case QualCode4
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI0401 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI0401 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI0401 = "BBQ"
				Case Else
					' Same fallback as HI0101: an unmapped enum value gives vbNullString, which
					' prints as an empty element.
					I_HI0401 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode4 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode4 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					' BBQ lands here too and throws, so entry 4 can be given ICD10 only through
					' QualCode4.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0401")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0402"
	Private Property I_HI0402() As String Implements _NGEPMIHISegment.HI0402
		Get
			' Industry code of entry 4, passed through in both directions.
			I_HI0402 = IndustryCode4
		End Get
		Set(ByVal value As String)
			IndustryCode4 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0403"
	Private Property I_HI0403() As String Implements _NGEPMIHISegment.HI0403
		Get
			I_HI0403 = DateTimeFmt4
		End Get
		Set(ByVal value As String)
			DateTimeFmt4 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0404"
	Private Property I_HI0404() As String Implements _NGEPMIHISegment.HI0404
		Get
			I_HI0404 = DateTimePeriod4
		End Get
		Set(ByVal value As String)
			DateTimePeriod4 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0405"
	Private Property I_HI0405() As String Implements _NGEPMIHISegment.HI0405
		Get
			I_HI0405 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0501"
	''' <summary>
	''' Uses the same mapping as HI0201.
	''' </summary>
	Private Property I_HI0501() As String Implements _NGEPMIHISegment.HI0501
		Get
			Select Case QualCode5
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI0501 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI0501 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI0501 = "BBQ"
				Case Else
					I_HI0501 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode5 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode5 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					' Rejected text throws before anything is stored, so a failed write leaves
					' QualCode5 as it was.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0501")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0502"
	Private Property I_HI0502() As String Implements _NGEPMIHISegment.HI0502
		Get
			' Industry code of entry 5, the second element of the fifth composite.
			I_HI0502 = IndustryCode5
		End Get
		Set(ByVal value As String)
			IndustryCode5 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0503"
	Private Property I_HI0503() As String Implements _NGEPMIHISegment.HI0503
		Get
			I_HI0503 = DateTimeFmt5
		End Get
		Set(ByVal value As String)
			DateTimeFmt5 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0504"
	Private Property I_HI0504() As String Implements _NGEPMIHISegment.HI0504
		Get
			I_HI0504 = DateTimePeriod5
		End Get
		Set(ByVal value As String)
			DateTimePeriod5 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0505"
	Private Property I_HI0505() As String Implements _NGEPMIHISegment.HI0505
		Get
			' Entry 5's fifth element is always empty, whatever was written to it.
			I_HI0505 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0601"
	''' <summary>
	''' Uses the same mapping as HI0201.
	''' </summary>
	Private Property I_HI0601() As String Implements _NGEPMIHISegment.HI0601
		Get
			Select Case QualCode6
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI0601 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI0601 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI0601 = "BBQ"
				Case Else
					' An unset or unmapped QualCode6 reads back as Nothing here.
					I_HI0601 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode6 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode6 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					' As with the other entries after the first, only BO and BQ are stored;
					' everything else throws.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0601")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0602"
	Private Property I_HI0602() As String Implements _NGEPMIHISegment.HI0602
		Get
			' Second element of the sixth composite, unchanged from IndustryCode6.
			I_HI0602 = IndustryCode6
		End Get
		Set(ByVal value As String)
			IndustryCode6 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0603"
	Private Property I_HI0603() As String Implements _NGEPMIHISegment.HI0603
		Get
			I_HI0603 = DateTimeFmt6
		End Get
		Set(ByVal value As String)
			DateTimeFmt6 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0604"
	Private Property I_HI0604() As String Implements _NGEPMIHISegment.HI0604
		Get
			I_HI0604 = DateTimePeriod6
		End Get
		Set(ByVal value As String)
			DateTimePeriod6 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0605"
	Private Property I_HI0605() As String Implements _NGEPMIHISegment.HI0605
		Get
			I_HI0605 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0701"
	''' <summary>
	''' Uses the same mapping as HI0201.
	''' </summary>
	Private Property I_HI0701() As String Implements _NGEPMIHISegment.HI0701
		Get
			Select Case QualCode7
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI0701 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI0701 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI0701 = "BBQ"
				Case Else
					I_HI0701 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode7 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode7 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					' Throws for BBQ, empty text or any unknown code, and QualCode7 keeps its
					' earlier value.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0701")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0702"
	Private Property I_HI0702() As String Implements _NGEPMIHISegment.HI0702
		Get
			' Industry code of entry 7, passed through unchanged.
			I_HI0702 = IndustryCode7
		End Get
		Set(ByVal value As String)
			IndustryCode7 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0703"
	Private Property I_HI0703() As String Implements _NGEPMIHISegment.HI0703
		Get
			I_HI0703 = DateTimeFmt7
		End Get
		Set(ByVal value As String)
			DateTimeFmt7 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0704"
	Private Property I_HI0704() As String Implements _NGEPMIHISegment.HI0704
		Get
			I_HI0704 = DateTimePeriod7
		End Get
		Set(ByVal value As String)
			DateTimePeriod7 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0705"
	Private Property I_HI0705() As String Implements _NGEPMIHISegment.HI0705
		Get
			' Always empty. The setter has no body, so written text is lost.
			I_HI0705 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0801"
	''' <summary>
	''' Uses the same mapping as HI0201.
	''' </summary>
	Private Property I_HI0801() As String Implements _NGEPMIHISegment.HI0801
		Get
			Select Case QualCode8
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI0801 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI0801 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI0801 = "BBQ"
				Case Else
					I_HI0801 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode8 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode8 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					' Only BO and BQ reach QualCode8; any other text, BBQ included, throws.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0801")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0802"
	Private Property I_HI0802() As String Implements _NGEPMIHISegment.HI0802
		Get
			' Entry 8's industry code, read and written with no conversion.
			I_HI0802 = IndustryCode8
		End Get
		Set(ByVal value As String)
			IndustryCode8 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0803"
	Private Property I_HI0803() As String Implements _NGEPMIHISegment.HI0803
		Get
			I_HI0803 = DateTimeFmt8
		End Get
		Set(ByVal value As String)
			DateTimeFmt8 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0804"
	Private Property I_HI0804() As String Implements _NGEPMIHISegment.HI0804
		Get
			I_HI0804 = DateTimePeriod8
		End Get
		Set(ByVal value As String)
			DateTimePeriod8 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0805"
	Private Property I_HI0805() As String Implements _NGEPMIHISegment.HI0805
		Get
			I_HI0805 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0901"
	''' <summary>
	''' Uses the same mapping as HI0201.
	''' </summary>
	Private Property I_HI0901() As String Implements _NGEPMIHISegment.HI0901
		Get
			Select Case QualCode9
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI0901 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI0901 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI0901 = "BBQ"
				Case Else
					I_HI0901 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode9 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode9 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					' Same rule for entry 9: BO or BQ only, otherwise ArgumentException naming
					' HI0901.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI0901")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0902"
	Private Property I_HI0902() As String Implements _NGEPMIHISegment.HI0902
		Get
			' Entry 9's industry code, unchanged in both directions.
			I_HI0902 = IndustryCode9
		End Get
		Set(ByVal value As String)
			IndustryCode9 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0903"
	Private Property I_HI0903() As String Implements _NGEPMIHISegment.HI0903
		Get
			I_HI0903 = DateTimeFmt9
		End Get
		Set(ByVal value As String)
			DateTimeFmt9 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0904"
	Private Property I_HI0904() As String Implements _NGEPMIHISegment.HI0904
		Get
			I_HI0904 = DateTimePeriod9
		End Get
		Set(ByVal value As String)
			DateTimePeriod9 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI0905"
	Private Property I_HI0905() As String Implements _NGEPMIHISegment.HI0905
		Get
			' Ignored on write and empty on read, keeping the ninth composite at five elements.
			I_HI0905 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1001"
	''' <summary>
	''' Uses the same mapping as HI0201.
	''' </summary>
	Private Property I_HI1001() As String Implements _NGEPMIHISegment.HI1001
		Get
			Select Case QualCode10
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI1001 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI1001 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI1001 = "BBQ"
				Case Else
					I_HI1001 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode10 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode10 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					' Entry 10 accepts BO and BQ only. BBQ throws here even though HI1001 reads it
					' back.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI1001")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1002"
	Private Property I_HI1002() As String Implements _NGEPMIHISegment.HI1002
		Get
			' Entry 10's industry code, unchanged in both directions.
			I_HI1002 = IndustryCode10
		End Get
		Set(ByVal value As String)
			IndustryCode10 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1003"
	Private Property I_HI1003() As String Implements _NGEPMIHISegment.HI1003
		Get
			I_HI1003 = DateTimeFmt10
		End Get
		Set(ByVal value As String)
			DateTimeFmt10 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1004"
	Private Property I_HI1004() As String Implements _NGEPMIHISegment.HI1004
		Get
			I_HI1004 = DateTimePeriod10
		End Get
		Set(ByVal value As String)
			DateTimePeriod10 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1005"
	Private Property I_HI1005() As String Implements _NGEPMIHISegment.HI1005
		Get
			I_HI1005 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1101"
	''' <summary>
	''' Uses the same mapping as HI0201.
	''' </summary>
	Private Property I_HI1101() As String Implements _NGEPMIHISegment.HI1101
		Get
			Select Case QualCode11
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI1101 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI1101 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI1101 = "BBQ"
				Case Else
					I_HI1101 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode11 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode11 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					' Rejects BBQ and any unknown text with ArgumentException naming HI1101.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI1101")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1102"
	Private Property I_HI1102() As String Implements _NGEPMIHISegment.HI1102
		Get
			' Entry 11's industry code, passed through.
			I_HI1102 = IndustryCode11
		End Get
		Set(ByVal value As String)
			IndustryCode11 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1103"
	Private Property I_HI1103() As String Implements _NGEPMIHISegment.HI1103
		Get
			I_HI1103 = DateTimeFmt11
		End Get
		Set(ByVal value As String)
			DateTimeFmt11 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1104"
	Private Property I_HI1104() As String Implements _NGEPMIHISegment.HI1104
		Get
			I_HI1104 = DateTimePeriod11
		End Get
		Set(ByVal value As String)
			DateTimePeriod11 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1105"
	Private Property I_HI1105() As String Implements _NGEPMIHISegment.HI1105
		Get
			' Always-empty fifth element of the eleventh composite.
			I_HI1105 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1201"
	''' <summary>
	''' Uses the same mapping as HI0201.
	''' </summary>
	Private Property I_HI1201() As String Implements _NGEPMIHISegment.HI1201
		Get
			Select Case QualCode12
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
					I_HI1201 = "BO"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
					I_HI1201 = "BQ"
				Case NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHeathCareICD10
					I_HI1201 = "BBQ"
				Case Else
					I_HI1201 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "BO"
					QualCode12 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
				Case "BQ"
					QualCode12 = NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeInternational
				Case Else
					' Last qualifier setter: BO and BQ only. Anything else throws and leaves
					' QualCode12 unchanged.
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIHISegment_HI1201")
			End Select
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1202"
	Private Property I_HI1202() As String Implements _NGEPMIHISegment.HI1202
		Get
			' Entry 12's industry code, the second element of the last composite.
			I_HI1202 = IndustryCode12
		End Get
		Set(ByVal value As String)
			IndustryCode12 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1203"
	Private Property I_HI1203() As String Implements _NGEPMIHISegment.HI1203
		Get
			I_HI1203 = DateTimeFmt12
		End Get
		Set(ByVal value As String)
			DateTimeFmt12 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1204"
	Private Property I_HI1204() As String Implements _NGEPMIHISegment.HI1204
		Get
			' Fourth element of the last composite, from DateTimePeriod12.
			I_HI1204 = DateTimePeriod12
		End Get
		Set(ByVal value As String)
			DateTimePeriod12 = Value
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment_HI1205"
	Private Property I_HI1205() As String Implements _NGEPMIHISegment.HI1205
		Get
			' Final element the module reads. It is always empty, so the last composite also ends
			' with a sub-field delimiter.
			I_HI1205 = String.Empty
		End Get
		Set(ByVal value As String)
		End Set
	End Property
#End Region
	
#Region "Implements NGEPMIHISegment Property"
	''' <summary>
	''' Printing hands this object, typed as the interface, to SuppressPrintFields, which calls back
	''' into the private HI0101 to HI1205 implementations above. Changing any of their getters
	''' therefore changes the printed text. Both delimiters come from the caller and are not stored.
	''' </summary>
	Private ReadOnly Property I_Item(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMIHISegment.PrintString
		Get
			I_Item = SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
		End Get
	End Property
	
	''' <summary>
	''' Forwards to the public Required property rather than the field, so a write of True through
	''' the interface also raises the parent's segment count.
	''' </summary>
	Private Property I_Required() As Boolean Implements _NGEPMIHISegment.Required
		Get
			I_Required = Required
		End Get
		Set(ByVal value As Boolean)
			Required = Value
		End Set
	End Property
	
	Private ReadOnly Property I_SegName() As String Implements _NGEPMIHISegment.SegName
		Get
			' Fixed name HI; SuppressPrintFields does not add it to the text it builds.
			I_SegName = "HI"
		End Get
	End Property
#End Region
#End Region
End Class
