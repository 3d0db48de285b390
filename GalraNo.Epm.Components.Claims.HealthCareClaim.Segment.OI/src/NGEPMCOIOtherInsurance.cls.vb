' Holds one other-insurance entry as three enum fields and converts them to and from the
' one-letter string codes read through _NGEPMIOISegment. Callers set the enums through the public
' properties. Code holding only the interface reads and writes OI03, OI04 and OI06 as letters.
' OI01, OI02 and OI05 always read empty and ignore what is written. SegmentParent must be assigned
' before Required is set to True, because that setter reports to the parent.
' NGEPMCOISegments.AddOtherIns creates instances of this class and stores them in its collection.
Option Strict On
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCOIOtherInsurance
	Implements _NGEPMIOISegment

    ''' <summary>
    ''' Enum fields start at 0. A fresh instance therefore holds condition response Y, signature
    ''' source None and release AppropRelease, and the string getters below report "Y", Nothing and
    ''' "A" until something is set.
    ''' </summary>
    Private meConditionRspCode As NGEPMCOISegments.OIConditionRespCode
    Private mePatientSigSource As NGEPMCOISegments.OIPatientSigSourceCode
    Private meReleaseOfInfo As NGEPMCOISegments.OIReleaseOfInfo
    Private mbRequired As Boolean
    ''' <summary>
    ''' This is the owner that Required notifies. It stays Nothing until SegmentParent is assigned.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

	Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal value As Boolean)
            mbRequired = value
            ' Each assignment of True calls IncrementSegmentCount, so setting True twice counts
            ' this segment twice. Setting False never takes the count back. If no SegmentParent
            ' has been assigned, assigning True raises a NullReferenceException.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property ResponseCode() As NGEPMCOISegments.OIConditionRespCode
        Get
            ResponseCode = meConditionRspCode
        End Get
        Set(ByVal value As NGEPMCOISegments.OIConditionRespCode)
            meConditionRspCode = value
        End Set
    End Property

    Public Property ReleaseOfInfo() As NGEPMCOISegments.OIReleaseOfInfo
        Get
            ReleaseOfInfo = meReleaseOfInfo
        End Get
        Set(ByVal value As NGEPMCOISegments.OIReleaseOfInfo)
            meReleaseOfInfo = value
        End Set
    End Property

    Public Property PatientSigSource() As NGEPMCOISegments.OIPatientSigSourceCode
        Get
            PatientSigSource = mePatientSigSource
        End Get
        Set(ByVal value As NGEPMCOISegments.OIPatientSigSourceCode)
            mePatientSigSource = value
        End Set
    End Property

    ''' <summary>
    ''' The interface members are Private, so they can only be reached through an _NGEPMIOISegment
    ''' reference, not through this class type. OI01 always reads empty, and its setter throws away
    ''' the written value.
    ''' </summary>
    Private Property OI01() As String Implements _NGEPMIOISegment.OI01
        Get
            OI01 = ""
        End Get
        Set
        End Set

    End Property

    ''' <summary>
    ''' Like OI01, this always reads empty and ignores writes.
    ''' </summary>
    Private Property OI02() As String Implements _NGEPMIOISegment.OI02
        Get
            OI02 = ""
        End Get
        Set
        End Set
    End Property

    Private Property OI03() As String Implements _NGEPMIOISegment.OI03
        Get
            ' The getter maps the enum to its letter. The Else branch is reached only by a value
            ' outside the three defined members, such as an integer cast to the enum.
            Select Case ResponseCode
                Case NGEPMCOISegments.OIConditionRespCode.mmOIConditionRespCodeY
                    OI03 = "Y"
                Case NGEPMCOISegments.OIConditionRespCode.mmOIConditionRespCodeN
                    OI03 = "N"
                Case NGEPMCOISegments.OIConditionRespCode.mmOIConditionRespCodeW
                    OI03 = "W"
                Case Else
                    OI03 = ""
            End Select
        End Get

        Set(ByVal value As String)
            ' Any other string, including the empty string, leaves ResponseCode unchanged. For
            ' example, writing "X" after "N" still reads back "N".
            Select Case Value
                Case "Y"
                    ResponseCode = NGEPMCOISegments.OIConditionRespCode.mmOIConditionRespCodeY
                Case "N"
                    ResponseCode = NGEPMCOISegments.OIConditionRespCode.mmOIConditionRespCodeN
                Case "W"
                    ResponseCode = NGEPMCOISegments.OIConditionRespCode.mmOIConditionRespCodeW
            End Select
        End Set
    End Property

    Private Property OI04() As String Implements _NGEPMIOISegment.OI04
        Get
            ' None returns Nothing rather than the empty string returned by the Else branch, so a
            ' fresh instance reads Nothing here while an undefined enum value reads "".
            Select Case PatientSigSource
                Case NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeSigAuthFormBlck12And13
                    OI04 = "B"
                Case NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeSigAuthFormBlck13
                    OI04 = "M"
                Case NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeSigAuthFormBlck12
                    OI04 = "S"
                Case NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeSigByProv
                    OI04 = "P"
                Case NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeSignedHCFA
                    OI04 = "C"
                Case NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeNone
                    OI04 = Nothing
                Case Else
                    OI04 = ""
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
                Case "B"
                    PatientSigSource = NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeSigAuthFormBlck12And13
                Case "M"
                    PatientSigSource = NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeSigAuthFormBlck13
                Case "S"
                    PatientSigSource = NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeSigAuthFormBlck12
                Case "P"
                    PatientSigSource = NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeSigByProv
                Case "C"
                    PatientSigSource = NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeSignedHCFA
                ' Unlike OI03 and OI06, an unrecognised letter resets the source to None. Writing
                ' "" or "X" therefore clears an earlier "B", and the getter then returns Nothing.
                Case Else
                    PatientSigSource = NGEPMCOISegments.OIPatientSigSourceCode.mmOIPatientSigSrcCodeNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' This always reads empty and ignores writes, the same as OI01 and OI02.
    ''' </summary>
    Private Property OI05() As String Implements _NGEPMIOISegment.OI05
        Get
            OI05 = ""
        End Get
        Set
        End Set

    End Property

    Private Property OI06() As String Implements _NGEPMIOISegment.OI06
        Get
            ' The Else branch is reached only by a value outside the six defined members.
            Select Case ReleaseOfInfo
                Case NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoAppropRelease
                    OI06 = "A"
                Case NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoInformedConsent
                    OI06 = "I"
                Case NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoLimitedAbility
                    OI06 = "M"
                Case NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoNotAllowed
                    OI06 = "N"
                Case NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoOnFileAtPayor
                    OI06 = "O"
                Case NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoSignedStatment
                    OI06 = "Y"
                Case Else
                    OI06 = ""
            End Select
        End Get
        Set(ByVal value As String)
            ' An unrecognised letter leaves ReleaseOfInfo unchanged, as in OI03. For example,
            ' writing "Z" after "O" still reads back "O".
            Select Case value
                Case "A"
                    ReleaseOfInfo = NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoAppropRelease
                Case "I"
                    ReleaseOfInfo = NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoInformedConsent
                Case "M"
                    ReleaseOfInfo = NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoLimitedAbility
                Case "N"
                    ReleaseOfInfo = NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoNotAllowed
                Case "O"
                    ReleaseOfInfo = NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoOnFileAtPayor
                Case "Y"
                    ReleaseOfInfo = NGEPMCOISegments.OIReleaseOfInfo.mmOIReleaseOfInfoSignedStatment
            End Select
        End Set
    End Property

    ''' <summary>
    ''' This forwards to the public Required, so writing True through the interface also increments
    ''' the parent's segment count.
    ''' </summary>
    Private Property _NGEPMIOISegment_Required() As Boolean Implements _NGEPMIOISegment.Required
        Get
            _NGEPMIOISegment_Required = Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property

    ''' <summary>
    ''' The fixed segment identifier "OI" is returned to interface callers.
    ''' </summary>
    Private ReadOnly Property _NGEPMIOISegment_SegName() As String Implements _NGEPMIOISegment.SegName
        Get
            _NGEPMIOISegment_SegName = "OI"
        End Get
    End Property

End Class
