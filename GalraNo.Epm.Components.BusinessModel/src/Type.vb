' Parses a pipe-delimited charge message into the fields of an FT1 segment and, when one is
' present, a ZCC segment, and exposes each field as a read-only string property. Assigning Message
' is the only way in: the setter stores the text and immediately calls ParseSeg, which fills the
' private fields that the properties return. Values stay as parsed until Message is assigned
' again. Option Compare Binary makes the InStr searches in ParseSeg case-sensitive. The file also
' holds IGuarantor, a stub for _IGuarantor that stores nothing.
Option Explicit On
Option Compare Binary

Public Class NGEPMCFT1Segment

	Private msSetID As String
	Private msTransID As String
	Private msTransBatchID As String
	Private msTransDate As String
	Private msTransPostDate As String
	Private msTransType As String
	Private msTransCode As String
	Private msTransDesc As String
	Private msTransDescAlt As String
	Private msTransQty As String
	Private msTransAmount As String
	Private msTransAmountExt As String
	Private msTransAmountUnit As String
	Private msDeptCode As String
	Private msInsPlanID As String
	Private msInsuranceAmount As String
	Private msPatientLocID As String
    Private msFeeSchedule As String
    Private msPatientType As String
    Private msDiagCode As String
    Private msRenderingPhysID As String
	Private msOrderedByID As String
	Private msUnitCost As Decimal
    Private msFillerOrderNum As String
	Private msEnteredByID As String
    Private msProcCode As String
    Private msMessage As String
	Private msModifiers As String
	
	
	''' <summary>
	''' The ZCC fields are assigned only when ParseSeg finds a "ZCC|" marker; otherwise they keep
	''' whatever values an earlier Message left in them.
	''' </summary>
	Private msZCCModifiers As String
	Private msZCCMidLevelID As String
    Private msZCCNarative As String
    Private msZCCTooth As String
    Private msZCCSurface As String
    Private msZCCQuadrant As String
    Private msZCCOverridePOS As String
    Private msZCCReferringID As String
    Private msZCCNationDrugCode As String
    Private msZCCDrugUnitCount As String
    Private msZCCBasisOfMeasure As String


	''' <summary>
	''' This is a fixed code; nothing in this class compares against it or against the segment IDs
	''' below.
	''' </summary>
	Public ReadOnly Property ChargeTransaction() As String
		Get
			ChargeTransaction = "CG"
		End Get
	End Property

	Public Property Message() As String
		Get
			Message = msMessage
		End Get
		Set(ByVal Value As String)
			msMessage = Value
			' Order matters here: ParseSeg reads through the Message property, so the new value
			' must be stored before parsing starts.
			ParseSeg()
		End Set
	End Property

	Public ReadOnly Property SegmentID() As String
        Get
            SegmentID = "FT1"
        End Get
    End Property

    Public ReadOnly Property ZCCSegmentID() As String
        Get
            ZCCSegmentID = "ZCC"
        End Get
    End Property

	Public ReadOnly Property TransID() As String
		Get
			TransID = msTransID
		End Get
	End Property

	Public ReadOnly Property TransBatchID() As String
		Get
			TransBatchID = msTransBatchID
		End Get
	End Property

	Public ReadOnly Property TransDate() As String
		Get
			TransDate = msTransDate
		End Get
	End Property

	Public ReadOnly Property TransPostDate() As String
		Get
			TransPostDate = msTransPostDate
		End Get
	End Property

	Public ReadOnly Property TransType() As String
		Get
			TransType = msTransType
		End Get
	End Property

	Public ReadOnly Property TransCode() As String
		Get
			TransCode = msTransCode
		End Get
	End Property

	Public ReadOnly Property TransDesc() As String
		Get
			TransDesc = msTransDesc
		End Get
	End Property

	Public ReadOnly Property TransDescAlt() As String
		Get
			TransDescAlt = msTransDescAlt
		End Get
	End Property

	Public ReadOnly Property TransQty() As String
		Get
			TransQty = msTransQty
		End Get
	End Property

	Public ReadOnly Property TransAmount() As String
		Get
			TransAmount = msTransAmount
		End Get
	End Property

	Public ReadOnly Property TransAmountExt() As String
		Get
			TransAmountExt = msTransAmountExt
		End Get
	End Property

	Public ReadOnly Property TransAmountUnit() As String
		Get
			TransAmountUnit = msTransAmountUnit
		End Get
	End Property

	Public ReadOnly Property DeptCode() As String
		Get
			DeptCode = msDeptCode
		End Get
	End Property

	Public ReadOnly Property InsPlanID() As String
		Get
			InsPlanID = msInsPlanID
		End Get
	End Property

	Public ReadOnly Property InsuranceAmount() As String
		Get
			InsuranceAmount = msInsuranceAmount
		End Get
	End Property

	Public ReadOnly Property PatientLocID() As String
		Get
			PatientLocID = msPatientLocID
		End Get
	End Property

	Public ReadOnly Property FeeSchedule() As String
		Get
			FeeSchedule = msFeeSchedule
		End Get
	End Property

	Public ReadOnly Property PatientType() As String
		Get
			PatientType = msPatientType
		End Get
	End Property

	Public ReadOnly Property DiagCode() As String
		Get
			DiagCode = msDiagCode
		End Get
	End Property

	Public ReadOnly Property RenderingPhysID() As String
		Get
			RenderingPhysID = msRenderingPhysID
		End Get
	End Property

	Public ReadOnly Property Modifiers() As String
		Get
			Modifiers = msModifiers
		End Get
	End Property

	Public ReadOnly Property OrderedByID() As String
		Get
			OrderedByID = msOrderedByID
		End Get
	End Property

	''' <summary>
	''' CStr formats the Decimal using the current culture, so the decimal separator in the returned
	''' text can differ between machines.
	''' </summary>
	Public ReadOnly Property UnitCost() As String
		Get
			UnitCost = CStr(msUnitCost)
		End Get
	End Property

	Public ReadOnly Property FillerOrderNum() As String
		Get
			FillerOrderNum = msFillerOrderNum
		End Get
	End Property

	Public ReadOnly Property EnteredByID() As String
		Get
			EnteredByID = msEnteredByID
		End Get
	End Property

	Public ReadOnly Property ProcCode() As String
		Get
			ProcCode = msProcCode
		End Get
	End Property

	Public ReadOnly Property ZCCModifiers() As String
		Get
			ZCCModifiers = msZCCModifiers
		End Get
	End Property

	Public ReadOnly Property ZCCMidLevelID() As String
		Get
			ZCCMidLevelID = msZCCMidLevelID
		End Get
	End Property

	Public ReadOnly Property ZCCNarative() As String
		Get
			ZCCNarative = msZCCNarative
		End Get
	End Property

	Public ReadOnly Property ZCCTooth() As String
		Get
			ZCCTooth = msZCCTooth
		End Get
	End Property

	Public ReadOnly Property ZCCSurface() As String
		Get
			ZCCSurface = msZCCSurface
		End Get
	End Property

	Public ReadOnly Property ZCCQuadrant() As String
		Get
			ZCCQuadrant = msZCCQuadrant
		End Get
	End Property

    Public ReadOnly Property ZCCOverridePOS() As String
        Get
            ZCCOverridePOS = msZCCOverridePOS
        End Get
    End Property

    Public ReadOnly Property ZCCReferringID() As String
        Get
            ZCCReferringID = msZCCReferringID
        End Get
    End Property

    Public ReadOnly Property ZCCNationalDrugCode() As String
        Get
            ZCCNationalDrugCode = msZCCNationDrugCode
        End Get
    End Property

    Public ReadOnly Property ZCCDrugUnitCount() As String
        Get
            ZCCDrugUnitCount = msZCCDrugUnitCount
        End Get
    End Property

    Public ReadOnly Property ZCCBasisOfMeasure() As String
        Get
            ZCCBasisOfMeasure = msZCCBasisOfMeasure
        End Get
    End Property


	''' <summary>
	''' Returns True on every path, and the setter ignores the result. Nothing here catches
	''' exceptions, so any failure inside gcMisc.StringParse propagates out of the Message setter.
	''' </summary>
	Private Function ParseSeg() As Boolean
		Dim liCRIndex As Integer
		Dim lsTempString As String = String.Empty
		Dim liPos, liFieldCount As Integer
		Dim liTriggerPos As Short


		'get seg
		liCRIndex = Message.IndexOf(vbCr)
		If liCRIndex < 0 Then
			lsTempString = Message
		Else
			lsTempString = Message.Substring(0, liCRIndex)
		End If


		' Field positions are passed by number to gcMisc.StringParse with "|" as the delimiter.
		' Positions 1 to 20 are read in order, 21 to 25 are skipped, and 26 goes to msModifiers.
		msSetID = gcMisc.StringParse(lsTempString, "|", 1, 1)
		msTransID = gcMisc.StringParse(lsTempString, "|", 2, 2)
		msTransBatchID = gcMisc.StringParse(lsTempString, "|", 3, 3)
		msTransDate = gcMisc.StringParse(lsTempString, "|", 4, 4)
		msTransPostDate = gcMisc.StringParse(lsTempString, "|", 5, 5)
		msTransType = gcMisc.StringParse(lsTempString, "|", 6, 6)
		' The transaction code is the only field trimmed of surrounding spaces, so comparisons
		' against TransCode need no trimming by callers.
		msTransCode = Trim(gcMisc.StringParse(lsTempString, "|", 7, 7))
		msTransDesc = gcMisc.StringParse(lsTempString, "|", 8, 8)
		msTransDescAlt = gcMisc.StringParse(lsTempString, "|", 9, 9)
		msTransQty = gcMisc.StringParse(lsTempString, "|", 10, 10)
		msTransAmountExt = gcMisc.StringParse(lsTempString, "|", 11, 11)
		msTransAmountUnit = gcMisc.StringParse(lsTempString, "|", 12, 12)
		msDeptCode = gcMisc.StringParse(lsTempString, "|", 13, 13)
		msInsPlanID = gcMisc.StringParse(lsTempString, "|", 14, 14)
		msInsuranceAmount = gcMisc.StringParse(lsTempString, "|", 15, 15)
		msPatientLocID = gcMisc.StringParse(lsTempString, "|", 16, 16)
        msFeeSchedule = gcMisc.StringParse(lsTempString, "|", 17, 17)
        msPatientType = gcMisc.StringParse(lsTempString, "|", 18, 18)
        msDiagCode = gcMisc.StringParse(lsTempString, "|", 19, 19)
        msRenderingPhysID = gcMisc.StringParse(lsTempString, "|", 20, 20)
		msModifiers = gcMisc.StringParse(lsTempString, "|", 26, 26)

		' Cuts the rendering physician field at a carriage return if the parsed value still
		' carries one.
		liTriggerPos = InStr(msRenderingPhysID, Chr(13))
		If liTriggerPos > 0 Then
			msRenderingPhysID = Mid$(msRenderingPhysID, 1, liTriggerPos - 1)
		End If

		' InStr is 1-based and case-sensitive here, so only an upper-case "ZCC|" starts ZCC
		' parsing. The marker may sit anywhere in Message, not only right after the first CR.
		liPos = InStr(Message, "ZCC|")
		If liPos > 0 Then

			' Skips the 4-character marker. If "ZCC|" starts at position 50, Mid$ begins at 54,
			' the first ZCC field. That remainder then goes to StringParse with "ZCC|" as the
			' delimiter and position 1.
			lsTempString = gcMisc.StringParse(Mid$(Message, liPos + 4), "ZCC|", 1, 1)

			liTriggerPos = InStr(lsTempString, Chr(13))

			' Counts only the fields before the first CR. For example, "25|M1|N\rNTE|x" is cut to
			' "25|M1|N", and Split returns 3. Without a CR, the whole remainder is split, which
			' can include text from later segments.
			If liTriggerPos > 0 Then
				liFieldCount = Mid$(lsTempString, 1, liTriggerPos - 1).Split("|"c).Length
			Else
				liFieldCount = lsTempString.Split("|"c).Length
			End If
			

			Dim liIterator As Short
			' msarFields(20) has indexes 0 to 20. Slot 0 stays unused so that field n lands in
			' msarFields(n). Capping the count at 20 keeps the loop inside the array; for example,
			' 27 fields are read as 20.
			Const MaxField As Short = 20
            Dim msarFields(MaxField) As String

			If liFieldCount > MaxField Then
				liFieldCount = MaxField
			End If

			' The loop stops after the first field that contains a CR, and that field is cut at
			' the CR. The array is new on each parse, so slots past the last field read stay
			' Nothing. A 6-field ZCC therefore sets the override POS, referring ID, drug code,
			' unit count and basis properties to Nothing.
			For liIterator = 1 To liFieldCount

				msarFields(liIterator) = gcMisc.StringParse(lsTempString, "|", liIterator, liIterator)

				If InStr(msarFields(liIterator), Chr(13)) > 0 Then
					liTriggerPos = InStr(msarFields(liIterator), Chr(13))
					If liTriggerPos > 0 Then
						msarFields(liIterator) = Mid$(msarFields(liIterator), 1, liTriggerPos - 1)
					End If
					Exit For
				End If

			Next

			' Fields 7 to 12 and 16 to 18 are read into the array but never stored, so exposing
			' one of them only needs a new field, an assignment here and a property.
			msZCCModifiers = msarFields(1)
			msZCCMidLevelID = msarFields(2)
            msZCCNarative = msarFields(3)
            msZCCTooth = msarFields(4)
            msZCCSurface = msarFields(5)
            msZCCQuadrant = msarFields(6)
            msZCCOverridePOS = msarFields(13)
            msZCCReferringID = msarFields(14)
            msZCCNationDrugCode = msarFields(15)
            msZCCDrugUnitCount = msarFields(19)
            msZCCBasisOfMeasure = msarFields(20)

		End If

		ParseSeg = True
	End Function
End Class

''' <summary>
''' Empty implementation of _IGuarantor: every getter returns an empty string and every setter
''' discards its value.
''' </summary>
Public Class IGuarantor
    Implements _IGuarantor

    ''' <summary>
    ''' Each property is bound to its interface member by its Implements clause, not by its name, so
    ''' renaming a property here keeps the interface mapping intact.
    ''' </summary>
    Public Property CompanyName As String Implements _IGuarantor.CompanyName
        Get
            Return String.Empty
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property Id As String Implements _IGuarantor.Id
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property FirstName As String Implements _IGuarantor.FirstName
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MiddleName As String Implements _IGuarantor.MiddleName
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property LastName As String Implements _IGuarantor.LastName
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

End Class
