' Declares a Windows Forms logon dialog: its designer controls, its logon state fields and its
' numeric setting and audit constants. The constructor runs the base form setup, then
' InitializeComponent, then turns off auto-sizing on the product image. Dispose releases the
' designer component container before the base form cleans up.
Imports System.ServiceModel
Imports GalraNo.Epm.Components.Images
Imports ClientProxy = GalraNo.Mobile.PlsrMobile.ClientProxy
Imports System.DirectoryServices.AccountManagement
Imports GalraNo.Shared.AppAccess
Imports GalraNo.Shared.Licensing

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmLogonSecure
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Starts False and is set by no code here.
	''' </summary>
	Dim mbMoved As Boolean = False

#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Managed components are released only on explicit disposal; on the finalizer path
		' (Disposing False) they are skipped, following the standard Dispose pattern.
		If Disposing Then
			' The container stays Nothing when the designer created no components that need it, so
			' the check prevents a NullReferenceException.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' Runs on both paths so the base form always releases its own window handle and resources.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents picBlockPIN As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents txtPIN As System.Windows.Forms.TextBox
	Public WithEvents BioAuth1 As AxBIOAUTHLib.AxBioAuth
	Public WithEvents fraBio As System.Windows.Forms.Panel
	Public WithEvents cboPractice As System.Windows.Forms.ComboBox
	Public WithEvents cboEnterprise As System.Windows.Forms.ComboBox
	Public WithEvents cboDomain As System.Windows.Forms.ComboBox
	Public WithEvents cboAuthMode As System.Windows.Forms.ComboBox
	Public WithEvents txtPassword As System.Windows.Forms.TextBox
	Public WithEvents txtUserName As System.Windows.Forms.TextBox
	Public WithEvents btnLogon As System.Windows.Forms.Button
	Public WithEvents btnExit As System.Windows.Forms.Button
	Public WithEvents lblCopyright As System.Windows.Forms.Label
	Public WithEvents lblVersion As System.Windows.Forms.Label
	Public WithEvents lblAuthMode As System.Windows.Forms.Label
	Public WithEvents imgBackReg As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents img8Reg As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents img6Reg As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents img5Reg As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents img9Reg As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents img3Reg As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents pnlBG As System.Windows.Forms.Panel
	Public WithEvents img2Reg As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents img0Reg As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents imgBackFly As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents img0Fly As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents img9Fly As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents img8Fly As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents img6Fly As GalraNo.Epm.Components.UI.ImageHoverButton
	Public WithEvents picProduct As GalraNo.Epm.Components.UI.ImageHoverButton
	Friend WithEvents lblSystemMessage As System.Windows.Forms.Label
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
#End Region

	Private Const MESSAGE_BOX_TITLE As String = "GalraNo Security Logon"

	Private mcolEnterprises As ZENREROEnterprises
	Private mcolPractices As ZENREROPractices
	Private msDataBaseName As String = String.Empty
	Private moUserAccessToken As ZENREROUserAccessToken

	Dim mbValidUser As Boolean
	''' <summary>
	''' These strings start as String.Empty rather than Nothing, so they can be compared or measured
	''' without a null check.
	''' </summary>
	Dim msLastEnterprise As String = String.Empty
	Dim msLastPractice As String = String.Empty
	Dim mbPINFocus As Boolean
	Dim msLastUserName As String = String.Empty
	Dim msIniFile As String = String.Empty
	''' <summary>
	''' Short counter with a default of 0.
	''' </summary>
	Dim miLoginAttempts As Short
	Dim mbInactiveLoginAttemptUser As Boolean
	Dim mbLoading As Boolean
	Dim mbAllowADAuth As Boolean
	Dim mbAllowWIAuth As Boolean
	''' <summary>
	''' Defaults to the GalraNoClientDb mode until other code changes it.
	''' </summary>
	Dim mbAuthMode As modUtilityModule.AuthenticationMode = modUtilityModule.AuthenticationMode.GalraNoClientDb
	Dim mbAllowPIN As Boolean
	Dim mbBypassEntPract As Boolean
	Dim mbCCHITEnabled As Boolean
	Dim mbPINFocused As Boolean
	''' <summary>
	''' Has no initializer, so unlike the string fields above it is Nothing until assigned.
	''' </summary>
	Dim msConnectionString As String

	Dim miUseBioAuth As Integer
	Dim miBioAuthEnabled As Integer
	Dim miEnrollmentCount As Integer
	''' <summary>
	''' The three BIOAUTH values are 2, 4 and 8, each a single distinct bit, so they can be combined
	''' with Or and tested with And independently; for example 2 Or 8 gives 10, which carries both
	''' the login and lock bits.
	''' </summary>
	Const BIOAUTH_LOGIN As Short = &H2S
	Const BIOAUTH_PRESCRIBE As Short = &H4S
	Const BIOAUTH_LOCK As Short = &H8S
	Const SET_FOCUS_2_PIN As Short = 117
	Const ALLOW_PIN As Short = 165
	Const ALLOW_LDAP As Short = 1719
	Const ALLOW_WIA As Short = 1721
	Const WIA_COMPUTER_GROUP As Short = 1722
	Const AUDIT_LOGIN_INVALID_PIN As Short = 71
	Const AUDIT_LOGIN_INVALID_USER As Short = 72
	Const AUDIT_LOGIN As Short = 73
	Const MAX_CONCURRENT_LOGONS As Short = 184
	Const LOGON_MULT_STATIONS As Short = 185
	Const SUPPRESS_PROMPT As Short = 179
	Const BYPASS_ENTERPRISE_PRACTICE As Short = 189
	Const SYSTEM_MESSAGE As Short = 1505

	Public Sub New()

		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Overrides the designer value so the image button keeps its laid-out size instead of
		' resizing to fit its content.
		picProduct.AutoSize = False
	End Sub

#Region " Mouse Move "
	''' <summary>
	''' Mouse state fields default to False and a Point of (0,0) until assigned.
	''' </summary>
	Dim mbMouseDown As Boolean
	Dim mptOrig As Point

#End Region
End Class
