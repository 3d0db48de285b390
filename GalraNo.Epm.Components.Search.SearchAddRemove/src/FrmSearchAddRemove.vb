' Declares the designer-side part of a partial form class: a Dispose override and the private
' fields that hold the form's state. That state includes a dirty flag, mode and status values,
' three list box references, a search component and a hashtable of extended parameters. Disposal
' releases the designer's component container before handing off to the base form.
Imports GalraNo.Epm.Components.App.Profile
Imports GalraNo.Epm.Components.CodeBox
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports Microsoft.VisualBasic.Compatibility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSearchAddRemove
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The container is released only when Disposing is true and a container exists. A call
        ' with Disposing false skips this step.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's cleanup runs in every case, after the container has been handled.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer

    Private mbDirty As Boolean
    Private miSearchCols As Int32
    Private mcolTempTableNameCollection As Collection
    Private meStatus As AddRemoveStatus
    Private msTransCodeType As String
    Private meMode As AddRemoveSearchMode
    Private msCaption As String
    Private mlSecTask As Integer
    Private msServiceDate As String
    Private msCodeListFile As String
    Private msLibraryType As String
    Private msServiceItemLibID As String
    Private msFilterName As String
    Private msEventDuration As String
    Private mbShowCheck As Boolean
    Private msSearchPersonID As String
    Private msSearchCaseID As String
    Private mbLoading As Boolean
    Private mlLabSystemID As Long
    Private mchTestType As Char
    Private mbdeclined As Boolean

    Private bIsCancelClickForm As Boolean
    Private Const Decline_String As String = "DECLINE"

    Private Const ngDeclineToSpecify As String = "11111111-1234-5678-3333-111122223333"
    Private mclstMembers As MITAREXListBox
    Private mclstAvailable As MITAREXListBox
    Private mclstPass As MITAREXListBox
    Private mcSearch As GalraNo.Epm.Components.Search.Search.MITAREXSearch

    'Images:

    Private _IscancelOkbt As Boolean
    Private _ExtendedParameters As Hashtable

End Class
