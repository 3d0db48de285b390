Partial Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents _cmdSubReport_0 As System.Windows.Forms.Button
    Public WithEvents _optReportType_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optReportType_0 As System.Windows.Forms.RadioButton
    Public WithEvents _cmdSubReport_1 As System.Windows.Forms.Button
    Public WithEvents fraReportOptions As System.Windows.Forms.GroupBox
    Public WithEvents picConvert As System.Windows.Forms.PictureBox
    Public WithEvents _cmdButton_2 As System.Windows.Forms.Button
    Public WithEvents _cmdButton_1 As System.Windows.Forms.Button
    Public WithEvents _cmdButton_0 As System.Windows.Forms.Button
    Public WithEvents _cmdButton_4 As System.Windows.Forms.Button
    Public WithEvents _cmdButton_3 As System.Windows.Forms.Button
    Public WithEvents _cmdPromote_0 As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdDemote_0 As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdPromote_1 As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdDemote_1 As Epm.Components.UI.MITAREXFpBtn
    Public WithEvents lstColumns As Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _vseTab_0 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_1 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_2 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_3 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_4 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_5 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_6 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_7 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_8 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_9 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_10 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_11 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _vseTab_12 As Epm.Components.UI.MITAREXTabPage
    Public WithEvents _lblTotals_3 As System.Windows.Forms.Label
    Public WithEvents txtPtDeceased As System.Windows.Forms.TextBox
    Public WithEvents _chkPatient_0 As System.Windows.Forms.CheckBox
    Public WithEvents _cboPtFilter_0 As System.Windows.Forms.ComboBox
    Public WithEvents _cboPtFilter_2 As System.Windows.Forms.ComboBox
    Public WithEvents _cboPtFilter_3 As System.Windows.Forms.ComboBox
    Public WithEvents _cboPtFilter_4 As System.Windows.Forms.ComboBox
    Public WithEvents _cboPtFilter_5 As System.Windows.Forms.ComboBox
    Public WithEvents _cboPtFilter_6 As System.Windows.Forms.ComboBox
    Public WithEvents _cboPtFilter_7 As System.Windows.Forms.ComboBox
    Public WithEvents _cboPtFilter_8 As System.Windows.Forms.ComboBox
    Public WithEvents _cboPtFilter_9 As System.Windows.Forms.ComboBox
    Public WithEvents _cboPtFilter_10 As System.Windows.Forms.ComboBox
    Public WithEvents txtPtLastName As System.Windows.Forms.TextBox
    Public WithEvents txtPtFirstName As System.Windows.Forms.TextBox
    Public WithEvents txtPtAddress1 As System.Windows.Forms.TextBox
    Public WithEvents txtPtCity As System.Windows.Forms.TextBox
    Public WithEvents txtPtHomePhone As System.Windows.Forms.TextBox
    Public WithEvents txtPtAge As System.Windows.Forms.TextBox
    Public WithEvents txtPtState As System.Windows.Forms.TextBox
    Public WithEvents txtPMidName As System.Windows.Forms.TextBox
    Public WithEvents _cboPtFilter_1 As System.Windows.Forms.ComboBox
    Public WithEvents _cmdPatientTabClear_0 As System.Windows.Forms.Button
    Public WithEvents cboPersonPayer As System.Windows.Forms.ComboBox
    Public WithEvents _cmdClearTab_5 As System.Windows.Forms.Button
    Public WithEvents _cmbPatientTabSearch_0 As System.Windows.Forms.Button
    Public WithEvents txtPtDOB As Epm.Components.UI.MITAREXDateCombo
    Public WithEvents _lblPatient_12 As System.Windows.Forms.Label
    Public WithEvents lblPtDOBTo As System.Windows.Forms.Label
    Public WithEvents lblPtAgeTo As System.Windows.Forms.Label
    Public WithEvents _lblPatient_11 As System.Windows.Forms.Label
    Public WithEvents _lblPatient_2 As System.Windows.Forms.Label
    Public WithEvents _lblPatient_0 As System.Windows.Forms.Label
    Public WithEvents _lblPatient_4 As System.Windows.Forms.Label
    Public WithEvents _lblPatient_5 As System.Windows.Forms.Label
    Public WithEvents _lblPatient_6 As System.Windows.Forms.Label
    Public WithEvents _lblPatient_7 As System.Windows.Forms.Label
    Public WithEvents _lblPatient_8 As System.Windows.Forms.Label
    Public WithEvents _lblPatient_10 As System.Windows.Forms.Label
    Public WithEvents _lblPatient_1 As System.Windows.Forms.Label
    Public WithEvents lblPtDOBFrom As System.Windows.Forms.Label
    Public WithEvents lblPtAgeFrom As System.Windows.Forms.Label
    Public WithEvents fraPatient As System.Windows.Forms.GroupBox
    Public WithEvents lstSort As Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lblTotals_4 As System.Windows.Forms.Label
    Public WithEvents lstTotals As Epm.Components.ListBox.MITAREXListBox
    Public WithEvents txtTotalCaption As System.Windows.Forms.TextBox
End Class
