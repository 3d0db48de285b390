' Holds the designer half of a partial wizard form built on NGEPMBaseForm, along with the private
' state the wizard keeps. The controls come in eighteen index-numbered sets, 0 through 17, and
' each set has a _lbl_ label, a _txtBox_ masked text box, a _cbBox_ combo box and two date combos,
' _dcBox1_ and _dcBox2_. Controls that share a suffix belong to the same index. The constructor
' builds all these controls through InitializeComponent, and Dispose releases the designer's
' component container before the base form cleans up. The arrays, page counters and flags at the
' end hold the wizard's per-page values and progress as class-level fields.
#Region "Imports"

Imports System.ComponentModel
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Base.Base
Imports GalraNo.Epm.Base.Controls
Imports GalraNo.Epm.Base.Data
Imports GalraNo.Epm.Base.Events
Imports GalraNo.Epm.Base.Extensions
Imports GalraNo.Epm.Base.Utilities
Imports GalraNo.Epm.Components.Insurance.Framework.States
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.RT.Client
Imports GalraNo.Epm.Components.Insurance.Framework.Interfaces
Imports GalraNo.Epm.Components.Insurance.Rts

#End Region ' Imports

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmRulesWizard
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Constructors"

    ''' <summary>
    '''     Sets up the initial state of the wizard
    ''' </summary>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region ' Constructors

#Region "Designer"

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The container is disposed only when Disposing is True, which is the explicit Dispose
        ' path and not finalization. The Nothing check stops a form with no container from
        ' throwing a NullReferenceException here.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call comes last so NGEPMBaseForm can release its own resources after the
        ' container is gone. Leaving it out would skip the base form's cleanup entirely.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' All tooltip text for the form's controls hangs off this one ToolTip instance.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Date combos come in pairs per index: _dcBox1_N and _dcBox2_N go with _lbl_N, _txtBox_N and
    ''' _cbBox_N. For example, index 2 is _lbl_2, _txtBox_2, _cbBox_2, _dcBox1_2 and _dcBox2_2. The
    ''' declarations are not in index order, so always match controls by the suffix number.
    ''' </summary>
    Public WithEvents _dcBox2_2 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox2_4 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox1_2 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox1_4 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    ''' <summary>
    ''' Some controls are declared Public and others Friend. Because frmRulesWizard is itself
    ''' Friend, ordinary code outside the assembly cannot reach either kind, so both modifiers give
    ''' the same reach in practice.
    ''' </summary>
    Public WithEvents _cbBox_4 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cbBox_2 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _dcBox2_8 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox2_7 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox2_6 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox2_5 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox2_3 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox2_1 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox2_0 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox1_8 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox1_7 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox1_6 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _dcBox1_5 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    ''' <summary>
    ''' Combo indices 8 through 17 are declared Public while 0 through 7 are Friend. Despite this
    ''' difference in modifiers, they belong to the same eighteen-index scheme as the text boxes and
    ''' labels.
    ''' </summary>
    Public WithEvents _cbBox_17 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cbBox_16 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cbBox_15 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cbBox_14 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cbBox_13 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cbBox_12 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cbBox_11 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cbBox_10 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cbBox_9 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _cbBox_8 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents _cbBox_7 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents _cbBox_6 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents _cbBox_5 As GalraNo.Epm.Components.UI.MITAREXComboEx
    ''' <summary>
    ''' The masked text boxes use the same 0 to 17 indices as the labels and combos.
    ''' </summary>
    Friend WithEvents _txtBox_17 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_16 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_15 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_14 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_13 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_12 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_11 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_10 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_9 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_8 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_7 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_6 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_5 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _dcBox1_3 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_1 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_0 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _txtBox_4 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _cbBox_3 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents _cbBox_1 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents _cbBox_0 As GalraNo.Epm.Components.UI.MITAREXComboEx
    Friend WithEvents _txtBox_0 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_1 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_2 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _txtBox_3 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Friend WithEvents _dcBox2_17 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox2_16 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox2_15 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox2_14 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox2_13 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox2_12 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox2_11 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox2_10 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox2_9 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_17 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_16 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_15 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_14 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_13 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_12 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_11 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_10 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    Friend WithEvents _dcBox1_9 As GalraNo.Epm.Components.UI.MITAREXDateCombo
    ''' <summary>
    ''' The labels run from _lbl_17 down to _lbl_0, which gives eighteen indices to match the
    ''' eighteen text boxes, combos and date-combo pairs.
    ''' </summary>
    Friend WithEvents _lbl_17 As System.Windows.Forms.Label
    Friend WithEvents _lbl_16 As System.Windows.Forms.Label
    Friend WithEvents _lbl_15 As System.Windows.Forms.Label
    Friend WithEvents _lbl_14 As System.Windows.Forms.Label
    Friend WithEvents _lbl_13 As System.Windows.Forms.Label
    Friend WithEvents _lbl_12 As System.Windows.Forms.Label
    Friend WithEvents _lbl_11 As System.Windows.Forms.Label
    Friend WithEvents _lbl_10 As System.Windows.Forms.Label
    Friend WithEvents _lbl_9 As System.Windows.Forms.Label
    Friend WithEvents _lbl_8 As System.Windows.Forms.Label
    Friend WithEvents _lbl_7 As System.Windows.Forms.Label
    Friend WithEvents _lbl_6 As System.Windows.Forms.Label
    Friend WithEvents _lbl_5 As System.Windows.Forms.Label
    Friend WithEvents _lbl_4 As System.Windows.Forms.Label
    Friend WithEvents _lbl_3 As System.Windows.Forms.Label
    Friend WithEvents _lbl_2 As System.Windows.Forms.Label
    Friend WithEvents _lbl_1 As System.Windows.Forms.Label
    Friend WithEvents _lbl_0 As System.Windows.Forms.Label
    ''' <summary>
    ''' dcBox2 has the MITAREXDateComboArray type, so it is a separate component and not one of the
    ''' numbered _dcBox2_ date combos. Despite the shared name, it is a different field.
    ''' </summary>
    Friend WithEvents dcBox2 As GalraNo.Epm.Components.UI.MITAREXDateComboArray
    ''' <summary>
    ''' txtLabel is a plain Windows Forms TextBox, unlike the masked MITAREX text boxes used for the
    ''' numbered inputs.
    ''' </summary>
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The spacer panels are MITAREXPanel controls. They are declared WithEvents like the input
    ''' controls, so a handler can attach to them with a Handles clause.
    ''' </summary>
    Friend WithEvents spacerPanel2 As GalraNo.Epm.Components.UI.MITAREXPanel
    Friend WithEvents spacerPanel3 As GalraNo.Epm.Components.UI.MITAREXPanel
    Friend WithEvents spacerPanel4 As GalraNo.Epm.Components.UI.MITAREXPanel
    Friend WithEvents spacerPanel1 As GalraNo.Epm.Components.UI.MITAREXPanel
    Friend WithEvents mainSpacerPanel2 As GalraNo.Epm.Components.UI.MITAREXPanel
    Friend WithEvents mainSpacerPanel1 As GalraNo.Epm.Components.UI.MITAREXPanel
    Friend WithEvents mainSpacerPanel3 As GalraNo.Epm.Components.UI.MITAREXPanel

#End Region ' Designer

#Region "Constants"

    ''' <summary>
    ''' Being Const, this text is compiled into each place that uses it, so changing it needs a
    ''' rebuild of every caller.
    ''' </summary>
    Private Const mmErrorContactMsg As String = "Please contact technical support."

#End Region ' Constants

#Region "Public Classes"

#End Region ' Public Classes

#Region "Private Variables"

    ' Variables that share values between forms
    Dim maoFieldValues() As MITAREXRulesResult
    ''' <summary>
    ''' Like maoFieldValues above, these arrays are declared without a size. They stay Nothing until
    ''' ReDim or an assignment gives them one, so reading Length or an element before then throws.
    ''' Because the elements are typed Object, values must be cast back to their real type when
    ''' read.
    ''' </summary>
    Dim maoReq() As Object, maoLabels() As Object
    ''' <summary>
    ''' The wizard's rules are kept as NGEPMCHL objects, in an array that starts unsized like the
    ''' others.
    ''' </summary>
    Dim maoRules() As NGEPMCHL
    ''' <summary>
    ''' The page count and current page are Short, so they can never go above 32767. Their default
    ''' value is 0 until set.
    ''' </summary>
    Dim miPagesCount As Short
    Dim miCurrentPage As Short
    ''' <summary>
    ''' The Boolean flags start out False, so the wizard is treated as incomplete, clean and not
    ''' shown until something sets them. A Dim at class level is Private, so only this class can
    ''' change them.
    ''' </summary>
    Dim mbWizardComplete As Boolean
    Dim mbDirty As Boolean
    Dim mbShowWizard As Boolean

    ' Determines if we need a half page
    Dim mbHalfPage As Boolean

#End Region ' Private Variables

#Region "Public Properties"

#End Region ' Public Properties

#Region "Properties"


#End Region ' Properties

#Region "Event Constructs"

#End Region ' Event Constructs

#Region "Events"

#End Region ' Events

#Region "EventHandlers"

#End Region ' EventHandlers

#Region "Methods"

#Region "Public Methods"

#End Region ' Public Methods

#Region "Private Methods"

#End Region ' Private Methods

#Region "Modal Methods"

#End Region ' Modal Methods

#Region "Validation Methods"

#End Region ' Validation Methods

#Region "Licensing"

#End Region ' Licensing

#End Region ' Methods

#Region "Overrides"

#End Region ' Overrides

#Region "Connections"

#End Region ' Connections

#Region "Collections"

#End Region ' Collections

End Class ' frmRulesWizard
