Partial Friend Class frmApptPref
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
    Public WithEvents _lblMinutes_1 As System.Windows.Forms.Label
    Public WithEvents _lblMinutes_0 As System.Windows.Forms.Label
    Public WithEvents _vsElastic_0 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lstDaily As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _cmdPromote_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdDemote_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents lblDayFields As System.Windows.Forms.Label
    Public WithEvents _vsElastic_2 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lstResource As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _cmdPromote_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdDemote_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdMenu As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _spnDuration_1 As GalraNo.Epm.Components.UI.MITAREXSpinner
    Public WithEvents cboMultiview As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboDefMultiview As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblDefMultiview As System.Windows.Forms.Label
    Public WithEvents _lblResource_2 As System.Windows.Forms.Label
    Public WithEvents _lblResource_3 As System.Windows.Forms.Label
    Public WithEvents _lblResource_1 As System.Windows.Forms.Label
    Public WithEvents _lblResource_0 As System.Windows.Forms.Label
    Public WithEvents _vsElastic_1 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lstDefaultResources As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lstPreferredResources As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _chkPreferred_0 As System.Windows.Forms.CheckBox
    Public WithEvents _cmdPromote_2 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdDemote_2 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdPromote_3 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdDemote_3 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _lblResource_5 As System.Windows.Forms.Label
    Public WithEvents _lblResource_4 As System.Windows.Forms.Label
    Public WithEvents _vsElastic_3 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lstCustomToolTips As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _cmdDemote_8 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdDemote_9 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdPromote_8 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdPromote_9 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents spnCustomToolTipDelay As GalraNo.Epm.Components.UI.MITAREXSpinner
    Public WithEvents lblCustomToolTipDelay As System.Windows.Forms.Label
    Public WithEvents lblCustomToolTip As System.Windows.Forms.Label
    Public WithEvents _vsElastic_6 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents tabPrefs As GalraNo.Epm.Components.UI.MITAREXTabControl
    Public WithEvents txtUserPrefName As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents lblUserPrefName As System.Windows.Forms.Label
    Public WithEvents Line1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents Line2 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents chkPreferred As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents chkSearchDayOfWeek As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    Public WithEvents lblMinutes As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblResource As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents cmdDemote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents cmdPromote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents spnDuration As GalraNo.Epm.Components.UI.MITAREXSpinnerArray
    Public WithEvents vsElastic As GalraNo.Epm.Components.UI.MITAREXTabPageArray
#End Region
End Class
