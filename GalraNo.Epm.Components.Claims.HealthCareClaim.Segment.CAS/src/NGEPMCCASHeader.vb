' Holds the nineteen CAS element values of one segment as strings and turns them into delimited
' segment text. The public CAS01 to CAS19 properties and the private interface properties read and
' write the same backing fields, so a value set through either view is seen through the other.
' When the segment is first marked required, the attached segment parent is told to raise its
' segment count, so SegmentParent must be assigned before Required is set to True. When a caller
' asks through the interface's Item, SuppressPrintFields writes CAS01 and then each element up to
' the last one that has text, dropping trailing empty elements together with their delimiters.
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' The interface is implemented with private members, so code holding the interface and code using
''' the class directly work on the same state.
''' </summary>
Public Class NGEPMCCASHeader
  Implements _NGEPMICASSegment
  ''' <summary>
  ''' Starts False and changes only through the Required setter, which is also where the parent
  ''' count is raised.
  ''' </summary>
  Dim mbRequired As Boolean
  ''' <summary>
  ''' Receives IncrementSegmentCount calls. It is Nothing until SegmentParent is set, and the
  ''' Required setter dereferences it.
  ''' </summary>
  Dim mobjSegParent As NGEPMISegmentParent

  ''' <summary>
  ''' Only stores the reference and registers nothing. A count is added to the parent only in the
  ''' Required setter.
  ''' </summary>
  Public Property SegmentParent() As NGEPMISegmentParent
    Get
      Return mobjSegParent
    End Get
    Set(ByVal Value As NGEPMISegmentParent)
      mobjSegParent = Value
    End Set
  End Property

  ''' <summary>
  ''' This is the only place where the segment registers itself with its parent, and the interface's
  ''' Required delegates here as well.
  ''' </summary>
  Public Property Required() As Boolean
    Get
      Return mbRequired
    End Get
    Set(ByVal Value As Boolean)
      ' Counts only a change from False to True. Setting True twice increments once, and setting
      ' False never decrements. The sequence True, False, True therefore increments twice, once
      ' for each return to True.
      If Not mbRequired And Value Then
        ' Throws a NullReferenceException if SegmentParent was never assigned, because
        ' mobjSegParent is still Nothing.
        mobjSegParent.IncrementSegmentCount()
      End If
      ' The flag is stored after the increment, so if IncrementSegmentCount throws, the flag stays
      ' False and a later assignment of True counts again.
      mbRequired = Value
    End Set
  End Property

  ''' <summary>
  ''' Each msCASnn field backs both the public CASnn property and the matching interface property.
  ''' SuppressPrintFields treats Nothing and an empty string alike when deciding where the segment
  ''' text ends.
  ''' </summary>
  Private msCAS01 As String            'Conditional 02/2100
  ''' <summary>
  ''' The value is neither checked nor trimmed. It is copied into the segment text exactly as given,
  ''' including any delimiter characters it contains.
  ''' </summary>
  Public Property CAS01() As String
    Get
      Return msCAS01
    End Get
    Set(ByVal Value As String)
      msCAS01 = Value
    End Set
  End Property

  ''' <summary>
  ''' Position matters here: CAS02 is written second, after one delimiter, whenever it or any later
  ''' element has text, even if CAS02 itself is empty.
  ''' </summary>
  Private msCAS02 As String            'Conditional 02/2100
  Public Property CAS02() As String
    Get
      Return msCAS02
    End Get
    Set(ByVal Value As String)
      msCAS02 = Value
    End Set
  End Property

  Private msCAS03 As String            'Conditional 02/2100
  Public Property CAS03() As String
    Get
      Return msCAS03
    End Get
    Set(ByVal Value As String)
      msCAS03 = Value
    End Set
  End Property

  Private msCAS04 As String            'Conditional 02/2100
  Public Property CAS04() As String
    Get
      Return msCAS04
    End Get
    Set(ByVal Value As String)
      msCAS04 = Value
    End Set
  End Property

  Private msCAS05 As String            'Conditional 02/2100
  Public Property CAS05() As String
    Get
      Return msCAS05
    End Get
    Set(ByVal Value As String)
      msCAS05 = Value
    End Set
  End Property

  Private msCAS06 As String            'Conditional 02/2100
  Public Property CAS06() As String
    Get
      Return msCAS06
    End Get
    Set(ByVal Value As String)
      msCAS06 = Value
    End Set
  End Property

  Private msCAS07 As String            'Conditional 02/2100
  Public Property CAS07() As String
    Get
      Return msCAS07
    End Get
    Set(ByVal Value As String)
      msCAS07 = Value
    End Set
  End Property

  Private msCAS08 As String            'Conditional 02/2100
  Public Property CAS08() As String
    Get
      Return msCAS08
    End Get
    Set(ByVal Value As String)
      msCAS08 = Value
    End Set
  End Property

  Private msCAS09 As String            'Conditional 02/2100
  Public Property CAS09() As String
    Get
      Return msCAS09
    End Get
    Set(ByVal Value As String)
      msCAS09 = Value
    End Set
  End Property

  Private msCAS10 As String            'Conditional 02/2100
  Public Property CAS10() As String
    Get
      Return msCAS10
    End Get
    Set(ByVal Value As String)
      msCAS10 = Value
    End Set
  End Property

  Private msCAS11 As String            'Conditional 02/2100
  Public Property CAS11() As String
    Get
      Return msCAS11
    End Get
    Set(ByVal Value As String)
      msCAS11 = Value
    End Set
  End Property

  Private msCAS12 As String            'Conditional 02/2100
  Public Property CAS12() As String
    Get
      Return msCAS12
    End Get
    Set(ByVal Value As String)
      msCAS12 = Value
    End Set
  End Property

  Private msCAS13 As String            'Conditional 02/2100
  Public Property CAS13() As String
    Get
      Return msCAS13
    End Get
    Set(ByVal Value As String)
      msCAS13 = Value
    End Set
  End Property

  Private msCAS14 As String            'Conditional 02/2100
  Public Property CAS14() As String
    Get
      Return msCAS14
    End Get
    Set(ByVal Value As String)
      msCAS14 = Value
    End Set
  End Property

  Private msCAS15 As String            'Conditional 02/2100
  Public Property CAS15() As String
    Get
      Return msCAS15
    End Get
    Set(ByVal Value As String)
      msCAS15 = Value
    End Set
  End Property

  Private msCAS16 As String            'Conditional 02/2100
  Public Property CAS16() As String
    Get
      Return msCAS16
    End Get
    Set(ByVal Value As String)
      msCAS16 = Value
    End Set
  End Property

  Private msCAS17 As String            'Conditional 02/2100
  Public Property CAS17() As String
    Get
      Return msCAS17
    End Get
    Set(ByVal Value As String)
      msCAS17 = Value
    End Set
  End Property

  Private msCAS18 As String            'Conditional 02/2100
  Public Property CAS18() As String
    Get
      Return msCAS18
    End Get
    Set(ByVal Value As String)
      msCAS18 = Value
    End Set
  End Property

  ''' <summary>
  ''' CAS19 is the last element. When it has text, every element is written through the final Else
  ''' branch of SuppressPrintFields.
  ''' </summary>
  Private msCAS19 As String            'Conditional 02/2100
  Public Property CAS19() As String
    Get
      Return msCAS19
    End Get
    Set(ByVal Value As String)
      msCAS19 = Value
    End Set
  End Property

  ''' <summary>
  ''' Interface view of CAS01, sharing msCAS01 with the public CAS01. SuppressPrintFields reads
  ''' through these interface properties, so it sees values set either way.
  ''' </summary>
  Private Property NGEPMICASSegment_CAS01() As String Implements _NGEPMICASSegment.CAS01
    Get
      Return msCAS01
    End Get
    Set(ByVal Value As String)
      msCAS01 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS02() As String Implements _NGEPMICASSegment.CAS02
    Get
      Return msCAS02
    End Get
    Set(ByVal Value As String)
      msCAS02 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS03() As String Implements _NGEPMICASSegment.CAS03
    Get
      Return msCAS03
    End Get
    Set(ByVal Value As String)
      msCAS03 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS04() As String Implements _NGEPMICASSegment.CAS04
    Get
      Return msCAS04
    End Get
    Set(ByVal Value As String)
      msCAS04 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS05() As String Implements _NGEPMICASSegment.CAS05
    Get
      Return msCAS05
    End Get
    Set(ByVal Value As String)
      msCAS05 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS06() As String Implements _NGEPMICASSegment.CAS06
    Get
      Return msCAS06
    End Get
    Set(ByVal Value As String)
      msCAS06 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS07() As String Implements _NGEPMICASSegment.CAS07
    Get
      Return msCAS07
    End Get
    Set(ByVal Value As String)
      msCAS07 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS08() As String Implements _NGEPMICASSegment.CAS08
    Get
      Return msCAS08
    End Get
    Set(ByVal Value As String)
      msCAS08 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS09() As String Implements _NGEPMICASSegment.CAS09
    Get
      Return msCAS09
    End Get
    Set(ByVal Value As String)
      msCAS09 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS10() As String Implements _NGEPMICASSegment.CAS10
    Get
      Return msCAS10
    End Get
    Set(ByVal Value As String)
      msCAS10 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS11() As String Implements _NGEPMICASSegment.CAS11
    Get
      Return msCAS11
    End Get
    Set(ByVal Value As String)
      msCAS11 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS12() As String Implements _NGEPMICASSegment.CAS12
    Get
      Return msCAS12
    End Get
    Set(ByVal Value As String)
      msCAS12 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS13() As String Implements _NGEPMICASSegment.CAS13
    Get
      Return msCAS13
    End Get
    Set(ByVal Value As String)
      msCAS13 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS14() As String Implements _NGEPMICASSegment.CAS14
    Get
      Return msCAS14
    End Get
    Set(ByVal Value As String)
      msCAS14 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS15() As String Implements _NGEPMICASSegment.CAS15
    Get
      Return msCAS15
    End Get
    Set(ByVal Value As String)
      msCAS15 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS16() As String Implements _NGEPMICASSegment.CAS16
    Get
      Return msCAS16
    End Get
    Set(ByVal Value As String)
      msCAS16 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS17() As String Implements _NGEPMICASSegment.CAS17
    Get
      Return msCAS17
    End Get
    Set(ByVal Value As String)
      msCAS17 = Value
    End Set
  End Property

  Private Property NGEPMICASSegment_CAS18() As String Implements _NGEPMICASSegment.CAS18
    Get
      Return msCAS18
    End Get
    Set(ByVal Value As String)
      msCAS18 = Value
    End Set
  End Property

  ''' <summary>
  ''' Last interface element. It reads the same msCAS19 that decides whether the final ElseIf or the
  ''' Else branch is taken.
  ''' </summary>
  Private Property NGEPMICASSegment_CAS19() As String Implements _NGEPMICASSegment.CAS19
    Get
      Return msCAS19
    End Get
    Set(ByVal Value As String)
      msCAS19 = Value
    End Set
  End Property

  ''' <summary>
  ''' Goes through the public Required rather than mbRequired, so setting the flag through the
  ''' interface also raises the parent's segment count.
  ''' </summary>
  Private Property NGEPMICASSegment_Required() As Boolean Implements _NGEPMICASSegment.Required
    Get
      Return Required
    End Get
    Set(ByVal Value As Boolean)
      Required = Value
    End Set
  End Property

  ''' <summary>
  ''' Fixed segment name. The text produced by Item starts at CAS01 and does not contain this name.
  ''' </summary>
  Private ReadOnly Property NGEPMICASSegment_SegName() As String Implements _NGEPMICASSegment.SegName
    Get
      Return "CAS"
    End Get
  End Property

  ''' <summary>
  ''' Builds the segment body from this instance by passing Me as the interface. The values are
  ''' therefore read through the private interface properties above.
  ''' </summary>
  Private ReadOnly Property NGEPMICASSegment_Item(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMICASSegment.Item
    Get
      Return SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
    End Get
  End Property

  ''' <summary>
  ''' Accepts any object implementing the interface, not only this instance. The result starts with
  ''' CAS01, and the code then takes the first branch in which every later element is empty. It
  ''' appends the elements before that point, each preceded by sFieldDelimiter. Empty elements in
  ''' the middle keep their empty positions, so later elements stay in their places.
  ''' </summary>
  Public Function SuppressPrintFields(ByRef objICASSegment As _NGEPMICASSegment, _
                                      ByRef sFieldDelimiter As String, _
                                      ByRef sSubFieldDelimiter As String) As String

    ' Each condition joins the strings with &, which turns Nothing into an empty string, and then
    ' compares against vbNullString, which VB string equality treats as equal to an empty string.
    ' A field left as Nothing therefore counts as empty.
    With objICASSegment
      ' CAS01 is written in every case, even when it is empty, and it gets no leading delimiter.
      ' With CAS01 empty and CAS02 "B", the result is "*B" when "*" is the delimiter.
      SuppressPrintFields = .CAS01
      ' If CAS02 through CAS19 are all empty, nothing is appended. The result is CAS01 alone, for
      ' example "A", with no trailing delimiter.
      If (.CAS02 & .CAS03 & .CAS04 & .CAS05 & .CAS06 & .CAS07 & .CAS08 & .CAS09 & .CAS10 & _
          .CAS11 & .CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then

      ElseIf (.CAS03 & .CAS04 & .CAS05 & .CAS06 & .CAS07 & .CAS08 & .CAS09 & .CAS10 & _
          .CAS11 & .CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        ' Only CAS02 has text after CAS01. One delimiter and CAS02 are appended, so CAS01 "A" and
        ' CAS02 "B" with "*" give "A*B".
        SuppressPrintFields &= sFieldDelimiter & .CAS02
      ElseIf (.CAS04 & .CAS05 & .CAS06 & .CAS07 & .CAS08 & .CAS09 & .CAS10 & _
          .CAS11 & .CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        ' CAS03 is the last element with text. An empty CAS02 still keeps its position: "A", "",
        ' "C" gives "A**C".
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03
      ElseIf (.CAS05 & .CAS06 & .CAS07 & .CAS08 & .CAS09 & .CAS10 & _
          .CAS11 & .CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        ' Traced example: CAS01 "A", CAS02 and CAS03 empty, CAS04 "7", and CAS05 onward empty. The
        ' result is "A" & "*" & "" & "*" & "" & "*" & "7", which is "A***7".
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04
      ElseIf (.CAS06 & .CAS07 & .CAS08 & .CAS09 & .CAS10 & _
          .CAS11 & .CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05
      ElseIf (.CAS07 & .CAS08 & .CAS09 & .CAS10 & _
          .CAS11 & .CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06
      ElseIf (.CAS08 & .CAS09 & .CAS10 & _
          .CAS11 & .CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07
      ElseIf (.CAS09 & .CAS10 & _
          .CAS11 & .CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08
      ElseIf (.CAS10 & _
          .CAS11 & .CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09
      ElseIf (.CAS11 & .CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        ' The pattern continues down the chain. Each branch appends CAS02 up to the last element
        ' with text. Adding an element would mean adding a branch and adding the new term to every
        ' earlier condition.
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09 & sFieldDelimiter & .CAS10
      ElseIf (.CAS12 & .CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09 & sFieldDelimiter & .CAS10 & sFieldDelimiter & .CAS11
      ElseIf (.CAS13 & .CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09 & sFieldDelimiter & .CAS10 & sFieldDelimiter & .CAS11 & sFieldDelimiter & .CAS12
      ElseIf (.CAS14 & .CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09 & sFieldDelimiter & .CAS10 & sFieldDelimiter & .CAS11 & sFieldDelimiter & .CAS12 & sFieldDelimiter & .CAS13
      ElseIf (.CAS15 & .CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09 & sFieldDelimiter & .CAS10 & sFieldDelimiter & .CAS11 & sFieldDelimiter & .CAS12 & sFieldDelimiter & .CAS13 & sFieldDelimiter & .CAS14
      ElseIf (.CAS16 & .CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09 & sFieldDelimiter & .CAS10 & sFieldDelimiter & .CAS11 & sFieldDelimiter & .CAS12 & sFieldDelimiter & .CAS13 & sFieldDelimiter & .CAS14 & sFieldDelimiter & .CAS15
      ElseIf (.CAS17 & .CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09 & sFieldDelimiter & .CAS10 & sFieldDelimiter & .CAS11 & sFieldDelimiter & .CAS12 & sFieldDelimiter & .CAS13 & sFieldDelimiter & .CAS14 & sFieldDelimiter & .CAS15 & sFieldDelimiter & .CAS16
      ElseIf (.CAS18 & .CAS19) = vbNullString Then
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09 & sFieldDelimiter & .CAS10 & sFieldDelimiter & .CAS11 & sFieldDelimiter & .CAS12 & sFieldDelimiter & .CAS13 & sFieldDelimiter & .CAS14 & sFieldDelimiter & .CAS15 & sFieldDelimiter & .CAS16 & sFieldDelimiter & .CAS17
      ElseIf (.CAS19) = vbNullString Then
        ' Only CAS19 is empty. Output stops after CAS18, with seventeen delimiters in total, one
        ' before each of CAS02 to CAS18.
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09 & sFieldDelimiter & .CAS10 & sFieldDelimiter & .CAS11 & sFieldDelimiter & .CAS12 & sFieldDelimiter & .CAS13 & sFieldDelimiter & .CAS14 & sFieldDelimiter & .CAS15 & sFieldDelimiter & .CAS16 & sFieldDelimiter & .CAS17 & sFieldDelimiter & .CAS18
      Else
        ' CAS19 has text, so all nineteen elements are written with eighteen delimiters, whichever
        ' earlier elements are empty.
        SuppressPrintFields &= sFieldDelimiter & .CAS02 & sFieldDelimiter & .CAS03 & sFieldDelimiter & .CAS04 & sFieldDelimiter & .CAS05 & sFieldDelimiter & .CAS06 & sFieldDelimiter & .CAS07 & sFieldDelimiter & .CAS08 & sFieldDelimiter & .CAS09 & sFieldDelimiter & .CAS10 & sFieldDelimiter & .CAS11 & sFieldDelimiter & .CAS12 & sFieldDelimiter & .CAS13 & sFieldDelimiter & .CAS14 & sFieldDelimiter & .CAS15 & sFieldDelimiter & .CAS16 & sFieldDelimiter & .CAS17 & sFieldDelimiter & .CAS18 & sFieldDelimiter & .CAS19
      End If
    End With
  End Function
End Class
