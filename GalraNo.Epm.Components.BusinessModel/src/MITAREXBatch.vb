' Holds one batch record with typed properties for its dates, amounts, flags and identifiers, and
' exposes the same data as strings through NGEPMIDBBatch. The interface getters turn dates into
' yyyyMMdd text, or an empty string for Date.MinValue. They turn flags into Y or N, and turn the
' owner into text, or an empty string for -1. The interface setters parse back with TryParse, so
' input that fails to parse resets the field instead of raising. The constructor clears the
' object, builds a list that maps property names to SQL columns, and sets the start values that
' the interface getters test for. The transaction list is created on first read and linked back to
' this batch as its parent.
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class MITAREXBatch
    Implements NGEPMIDBBatch

#Region "Local Variables"
    ''' <summary>
    ''' The start value for CreateDate. Because it is not Date.MinValue, the interface CreateDate of
    ''' a new batch returns formatted text rather than an empty string.
    ''' </summary>
    Private Const mmInitDate As Date = #1/1/0100#

    Private mbPosted As Boolean
    Private mbPostingInProgress As Boolean
    Private mbAutoAdjustment As Boolean
    Private mbBalanced As Boolean

    Private msPostedBy As String = String.Empty
    Private msDefaultTracking As String = String.Empty
    Private msDescription As String = String.Empty
    Private msTimeStamp As String = String.Empty
    Private msID As String = String.Empty
    ''' <summary>
    ''' -1 means no owner. The constructor sets it, and the interface Owner then returns an empty
    ''' string.
    ''' </summary>
    Private mlBatchOwner As Integer
    ''' <summary>
    ''' The raw text behind BatchNumber. It may be numeric or not, and the getter treats the two
    ''' cases differently.
    ''' </summary>
    Private msIndex As String = String.Empty
    ''' <summary>
    ''' The date fields treat Date.MinValue as unset. The interface getters return an empty string
    ''' for it, and a failed parse in an interface setter stores it.
    ''' </summary>
    Private mdtBatchDate As Date
    Private mdtDefaultDate As Date
    Private mdtCreateDate As Date
    Private mdtPostDate As Date
    ''' <summary>
    ''' The typed amount setters round through a two-decimal format, but the interface setters store
    ''' whatever Decimal.TryParse yields without rounding.
    ''' </summary>
    Private mcBilledAmount As Decimal
    Private mcApprovedAmount As Decimal
    Private mcPaidAmount As Decimal
    Private mcAdjAmount As Decimal
    Private msICSBatchID As String = String.Empty
    Private mdtAdjudicationDate As Date

    Private msEntPracticeID As String = String.Empty
    Private mbPracBatch As Boolean
    Private mdtBatchGroupDate As Date
    Private msBatchGroupNbr As String = String.Empty
    Private mdtDeleteDate As Date
    Private msDeletedBy As String = String.Empty
    Private mbDeleted As Boolean
    Private msBatchStatus As String = String.Empty
    Private msBatchType As String = String.Empty
    Private msEobBatchId As String = String.Empty

    Private mobjParent As MITAREXBatchGroup
    ''' <summary>
    ''' Created on first read of Transactions and torn down by Destroy.
    ''' </summary>
    Private mobjTransactions As MITAREXTransactions
    ''' <summary>
    ''' A name-keyed list of MITAREXProperty objects, created and filled by the constructor and read
    ''' through Properties.
    ''' </summary>
    Private mcolProperties As Collection
#End Region

#Region "Events"
    Public Event PostingInProgressEvent(ByVal sBatchDate As String, ByVal sIndex As String)
#End Region

#Region "Public Properties"

    Public Property EobBatchId() As String Implements NGEPMIDBBatch.EobBatchId
        Get
            EobBatchId = msEobBatchId
        End Get
        Set(ByVal value As String)
            msEobBatchId = value
        End Set
    End Property

    Public Property DeleteDate() As Date
        Get
            DeleteDate = mdtDeleteDate
        End Get
        Set(ByVal Value As Date)
            mdtDeleteDate = Value
        End Set
    End Property

    Public Property DeletedBy() As String Implements NGEPMIDBBatch.DeletedBy
        Get
            DeletedBy = msDeletedBy
        End Get
        Set(ByVal Value As String)
            msDeletedBy = Value
        End Set
    End Property
    Public Property Deleted() As Boolean
        Get
            Deleted = mbDeleted
        End Get
        Set(ByVal Value As Boolean)
            mbDeleted = Value
        End Set
    End Property

    Public Property Status() As String Implements NGEPMIDBBatch.Status
        Get
            Status = msBatchStatus
        End Get
        Set(ByVal Value As String)
            msBatchStatus = Value
        End Set
    End Property

    Public Property Type() As String Implements NGEPMIDBBatch.Type
        Get
            Type = msBatchType
        End Get
        Set(ByVal value As String)
            msBatchType = value
        End Set
    End Property

    Public Property AdjustmentAmount() As Decimal
        Get
            AdjustmentAmount = mcAdjAmount
        End Get
        Set(ByVal value As Decimal)
            mcAdjAmount = value
        End Set
    End Property

    Public Property BatchGroupDate() As Date
        Get
            BatchGroupDate = mdtBatchGroupDate
        End Get
        Set(ByVal Value As Date)
            mdtBatchGroupDate = Value
        End Set
    End Property

    Public Property BatchGroupNumber() As String Implements NGEPMIDBBatch.BatchGroupNumber
        Get
            BatchGroupNumber = msBatchGroupNbr
        End Get
        Set(ByVal Value As String)
            msBatchGroupNbr = Value
        End Set
    End Property

    Public Property AutoAdjustment() As Boolean
        Get
            AutoAdjustment = mbAutoAdjustment
        End Get
        Set(ByVal Value As Boolean)
            mbAutoAdjustment = Value
        End Set
    End Property

    Public Property Balanced() As Boolean
        Get
            Balanced = mbBalanced
        End Get
        Set(ByVal Value As Boolean)
            mbBalanced = Value
        End Set
    End Property

    Public Property BatchDate() As Date
        Get
            BatchDate = mdtBatchDate
        End Get
        Set(ByVal Value As Date)
            mdtBatchDate = Value
        End Set
    End Property

    Public Property AdjudicationDate() As Date
        Get
            AdjudicationDate = mdtAdjudicationDate
        End Get
        Set(ByVal value As Date)
            mdtAdjudicationDate = value
        End Set
    End Property

    Public Property CreateDate() As Date
        Get
            CreateDate = mdtCreateDate
        End Get
        Set(ByVal Value As Date)
            mdtCreateDate = Value
        End Set
    End Property

    Public Property DefaultDate() As Date
        Get
            DefaultDate = mdtDefaultDate
        End Get
        Set(ByVal Value As Date)
            mdtDefaultDate = Value
        End Set
    End Property

    Public Property DefaultTracking() As String Implements NGEPMIDBBatch.DefaultTracking
        Get
            DefaultTracking = msDefaultTracking
        End Get
        Set(ByVal sValue As String)
            msDefaultTracking = sValue
        End Set
    End Property

    Public Property Description() As String Implements NGEPMIDBBatch.Description
        Get
            Description = msDescription
        End Get
        Set(ByVal sValue As String)
            ' Trimmed on set, so the stored description never has leading or trailing spaces.
            msDescription = Trim(sValue)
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
    Public Property BatchNumber() As String Implements NGEPMIDBBatch.BatchNumber
        Get
            ' A positive number is padded to four digits, so "12" gives "0012". Zero or a negative
            ' value such as "-1" gives an empty string, and non-numeric text is returned
            ' unchanged.
            If IsNumeric(msIndex) = True Then
                If CInt(msIndex) > 0 Then
                    BatchNumber = msIndex.PadLeft(4, "0"c)
                Else
                    BatchNumber = String.Empty
                End If
            Else
                BatchNumber = msIndex
            End If
        End Get
        Set(ByVal Value As String)
            msIndex = Value
        End Set
    End Property

    Public Property BatchOwner() As Integer
        Get
            BatchOwner = mlBatchOwner
        End Get
        Set(ByVal Value As Integer)
            mlBatchOwner = Value
        End Set
    End Property

    Public Property Parent() As MITAREXBatchGroup
        Get
            Parent = mobjParent
        End Get
        Set(ByVal Value As MITAREXBatchGroup)
            mobjParent = Value
        End Set
    End Property

    Public Property PostDate() As Date
        Get
            PostDate = mdtPostDate
        End Get
        Set(ByVal Value As Date)
            mdtPostDate = Value
        End Set
    End Property

    Public Property Posted() As Boolean
        Get
            Posted = mbPosted
        End Get
        Set(ByVal Value As Boolean)
            mbPosted = Value
        End Set
    End Property

    Public Property PostedBy() As String Implements NGEPMIDBBatch.PostedBy
        Get
            PostedBy = msPostedBy
        End Get
        Set(ByVal Value As String)
            msPostedBy = Value
        End Set
    End Property

    Public Property PostingInProgress() As Boolean
        Get
            PostingInProgress = mbPostingInProgress
        End Get
        Set(ByVal Value As Boolean)
            mbPostingInProgress = Value
        End Set
    End Property

    Public ReadOnly Property PracticeID() As String Implements NGEPMIDBBatch.PracticeID
        Get
            ' An EntPracticeID set on the batch takes precedence, and otherwise the practice comes
            ' from gcMisc.
            If Len(Me.EntPracticeID) < 1 Then
                If gcMisc Is Nothing = False Then
                    PracticeID = gcMisc.PracticeID
                Else
                    gcMisc.ShowMessageBox("Internal error:  " & TypeName(gcMisc) & " object not set (" & TypeName(Me) & ".PracticeID)." & vbCrLf & gcMisc.ErrorContactMsg, MsgBoxStyle.Critical, "")
                    PracticeID = String.Empty
                End If
            Else
                PracticeID = Me.EntPracticeID
            End If
        End Get
    End Property

    Public Property EntPracticeID() As String Implements NGEPMIDBBatch.EntPracticeID
        Get
            EntPracticeID = msEntPracticeID
        End Get
        Set(ByVal value As String)
            msEntPracticeID = value
        End Set
    End Property

    Public ReadOnly Property Properties(Optional ByVal sKey As String = "") As Object
        Get
            ' With a key this returns one MITAREXProperty, and Collection.Item raises if the key
            ' is absent. With no key it returns the whole collection.
            If Len(sKey) > 0 Then
                Properties = mcolProperties.Item(sKey)
            Else
                Properties = mcolProperties
            End If
        End Get
    End Property

    Public Property TimeStamp() As String
        Get
            TimeStamp = msTimeStamp
        End Get
        Set(ByVal sValue As String)
            msTimeStamp = sValue
        End Set
    End Property

    Public Property Transactions As MITAREXTransactions
        Get
            ' Created lazily. The parent is assigned on any read where it is missing, so a list
            ' assigned through the setter gets this batch as parent on its next read if it has
            ' none.
            If (mobjTransactions Is Nothing) Then
                mobjTransactions = New MITAREXTransactions
            End If

            If mobjTransactions.Parent Is Nothing Then
                mobjTransactions.Parent = Me
            End If

            Transactions = mobjTransactions
        End Get
        Set(value As MITAREXTransactions)
            mobjTransactions = value
        End Set
    End Property

    Public Property BilledAmount() As Decimal
        Get
            BilledAmount = mcBilledAmount
        End Get
        Set(ByVal Value As Decimal)
            ' The value goes through the "#0.00" text format and is converted back to Decimal, so
            ' it keeps two decimal places. For example, 7 becomes "7.00" and then 7.00. Any extra
            ' decimals are rounded as VB6.Format does.
            mcBilledAmount = VB6.Format(Value, "#0.00")
        End Set
    End Property

    Public Property ICSBatchID As String
        Get
            ICSBatchID = msICSBatchID
        End Get
        Set(value As String)
            msICSBatchID = value
        End Set
    End Property

    Public Property ApprovedAmount() As Decimal
        Get
            ApprovedAmount = mcApprovedAmount
        End Get
        Set(ByVal Value As Decimal)
            ' Stored with two decimal places, the same way as BilledAmount.
            mcApprovedAmount = VB6.Format(Value, "#0.00")
        End Set
    End Property

    Public Property PaidAmount() As Decimal
        Get
            PaidAmount = mcPaidAmount
        End Get
        Set(ByVal Value As Decimal)
            mcPaidAmount = VB6.Format(Value, "#0.00")
        End Set
    End Property

    Public Property PracBatch() As Boolean
        Get
            PracBatch = mbPracBatch
        End Get
        Set(ByVal Value As Boolean)
            mbPracBatch = Value
        End Set
    End Property

#End Region

#Region "Private Functions and Subs"

    Private Sub BuildPropertyCollection()
        Dim iPCount As Short
        Dim objProp As MITAREXProperty
        Dim marPropName As Object
        Dim marPropSQL As Object

        ' These two arrays are parallel, so the i-th name pairs with the i-th column (for example,
        ' "Index" with "batch_nbr"). They must keep the same length and order, and a repeated name
        ' would make Collection.Add raise.
        marPropName = New Object() {"ID", "BatchDate", "Index", "Description", "DefaultTracking", "DefaultDate", "PostedBy", "PostDate", "TimeStamp", "AdjudicationDate"}
        marPropSQL = New Object() {"batch_date + batch_nbr", "batch_date", "batch_nbr", "description", "def_tracking_desc_40", "def_tran_date", "posted_by", "posted_date", "row_timestamp", "def_adjudication_date"}

        For iPCount = 0 To UBound(marPropName)
            objProp = New MITAREXProperty
            With objProp
                .Name = marPropName(iPCount)
                .SQLColumn = marPropSQL(iPCount)
            End With
            ' Keyed by Name, which is the key Properties(sKey) looks up.
            mcolProperties.Add(objProp, objProp.Name)
            objProp = Nothing
        Next
    End Sub

#End Region

#Region "Class Initialization and Termination"

    ''' <summary>
    ''' Clear runs first. mcolProperties must exist before BuildPropertyCollection fills it.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        ' Must clear on the instantiation
        Clear()

        mcolProperties = New Collection 'Must always be instantiated
        Call BuildPropertyCollection()

        Me.CreateDate = mmInitDate
        ' The -1 is stored as the text "-1", which the BatchNumber getter reports as an empty
        ' string until a real number is set.
        Me.BatchNumber = -1
        Me.Posted = False
        Me.Deleted = False

        ' -1 marks the batch as having no owner, which the interface Owner reports as an empty
        ' string.
        Me.BatchOwner = -1
    End Sub
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        mcolProperties = Nothing
    End Sub
#End Region

#Region "Object Functions"

    Public Sub Clear()
        'To clean up memory
        Destroy()
    End Sub

    ''' <summary>
    ''' Releases the parent and the transaction list but leaves mcolProperties intact, so Properties
    ''' still works after Clear.
    ''' </summary>
    Public Sub Destroy()
        ' Tear down class objects
        mobjParent = Nothing

        If mobjTransactions Is Nothing = False Then
            ' Guarded by the check above, so going through the property here does not create a new
            ' list.
            Call Me.Transactions.Destroy()
            mobjTransactions = Nothing
        End If

    End Sub

#End Region

#Region "NGEPMIDBBatch"

    Private Property NGEPMIDBBatch_AdjudicationDate() As String Implements NGEPMIDBBatch.AdjudicationDate
        Get
            ' Date.MinValue, the default for an unset date, is reported as an empty string, and
            ' any other date as yyyyMMdd.
            If mdtAdjudicationDate.Equals(Date.MinValue) Then
                NGEPMIDBBatch_AdjudicationDate = String.Empty
            Else
                NGEPMIDBBatch_AdjudicationDate = mdtAdjudicationDate.ToString("yyyyMMdd")
            End If
        End Get
        Set(Value As String)
            ' Text without a slash is first passed through gcODBC.DBFormat as a date, while text
            ' with a slash is parsed as given. If Date.TryParse fails, it stores Date.MinValue,
            ' and the getter then returns an empty string.
            If Not Value.Contains("/") Then
                Value = gcODBC.DBFormat(Value, TransTypeFormat.tcdate, True)
            End If

            Date.TryParse(Value, mdtAdjudicationDate)
        End Set
    End Property

    Private Property NGEPMIDBBatch_AdjustmentAmount() As String Implements NGEPMIDBBatch.AdjustmentAmount
        Get
            NGEPMIDBBatch_AdjustmentAmount = mcAdjAmount.ToString()
        End Get

        Set(value As String)
            ' A failed parse stores 0, and the stored value is not rounded to two places the way
            ' the typed setter rounds it.
            Decimal.TryParse(value, mcAdjAmount)
        End Set
    End Property

    Private Property NGEPMIDBBatch_ApprovedAmount() As String Implements NGEPMIDBBatch.ApprovedAmount
        Get
            NGEPMIDBBatch_ApprovedAmount = mcApprovedAmount.ToString()
        End Get
        Set(value As String)
            Decimal.TryParse(value, mcApprovedAmount)
        End Set
    End Property

    Private Property NGEPMIDBBatch_BatchGroupDate() As String Implements NGEPMIDBBatch.BatchGroupDate

        Get
            If mdtBatchGroupDate.Equals(Date.MinValue) Then
                NGEPMIDBBatch_BatchGroupDate = String.Empty
            Else
                NGEPMIDBBatch_BatchGroupDate = mdtBatchGroupDate.ToString("yyyyMMdd")
            End If
        End Get
        Set(Value As String)
            ' Applies the same date rules as AdjudicationDate to the batch group date.
            If Not Value.Contains("/") Then
                Value = gcODBC.DBFormat(Value, TransTypeFormat.tcdate, True)
            End If
            Date.TryParse(Value, mdtBatchGroupDate)
        End Set
    End Property

    Private Property NGEPMIDBBatch_BilledAmount() As String Implements NGEPMIDBBatch.BilledAmount
        Get
            NGEPMIDBBatch_BilledAmount = mcBilledAmount.ToString()
        End Get
        Set(value As String)
            Decimal.TryParse(value, mcBilledAmount)
        End Set
    End Property

    Private Property NGEPMIDBBatch_CreateDate() As String Implements NGEPMIDBBatch.CreateDate
        Get
            ' Because the constructor sets mmInitDate rather than Date.MinValue, a new batch
            ' reports a non-empty create date here.
            If mdtCreateDate.Equals(Date.MinValue) Then
                NGEPMIDBBatch_CreateDate = String.Empty
            Else
                NGEPMIDBBatch_CreateDate = mdtCreateDate.ToString("yyyyMMdd")
            End If
        End Get

        Set(Value As String)
            If Not Value.Contains("/") Then
                Value = gcODBC.DBFormat(Value, TransTypeFormat.tcdate, True)
            End If

            Date.TryParse(Value, mdtCreateDate)
        End Set
    End Property

    Private Property NGEPMIDBBatch_DefaultDate() As String Implements NGEPMIDBBatch.DefaultDate
        Get
            If mdtDefaultDate.Equals(Date.MinValue) Then
                NGEPMIDBBatch_DefaultDate = String.Empty
            Else
                NGEPMIDBBatch_DefaultDate = mdtDefaultDate.ToString("yyyyMMdd")
            End If
        End Get
        Set(Value As String)

            If Not Value.Contains("/") Then
                Value = gcODBC.DBFormat(Value, TransTypeFormat.tcdate, True)
            End If

            Date.TryParse(Value, mdtDefaultDate)
        End Set
    End Property

    Private Property NGEPMIDBBatch_Deleted() As String Implements NGEPMIDBBatch.Deleted
        Get
            ' Only the text "Y" or "y" sets the flag, and any other text clears it.
            NGEPMIDBBatch_Deleted = IIf(mbDeleted, "Y", "N")
        End Get
        Set(Value As String)
            mbDeleted = IIf(Value.ToUpper = "Y", True, False)
        End Set
    End Property

    Private Property NGEPMIDBBatch_DeleteDate() As String Implements NGEPMIDBBatch.DeleteDate
        Get
            If mdtDeleteDate.Equals(Date.MinValue) Then
                NGEPMIDBBatch_DeleteDate = String.Empty
            Else
                NGEPMIDBBatch_DeleteDate = mdtDeleteDate.ToString("yyyyMMdd")
            End If
        End Get
        Set(Value As String)
            If Not Value.Contains("/") Then
                Value = gcODBC.DBFormat(Value, TransTypeFormat.tcdate, True)
            End If
            ' Applies the same parse rules as the other date setters, so text that fails to parse
            ' clears the delete date to Date.MinValue.
            Date.TryParse(Value, mdtDeleteDate)
        End Set
    End Property

    Private Property NGEPMIDBBatch_Owner() As String Implements NGEPMIDBBatch.Owner
        Get
            ' The -1 set by the constructor is the only value reported as an empty string.
            If mlBatchOwner = -1 Then
                NGEPMIDBBatch_Owner = String.Empty
            Else
                NGEPMIDBBatch_Owner = mlBatchOwner.ToString()
            End If
        End Get
        Set(Value As String)
            ' A failed parse stores 0, not -1, so Owner then returns "0" rather than an empty
            ' string.
            Int32.TryParse(Value, mlBatchOwner)
        End Set
    End Property

    Private Property NGEPMIDBBatch_PaidAmount() As String Implements NGEPMIDBBatch.PaidAmount
        Get
            NGEPMIDBBatch_PaidAmount = mcPaidAmount.ToString()
        End Get

        Set(value As String)
            ' Applies the same unrounded parse as the other interface amounts, so text that fails
            ' to parse leaves 0.
            Decimal.TryParse(value, mcPaidAmount)
        End Set
    End Property

    Private Property NGEPMIDBBatch_PostDate() As String Implements NGEPMIDBBatch.PostDate
        Get
            If mdtPostDate.Equals(Date.MinValue) Then
                NGEPMIDBBatch_PostDate = String.Empty
            Else
                NGEPMIDBBatch_PostDate = mdtPostDate.ToString("yyyyMMdd")
            End If
        End Get
        Set(Value As String)
            ' Applies the same date rules as the other interface dates, so text that fails to
            ' parse leaves PostDate at Date.MinValue.
            If Not Value.Contains("/") Then
                Value = gcODBC.DBFormat(Value, TransTypeFormat.tcdate, True)
            End If
            Date.TryParse(Value, mdtPostDate)
        End Set
    End Property

    Private Property NGEPMIDBBatch_Posted() As String Implements NGEPMIDBBatch.Posted
        Get
            NGEPMIDBBatch_Posted = IIf(mbPosted, "Y", "N")
        End Get
        Set(Value As String)
            ' Only "Y" or "y" marks the batch as posted.
            mbPosted = IIf(Value.ToUpper = "Y", True, False)
        End Set
    End Property

    Private Property NGEPMIDBBatch_BatchDate() As String Implements NGEPMIDBBatch.BatchDate

        Get
            If mdtBatchDate.Equals(Date.MinValue) Then
                NGEPMIDBBatch_BatchDate = String.Empty
            Else
                NGEPMIDBBatch_BatchDate = mdtBatchDate.ToString("yyyyMMdd")
            End If
        End Get
        Set(Value As String)
            ' Applies the same date rules as the other interface dates, so a batch date read from
            ' text that fails to parse is reported back as an empty string.
            If Not Value.Contains("/") Then
                Value = gcODBC.DBFormat(Value, TransTypeFormat.tcdate, True)
            End If
            Date.TryParse(Value, mdtBatchDate)
        End Set
    End Property

#End Region


End Class
