#Region "Comment Block"
' Name:			NGEPMCMRNType
' Type:			Class
' Desc:			This class contains the operations and properties for
'				Patient Number Types.
#End Region

Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

''' <summary>
''' Holds one medical record number type's fields. Dispose and the finalizer both route through
''' Destroy, which only sets the destroyed flag.
''' </summary>
Public Class NGEPMCMRNType : Implements IDisposable

#Region "Event Procedures"

#Region "Class_Initialize"
    Private Sub Class_Initialize_Renamed()

        ' Default values.
        Clear()
        '
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
#End Region


#Region "Class_Terminate"
    Private Sub Class_Terminate_Renamed()

        ' Destroy runs here only once, unless Clear has reset the flag since.
        If Not mbDestroy Then
            Destroy()
        End If
    End Sub
#End Region

#End Region

#Region "Internal Variables"

    ' Indicates whether the destructor has been called explicitly.
    Private mbDestroy As Boolean

#End Region

#Region "Properties Declarations"

    'Description:- This property specifies the Type ID of MRN.
    Private msMRNTypeID As String

    'Description:- This property specifies the Practice ID.
    Private msPracticeID As String

    'Description:- This property specifies the Description of MRN.
    Private msDescription As String

    'Description:- This property specifies the TimeStamp.
    Private msTimeStamp As String

    'Description:- This property specifies the record phase State.
    Private menmRecordPhase As MITAREXBusinessEnums.RecordPhaseEnum
#End Region

#Region "Property Procedures"

    Public Property MRNTypeID() As String
        Get
            Return msMRNTypeID
        End Get
        Set(ByVal value As String)
            ' The type ID is trimmed on both sides, while PracticeID below is only right-trimmed,
            ' so leading spaces in a practice ID are kept.
            msMRNTypeID = Trim(value)
        End Set
    End Property


    Public Property PracticeID() As String
        Get
            Return msPracticeID
        End Get
        Set(ByVal value As String)
            msPracticeID = RTrim(value)
        End Set
    End Property

    Public Property Description() As String
        Get
            Return msDescription
        End Get
        Set(ByVal value As String)
            msDescription = value
        End Set
    End Property


    Public Property TimeStamp() As String
        Get
            Return msTimeStamp
        End Get
        Set(ByVal value As String)
            msTimeStamp = value
        End Set
    End Property

    Public Property RecordPhase() As MITAREXBusinessEnums.RecordPhaseEnum
        Get
            Return menmRecordPhase
        End Get
        Set(ByVal value As MITAREXBusinessEnums.RecordPhaseEnum)
            menmRecordPhase = value
        End Set
    End Property

#End Region

#Region "Procedure Declarations"

    'Description:     This procedure clears the values of all private variables.
    Public Sub Clear()

        ' Clear resets the flag after Destroy, so the object counts as live and a later terminate
        ' will destroy it again.
        Destroy()
        mbDestroy = False
        msMRNTypeID = vbNullString
        msPracticeID = vbNullString
        msDescription = vbNullString
        msTimeStamp = vbNullString
        menmRecordPhase = Nothing

    End Sub


    'Description:     Sets all the variables to nothing/null
    Public Sub Destroy()

        ' Only the flag changes here; the property fields keep their values.
        mbDestroy = True

    End Sub

#End Region

#Region "Destructor Methods"

    Protected Overrides Sub Finalize()
        Dispose(False)
        MyBase.Finalize()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Destroy is skipped on the finalizer path, where disposing is False.
        If disposing Then
            Destroy()
        End If
    End Sub

#End Region

End Class
