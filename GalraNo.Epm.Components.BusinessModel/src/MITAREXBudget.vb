' Holds one budget payment plan's dates, amounts, counts and flags, plus a keyed collection that
' maps each property name to a SQL column name. The constructor calls Clear and then
' BuildPropertyCollection. Clear runs Destroy, which drops the parent and transaction references,
' then sets three dates to mmEmptyDate and creates an empty property collection. Destroy sets
' mbDestroy, which Class_Terminate_Renamed checks so that it does not repeat Destroy.
Option Strict Off
Option Explicit On

Public Class MITAREXBudget
    Private mbEnabled As Boolean
    Private miDayOfMonth As Short
    Private miPaymentCount As Short
    Private mdtBudgetDate As Date
    Private mdtDueDate As Date
    Private mdtDelinquentDate As Date
    Private mdtTerminationDate As Date
    Private mcPaymentAmount As Decimal
    Private mcTotal As Decimal
    Private msBudgetType As String
    Private mbDestroy As Boolean
    Private mobjParent As MITAREXAccount
    Private mobjTransactions As MITAREXTransactions
    ''' <summary>
    ''' MITAREXProperty items keyed by property name; Clear replaces it with a new empty Collection.
    ''' </summary>
    Private mcolProperties As Collection
    Private ReadOnly Property DBSourceKeyType() As String
        Get
            DBSourceKeyType = "B"
        End Get
    End Property
    Public Property BudgetTypeInd() As String
        Get
            BudgetTypeInd = msBudgetType
        End Get
        Set(ByVal vData As String)
            msBudgetType = vData
        End Set
    End Property

    Public Property BudgetDate() As Date
        Get
            BudgetDate = mdtBudgetDate
        End Get
        Set(ByVal vData As Date)
            mdtBudgetDate = vData
        End Set
    End Property

    Public Property DayOfMonth() As Short
        Get
            DayOfMonth = miDayOfMonth
        End Get
        Set(ByVal vData As Short)
            miDayOfMonth = vData
        End Set
    End Property

    Public Property DelinquentDate() As Date
        Get
            DelinquentDate = mdtDelinquentDate
        End Get
        Set(ByVal vData As Date)
            mdtDelinquentDate = vData
        End Set
    End Property

    Public Property DueDate() As Date
        Get
            DueDate = mdtDueDate
        End Get
        Set(ByVal vData As Date)
            mdtDueDate = vData
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Enabled = mbEnabled
        End Get
        Set(ByVal vData As Boolean)
            mbEnabled = vData
        End Set
    End Property

    Public Property PaymentAmount() As Decimal
        Get
            ' Both the normal path and the error path pass through Exit_Prop, so
            ' gcMisc.ReRaiseError runs after every read.
            On Error GoTo Err_Prop
            PaymentAmount = mcPaymentAmount
Exit_Prop:
            gcMisc.ReRaiseError()
            Exit Property

Err_Prop:
            ' Logs the error, then appends its description and "MITAREXBudget.PaymentAmount" as a
            ' new line of the module-wide gsErrorMessage.
            gcMisc.MMErrorMsg(Err, TypeName(Me), "PaymentAmount")
            modBusinessModel.gsErrorMessage = modBusinessModel.gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".PaymentAmount"
            GoTo Exit_Prop
        End Get
        Set(ByVal vData As Decimal)
            mcPaymentAmount = vData
        End Set
    End Property

    Public Property PaymentCount() As Short
        Get
            PaymentCount = miPaymentCount
        End Get
        Set(ByVal vData As Short)
            miPaymentCount = vData
        End Set
    End Property

    Public ReadOnly Property PracticeID() As String
        Get
            ' A missing gcMisc shows a critical message box and returns an empty string instead of
            ' raising an error.
            If Not gcMisc Is Nothing Then
                PracticeID = gcMisc.PracticeID
            Else
                MsgBox("Internal error:  MMMisc object not set (" & TypeName(Me) & ".PracticeID).", MsgBoxStyle.Critical, "")
                PracticeID = String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property Properties(Optional ByVal sKey As String = "") As Object
        Get
            ' An empty key returns the whole collection; any other key returns the matching
            ' MITAREXProperty, and a key not in the collection raises an error from
            ' Collection.Item.
            If Len(sKey) > 0 Then
                Properties = mcolProperties.Item(sKey)
            Else
                Properties = mcolProperties
            End If
        End Get
    End Property

    Public Property TerminationDate() As Date
        Get
            TerminationDate = mdtTerminationDate
        End Get
        Set(ByVal vData As Date)
            mdtTerminationDate = vData
        End Set
    End Property

    Public Property Total() As Decimal
        Get
            Total = mcTotal
        End Get
        Set(ByVal vData As Decimal)
            mcTotal = vData
        End Set
    End Property

    Public Property Transactions() As MITAREXTransactions
        Get
            Transactions = mobjTransactions
        End Get
        Set(ByVal vData As MITAREXTransactions)
            mobjTransactions = vData
        End Set
    End Property

    Private Sub BuildPropertyCollection()
        Dim iAttribNumData As Short
        Dim v As Object
        Dim v2 As Object
        Dim oProp As MITAREXProperty


        ' The two arrays pair by index: for example, index 1 maps "DelinquentDate" to
        ' "budget_deliquent_date". Adding or moving an entry in one array means making the same
        ' change in the other.
        v = New Object() {"BudgetDate", "DelinquentDate", "DueDate", "Enabled", "PaymentCount", "PaymentAmount", "TerminationDate", "Total", "BudgetCycle", "DayOfMonth"}
        v2 = New Object() {"budget_date", "budget_deliquent_date", "budget_due_date", "budget_enabled_ind", "budget_num_payments", "budget_payment_amt", "budget_termination_date", "budget_total", "budget_cycle", "budget_day_of_month"}

        ' UBound is 9 here, so the loop creates ten properties.
        For iAttribNumData = 0 To CShort(UBound(v))
            oProp = New MITAREXProperty
            With oProp
                .Name = v(iAttribNumData)
                .SQLColumn = v2(iAttribNumData)
            End With
            ' Collection keys must be unique, so a repeated name raises an error; Clear's new
            ' collection keeps a rebuild from colliding with old keys.
            mcolProperties.Add(oProp, oProp.Name)
            oProp = Nothing
        Next iAttribNumData

    End Sub

    Private Sub Class_Initialize_Renamed()
        ' Clear must run first, because it creates the collection that BuildPropertyCollection
        ' adds to.
        Clear()
        BuildPropertyCollection()
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        mcolProperties = Nothing
        ' Skips the call when Destroy has already run and set mbDestroy.
        If mbDestroy = False Then
            Destroy()
        End If
    End Sub

    Private Sub InitializeProperties()
        mdtBudgetDate = mmEmptyDate
        mdtDelinquentDate = mmEmptyDate
        mdtDueDate = mmEmptyDate
    End Sub

    Private Sub InstantiateObjects()
        mcolProperties = New Collection
    End Sub

    Public Sub Clear()
        ' Destroy runs before the reset, so a reused instance has no parent or transactions.
        Destroy()
        InitializeProperties()
        InstantiateObjects()
        mbDestroy = False  'This is set to false here so it can be reused
    End Sub

    Public Sub Destroy()
        mobjParent = Nothing
        ' The null check lets Destroy run on a new instance. Otherwise the transactions are
        ' destroyed before this object drops its reference to them.
        If Not mobjTransactions Is Nothing Then
            Transactions.Destroy()
            mobjTransactions = Nothing
        End If
        mbDestroy = True
    End Sub
End Class
