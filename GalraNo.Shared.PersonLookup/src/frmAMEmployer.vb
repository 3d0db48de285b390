' Holds the controls and private state of a Windows Forms dialog built on NGEPMBaseForm. Its text
' boxes cover two addresses, a city, an external ID, primary and secondary contact names, email,
' type of business and a note, alongside OK, Cancel, change, delete, account and insert buttons, a
' list and a tab page. Every control is declared WithEvents, so a method marked Handles on one of
' these fields is attached or detached whenever that field is reassigned. Dispose releases the
' components container, then defers to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmAMEmployer
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Container for disposable components owned by the form; it may stay Nothing, which Dispose
    ''' checks before using it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Public WithEvents chkHide As System.Windows.Forms.CheckBox
    Public WithEvents picConvert As System.Windows.Forms.PictureBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdChange As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdAccount As System.Windows.Forms.Button
    Public WithEvents cmdIns As System.Windows.Forms.Button
    Public WithEvents lstExternal As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cmdMenu As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents vseExternal As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Public WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Public WithEvents txtCity As System.Windows.Forms.TextBox
    Public WithEvents txtExternalID As System.Windows.Forms.TextBox
    Public WithEvents txtContactFirst As System.Windows.Forms.TextBox
    Public WithEvents txtEmailAddress As System.Windows.Forms.TextBox
    Public WithEvents txtContactMiddle As System.Windows.Forms.TextBox
    Public WithEvents txtContactLast As System.Windows.Forms.TextBox
    Public WithEvents txtTypeOfBusiness As System.Windows.Forms.TextBox
    Public WithEvents txtNote As System.Windows.Forms.TextBox
    Public WithEvents txtSecContactLast As System.Windows.Forms.TextBox
    Public WithEvents txtSecContactMiddle As System.Windows.Forms.TextBox
    Public WithEvents txtSecContactFirst As System.Windows.Forms.TextBox
    Public WithEvents optBillingAddress As System.Windows.Forms.RadioButton
    Public WithEvents txtContactExt As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
#Disable Warning BC40000 ' Type or member is obsolete
#Enable Warning BC40000 ' Type or member is obsolete
#Disable Warning BC40000 ' Type or member is obsolete
#Enable Warning BC40000 ' Type or member is obsolete

    Private Const ngNormHeight As Short = 7845

    Private mlListhWnd As Integer
    Private mbHideDirtyFlag As Boolean
    Private mbDupFlag As Boolean
    Private mbLoading As Boolean
    Private mtBillAddress As AddressTYPE
    Private mtSecAddress As AddressTYPE
    Private mbDirty As Boolean               'Object variables
    ''' <summary>
    ''' Declared without bounds, so this array is Nothing until it is assigned or ReDim'd; code
    ''' indexing it must allow for that.
    ''' </summary>
    Private macTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
    Private miNumCols As Short
    Private mlNumRows As Integer

    Private mcZip As GalraNo.Epm.Components.ZipCode.MITAREXZipCode

    Private mbSecure As Boolean

    ''' <summary>
    ''' Two separate fields of the same mode enum let two modification modes be held at once.
    ''' </summary>
    Private meMode As EmployerModificationMode
    Private meMode2 As EmployerModificationMode

    Private msEmployerID As String
    Private msEmployerName As String
    Private msPersonID As String
    Private miStatus As Short

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True on an explicit Dispose call and False from the finalizer; only the
        ' True path touches managed objects such as the container.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths, so the base form cleans up even when components is Nothing or
        ' Disposing is False.
        MyBase.Dispose(Disposing)
    End Sub
End Class
