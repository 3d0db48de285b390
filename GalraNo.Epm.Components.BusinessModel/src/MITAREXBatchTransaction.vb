''' <summary>
''' Holds one batch transaction's identifiers, batch date, numbering and display position as plain
''' values; each property stores exactly what it is given, with no checks, conversion or link
''' between fields.
''' </summary>
Public Class MITAREXBatchTransaction

    ''' <summary>
    ''' String fields start as Nothing and numeric ones as 0 until a setter assigns them.
    ''' </summary>
    Private msTransID As String
    Private msBatchDate As String
    Private msBatchNumber As String
    Private msBatchItemNumber As String
    Private miDisplayIndex As Short
    Private msAssociatedTransID As String
    Private mlBatchIndex As Integer
    Private msLinkID As String

    Public Property LinkID() As String
        Get
            ' Getters return by assigning to the property name, which Visual Basic treats as the
            ' return value.
            LinkID = msLinkID
        End Get
        Set(ByVal Value As String)
            msLinkID = Value
        End Set
    End Property

    Public Property BatchIndex() As Integer
        Get
            BatchIndex = mlBatchIndex
        End Get
        Set(ByVal Value As Integer)
            mlBatchIndex = Value
        End Set
    End Property

    Public Property TransID() As String
        Get
            TransID = msTransID
        End Get
        Set(ByVal Value As String)
            msTransID = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from TransID; setting one never changes the other.
    ''' </summary>
    Public Property AssociatedTransID() As String
        Get
            AssociatedTransID = msAssociatedTransID
        End Get
        Set(ByVal Value As String)
            msAssociatedTransID = Value
        End Set
    End Property

    ''' <summary>
    ''' The date is held as text, so its format is whatever the caller supplies and it is never
    ''' parsed here.
    ''' </summary>
    Public Property BatchDate() As String
        Get
            BatchDate = msBatchDate
        End Get
        Set(ByVal Value As String)
            msBatchDate = Value
        End Set
    End Property

    Public Property BatchNumber() As String
        Get
            BatchNumber = msBatchNumber
        End Get
        Set(ByVal Value As String)
            msBatchNumber = Value
        End Set
    End Property

    Public Property BatchItemNumber() As String
        Get
            BatchItemNumber = msBatchItemNumber
        End Get
        Set(ByVal Value As String)
            msBatchItemNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Short limits this index to -32768 through 32767, while BatchIndex is a full Integer.
    ''' </summary>
    Public Property DisplayIndex() As Short
        Get
            DisplayIndex = miDisplayIndex
        End Get
        Set(ByVal Value As Short)
            miDisplayIndex = Value
        End Set
    End Property

End Class
