' Holds one index field of a document type, with its identity, flags, sequence and display format.
' ZENRERODocType.Save reads the GUID, Required, Sequence, Trigger and Visible values when it
' writes field rows. FormatIndex turns a format code into a display mask and a numeric flag. The
' GUID is created on first read when none was assigned, and ColKey follows it. Option Strict On is
' why the practice preference below is converted with Convert.ToBoolean.
Option Compare Text
Option Explicit On
Option Strict On

''' <summary>
''' One index field of a document type. Its GUID, Required, Sequence, Trigger and Visible values are
''' written by ZENRERODocType.Save.
''' </summary>
Public Class ZENREROField
    Private mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    Private mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB
    Private msGUID As String = String.Empty
    Private msDesc As String = String.Empty
    Private mbRequired As Boolean
    Private mbHidden As Boolean
    Private msPickListRefID As String = String.Empty
    Private moPickList As ZENREROPickList
    Private mbDirty As Boolean
    Private moIndexType As ZENREROIndexType
    Private mbTrigger As Boolean
    Private mbVisible As Boolean
    Private miSequence As Integer
    Private miFormatIndex As Integer
    Private msFormatString As String = String.Empty
    Private mbIsNumericType As Boolean
    Private msColKey As String = String.Empty
    Private miDisplaySequence As Integer
    Private mbEMRUpdate As Boolean

    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    ''' <summary>
    ''' As in ZENRERODocType, a read before any set fixes the key to GUID. Unlike that class, the
    ''' setter stores the value without passing it through FixGUID_.
    ''' </summary>
    Public Property ColKey() As String
        Get
            If String.IsNullOrEmpty(msColKey) Then
                msColKey = GUID
            End If
            Return msColKey
        End Get
        Set(ByVal Value As String)
            If Not String.IsNullOrEmpty(msColKey) Then
                Throw New ApplicationException("The ColKey property is already set.  If you would like to use a custom ColKey value, it must be set before the Name property.")
            End If
            msColKey = Value
        End Set
    End Property

    Public Property Desc() As String
        Get
            Return msDesc
        End Get
        Set(ByVal sDescription As String)
            msDesc = sDescription
        End Set
    End Property

    Public Property GUID() As String
        Get
            ' An empty GUID is replaced by a new one from GetGuid_ on first read and then kept.
            ' Reading ColKey or saving a new field therefore gives the field its identity. Values
            ' given through the setter go through FixGUID_.
            If String.IsNullOrEmpty(msGUID) Then
                msGUID = GetGuid_(mcMisc, mcODBC)
            End If
            Return msGUID
        End Get
        Set(ByVal sGUID As String)
            msGUID = FixGUID_(sGUID)
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal bRequired As Boolean)
            mbRequired = bRequired
        End Set
    End Property

    Public Property Hidden() As Boolean
        Get
            Return mbHidden
        End Get
        Set(ByVal bHidden As Boolean)
            mbHidden = bHidden
        End Set
    End Property

    Public Property PickList() As ZENREROPickList
        Get
            Return moPickList
        End Get
        Set(ByVal oPickList As ZENREROPickList)
            moPickList = oPickList
        End Set
    End Property

    Public Property PickListRefID() As String
        Get
            Return msPickListRefID
        End Get
        Set(ByVal sPickListRefID As String)
            msPickListRefID = sPickListRefID
        End Set
    End Property

    Public Property IsDirty() As Boolean
        Get
            Return mbDirty
        End Get
        Set(ByVal bIsDirty As Boolean)
            mbDirty = bIsDirty
        End Set
    End Property

    Public Property IndexType() As ZENREROIndexType
        Get
            Return moIndexType
        End Get
        Set(ByVal oIndexType As ZENREROIndexType)
            moIndexType = oIndexType
        End Set
    End Property

    Public Property Trigger() As Boolean
        Get
            Return mbTrigger
        End Get
        Set(ByVal value As Boolean)
            mbTrigger = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return mbVisible
        End Get
        Set(ByVal value As Boolean)
            mbVisible = value
        End Set
    End Property

    Public Property Sequence() As Integer
        Get
            Return miSequence
        End Get
        Set(ByVal value As Integer)
            miSequence = value
        End Set
    End Property

    Public ReadOnly Property FormatString() As String
        Get
            Return msFormatString
        End Get
    End Property

    Public ReadOnly Property IsNumericType() As Boolean
        Get
            Return mbIsNumericType
        End Get
    End Property

    Public Property FormatIndex() As Integer
        Get
            Return miFormatIndex
        End Get
        Set(ByVal Index As Integer)
            ' Only code 1 sets IsNumericType, and no code resets it, so code 1 followed by code 4
            ' leaves IsNumericType True with FormatString '#####'. Code 1, and any code outside 0
            ' to 5, keeps the previous FormatString while still storing the index.
            Select Case Index
                Case 0
                    msFormatString = String.Empty
                Case 1
                    mbIsNumericType = True
                Case 2
                    msFormatString = "(###)###-####"
                Case 3
                    ' The practice preference is read when the index is set, so a later change to
                    ' the preference does not alter a mask already chosen.
                    If Convert.ToBoolean(mcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.Extended_Account_Fields, False)) Then
                        msFormatString = "&&&-&&-&&&&"
                    Else
                        msFormatString = "###-##-####"
                    End If
                Case 4
                    msFormatString = "#####"
                Case 5
                    msFormatString = "#####-####"
            End Select
            miFormatIndex = Index
        End Set
    End Property

    Public Property DisplaySequence() As Integer
        Get
            Return miDisplaySequence
        End Get
        Set(ByVal Value As Integer)
            miDisplaySequence = Value
        End Set
    End Property

    ''' <summary>
    ''' Has the same effect as the PickList setter.
    ''' </summary>
    Friend Sub SetPickList(ByRef oPickList As ZENREROPickList)
        moPickList = oPickList
    End Sub

    Public Property EMRUpdate() As Boolean
        Get
            Return mbEMRUpdate
        End Get
        Set(ByVal value As Boolean)
            mbEMRUpdate = value
        End Set
    End Property

End Class
