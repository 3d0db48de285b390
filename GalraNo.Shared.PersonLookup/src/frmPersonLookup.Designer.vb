Partial Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents lstUDSearch As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents lstSearch As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents tmrUDSearch As System.Windows.Forms.Timer
    Public WithEvents picConvert As System.Windows.Forms.PictureBox
    Public WithEvents cmdOpen As System.Windows.Forms.Button
    Public WithEvents lstListing As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cmdMenu As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _lblLabel_15 As System.Windows.Forms.Label
    Public WithEvents lblNumRecs As System.Windows.Forms.Label
    Public WithEvents fraSearchResults As System.Windows.Forms.GroupBox
    Public WithEvents cmdAccept As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdSelf As System.Windows.Forms.Button
    Public WithEvents tmrSearch As System.Windows.Forms.Timer
    Public WithEvents cmdNew As System.Windows.Forms.Button
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents cmdFind As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdArrow As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdUDSearch As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents txtUDSearch As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtSiteID As System.Windows.Forms.TextBox
    Public WithEvents txtZipCode As System.Windows.Forms.TextBox
    Public WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Public WithEvents txtIcsSearch As System.Windows.Forms.TextBox
    Public WithEvents chkNonPerson As System.Windows.Forms.CheckBox
    Public WithEvents txtDocNbr As System.Windows.Forms.TextBox
    Public WithEvents cmdAdvanced As System.Windows.Forms.Button
    Public WithEvents cboCategory As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboDocType As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents _imgBolt_4 As System.Windows.Forms.PictureBox
    Public WithEvents _lblLabel_23 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_24 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_26 As System.Windows.Forms.Label
    Public WithEvents fraICS As GroupBox
    Public WithEvents txtAge As TextBox
    Public WithEvents txtAddr1 As TextBox
    Public WithEvents txtState As TextBox
    Public WithEvents txtZip As TextBox
    Public WithEvents txtAddr2 As TextBox
    Public WithEvents txtCounty As TextBox
    Public WithEvents txtCountry As TextBox
    Public WithEvents txtWorkPhone As TextBox
    Public WithEvents txtPrefix As TextBox
    Public WithEvents txtSuffix As TextBox
    Public WithEvents txtRace As TextBox
    Public WithEvents txtReligion As TextBox
    Public WithEvents txtMaritalStatus As TextBox
End Class
