' Keeps an ordered, optionally keyed list of _NGEPMIOISegment objects, and defines the enums that
' NGEPMCOIOtherInsurance converts to letter codes. AddOtherIns and the private Add each create an
' item and pass it to AddOISegment. Item, Remove and enumeration then reach the item by 1-based
' position or by key.
Option Strict Off
Option Explicit On

Imports System.Collections
Public Class NGEPMCOISegments
    Implements IEnumerable



    Enum OIPatientSigSourceCode
        mmOIPatientSigSrcCodeNone = 0
        mmOIPatientSigSrcCodeSigAuthFormBlck12And13
        mmOIPatientSigSrcCodeSignedHCFA
        mmOIPatientSigSrcCodeSigAuthFormBlck13
        mmOIPatientSigSrcCodeSigByProv
        mmOIPatientSigSrcCodeSigAuthFormBlck12
    End Enum

    Enum OIConditionRespCode
        mmOIConditionRespCodeY = 0
        mmOIConditionRespCodeN
        mmOIConditionRespCodeW
    End Enum

    Enum OIReleaseOfInfo
        mmOIReleaseOfInfoAppropRelease = 0
        mmOIReleaseOfInfoInformedConsent
        mmOIReleaseOfInfoLimitedAbility
        mmOIReleaseOfInfoNotAllowed
        mmOIReleaseOfInfoOnFileAtPayor
        mmOIReleaseOfInfoSignedStatment
    End Enum

	''' <summary>
	''' This is a Microsoft.VisualBasic.Collection, so positions start at 1 and removing an item
	''' shifts every later position down by one.
	''' </summary>
	Private mcolOISegments As New Collection
    Function AddOtherIns(Optional ByVal sKey As String="") As NGEPMCOIOtherInsurance
        ' The new segment has no SegmentParent. The caller must assign one before setting Required
        ' to True.
        AddOtherIns = New NGEPMCOIOtherInsurance
		AddOISegment(AddOtherIns, sKey)
	End Function

    Private Function Add(Optional ByVal sKey As String="") As _NGEPMIOISegment
        Add = New NGEPMIOISegment
		AddOISegment(Add, sKey)
	End Function

    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIOISegment
        Get

            ' vIndexKey may be an Integer position or a String key. Because Option Strict is Off,
            ' the Object result is converted to the interface implicitly.
            Item = mcolOISegments.Item(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get

            Count = mcolOISegments.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator

        GetEnumerator = mcolOISegments.GetEnumerator

    End Function

    Public Sub Remove(ByVal iIndex As Integer)


        mcolOISegments.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)

        mcolOISegments.Remove(sKey)
    End Sub

    Public Sub KillSegments()
        ' This empties the list, and later adds start again at position 1.
        mcolOISegments.Clear()
		Dim objSegment As _NGEPMIOISegment
		objSegment = Nothing
	End Sub

    Public Sub AddOISegment(ByVal objSegment As _NGEPMIOISegment, Optional ByVal sKey As String="")
		
		' An empty or Nothing key adds the item without a key, so it can only be reached by
		' position or by enumeration. A key that is already present makes Add throw.
		If Len( sKey) = 0 Then
			mcolOISegments.Add(objSegment)
		Else
			mcolOISegments.Add(objSegment,  sKey)
		End If
		
	End Sub
End Class
