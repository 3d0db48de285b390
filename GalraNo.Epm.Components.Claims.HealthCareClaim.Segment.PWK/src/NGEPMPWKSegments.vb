' Models the PWK paperwork segment of an 837 claim in two forms that share one interface: a DMERC
' form whose first element is fixed, and a general paperwork form whose first element the caller
' sets. Each form stores typed values (enums and strings) and converts them to and from two-letter
' element codes through the interface's PWK01 to PWK09 properties. An unknown PWK02 code throws.
' Printing goes through SuppressPrintFields, which reads PWK01 to PWK06 back through the
' interface, joins them with the delimiter and strips trailing delimiters. NGEPMCPWKSegments holds
' segments of both kinds in one ordered, optionally keyed collection. SegmentParent must be
' assigned before Required is set to True, because that setter calls the parent.
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' DMERC form of PWK: PWK01 is always the constant report type and only PWK02 varies, while PWK03
''' to PWK09 are empty. Its print string is therefore at most two elements, for example 'CT*AD'.
''' </summary>
Public Class NGEPMCPWKDmerc
    Implements _NGEPMIPWKSegment

    ''' <summary>
    ''' PWK01 returns this value whatever is written to PWK01, so every print string of this class
    ''' starts with it.
    ''' </summary>
    Private Const mmReportTypeCode As String = "CT"
    ''' <summary>
    ''' Starts at the enum's zero value, PrevSubmit, so a new instance prints 'AB' in PWK02 before
    ''' any assignment.
    ''' </summary>
    Private meReportTranCode As NGEPMCPWKSegments.PWKDMERCReportTransCode
    Private mbRequired As Boolean
    ''' <summary>
    ''' Only set through SegmentParent, and it must be set before Required is assigned True.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent
    Public Property SegmentParent() As NGEPMISegmentParent
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
        Get
            SegmentParent = mobjSegParent
        End Get
    End Property
    ''' <summary>
    ''' Each assignment of True calls the parent's IncrementSegmentCount, so assigning True twice
    ''' counts twice, and assigning False does not decrement. With SegmentParent still Nothing,
    ''' assigning True stores the flag and then throws NullReferenceException.
    ''' </summary>
    Public Property Required() As Boolean
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
        Get
            Required = mbRequired
        End Get
    End Property
    Public ReadOnly Property ReportTypeCode() As String
        Get
            ReportTypeCode = mmReportTypeCode
        End Get
    End Property
    Public Property ReportTranCode() As NGEPMCPWKSegments.PWKDMERCReportTransCode
        Set(ByVal eCode As NGEPMCPWKSegments.PWKDMERCReportTransCode)
            meReportTranCode = eCode
        End Set
        Get
            ReportTranCode = meReportTranCode
        End Get
    End Property
    ''' <summary>
    ''' Reached only through the interface's default PrintString. SuppressPrintFields reads this
    ''' object's PWK01 to PWK06 back through the interface. With delimiter '*' and ReportTranCode
    ''' Narrative, the joined text 'CT*AF****' is stripped to 'CT*AF'.
    ''' </summary>
    Private ReadOnly Property NGEPMIPWKSegment_PrintString(ByVal sFieldDelimiter As String) As String Implements [_NGEPMIPWKSegment].[PrintString]
        Get
            NGEPMIPWKSegment_PrintString = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property
    ''' <summary>
    ''' Writes are discarded, so parsed or copied input cannot replace the fixed report type.
    ''' </summary>
    Private Property NGEPMIPWKSegment_PWK01() As String Implements [_NGEPMIPWKSegment].[PWK01]
        Set(ByVal Value As String)
            'preset setting this field of data since it is hard-coded
        End Set
        Get
            'preset getting this field of data since it is hard-coded
            NGEPMIPWKSegment_PWK01 = ReportTypeCode
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK02() As String Implements [_NGEPMIPWKSegment].[PWK02]
        Set(ByVal Value As String)
            ' Any value other than these five codes, including empty or Nothing, reaches Case Else
            ' and throws ArgumentException before ReportTranCode is touched, so the stored code
            ' stays unchanged.
            Select Case Value
                Case "AB" : ReportTranCode = NGEPMCPWKSegments.PWKDMERCReportTransCode.mmPWKDMERCReportTransCodePrevSubmit
                Case "AD" : ReportTranCode = NGEPMCPWKSegments.PWKDMERCReportTransCode.mmPWKDMERCReportTransCodeCertification
                Case "AF" : ReportTranCode = NGEPMCPWKSegments.PWKDMERCReportTransCode.mmPWKDMERCReportTransCodeNarrative
                Case "AG" : ReportTranCode = NGEPMCPWKSegments.PWKDMERCReportTransCode.mmPWKDMERCReportTransCodeNoDoc
                Case "NS" : ReportTranCode = NGEPMCPWKSegments.PWKDMERCReportTransCode.mmPWKDMERCReportTransCodeNotSpecified
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIPWKSegment_PWK02")
            End Select
        End Set
        Get
            ' A stored value outside the five cases, such as mmPWKDMERCReportTransCodeNone (9),
            ' matches nothing. The property then returns Nothing, which concatenates as an empty
            ' element when printed.
            Select Case meReportTranCode
                Case NGEPMCPWKSegments.PWKDMERCReportTransCode.mmPWKDMERCReportTransCodePrevSubmit : NGEPMIPWKSegment_PWK02 = "AB"
                Case NGEPMCPWKSegments.PWKDMERCReportTransCode.mmPWKDMERCReportTransCodeCertification : NGEPMIPWKSegment_PWK02 = "AD"
                Case NGEPMCPWKSegments.PWKDMERCReportTransCode.mmPWKDMERCReportTransCodeNarrative : NGEPMIPWKSegment_PWK02 = "AF"
                Case NGEPMCPWKSegments.PWKDMERCReportTransCode.mmPWKDMERCReportTransCodeNoDoc : NGEPMIPWKSegment_PWK02 = "AG"
                Case NGEPMCPWKSegments.PWKDMERCReportTransCode.mmPWKDMERCReportTransCodeNotSpecified : NGEPMIPWKSegment_PWK02 = "NS"
            End Select
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK03() As String Implements [_NGEPMIPWKSegment].[PWK03]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK03 = String.Empty
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK04() As String Implements [_NGEPMIPWKSegment].[PWK04]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK04 = String.Empty
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK05() As String Implements [_NGEPMIPWKSegment].[PWK05]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK05 = String.Empty
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK06() As String Implements [_NGEPMIPWKSegment].[PWK06]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK06 = String.Empty
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK07() As String Implements [_NGEPMIPWKSegment].[PWK07]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK07 = String.Empty
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK08() As String Implements [_NGEPMIPWKSegment].[PWK08]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK08 = String.Empty
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK09() As String Implements [_NGEPMIPWKSegment].[PWK09]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK09 = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the public Required, so setting it through the interface also triggers the
    ''' parent's segment count.
    ''' </summary>
    Private Property NGEPMIPWKSegment_Required() As Boolean Implements [_NGEPMIPWKSegment].[Required]
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
        Get
            NGEPMIPWKSegment_Required = Required
        End Get
    End Property
    ''' <summary>
    ''' Identifier only; SuppressPrintFields does not include it in the print string.
    ''' </summary>
    Private ReadOnly Property NGEPMIPWKSegment_SegName() As String Implements [_NGEPMIPWKSegment].[SegName]
        Get
            NGEPMIPWKSegment_SegName = "PWK"
        End Get
    End Property
End Class

''' <summary>
''' General paperwork form of PWK: PWK01, PWK02, PWK05 and PWK06 carry data and the rest are empty.
''' With delimiter '*', ReportTypeCode 'RT', PWK02 'BM', PWK05 'AC' and IDCode '12345', it prints
''' 'RT*BM***AC*12345'. With no qualifier and no IDCode, it prints 'RT*BM'.
''' </summary>
Public Class NGEPMCPWKPaperwork
    Implements _NGEPMIPWKSegment

    ''' <summary>
    ''' Defaults to the enum's zero value, AvailOnRqst, so PWK02 prints 'AA' until it is set.
    ''' </summary>
    Private meReportTranCode As NGEPMCPWKSegments.PWKPaperReportTransCode
    ''' <summary>
    ''' Starts empty. Only trailing delimiters are stripped, so an unset report type gives a print
    ''' string that begins with the delimiter, for example '*AA'.
    ''' </summary>
    Private msReportTypeCode As String = String.Empty
    ''' <summary>
    ''' Defaults to mmPWKIDCodeQualNone, which PWK05 prints as empty.
    ''' </summary>
    Private meIDCodeQual As NGEPMCPWKSegments.PWKIDCodeQual
    ''' <summary>
    ''' Starts as Nothing, which concatenates as an empty element in the print string.
    ''' </summary>
    Private msIDCode As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent
    Public Property SegmentParent() As NGEPMISegmentParent
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
        Get
            SegmentParent = mobjSegParent
        End Get
    End Property
    ''' <summary>
    ''' Same contract as the DMERC class: SegmentParent must be set first, and each True assignment
    ''' increments the parent's count once.
    ''' </summary>
    Public Property Required() As Boolean
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
        Get
            Required = mbRequired
        End Get
    End Property
    Public Property ReportTypeCode() As String
        Set(ByVal sMode As String)
            msReportTypeCode = sMode
        End Set
        Get
            ReportTypeCode = msReportTypeCode
        End Get
    End Property
    Public Property ReportTranCode() As NGEPMCPWKSegments.PWKPaperReportTransCode
        Set(ByVal eCode As NGEPMCPWKSegments.PWKPaperReportTransCode)
            meReportTranCode = eCode
        End Set
        Get
            ReportTranCode = meReportTranCode
        End Get
    End Property
    Public Property IDCodeQual() As NGEPMCPWKSegments.PWKIDCodeQual
        Set(ByVal eIDCodeQual As NGEPMCPWKSegments.PWKIDCodeQual)
            meIDCodeQual = eIDCodeQual
        End Set
        Get
            IDCodeQual = meIDCodeQual
        End Get
    End Property
    Public Property IDCode() As String
        Set(ByVal Value As String)
            msIDCode = Value
        End Set
        Get
            IDCode = msIDCode
        End Get
    End Property
    Private ReadOnly Property NGEPMIPWKSegment_PrintString(ByVal sFieldDelimiter As String) As String Implements [_NGEPMIPWKSegment].[PrintString]
        Get
            NGEPMIPWKSegment_PrintString = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the same field as ReportTypeCode; unlike the DMERC class, values written
    ''' here are kept.
    ''' </summary>
    Private Property NGEPMIPWKSegment_PWK01() As String Implements [_NGEPMIPWKSegment].[PWK01]
        Set(ByVal Value As String)
            msReportTypeCode = Value
        End Set
        Get
            NGEPMIPWKSegment_PWK01 = msReportTypeCode
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK02() As String Implements [_NGEPMIPWKSegment].[PWK02]
        Set(ByVal Value As String)
            ' Any value other than these six codes throws ArgumentException and leaves the stored
            ' code unchanged.
            Select Case Value
                Case "AA" : ReportTranCode = NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeAvailOnRqst
                Case "BM" : ReportTranCode = NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeMail
                Case "EL" : ReportTranCode = NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeElectronic
                Case "EM" : ReportTranCode = NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeEMail
                Case "FX" : ReportTranCode = NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeFax
                Case "FT" : ReportTranCode = NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeFileTransfer
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMIPWKSegment_PWK02")
            End Select
        End Set
        Get
            ' mmPWKReportTransCodeNone (9) matches no case, so PWK02 returns Nothing and prints as
            ' empty.
            Select Case meReportTranCode
                Case NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeAvailOnRqst : NGEPMIPWKSegment_PWK02 = "AA"
                Case NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeMail : NGEPMIPWKSegment_PWK02 = "BM"
                Case NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeElectronic : NGEPMIPWKSegment_PWK02 = "EL"
                Case NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeEMail : NGEPMIPWKSegment_PWK02 = "EM"
                Case NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeFax : NGEPMIPWKSegment_PWK02 = "FX"
                Case NGEPMCPWKSegments.PWKPaperReportTransCode.mmPWKReportTransCodeFileTransfer : NGEPMIPWKSegment_PWK02 = "FT"
            End Select
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK03() As String Implements [_NGEPMIPWKSegment].[PWK03]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK03 = String.Empty
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK04() As String Implements [_NGEPMIPWKSegment].[PWK04]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK04 = String.Empty
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK05() As String Implements [_NGEPMIPWKSegment].[PWK05]
        Set(ByVal Value As String)
            ' Unlike PWK02, this setter never throws. Only 'AC' selects Attachment, and every
            ' other input, including empty, silently resets the qualifier to None.
            Select Case Value
                Case "AC" : IDCodeQual = NGEPMCPWKSegments.PWKIDCodeQual.mmPWKIDCodeQualAttachment
                Case Else : IDCodeQual = NGEPMCPWKSegments.PWKIDCodeQual.mmPWKIDCodeQualNone
            End Select
        End Set
        Get
            ' Only Attachment yields text. None falls through, so the property returns Nothing,
            ' and an IDCode without a qualifier still prints in the sixth position, for example
            ' 'RT*BM****12345'.
            Select Case IDCodeQual
                Case NGEPMCPWKSegments.PWKIDCodeQual.mmPWKIDCodeQualAttachment : NGEPMIPWKSegment_PWK05 = "AC"
            End Select
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK06() As String Implements [_NGEPMIPWKSegment].[PWK06]
        Set(ByVal Value As String)
            ' Stored as given, with no check against the qualifier.
            IDCode = Value
        End Set
        Get
            NGEPMIPWKSegment_PWK06 = IDCode
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK07() As String Implements [_NGEPMIPWKSegment].[PWK07]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK07 = String.Empty
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK08() As String Implements [_NGEPMIPWKSegment].[PWK08]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK08 = String.Empty
        End Get
    End Property

    Private Property NGEPMIPWKSegment_PWK09() As String Implements [_NGEPMIPWKSegment].[PWK09]
        Set(ByVal Value As String)
            'not used in this class
        End Set
        Get
            'not used in this class
            NGEPMIPWKSegment_PWK09 = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the public Required, so the parent's count is incremented on this path as well.
    ''' </summary>
    Private Property NGEPMIPWKSegment_Required() As Boolean Implements [_NGEPMIPWKSegment].[Required]
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
        Get
            NGEPMIPWKSegment_Required = Required
        End Get
    End Property

    Private ReadOnly Property NGEPMIPWKSegment_SegName() As String Implements [_NGEPMIPWKSegment].[SegName]
        Get
            NGEPMIPWKSegment_SegName = "PWK"
        End Get
    End Property
End Class

''' <summary>
''' Ordered collection of PWK segments of either kind, addressed by 1-based position or by an
''' optional string key.
''' </summary>
Public Class NGEPMCPWKSegments
    Implements IEnumerable

    ''' <summary>
    ''' Holds items as Object. Every item added here implements _NGEPMIPWKSegment, which the cast in
    ''' Item relies on.
    ''' </summary>
    Private mcolPWKSegments As New Collection
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIPWKSegment
        'create a New object
        Dim objPWKSegment As _NGEPMIPWKSegment = New NGEPMIPWKSegment
        'Add the segment object to the collection object list
        If Len(sKey) = 0 Then
            mcolPWKSegments.Add(objPWKSegment)
        Else
            mcolPWKSegments.Add(objPWKSegment, sKey)
        End If
        'Return the object created
        Add = objPWKSegment
        objPWKSegment = Nothing
    End Function
    ''' <summary>
    ''' Members 0 to 4 follow declaration order. None is pinned to 9 and has no PWK02 code in either
    ''' direction.
    ''' </summary>
    Public Enum PWKDMERCReportTransCode
        mmPWKDMERCReportTransCodePrevSubmit
        mmPWKDMERCReportTransCodeCertification
        mmPWKDMERCReportTransCodeNarrative
        mmPWKDMERCReportTransCodeNoDoc
        mmPWKDMERCReportTransCodeNotSpecified
        mmPWKDMERCReportTransCodeNone = 9
    End Enum

    ''' <summary>
    ''' Members 0 to 5 follow declaration order. None is 9 and maps to no PWK02 code.
    ''' </summary>
    Public Enum PWKPaperReportTransCode
        mmPWKReportTransCodeAvailOnRqst
        mmPWKReportTransCodeMail
        mmPWKReportTransCodeElectronic
        mmPWKReportTransCodeEMail
        mmPWKReportTransCodeFax
        mmPWKReportTransCodeFileTransfer
        mmPWKReportTransCodeNone = 9
    End Enum


    ''' <summary>
    ''' None is 0, so a new paperwork segment has no PWK05 qualifier.
    ''' </summary>
    Public Enum PWKIDCodeQual
        mmPWKIDCodeQualNone
        mmPWKIDCodeQualAttachment
    End Enum

    ''' <summary>
    ''' Creates a paperwork segment, stores it and returns it for the caller to fill. SegmentParent
    ''' is not set here and must be assigned before Required. A key already in the collection makes
    ''' the add throw ArgumentException, and the new object is then dropped.
    ''' </summary>
    Public Function AddPaperwork(Optional ByVal sKey As String = "") As NGEPMCPWKPaperwork
        'create a new object
        Dim objPWKSegment As New NGEPMCPWKPaperwork
        'Add the segment object to the collection object list
        AddPWKSegment(objPWKSegment, sKey)
        'Return the object created
        AddPaperwork = objPWKSegment
        ' Only clears the local variable; the return value was already assigned.
        objPWKSegment = Nothing
    End Function
    ''' <summary>
    ''' Same flow as AddPaperwork, for the DMERC form, including the duplicate-key failure and the
    ''' unset SegmentParent.
    ''' </summary>
    Public Function AddDMERC(Optional ByVal sKey As String = "") As NGEPMCPWKDmerc
        'create a new object
        Dim objPWKSegment As New NGEPMCPWKDmerc
        'Add the segment object to the collection object list
        AddPWKSegment(objPWKSegment, sKey)
        'Return the object created
        AddDMERC = objPWKSegment
        objPWKSegment = Nothing
    End Function
    ''' <summary>
    ''' An Integer argument selects by 1-based position and a String selects by key. An out-of-range
    ''' index or an unknown key makes the underlying Collection throw.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIPWKSegment
        Get
            Item = CType(mcolPWKSegments.Item(vIndexKey), _NGEPMIPWKSegment)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolPWKSegments.Count
        End Get
    End Property
    ''' <summary>
    ''' Enumerates in insertion order and yields items typed as Object.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = mcolPWKSegments.GetEnumerator
    End Function
    ''' <summary>
    ''' Position is 1-based, and later items move down one place after the removal.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        mcolPWKSegments.Remove(iIndex)
    End Sub
    Public Sub Remove(ByVal sKey As String)
        mcolPWKSegments.Remove(sKey)
    End Sub
    ''' <summary>
    ''' Empties the list and frees every key for reuse.
    ''' </summary>
    Public Sub KillSegments()
        mcolPWKSegments.Clear()
    End Sub
    ''' <summary>
    ''' Shared by both Add methods. An empty or Nothing key adds the item unkeyed, so it can be
    ''' reached only by position.
    ''' </summary>
    Private Sub AddPWKSegment(ByVal objSegment As _NGEPMIPWKSegment, Optional ByVal sKey As String = "")
        If Len(sKey) = 0 Then
            mcolPWKSegments.Add(objSegment)
        Else
            mcolPWKSegments.Add(objSegment, sKey)
        End If
    End Sub
End Class
