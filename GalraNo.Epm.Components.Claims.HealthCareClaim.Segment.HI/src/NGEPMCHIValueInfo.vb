' Holds up to twelve code/amount pairs for an HI segment and exposes them through the
' _NGEPMIHISegment interface so that a formatter can print them. Each pair N has a fixed qualifier
' "BE" (QualCodeN), a settable IndustryCodeN and a settable MonetaryAmountN. The interface maps
' HIxx01 to the qualifier, HIxx02 to the code and HIxx05 to the amount, and answers String.Empty
' for HIxx03 and HIxx04. PrintString passes this object and the caller's delimiters to
' modHISegment.SuppressPrintFields. SegmentParent must be assigned before Required is set to True,
' because that setter calls into the parent to count the segment.
Imports NGEPMHISegment = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HI
Imports SegmentParentNameSpace = GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' The descriptive properties are public, but the interface members are Private, so HIxx properties
''' can only be reached through an _NGEPMIHISegment reference. Both routes read and write the same
''' backing fields.
''' </summary>
Public Class NGEPMCHIValueInfo
	Implements NGEPMHISegment._NGEPMIHISegment

#Region "Variable Declaration"
	''' <summary>
	''' Returned by SegmentParent and used by the Required setter, which calls IncrementSegmentCount
	''' on it. It must not be Nothing when Required is set to True.
	''' </summary>
	Private mobjSegParent As SegmentParentNameSpace.NGEPMISegmentParent
	''' <summary>
	''' Backing value for Required, shared by the public property and the interface member that
	''' forwards to it.
	''' </summary>
	Private mbRequired As Boolean

	''' <summary>
	''' Codes and amounts for the twelve composites are kept as raw strings, with no check or
	''' numeric parsing. They start as Nothing, so the matching HIxx02/HIxx05 interface getters
	''' return Nothing until a value is assigned.
	''' </summary>
	Private msIndustryCode1 As String
	Private msMonetaryAmount1 As String
	Private msIndustryCode2 As String
	Private msMonetaryAmount2 As String
	Private msIndustryCode3 As String
	Private msMonetaryAmount3 As String
	Private msIndustryCode4 As String
	Private msMonetaryAmount4 As String
	Private msIndustryCode5 As String
	Private msMonetaryAmount5 As String
	Private msIndustryCode6 As String
	Private msMonetaryAmount6 As String
	Private msIndustryCode7 As String
	Private msMonetaryAmount7 As String
	Private msIndustryCode8 As String
	Private msMonetaryAmount8 As String
	Private msIndustryCode9 As String
	Private msMonetaryAmount9 As String
	Private msIndustryCode10 As String
	Private msMonetaryAmount10 As String
	Private msIndustryCode11 As String
	Private msMonetaryAmount11 As String
	''' <summary>
	''' Composite 12 is the last slot. The class has no storage for a thirteenth code/amount pair.
	''' </summary>
	Private msIndustryCode12 As String
	Private msMonetaryAmount12 As String

#End Region

#Region "Properties"
	''' <summary>
	''' The qualifier is constant and has no setter. All twelve QualCode properties return the same
	''' "BE", so every composite in this object carries that qualifier. The trailing number is the
	''' element position inside the composite that the interface exposes it as.
	''' </summary>
	Public ReadOnly Property QualCode1() As String '1
		Get
			Return "BE"
		End Get
	End Property

	''' <summary>
	''' Stored exactly as given, including Nothing or an empty string, with no trimming. Interface
	''' callers see it as HI0102.
	''' </summary>
	Public Property IndustryCode1() As String '2
		Get
			Return msIndustryCode1
		End Get
		Set(value As String)
			msIndustryCode1 = value
		End Set
	End Property

	''' <summary>
	''' Kept as text rather than a number, so decimal places and sign are whatever the caller
	''' supplies. Interface callers see it as HI0105.
	''' </summary>
	Public Property MonetaryAmount1() As String '5
		Get
			Return msMonetaryAmount1
		End Get
		Set(value As String)
			msMonetaryAmount1 = value
		End Set
	End Property

	''' <summary>
	''' Composites 2 to 12 repeat the pattern of composite 1: a constant qualifier, a settable code
	''' and a settable amount, each with its own backing fields.
	''' </summary>
	Public ReadOnly Property QualCode2() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode2() As String '2
		Get
			Return msIndustryCode2
		End Get
		Set(value As String)
			msIndustryCode2 = value
		End Set
	End Property

	Public Property MonetaryAmount2() As String '5
		Get
			Return msMonetaryAmount2
		End Get
		Set(value As String)
			msMonetaryAmount2 = value
		End Set
	End Property

	Public ReadOnly Property QualCode3() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode3() As String '2
		Get
			Return msIndustryCode3
		End Get
		Set(value As String)
			msIndustryCode3 = value
		End Set
	End Property

	Public Property MonetaryAmount3() As String '5
		Get
			Return msMonetaryAmount3
		End Get
		Set(value As String)
			msMonetaryAmount3 = value
		End Set
	End Property

	Public ReadOnly Property QualCode4() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode4() As String '2
		Get
			Return msIndustryCode4
		End Get
		Set(value As String)
			msIndustryCode4 = value
		End Set
	End Property

	Public Property MonetaryAmount4() As String '5
		Get
			Return msMonetaryAmount4
		End Get
		Set(value As String)
			msMonetaryAmount4 = value
		End Set
	End Property

	Public ReadOnly Property QualCode5() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode5() As String '2
		Get
			Return msIndustryCode5
		End Get
		Set(value As String)
			msIndustryCode5 = value
		End Set
	End Property

	Public Property MonetaryAmount5() As String '5
		Get
			Return msMonetaryAmount5
		End Get
		Set(value As String)
			msMonetaryAmount5 = value
		End Set
	End Property

	''' <summary>
	''' Composite 6 follows the same layout, backed by msIndustryCode6 and msMonetaryAmount6.
	''' </summary>
	Public ReadOnly Property QualCode6() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode6() As String '2
		Get
			Return msIndustryCode6
		End Get
		Set(value As String)
			msIndustryCode6 = value
		End Set
	End Property

	Public Property MonetaryAmount6() As String '5
		Get
			Return msMonetaryAmount6
		End Get
		Set(value As String)
			msMonetaryAmount6 = value
		End Set
	End Property

	Public ReadOnly Property QualCode7() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode7() As String '2
		Get
			Return msIndustryCode7
		End Get
		Set(value As String)
			msIndustryCode7 = value
		End Set
	End Property

	Public Property MonetaryAmount7() As String '5
		Get
			Return msMonetaryAmount7
		End Get
		Set(value As String)
			msMonetaryAmount7 = value
		End Set
	End Property

	Public ReadOnly Property QualCode8() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode8() As String '2
		Get
			Return msIndustryCode8
		End Get
		Set(value As String)
			msIndustryCode8 = value
		End Set
	End Property

	Public Property MonetaryAmount8() As String '5
		Get
			Return msMonetaryAmount8
		End Get
		Set(value As String)
			msMonetaryAmount8 = value
		End Set
	End Property

	Public ReadOnly Property QualCode9() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode9() As String '2
		Get
			Return msIndustryCode9
		End Get
		Set(value As String)
			msIndustryCode9 = value
		End Set
	End Property

	Public Property MonetaryAmount9() As String '5
		Get
			Return msMonetaryAmount9
		End Get
		Set(value As String)
			msMonetaryAmount9 = value
		End Set
	End Property

	Public ReadOnly Property QualCode10() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode10() As String '2
		Get
			Return msIndustryCode10
		End Get
		Set(value As String)
			msIndustryCode10 = value
		End Set
	End Property

	Public Property MonetaryAmount10() As String '5
		Get
			Return msMonetaryAmount10
		End Get
		Set(value As String)
			msMonetaryAmount10 = value
		End Set
	End Property

	Public ReadOnly Property QualCode11() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode11() As String '2
		Get
			Return msIndustryCode11
		End Get
		Set(value As String)
			msIndustryCode11 = value
		End Set
	End Property

	Public Property MonetaryAmount11() As String '5
		Get
			Return msMonetaryAmount11
		End Get
		Set(value As String)
			msMonetaryAmount11 = value
		End Set
	End Property

	''' <summary>
	''' Last composite. Its qualifier is also the constant "BE".
	''' </summary>
	Public ReadOnly Property QualCode12() As String '1
		Get
			Return "BE"
		End Get
	End Property

	Public Property IndustryCode12() As String '2
		Get
			Return msIndustryCode12
		End Get
		Set(value As String)
			msIndustryCode12 = value
		End Set
	End Property

	Public Property MonetaryAmount12() As String '5
		Get
			Return msMonetaryAmount12
		End Get
		Set(value As String)
			msMonetaryAmount12 = value
		End Set
	End Property

	''' <summary>
	''' Plain reference holder. Nothing here checks that it is set, and the object never creates a
	''' parent of its own.
	''' </summary>
	Public Property SegmentParent() As SegmentParentNameSpace.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(value As SegmentParentNameSpace.NGEPMISegmentParent)
			mobjSegParent = value
		End Set
	End Property

	''' <summary>
	''' Every assignment of True raises the parent's segment count once, so assigning True twice
	''' counts twice. Assigning False does not lower the count.
	''' </summary>
	Public Property Required() As Boolean
		Get
			Return mbRequired
		End Get
		Set(value As Boolean)
			mbRequired = value
			' mbRequired is stored before the call. If mobjSegParent is Nothing, the flag is
			' already True when the call throws a NullReferenceException.
			If mbRequired Then mobjSegParent.IncrementSegmentCount()
		End Set
	End Property

	''' <summary>
	''' Interface view of composite 1. Element 01 reads the constant qualifier and the setter
	''' discards any value, so a value written to HI0101 is not returned on the next read.
	''' </summary>
	Private Property HI0101() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0101
		Get
			Return QualCode1
		End Get
		Set(value As String)

		End Set
	End Property

	''' <summary>
	''' Element 02 writes straight through to IndustryCode1, so interface and public access share
	''' one field.
	''' </summary>
	Private Property HI0102() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0102
		Get
			Return IndustryCode1
		End Get
		Set(value As String)
			IndustryCode1 = value
		End Set
	End Property

	''' <summary>
	''' Elements 03 and 04 hold no data. Reads always give String.Empty and writes are dropped.
	''' </summary>
	Private Property HI0103() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0103
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0104() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0104
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	''' <summary>
	''' Element 05 maps to MonetaryAmount1. The empty elements 03 and 04 sit between the code and
	''' the amount in the interface numbering.
	''' </summary>
	Private Property HI0105() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0105
		Get
			Return MonetaryAmount1
		End Get
		Set(value As String)
			MonetaryAmount1 = value
		End Set
	End Property

	''' <summary>
	''' Composites 2 to 12 map the same way onto their own index. For example, HI0702 reads
	''' IndustryCode7 and HI0705 reads MonetaryAmount7, while HI0703 and HI0704 stay empty.
	''' </summary>
	Private Property HI0201() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0201
		Get
			Return QualCode2
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0202() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0202
		Get
			Return IndustryCode2
		End Get
		Set(value As String)
			IndustryCode2 = value
		End Set
	End Property

	Private Property HI0203() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0203
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0204() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0204
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0205() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0205
		Get
			Return MonetaryAmount2
		End Get
		Set(value As String)
			MonetaryAmount2 = value
		End Set
	End Property

	Private Property HI0301() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0301
		Get
			Return QualCode3
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0302() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0302
		Get
			Return IndustryCode3
		End Get
		Set(value As String)
			IndustryCode3 = value
		End Set
	End Property

	Private Property HI0303() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0303
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0304() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0304
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0305() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0305
		Get
			Return MonetaryAmount3
		End Get
		Set(value As String)
			MonetaryAmount3 = value
		End Set
	End Property

	Private Property HI0401() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0401
		Get
			Return QualCode4
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0402() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0402
		Get
			Return IndustryCode4
		End Get
		Set(value As String)
			IndustryCode4 = value
		End Set
	End Property

	Private Property HI0403() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0403
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0404() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0404
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0405() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0405
		Get
			Return MonetaryAmount4
		End Get
		Set(value As String)
			MonetaryAmount4 = value
		End Set
	End Property

	Private Property HI0501() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0501
		Get
			Return QualCode5
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0502() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0502
		Get
			Return IndustryCode5
		End Get
		Set(value As String)
			IndustryCode5 = value
		End Set
	End Property

	Private Property HI0503() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0503
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0504() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0504
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0505() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0505
		Get
			Return MonetaryAmount5
		End Get
		Set(value As String)
			MonetaryAmount5 = value
		End Set
	End Property

	''' <summary>
	''' Composite 6: HI0601 is the constant "BE", HI0602 is IndustryCode6 and HI0605 is
	''' MonetaryAmount6.
	''' </summary>
	Private Property HI0601() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0601
		Get
			Return QualCode6
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0602() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0602
		Get
			Return IndustryCode6
		End Get
		Set(value As String)
			IndustryCode6 = value
		End Set
	End Property

	Private Property HI0603() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0603
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0604() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0604
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0605() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0605
		Get
			Return MonetaryAmount6
		End Get
		Set(value As String)
			MonetaryAmount6 = value
		End Set
	End Property

	Private Property HI0701() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0701
		Get
			Return QualCode7
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0702() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0702
		Get
			Return IndustryCode7
		End Get
		Set(value As String)
			IndustryCode7 = value
		End Set
	End Property

	Private Property HI0703() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0703
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0704() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0704
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0705() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0705
		Get
			Return MonetaryAmount7
		End Get
		Set(value As String)
			MonetaryAmount7 = value
		End Set
	End Property

	Private Property HI0801() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0801
		Get
			Return QualCode8
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0802() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0802
		Get
			Return IndustryCode8
		End Get
		Set(value As String)
			IndustryCode8 = value
		End Set
	End Property

	Private Property HI0803() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0803
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0804() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0804
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0805() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0805
		Get
			Return MonetaryAmount8
		End Get
		Set(value As String)
			MonetaryAmount8 = value
		End Set
	End Property

	Private Property HI0901() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0901
		Get
			Return QualCode9
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0902() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0902
		Get
			Return IndustryCode9
		End Get
		Set(value As String)
			IndustryCode9 = value
		End Set
	End Property

	Private Property HI0903() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0903
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0904() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0904
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI0905() As String Implements NGEPMHISegment._NGEPMIHISegment.HI0905
		Get
			Return MonetaryAmount9
		End Get
		Set(value As String)
			MonetaryAmount9 = value
		End Set
	End Property

	Private Property HI1001() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1001
		Get
			Return QualCode10
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI1002() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1002
		Get
			Return IndustryCode10
		End Get
		Set(value As String)
			IndustryCode10 = value
		End Set
	End Property

	Private Property HI1003() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1003
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI1004() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1004
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI1005() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1005
		Get
			Return MonetaryAmount10
		End Get
		Set(value As String)
			MonetaryAmount10 = value
		End Set
	End Property

	Private Property HI1101() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1101
		Get
			Return QualCode11
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI1102() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1102
		Get
			Return IndustryCode11
		End Get
		Set(value As String)
			IndustryCode11 = value
		End Set
	End Property

	Private Property HI1103() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1103
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI1104() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1104
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI1105() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1105
		Get
			Return MonetaryAmount11
		End Get
		Set(value As String)
			MonetaryAmount11 = value
		End Set
	End Property

	''' <summary>
	''' Composite 12 is the last group of interface members. HI1205 is the final element this class
	''' serves.
	''' </summary>
	Private Property HI1201() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1201
		Get
			Return QualCode12
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI1202() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1202
		Get
			Return IndustryCode12
		End Get
		Set(value As String)
			IndustryCode12 = value
		End Set
	End Property

	Private Property HI1203() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1203
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI1204() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1204
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

	Private Property HI1205() As String Implements NGEPMHISegment._NGEPMIHISegment.HI1205
		Get
			Return MonetaryAmount12
		End Get
		Set(value As String)
			MonetaryAmount12 = value
		End Set
	End Property

	''' <summary>
	''' Constant segment identifier returned to anyone holding this object through the interface.
	''' </summary>
	Private ReadOnly Property _NGEPMIHISegment_SegName() As String Implements NGEPMHISegment._NGEPMIHISegment.SegName
		Get
			Return "HI"
		End Get
	End Property

	''' <summary>
	''' Formatting is delegated. This object passes itself as an _NGEPMIHISegment, so the formatter
	''' reads values through the HIxx members above rather than the public names. Both delimiters
	''' are passed on unchanged.
	''' </summary>
	Private ReadOnly Property _NGEPMIHISegment_PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements NGEPMHISegment._NGEPMIHISegment.PrintString
		Get
			Return NGEPMHISegment.modHISegment.SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
		End Get
	End Property

	''' <summary>
	''' Forwards to the public Required property, so setting the flag through the interface also
	''' triggers the parent count increment.
	''' </summary>
	Private Property _NGEPMIHISegment_Required As Boolean Implements NGEPMHISegment._NGEPMIHISegment.Required
		Get
			Return Required
		End Get
		Set(value As Boolean)
			Required = value
		End Set
	End Property

#End Region

End Class
