' Keeps an ordered list of rule entries as an array of NGEPMCHL objects that grows by one slot on
' each Add. Add fills a new entry from its arguments and stores it in the last slot. While doing
' so it turns the sub-segment text into an enumeration value through GetSubSegment. The
' constructor creates slot 0, and Add never writes to it, so entries start at index 1. HLs hands
' callers a copy of that array, including the empty slot 0. Errors inside Add are reported through
' the passed MITAREXMisc object and are not raised to the caller.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class MITAREXRules

#Region "Rule Properties"

    ''' <summary>
    ''' Returns a copy made with VB6.CopyArray, so resizing the result or reassigning its slots
    ''' leaves the stored list unchanged.
    ''' </summary>
    Public ReadOnly Property HLs() As NGEPMCHL()
        Get
            HLs = VB6.CopyArray(maoHLs)
        End Get
    End Property

    ''' <summary>
    ''' Slot 0 stays Nothing, and real entries occupy indexes 1 to UBound.
    ''' </summary>
    Private maoHLs() As NGEPMCHL

#End Region

#Region "Error Constants"

    Private Const mmErrorContactMsg As String = "Please contact technical support."

#End Region

#Region "Rule Methods"

    Public Sub Add(ByRef sRequired As String, ByRef lIndex As Integer, ByRef sSegment As String, ByRef sSubSegment As String, ByRef asValues(,) As String, ByRef sFieldName As String, ByRef sFieldType As String, ByVal oMisc As Epm.Components.Misc.MITAREXMisc)

        Dim oHL As NGEPMCHL

        oHL = New NGEPMCHL

        On Error GoTo ErrHandler

        ' Trace: after construction UBound is 0, so the first Add sizes the array to (1) and
        ' stores at index 1. The second Add preserves it and grows it to UBound 2.
        If (UBound(maoHLs) = 0) Then
            ReDim maoHLs(1)
        Else
            ReDim Preserve maoHLs(UBound(maoHLs) + 1)
        End If

        With oHL
            ' Sizes the entry from the first dimension of asValues before SetValues copies the
            ' values in.
            .Dimension(LBound(asValues, 1), UBound(asValues, 1))
            .FieldName = sFieldName
            .FieldType = sFieldType
            .oIndex = lIndex
            .Required = sRequired
            .Segment = sSegment
            .SetSubSegment(GetSubSegment(sSubSegment))
            .SetValues(asValues)
        End With

        maoHLs(UBound(maoHLs)) = oHL

ExitHandler:
        oHL = Nothing
        Exit Sub
' After reporting, the handler jumps to ExitHandler, so the sub returns normally and the caller
' gets no error.
ErrHandler:
        oMisc.MMErrorMsg(Err, TypeName(Me), "Add")
        GoTo ExitHandler

    End Sub

    '============================================================================================
    'NAME:      GetSubSegment
    'PURPOSE:   This function returns a value from the HL.SubSegments enumeration based on a key
    '           value passed in.
    '============================================================================================
    Private Function GetSubSegment(ByRef sSegment As String) As NGEPMCHL.SubSegments

        ' UCase makes the match case-insensitive, so "nm1" gives NM1. A key matching no case
        ' returns the enumeration's zero value, because there is no Case Else.
        Select Case UCase(sSegment)
            Case "HL"
                GetSubSegment = NGEPMCHL.SubSegments.HL
            Case "NM1"
                GetSubSegment = NGEPMCHL.SubSegments.NM1
            Case "REF"
                GetSubSegment = NGEPMCHL.SubSegments.REF
            Case "N3"
                GetSubSegment = NGEPMCHL.SubSegments.N3
            Case "N4"
                GetSubSegment = NGEPMCHL.SubSegments.N4
            Case "PER"
                GetSubSegment = NGEPMCHL.SubSegments.PER
            Case "PRV"
                GetSubSegment = NGEPMCHL.SubSegments.PRV
            Case "TRN"
                GetSubSegment = NGEPMCHL.SubSegments.TRN
            Case "DMG"
                GetSubSegment = NGEPMCHL.SubSegments.DMG
            Case "INS"
                GetSubSegment = NGEPMCHL.SubSegments.INS
            Case "DTP"
                GetSubSegment = NGEPMCHL.SubSegments.DTP
            Case "EQ"
                GetSubSegment = NGEPMCHL.SubSegments.EQ
            Case "AMT"
                GetSubSegment = NGEPMCHL.SubSegments.AMT
            Case "III"
                GetSubSegment = NGEPMCHL.SubSegments.III
            Case "SE"
                GetSubSegment = NGEPMCHL.SubSegments.SE
            Case "UM"
                GetSubSegment = NGEPMCHL.SubSegments.UM
        End Select

    End Function

#End Region

#Region "Class Maintenance"

    Private Sub Class_Initialize_Renamed()
        ' Gives the array a bound before the first Add, because UBound on an unallocated array
        ' raises an error.
        ReDim maoHLs(0)
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        maoHLs = Nothing
    End Sub

#End Region

End Class
