Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc

''' <summary>
''' Batch group record. The typed properties are public. The NGEPMIDBBatchGroup members are private
''' string forms used for database text: dates as yyyyMMdd with Date.MinValue meaning empty, flags
''' as "Y" or "N", and amounts and counts as plain numbers.
''' </summary>
Public Class MITAREXBatchGroup
    Implements NGEPMIDBBatchGroup


#Region "Class Variables"
    'Class constants
    'In the past, this was how the mdy year date format appeared in the Macola Billing database.
    'We change the date to the PB date format, and if a date is in this form, we consider it to
    'be an empty date field (blank).
    Private Const mmInitDate As Date = #1/1/0100#

    Private mbPosted As Boolean
    Private mbPostingInProgress As Boolean
    Private mbAutoAdjustment As Boolean
    Private mbBalanced As Boolean
    Private msPostedBy As String = ""
    Private msDefaultTracking As String = ""
    Private msDescription As String = ""
    Private msTimeStamp As String = ""
    Private msID As String = ""
    Private msOwner As String = ""
    Private msIndex As String = ""
    ''' <summary>
    ''' Date fields start as Date.MinValue, which the string forms write out as empty.
    ''' </summary>
    Private mdtBatchGroupDate As Date
    Private mdtDefaultDate As Date
    Private mdtCreateDate As Date
    Private mdtPostDate As Date
    Private mcBilledAmount As Decimal
    Private mcApprovedAmount As Decimal
    Private mcPaidAmount As Decimal
    Private mcAdjAmount As Decimal
    Private mdtAdjudicationDate As Date
    Private mobjParent As Object
    Private msEntPracticeID As String = ""
    Private miBatchItemsCount As Integer
    Private miBatchCount As Integer
    Private mdtDeleteDate As Date
    Private msDeletedBy As String = ""
    Private mbDeleted As Boolean
    Private msBatchStatus As String = ""
    Private mbBbpPost As Boolean
    Private mobjBatches As MITAREXBatches

    ''' <summary>
    ''' Built once in the constructor and keyed by property name.
    ''' </summary>
    Private mcolProperties As Collection
#End Region
#Region "Public Interface"

    Public Property BbpPost() As Boolean
        Get
            'Return bbp post
            BbpPost = mbBbpPost
        End Get
        Set(ByVal Value As Boolean)
            mbBbpPost = Value

        End Set
    End Property
    Public Property Status() As String Implements NGEPMIDBBatchGroup.Status
        Get
            'Return status
            Status = msBatchStatus
        End Get
        Set(ByVal Value As String)
            msBatchStatus = Value

        End Set
    End Property
    Public Property DeleteDate() As Date
        Get
            'Return deletedate
            DeleteDate = mdtDeleteDate
        End Get
        Set(ByVal Value As Date)
            mdtDeleteDate = Value

        End Set
    End Property
    Public Property DeletedBy() As String Implements NGEPMIDBBatchGroup.DeletedBy
        Get
            'Return deletedby
            DeletedBy = msDeletedBy
        End Get
        Set(ByVal Value As String)
            msDeletedBy = Value

        End Set
    End Property
    Public Property Deleted() As Boolean
        Get
            'Return deleted
            Deleted = mbDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbDeleted = Value

        End Set
    End Property
    Public Property BatchCount() As Integer
        Get
            'Return batchcount
            BatchCount = miBatchCount
        End Get
        Set(ByVal Value As Integer)
            miBatchCount = Value
        End Set
    End Property
    Public Property BatchItemsCount() As Integer
        Get
            'Return batchESCount
            BatchItemsCount = miBatchItemsCount
        End Get
        Set(ByVal Value As Integer)
            miBatchItemsCount = Value
        End Set
    End Property
    Public Property AdjustmentAmount() As Decimal
        ' Returns the AdjAmount property.

        Get
            AdjustmentAmount = mcAdjAmount
        End Get

        Set(ByVal Value As Decimal)
            ' Sets the AdjAmount property to a new value.
            mcAdjAmount = Value
        End Set
    End Property
    Public Property AutoAdjustment() As Boolean
        Get
            'Return AutoAdjustment
            AutoAdjustment = mbAutoAdjustment
        End Get
        Set(ByVal Value As Boolean)
            mbAutoAdjustment = Value
        End Set
    End Property
    Public Property Balanced() As Boolean
        ' Returns the BatchBalanced property.

        Get
            Balanced = mbBalanced
        End Get

        Set(ByVal Value As Boolean)
            ' Sets the BatchBalanced property to a new value.
            mbBalanced = Value
        End Set
    End Property
    Public Property BatchGroupDate() As Date
        ' Returns the GroupDate property.

        Get
            BatchGroupDate = mdtBatchGroupDate
        End Get

        Set(ByVal Value As Date)
            ' Sets the GroupDate property to a new value.
            mdtBatchGroupDate = Value
        End Set
    End Property
    Public Property CreateDate() As Date
        ' Returns the CreateDate property.

        Get
            CreateDate = mdtCreateDate
        End Get

        Set(ByVal Value As Date)
            ' Sets the CreateDate property to a new value.
            mdtCreateDate = Value
        End Set
    End Property
    Public Property AdjudicationDate() As Date
        ' Returns the GroupAdjDate property.

        Get
            AdjudicationDate = mdtAdjudicationDate
        End Get

        Set(ByVal Value As Date)
            ' Sets the GroupAdjDate property to a new value.
            mdtAdjudicationDate = Value
        End Set
    End Property
    Public Property DefaultDate() As Date
        Get
            'Get DefaultDate
            DefaultDate = mdtDefaultDate
        End Get
        Set(ByVal Value As Date)
            'Set DefaultDate
            mdtDefaultDate = Value
        End Set
    End Property
    Public Property DefaultTracking() As String Implements NGEPMIDBBatchGroup.DefaultTracking
        Get
            'Get DefaultTracking
            DefaultTracking = msDefaultTracking
        End Get
        Set(ByVal Value As String)
            'Set DefaultTracking
            msDefaultTracking = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored trimmed, so "  Main " reads back as "Main".
    ''' </summary>
    Public Property Description() As String Implements NGEPMIDBBatchGroup.Description
        ' Returns the Description property.

        Get
            Description = msDescription
        End Get

        Set(ByVal Value As String)
            ' Sets the Description property to a new value.
            msDescription = Trim(Value)
        End Set
    End Property
    Public Property Id() As String
        Get
            Id = msID
        End Get
        Set(ByVal Value As String)
            msID = Value
        End Set
    End Property
    ''' <summary>
    ''' A positive number is padded to four digits: "7" gives "0007" and "12345" stays as is. Zero
    ''' or a negative number, such as the constructor's "-1", reads as empty. Non-numeric text is
    ''' returned unchanged. A numeric value beyond Integer range makes CInt throw.
    ''' </summary>
    Public Property BatchGroupNumber() As String Implements NGEPMIDBBatchGroup.BatchGroupNumber
        Get
            If IsNumeric(msIndex) Then
                If CInt(msIndex) > 0 Then
                    Return msIndex.PadLeft(4, "0"c)
                End If

                Return String.Empty
            End If

            Return msIndex
        End Get
        Set(ByVal Value As String)
            msIndex = Value

        End Set
    End Property
    Public Property Owner() As String Implements NGEPMIDBBatchGroup.Owner
        ' Returns the Owner property.

        Get
            Owner = msOwner
        End Get

        Set(ByVal Value As String)
            ' Sets the Owner property to a new value.
            msOwner = Value
        End Set
    End Property
    Public Property PostDate() As Date
        ' Returns the GroupPostDate property.

        Get
            PostDate = mdtPostDate
        End Get

        Set(ByVal Value As Date)
            ' Sets the GroupPostDate property to a new value.
            mdtPostDate = Value
        End Set
    End Property
    Public Property Posted() As Boolean
        Get

            '******************************************************************************
            'Description:   Return Posted
            '
            'Parameters:    None
            '
            'Returns:       Posted
            'Modifications:
            'Date      Reason
            '******************************************************************************

            Posted = mbPosted
        End Get
        Set(ByVal Value As Boolean)
            mbPosted = Value
        End Set
    End Property
    Public Property PostedBy() As String Implements NGEPMIDBBatchGroup.PostedBy
        ' Returns the PostedBy property.

        Get
            PostedBy = msPostedBy
        End Get

        Set(ByVal Value As String)
            ' Sets the PostedBy property to a new value.
            msPostedBy = Value
        End Set
    End Property
    Public Property PostingInProgress() As Boolean
        ' Returns the PostingInProgress property.

        Get
            PostingInProgress = mbPostingInProgress
        End Get

        Set(ByVal Value As Boolean)
            ' Sets the PostingInProgress property to a new value.
            mbPostingInProgress = Value
        End Set
    End Property
    ''' <summary>
    ''' EntPracticeID is used when non-empty; otherwise gcMisc.PracticeID is used. When gcMisc is
    ''' Nothing, a critical message box is shown and the result is empty.
    ''' </summary>
    Public ReadOnly Property PracticeID() As String Implements NGEPMIDBBatchGroup.PracticeID
        Get
            'Return PracticeID
            If Len(EntPracticeID) < 1 Then
                'Check for existance of gcMisc
                If Not gcMisc Is Nothing Then
                    PracticeID = gcMisc.PracticeID
                Else
                    MsgBox("Internal error:  " & TypeName(gcMisc) & " object not set (" & TypeName(Me) & ".PracticeID).", MsgBoxStyle.Critical)
                    PracticeID = String.Empty
                End If
            Else
                PracticeID = EntPracticeID
            End If
        End Get
    End Property
    ''' <summary>
    ''' Per-group practice that takes precedence over the global one in PracticeID.
    ''' </summary>
    Public Property EntPracticeID() As String Implements NGEPMIDBBatchGroup.EntPracticeID
        Get
            Return msEntPracticeID
        End Get
        Set(ByVal Value As String)
            'Set the temporary PracticeID
            msEntPracticeID = Value

        End Set
    End Property
    ''' <summary>
    ''' With no key the whole collection is returned. An unknown key makes Collection.Item raise an
    ''' error.
    ''' </summary>
    Public ReadOnly Property Properties(Optional ByVal sKey As String = "") As Object
        Get

            '******************************************************************************
            'Description:   Return the value for a key or the collection itself
            '
            'Parameters:    None
            '
            'Returns:       Collection of properties
            '
            'Modifications:
            'Date      Reason
            '******************************************************************************

            If Len(sKey) > 0 Then
                Properties = mcolProperties.Item(sKey)
            Else
                Properties = mcolProperties
            End If
        End Get
    End Property
    ''' <summary>
    ''' Created on first read with this group as Parent. A collection passed to the setter is stored
    ''' as given, and its Parent is not set here.
    ''' </summary>
    Public Property Batches() As MITAREXBatches
        Get
            If mobjBatches Is Nothing Then
                mobjBatches = New MITAREXBatches
                mobjBatches.Parent = Me
            End If
            Batches = mobjBatches
        End Get
        Set(ByVal Value As MITAREXBatches)
            mobjBatches = Value
        End Set
    End Property
    Public Property TimeStamp() As String
        Get

            '******************************************************************************
            'Description:  Return the msTimeStamp property
            '
            'Parameters:   None
            '
            'Returns:      Time stamp
            'Modifications:
            'Date      Reason
            'to support concurrency.
            '******************************************************************************

            TimeStamp = msTimeStamp
        End Get
        Set(ByVal Value As String)
            msTimeStamp = Value
        End Set
    End Property
    ''' <summary>
    ''' Rounded to two decimals through format text, e.g. 12.3456 becomes 12.35. The string form
    ''' used by the interface stores the parsed value without this rounding.
    ''' </summary>
    Public Property BilledAmount() As Decimal
        Get
            'Return BilledAmount
            BilledAmount = mcBilledAmount
        End Get
        Set(ByVal Value As Decimal)
            'Set BilledAmount
            mcBilledAmount = CDec(VB6.Format(Value, "#0.00"))
        End Set
    End Property
    ''' <summary>
    ''' Uses the same two-decimal rounding as BilledAmount, which the interface string form
    ''' bypasses.
    ''' </summary>
    Public Property ApprovedAmount() As Decimal
        Get
            'Return ApprovedAmount
            ApprovedAmount = mcApprovedAmount
        End Get
        Set(ByVal Value As Decimal)
            'Set ApprovedAmount
            mcApprovedAmount = CDec(VB6.Format(Value, "#0.00"))
        End Set
    End Property
    ''' <summary>
    ''' Uses the same two-decimal rounding as BilledAmount, which the interface string form
    ''' bypasses.
    ''' </summary>
    Public Property PaidAmount() As Decimal
        Get
            'Return PaidAmount
            PaidAmount = mcPaidAmount
        End Get
        Set(ByVal Value As Decimal)
            'Set PaidAmount
            mcPaidAmount = CDec(VB6.Format(Value, "#0.00"))
        End Set
    End Property
    Public Property Parent() As Object
        ' Returns the Parent property.

        Get
            Parent = mobjParent
        End Get

        Set(ByVal Value As Object)
            ' Sets the Parent property to a new value.
            mobjParent = Value
        End Set
    End Property
#End Region
#Region "Private Routines"

    ''' <summary>
    ''' Names and columns are paired by index, so both arrays must keep the same order and length.
    ''' The loop starts at 0, so every pair, including ID, is added. A
    ''' repeated name would make Collection.Add throw.
    ''' </summary>
    Private Sub BuildPropertyCollection()

        '********************************************************************************
        'Description:  Build the collection of properties for the class
        '
        'Parameters:
        '
        'Returns:      Nothing
        'Modifications:
        'Date      Reason
        '********************************************************************************
        Dim lCount As Short
        Dim oProperty As MITAREXProperty

        'Populate name references
        Dim pasPropertyName As Object = New Object() {"ID", "BatchGroupDate", "Index", "Description", "DefaultTracking", "DefaultDate", "PostedBy", "PostDate", "TimeStamp"} 'pb4 batch upgrade
        'Populate column references
        Dim pasSQLColumn As Object = New Object() {"batch_date + batch_nbr", "batch_date", "batch_nbr", "description", "def_tracking_desc_40", "def_tran_date", "posted_by", "posted_date", "row_timestamp"} 'pb4 batch upgrade

        'Build the collection of properties
        For lCount = 0 To UBound(pasPropertyName)
            'pb4 batch
            oProperty = New MITAREXProperty
            With oProperty
                .Name = pasPropertyName(lCount)
                .SQLColumn = pasSQLColumn(lCount)
            End With

            ' Keyed by Name, which is how Properties(sKey) finds it.
            mcolProperties.Add(oProperty, oProperty.Name)
            oProperty = Nothing
        Next lCount

    End Sub
    ''' <summary>
    ''' Clear runs first, while no batches exist; then the property list is built and the defaults
    ''' are set. CreateDate starts at the same value as mmInitDate. CreateDateString writes that
    ''' value out as a date, not as empty, because only Date.MinValue maps to empty.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        '********************************************************************************
        'Description:  Class constructor
        '
        'Parameters:   None
        '
        'Modifications:
        'Date      Reason
        '********************************************************************************
        'Clear the classes public variables
        Clear()

        'Create the collections
        mcolProperties = New Collection

        'Initialize the property collection
        BuildPropertyCollection()

        'Set up the object

        CreateDate = #1/1/0100#
        ' Reads back as empty through BatchGroupNumber until a positive number is set.
        BatchGroupNumber = "-1"
        Posted = False
        Deleted = False
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()

        '********************************************************************************
        'Description:  Release any objects and call the Clear method to release
        '              object references
        '
        'Parameters:   None
        '
        'Modifications:
        'Date      Reason
        '********************************************************************************

        'Release the member collections
        mcolProperties = Nothing
    End Sub
    ''' <summary>
    ''' Only the batches are released; all scalar fields keep their values.
    ''' </summary>
    Public Sub Clear()

        '********************************************************************************
        'Description:  Clears the collections and sets the current object as Nothing
        '
        'Parameters:   None
        '
        'Modifications:
        'Date      Reason
        '********************************************************************************

        'Destroy the current collections
        Destroy()

    End Sub
    ''' <summary>
    ''' After this, reading Batches creates a fresh empty collection.
    ''' </summary>
    Public Sub Destroy()

        '********************************************************************************
        'Description:  Clears the collections and sets the current object as Nothing
        '
        'Parameters:   None
        '
        'Modifications:
        'Date      Reason
        '********************************************************************************
        'Destroy the batches
        If Not mobjBatches Is Nothing Then
            Batches.Destroy()
            mobjBatches = Nothing
        End If

    End Sub
#End Region

#Region "Inferface Property Conversions"
    ''' <summary>
    ''' Reading: Date.MinValue gives empty, anything else gives yyyyMMdd. Writing: text without "/"
    ''' is first passed through gcODBC.DBFormat as an ODBC date, while text with "/" is parsed
    ''' directly under the current culture. Text that fails to parse leaves Date.MinValue, so it
    ''' reads back empty. Nothing as input throws at Contains.
    ''' </summary>
    Private Property AdjudicationDateString As String Implements NGEPMIDBBatchGroup.AdjudicationDate
        Get
            If mdtAdjudicationDate.Equals(Date.MinValue) Then
                Return String.Empty
            End If

            Return mdtAdjudicationDate.ToString("yyyyMMdd")
        End Get
        Set(ByVal value As String)
            If Not value.Contains("/") Then
                value = gcODBC.DBFormat(value, TransTypeFormat.ODBCDate, True)
            End If

            Date.TryParse(value, mdtAdjudicationDate)
        End Set
    End Property
    ''' <summary>
    ''' ToString uses the current culture. Text that fails Decimal.TryParse sets the amount to 0,
    ''' and no rounding to cents is applied.
    ''' </summary>
    Private Property AdjustmentAmountString As String Implements NGEPMIDBBatchGroup.AdjustmentAmount
        Get
            Return mcAdjAmount.ToString()
        End Get
        Set(ByVal value As String)
            Decimal.TryParse(value, mcAdjAmount)
        End Set
    End Property
    ''' <summary>
    ''' Text that fails Decimal.TryParse sets the amount to 0, and no rounding to cents is applied.
    ''' </summary>
    Private Property ApprovedAmountString As String Implements NGEPMIDBBatchGroup.ApprovedAmount
        Get
            Return mcApprovedAmount.ToString()
        End Get
        Set(ByVal value As String)
            Decimal.TryParse(value, mcApprovedAmount)
        End Set
    End Property
    ''' <summary>
    ''' Text that fails Integer.TryParse, including empty text, sets the count to 0.
    ''' </summary>
    Private Property BatchCountString As String Implements NGEPMIDBBatchGroup.BatchCount
        Get
            Return miBatchCount.ToString()
        End Get
        Set(ByVal value As String)
            Integer.TryParse(value, miBatchCount)
        End Set
    End Property
    ''' <summary>
    ''' Follows the same date rules as AdjudicationDateString.
    ''' </summary>
    Private Property BatchGroupDateString As String Implements NGEPMIDBBatchGroup.BatchGroupDate
        Get
            If mdtBatchGroupDate.Equals(Date.MinValue) Then
                Return String.Empty
            End If

            Return mdtBatchGroupDate.ToString("yyyyMMdd")
        End Get
        Set(ByVal value As String)
            If Not value.Contains("/") Then
                value = gcODBC.DBFormat(value, TransTypeFormat.ODBCDate, True)
            End If

            Date.TryParse(value, mdtBatchGroupDate)
        End Set
    End Property
    ''' <summary>
    ''' Text that fails Integer.TryParse, including empty text, sets the count to 0.
    ''' </summary>
    Private Property BatchItemsCountString As String Implements NGEPMIDBBatchGroup.BatchItemsCount
        Get
            Return miBatchItemsCount.ToString()
        End Get
        Set(ByVal value As String)
            Integer.TryParse(value, miBatchItemsCount)
        End Set
    End Property
    ''' <summary>
    ''' Unlike the BilledAmount setter, this does not round to cents. Failed parses set the amount
    ''' to 0.
    ''' </summary>
    Private Property BilledAmountString As String Implements NGEPMIDBBatchGroup.BilledAmount
        Get
            Return mcBilledAmount.ToString()
        End Get
        Set(ByVal value As String)
            Decimal.TryParse(value, mcBilledAmount)
        End Set
    End Property
    ''' <summary>
    ''' Follows the same rules as AdjudicationDateString. The constructor's CreateDate is not
    ''' Date.MinValue, so it is written out as a date, not as empty.
    ''' </summary>
    Private Property CreateDateString As String Implements NGEPMIDBBatchGroup.CreateDate
        Get
            If mdtCreateDate.Equals(Date.MinValue) Then
                Return String.Empty
            End If

            Return mdtCreateDate.ToString("yyyyMMdd")
        End Get
        Set(ByVal value As String)
            If Not value.Contains("/") Then
                value = gcODBC.DBFormat(value, TransTypeFormat.ODBCDate, True)
            End If

            Date.TryParse(value, mdtCreateDate)
        End Set
    End Property
    ''' <summary>
    ''' Follows the same date rules as AdjudicationDateString.
    ''' </summary>
    Private Property DefaultDateString As String Implements NGEPMIDBBatchGroup.DefaultDate
        Get
            If mdtDefaultDate.Equals(Date.MinValue) Then
                Return String.Empty
            End If

            Return mdtDefaultDate.ToString("yyyyMMdd")
        End Get
        Set(ByVal value As String)
            If Not value.Contains("/") Then
                value = gcODBC.DBFormat(value, TransTypeFormat.ODBCDate, True)
            End If

            Date.TryParse(value, mdtDefaultDate)
        End Set
    End Property
    ''' <summary>
    ''' Only "Y", in either case, sets the flag. Any other text, including empty text, clears it.
    ''' Nothing as input throws at ToUpper.
    ''' </summary>
    Private Property DeletedString As String Implements NGEPMIDBBatchGroup.Deleted
        Get
            Return CType(IIf(mbDeleted, "Y", "N"), String)
        End Get
        Set(ByVal value As String)
            mbDeleted = CBool(IIf(value.ToUpper() = "Y", True, False))
        End Set
    End Property
    ''' <summary>
    ''' Follows the same date rules as AdjudicationDateString.
    ''' </summary>
    Private Property DeleteDateString As String Implements NGEPMIDBBatchGroup.DeleteDate
        Get
            If mdtDeleteDate.Equals(Date.MinValue) Then
                Return String.Empty
            End If

            Return mdtDeleteDate.ToString("yyyyMMdd")
        End Get
        Set(ByVal value As String)
            If Not value.Contains("/") Then
                value = gcODBC.DBFormat(value, TransTypeFormat.ODBCDate, True)
            End If

            Date.TryParse(value, mdtDeleteDate)
        End Set
    End Property
    ''' <summary>
    ''' Unlike the PaidAmount setter, this does not round to cents. Failed parses set the amount to
    ''' 0.
    ''' </summary>
    Private Property PaidAmountString As String Implements NGEPMIDBBatchGroup.PaidAmount
        Get
            Return mcPaidAmount.ToString()
        End Get
        Set(ByVal value As String)
            Decimal.TryParse(value, mcPaidAmount)
        End Set
    End Property
    ''' <summary>
    ''' Follows the same date rules as AdjudicationDateString.
    ''' </summary>
    Private Property PostDateString As String Implements NGEPMIDBBatchGroup.PostDate
        Get
            If mdtPostDate.Equals(Date.MinValue) Then
                Return String.Empty
            End If

            Return mdtPostDate.ToString("yyyyMMdd")
        End Get
        Set(ByVal value As String)
            If Not value.Contains("/") Then
                value = gcODBC.DBFormat(value, TransTypeFormat.ODBCDate, True)
            End If

            Date.TryParse(value, mdtPostDate)
        End Set
    End Property
    ''' <summary>
    ''' Only "Y", in either case, marks the group posted; anything else clears the flag.
    ''' </summary>
    Private Property PostedString As String Implements NGEPMIDBBatchGroup.Posted
        Get
            Return CType(IIf(mbPosted, "Y", "N"), String)
        End Get
        Set(ByVal value As String)
            mbPosted = CBool(IIf(value.ToUpper() = "Y", True, False))
        End Set
    End Property
    ''' <summary>
    ''' Only "Y", in either case, sets the flag; anything else clears it.
    ''' </summary>
    Private Property BbpPostString As String Implements NGEPMIDBBatchGroup.BbpPost
        Get
            Return CType(IIf(mbBbpPost, "Y", "N"), String)
        End Get
        Set(ByVal value As String)
            mbBbpPost = CBool(IIf(value.ToUpper = "Y", True, False))

        End Set
    End Property
#End Region


End Class
