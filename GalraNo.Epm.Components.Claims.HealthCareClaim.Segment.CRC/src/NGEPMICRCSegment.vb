' Declares _NGEPMICRCSegment, the contract through which NGEPMCCRCSegments stores and returns
' every CRC segment. The contract is a segment name, seven text fields CRC01 to CRC07, a
' PrintString taking a delimiter, and a Required flag. NGEPMICRCSegment is an inert implementation
' whose getters return empty text or False and whose setters drop their values. The collection
' creates it only in its private Add.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Interface _NGEPMICRCSegment

 ReadOnly Property SegName As String
 Property CRC01 As String
 Property CRC02 As String
 Property CRC03 As String
 Property CRC04 As String
 Property CRC05 As String
 Property CRC06 As String
 Property CRC07 As String
 ''' <summary>
 ''' Declared Default, so an interface reference can be indexed directly with a delimiter, as in
 ''' seg("*"), to get the printed text.
 ''' </summary>
 Default ReadOnly Property PrintString(sFieldDelimiter As String) As String
 Property Required As Boolean

End Interface

Public Class NGEPMICRCSegment : Implements _NGEPMICRCSegment

 Public ReadOnly Property SegName As String Implements _NGEPMICRCSegment.SegName
  Get
   Return String.Empty
  End Get
 End Property

 Public ReadOnly Property PrintString(sFieldDelimiter As String) As String Implements _NGEPMICRCSegment.PrintString

  Get
   Return String.Empty
  End Get

 End Property

 ''' <summary>
 ''' Empty accessors: Required always reads False and assigned values are dropped, so no parent
 ''' count changes.
 ''' </summary>
 Public Property Required As Boolean Implements _NGEPMICRCSegment.Required
  Get
  End Get
  Set(Value As Boolean)
  End Set
 End Property

 Public Property CRC01 As String Implements _NGEPMICRCSegment.CRC01
  Get
   Return String.Empty
  End Get
  Set(value As String)

  End Set
 End Property

 Public Property CRC02 As String Implements _NGEPMICRCSegment.CRC02
  Get
   Return String.Empty
  End Get
  Set(value As String)

  End Set
 End Property

 Public Property CRC03 As String Implements _NGEPMICRCSegment.CRC03
  Get
   Return String.Empty
  End Get
  Set(value As String)

  End Set
 End Property

 Public Property CRC04 As String Implements _NGEPMICRCSegment.CRC04
  Get
   Return String.Empty
  End Get
  Set(value As String)

  End Set
 End Property

 Public Property CRC05 As String Implements _NGEPMICRCSegment.CRC05
  Get
   Return String.Empty
  End Get
  Set(value As String)

  End Set
 End Property

 Public Property CRC06 As String Implements _NGEPMICRCSegment.CRC06
  Get
   Return String.Empty
  End Get
  Set(value As String)

  End Set
 End Property

 Public Property CRC07 As String Implements _NGEPMICRCSegment.CRC07
  Get
   Return String.Empty
  End Get
  Set(value As String)

  End Set
 End Property

End Class
