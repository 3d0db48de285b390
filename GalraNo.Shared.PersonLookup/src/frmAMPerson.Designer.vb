Partial Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents lstSearchUDS As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lstSearch As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_13 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_12 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_10 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_9 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_8 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_5 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_6 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_7 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_4 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_3 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_2 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_1 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _lstSearchUD_0 As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents txtNickname As System.Windows.Forms.TextBox
    Public WithEvents tmrSearchUDS As System.Windows.Forms.Timer
    Public WithEvents txtSSN As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cmdCopyDemo As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdChange As System.Windows.Forms.Button
    Public WithEvents cmdAccount As System.Windows.Forms.Button
    Public WithEvents cmdIns As System.Windows.Forms.Button
    Public WithEvents tmrSearch As System.Windows.Forms.Timer
    Public WithEvents tmrSearchDental As System.Windows.Forms.Timer
    Public WithEvents txtPrev As System.Windows.Forms.TextBox
    Public WithEvents txtMiddle As System.Windows.Forms.TextBox
    Public WithEvents txtFirst As System.Windows.Forms.TextBox
    Public WithEvents txtLast As System.Windows.Forms.TextBox
    Public WithEvents txtMedRec As System.Windows.Forms.TextBox
    Public WithEvents cmdChart As System.Windows.Forms.Button
    Public WithEvents txtAge As System.Windows.Forms.TextBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lstExternal As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents txtOtherIDNbr As System.Windows.Forms.TextBox
    Public WithEvents _cmdMenu_3 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _lblLabel_46 As System.Windows.Forms.Label
    Public WithEvents VSViewPort1 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lstEmployers As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _cmdMenu_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _vsView_5 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents _txtZip_0 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents _txtCity_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtAddress2_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtAddress1_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtAddress1_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtAddress2_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtCity_0 As System.Windows.Forms.TextBox
    Public WithEvents cmdPrimaryCare As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents chkSmoker As System.Windows.Forms.CheckBox
End Class
