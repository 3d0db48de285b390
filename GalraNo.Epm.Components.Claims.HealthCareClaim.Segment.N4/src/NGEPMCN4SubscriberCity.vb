' Holds the city, state, zip and country values of an N4 segment. Callers read and write them
' either through the public City, State, Zip and Country properties or through the positional N401
' to N404 members of _NGEPMIN4Segment, and both routes use the same fields. Setting Required to
' True reports the segment to the SegmentParent object by incrementing its count, so SegmentParent
' has to be assigned first. The SuppressPrintFields text comes from the shared modN4Segment
' routine, which receives this instance.
Option Explicit On

Public Class NGEPMCN4SubscriberCity
    Implements _NGEPMIN4Segment

#Region "Class variables "
    Private msCity As String
    Private msState As String
    Private msZip As String
    Private msCountry As String

    Private mbRequired As Boolean
    ''' <summary>
    ''' The parent object whose segment count is raised. It stays Nothing until the SegmentParent
    ''' property is set.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

#End Region

#Region "Events for updating the segment count"
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    Public Property Required() As Boolean Implements _NGEPMIN4Segment.Required
		Get
			Return mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			' The count goes up on every assignment of True, even when the value is already True.
			' Assigning False never lowers it. If SegmentParent is unset, assigning True throws a
			' NullReferenceException.
			If mbRequired Then mobjSegParent.IncrementSegmentCount()
		End Set
	End Property

#End Region

	Public Property City() As String
		Get
			Return msCity
		End Get
		Set(ByVal Value As String)
			msCity = Value
		End Set
	End Property

	Public Property State() As String
		Get
			Return msState
		End Get
		Set(ByVal Value As String)
			msState = Value
		End Set
	End Property

	Public Property Zip() As String
		Get
			Return msZip
		End Get
		Set(ByVal Value As String)
			msZip = Value
		End Set
	End Property

	Public Property Country() As String
		Get
			Return msCountry
		End Get
		Set(ByVal Value As String)
			msCountry = Value
		End Set
	End Property

	'The following get and set functionalities are implemented to avoid the compiler warnings
	Private Property N401() As String Implements _NGEPMIN4Segment.N401
		Get
			' N401, N402, N403 and N404 forward to City, State, Zip and Country, in that order.
			' Because they are private, code reaches them only through an _NGEPMIN4Segment
			' reference.
			Return City
		End Get
		Set(ByVal Value As String)
			City = Value
		End Set
	End Property

	Private Property N402() As String Implements _NGEPMIN4Segment.N402
		Get
			Return State
		End Get
		Set(ByVal Value As String)
			State = Value
		End Set
	End Property

	Private Property N403() As String Implements _NGEPMIN4Segment.N403
		Get
			Return Zip
		End Get
		Set(ByVal Value As String)
			Zip = Value
		End Set
	End Property

	Private Property N404() As String Implements _NGEPMIN4Segment.N404
		Get
			Return Country
		End Get
		Set(ByVal Value As String)
			Country = Value
		End Set
	End Property

    Private Readonly Property _NGEPMIN4Segment_SuppressPrintFields(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN4Segment.SuppressPrintFields
		Get
			' The module routine gets this object and the caller's delimiter, and its string is
			' returned unchanged.
			_NGEPMIN4Segment_SuppressPrintFields = modN4Segment.SuppressPrintFields(Me, sFieldDelimiter)
		End Get
	End Property

	Private ReadOnly Property SegName() As String Implements _NGEPMIN4Segment.SegName
		Get
			' A constant name, the same as the other N4 classes return.
			SegName = "N4"
		End Get
	End Property

	'End of get and set functionalities
End Class
