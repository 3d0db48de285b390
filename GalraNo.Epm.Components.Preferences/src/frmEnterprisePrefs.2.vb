' Declares the preference form's controls as public WithEvents fields and exposes a Dirty flag
' that reads and writes the mbDirty field directly, with no other logic.
Partial Friend Class frmEnterprisePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	''' <summary>
	''' Each control is a WithEvents field, so reassigning it detaches any Handles-bound handler
	''' from the old control and attaches it to the new one; being Public, these fields can also be
	''' reassigned from outside the class.
	''' </summary>
	Public WithEvents txtTaskSubGrp2 As System.Windows.Forms.TextBox
	Public WithEvents lblTaskSub2 As System.Windows.Forms.Label
	Public WithEvents txtDiagSub1 As System.Windows.Forms.TextBox
	Public WithEvents lblDiagSub1 As System.Windows.Forms.Label
	Public WithEvents txtDiagSub2 As System.Windows.Forms.TextBox
	Public WithEvents lblDiagSub2 As System.Windows.Forms.Label
	Public WithEvents chkBirthMothersFullName As System.Windows.Forms.CheckBox
	Public WithEvents lblNationalProviderId As System.Windows.Forms.Label
	''' <summary>
	''' The national provider id and all ten vendor match inputs use MITAREXMaskedTextBoxEx rather
	''' than a plain TextBox.
	''' </summary>
	Public WithEvents txtNationalProviderId As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtUDVendorMatch10 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtUDVendorMatch9 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtUDVendorMatch8 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtUDVendorMatch7 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtUDVendorMatch6 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtUDVendorMatch5 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtUDVendorMatch4 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtUDVendorMatch3 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtUDVendorMatch2 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	Public WithEvents txtUDVendorMatch1 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
	''' <summary>
	''' Ten label fields, numbered 1 to 10 like the vendor match boxes above and likewise declared
	''' from 10 down to 1.
	''' </summary>
	Public WithEvents _UDVendorMatchLabel_10 As System.Windows.Forms.Label
	Public WithEvents _UDVendorMatchLabel_9 As System.Windows.Forms.Label
	Public WithEvents _UDVendorMatchLabel_8 As System.Windows.Forms.Label
	Public WithEvents _UDVendorMatchLabel_7 As System.Windows.Forms.Label
	Public WithEvents _UDVendorMatchLabel_6 As System.Windows.Forms.Label
	Public WithEvents _UDVendorMatchLabel_5 As System.Windows.Forms.Label
	Public WithEvents _UDVendorMatchLabel_4 As System.Windows.Forms.Label
	Public WithEvents _UDVendorMatchLabel_3 As System.Windows.Forms.Label
	Public WithEvents _UDVendorMatchLabel_2 As System.Windows.Forms.Label
	Public WithEvents _UDVendorMatchLabel_1 As System.Windows.Forms.Label
	Public WithEvents lblAlert As System.Windows.Forms.Label
	Public WithEvents txtAlert As System.Windows.Forms.TextBox
	Public WithEvents chkUseDefaultLib As System.Windows.Forms.CheckBox
	Public WithEvents chkRequireEffLoc As System.Windows.Forms.CheckBox
	Public WithEvents cmdDrillRHIOs As GalraNo.Epm.Components.UI.MITAREXFpBtn
	Public WithEvents lstRHIOs As GalraNo.Epm.Components.ListBox.MITAREXListBox

	''' <summary>
	''' The getter and setter do no validation and raise no event, so setting the same value twice
	''' changes nothing further.
	''' </summary>
	Public Property Dirty() As Boolean
		Get
			Return mbDirty
		End Get

		Set(ByVal Value As Boolean)
			mbDirty = Value
		End Set
	End Property

End Class
