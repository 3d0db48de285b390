' Represents an employer as a guarantor, holding its ID, name, primary flag, account and payers.
' It implements _IGuarantor by mapping CompanyName and Id onto its own Name and Id, while the
' person-name members always read as empty and ignore assignments. Clear tears the object down
' with Destroy and then rebuilds its account and property collection through InstantiateObjects;
' the constructor uses this same path.
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.FinancialTransaction

Public Class MITAREXEmployer
    Implements _IGuarantor
#Region "Property Variables"
    ''' <summary>
    ''' Stored exactly as given; nothing in this class reads it.
    ''' </summary>
    Private mbPrimary As Boolean
    Private msID As String
    Private msName As String
    Private mbDestroy As Boolean
    Private mobjAccount As MITAREXAccount
    ''' <summary>
    ''' Starts as Nothing after construction and Clear; the caller must assign it before the payers
    ''' can be enumerated.
    ''' </summary>
    Private mobjPayers As MITAREXPayers
    ''' <summary>
    ''' Recreated empty by every Clear and exposed whole or by key through Properties.
    ''' </summary>
    Private mcolProperties As Collection
#End Region

#Region " Properties "
    '- properties -------------------------------------------------------------------------

    Public Property Account() As MITAREXAccount
        Get
            Account = mobjAccount
        End Get
        Set(ByVal Value As MITAREXAccount)
            ' Assigning replaces the account that InstantiateObjects created; Destroy sets it back
            ' to Nothing.
            mobjAccount = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property Id() As String
        '---------------------------------------------------------------------------------------
        Get
            Id = msID
        End Get

        Set(ByVal Value As String)
            msID = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property Name() As String
        '---------------------------------------------------------------------------------------
        Get
            Name = msName
        End Get

        Set(ByVal Value As String)
            msName = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public Property Payers() As MITAREXPayers
        '---------------------------------------------------------------------------------------
        Get
            Payers = mobjPayers
        End Get

        Set(ByVal Value As MITAREXPayers)
            mobjPayers = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public ReadOnly Property PracticeID() As String
        '---------------------------------------------------------------------------------------
        Get
            ' The practice comes from the shared gcMisc object. If that object is not set, a
            ' critical message box is shown and an empty string is returned, so callers must allow
            ' for empty.
            If Not gcMisc Is Nothing Then
                PracticeID = gcMisc.PracticeID
            Else
                Call MsgBox("Internal error:  " & TypeName(gcMisc) & " object not set (" & TypeName(Me) & ".PracticeID).", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
                PracticeID = String.Empty
            End If
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    Public Property Primary() As Boolean
        '---------------------------------------------------------------------------------------
        Get
            Primary = mbPrimary
        End Get
        Set(ByVal Value As Boolean)
            mbPrimary = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Public ReadOnly Property Properties(Optional ByVal sKey As String = "") As Object
        '---------------------------------------------------------------------------------------
        Get
            ' A non-empty key returns that single entry, and a key that is not present raises a
            ' collection error. An empty key returns the whole collection.
            If Len(sKey) > 0 Then
                Properties = mcolProperties(sKey)
            Else
                Properties = mcolProperties
            End If
        End Get
    End Property

    '---------------------------------------------------------------------------------------
    Private Property _IGuarantor_CompanyName() As String Implements _IGuarantor.CompanyName
        '---------------------------------------------------------------------------------------
        Get
            ' The interface's company name reads and writes the employer's Name, so both views
            ' stay in step.
            _IGuarantor_CompanyName = Name
        End Get

        Set(ByVal Value As String)
            Name = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Private Property _IGuarantor_FirstName() As String Implements _IGuarantor.FirstName
        '---------------------------------------------------------------------------------------
        Get
            ' An employer has no person name, so this reads as empty and the setter discards
            ' whatever is assigned. The same holds for LastName and MiddleName.
            _IGuarantor_FirstName = String.Empty
        End Get

        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _IGuarantor_Id() As String Implements _IGuarantor.Id
        Get
            ' Passes straight through to Id, so values set through the interface or the class are
            ' the same field.
            Return Id
        End Get
        Set(ByVal value As String)
            Id = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Private Property _IGuarantor_LastName() As String Implements _IGuarantor.LastName
        '---------------------------------------------------------------------------------------
        Get
            _IGuarantor_LastName = String.Empty
        End Get

        Set(ByVal Value As String)
        End Set
    End Property

    '---------------------------------------------------------------------------------------
    Private Property _IGuarantor_MiddleName() As String Implements _IGuarantor.MiddleName
        '---------------------------------------------------------------------------------------
        Get
            _IGuarantor_MiddleName = String.Empty
        End Get

        Set(ByVal Value As String)
        End Set
    End Property

#End Region

#Region " Methods "

    '- methods ----------------------------------------------------------------------------

    Public Sub Clear()
        ' Destroy drops the account and payers, then InstantiateObjects creates a new account and
        ' an empty property collection. Payers stays Nothing afterward.
        Call Destroy()
        Call InstantiateObjects()

        ' Resetting the flag after rebuilding marks the object as usable again.
        mbDestroy = False
    End Sub


    Public Sub Destroy()
        Dim oPayer As MITAREXPayer

        mobjAccount = Nothing
        If (mobjPayers IsNot Nothing) Then
            ' Each payer gets its own Destroy call before the collection reference is dropped.
            For Each oPayer In mobjPayers
                oPayer.Destroy()

            Next

            mobjPayers = Nothing
        End If

        oPayer = Nothing
        mbDestroy = True
    End Sub

#End Region

#Region " Constructors "

    '- constructors -----------------------------------------------------------------------

    '---------------------------------------------------------------------------------------
    Public Sub New()
        '---------------------------------------------------------------------------------------
        Call Clear()
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub InstantiateObjects()
        '---------------------------------------------------------------------------------------
        mcolProperties = New Collection
        ' A fresh account is created each time, so Account is not Nothing after construction or
        ' Clear until Destroy runs.
        mobjAccount = New MITAREXAccount
    End Sub

    '- eof constructors -------------------------------------------------------------------

#End Region

End Class
