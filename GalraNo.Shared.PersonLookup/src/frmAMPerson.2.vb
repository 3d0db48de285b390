' Declares the form's person-entry controls: birth mother name fields, notification-preference
' images and check boxes, a race order list and an immune home location combo. It also exposes
' three Boolean flags through properties that only read or write their backing fields. Option
' Explicit requires every variable to be declared before use.
Option Explicit On

Partial Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Declaring these controls WithEvents lets any method of the class attach to their events
    ''' through a Handles clause.
    ''' </summary>
    Public WithEvents txtBirthMothersFName As System.Windows.Forms.TextBox
    Public WithEvents lblBirthMothersMaidenName2 As System.Windows.Forms.Label
    Public WithEvents lblBirthMothersMName As System.Windows.Forms.Label
    Public WithEvents lblBirthMothersFName As System.Windows.Forms.Label
    Public WithEvents lblBirthMothersLName As System.Windows.Forms.Label
    Public WithEvents txtBirthMothersLName As System.Windows.Forms.TextBox
    Public WithEvents _cmdMenu_7 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents lblPatientStatusDesignation As System.Windows.Forms.Label
    ''' <summary>
    ''' The suffixes CP, SHP, HP, AP and DP repeat across the Voice, Sms and Phone picture-box
    ''' groups, so adding a suffix to one group means adding it to each of them.
    ''' </summary>
    Public WithEvents imgVoiceCP As System.Windows.Forms.PictureBox
    Public WithEvents imgVoiceSHP As System.Windows.Forms.PictureBox
    Public WithEvents imgVoiceHP As System.Windows.Forms.PictureBox
    Public WithEvents imgVoiceAP As System.Windows.Forms.PictureBox
    Public WithEvents imgVoiceDP As System.Windows.Forms.PictureBox
    Public WithEvents imgEmail As System.Windows.Forms.PictureBox
    Public WithEvents txtNotification As System.Windows.Forms.TextBox
    Public WithEvents lblImageNotification As System.Windows.Forms.Label
    Public WithEvents imgSmsCP As System.Windows.Forms.PictureBox
    Public WithEvents imgSmsSHP As System.Windows.Forms.PictureBox
    Public WithEvents imgSmsAP As System.Windows.Forms.PictureBox
    Public WithEvents imgSmsDP As System.Windows.Forms.PictureBox
    Public WithEvents imgSmsHP As System.Windows.Forms.PictureBox
    Public WithEvents imgPhoneHP As System.Windows.Forms.PictureBox
    Public WithEvents imgPhoneCP As System.Windows.Forms.PictureBox
    Public WithEvents imgPhoneDP As System.Windows.Forms.PictureBox
    Public WithEvents imgPhoneSHP As System.Windows.Forms.PictureBox
    Public WithEvents imgPhoneAP As System.Windows.Forms.PictureBox
    Public WithEvents lblPhoneEmailNotification As System.Windows.Forms.Label
    ''' <summary>
    ''' Each Chk picture box pairs by name with one channel (Voice, Sms, Phone, Email), alongside
    ''' the check boxes that follow.
    ''' </summary>
    Public WithEvents imgVoiceChk As System.Windows.Forms.PictureBox
    Public WithEvents imgSmsChk As System.Windows.Forms.PictureBox
    Public WithEvents imgPhoneChk As System.Windows.Forms.PictureBox
    Public WithEvents imgEmailChk As System.Windows.Forms.PictureBox
    Public WithEvents chkOptOut As System.Windows.Forms.CheckBox
    Public WithEvents chkEmail As System.Windows.Forms.CheckBox
    Public WithEvents chkPhoneCall As System.Windows.Forms.CheckBox
    Public WithEvents chkPortal As System.Windows.Forms.CheckBox
    Public WithEvents chkSMS As System.Windows.Forms.CheckBox
    Public WithEvents chkVoice As System.Windows.Forms.CheckBox
    Public WithEvents lblCheckBoxNotification As System.Windows.Forms.Label
    ''' <summary>
    ''' This separator is the only Private control here, so only code within the class can reach it.
    ''' </summary>
    Private WithEvents lblNotificPrefSeparator As System.Windows.Forms.Label
    Public WithEvents lstSelectRaceOrder As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents cboImmuneHomeLocation As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lblImmuneHomeLocation As System.Windows.Forms.Label

    ''' <summary>
    ''' The getter assigns to the property name, which becomes the returned value; neither accessor
    ''' does anything beyond copying mbEMPIRecord.
    ''' </summary>
    Public Property EMPIRecord() As Boolean
        Get
            EMPIRecord = mbEMPIRecord
        End Get
        Set(ByVal Value As Boolean)
            mbEMPIRecord = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting Dirty only stores the flag; it raises no event and changes no control, so callers
    ''' must set and clear it themselves.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

    ''' <summary>
    ''' Being WriteOnly, outside code can set this flag but never read it back; only the class
    ''' itself can read mbChartCreated.
    ''' </summary>
    Public WriteOnly Property ChartCreated() As Boolean
        Set(ByVal value As Boolean)
            mbChartCreated = value
        End Set
    End Property

#Region "Declarations"

#End Region

#Region "UI Variable Declarations"

#End Region

End Class
