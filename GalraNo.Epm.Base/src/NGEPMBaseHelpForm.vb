' Gives every form a HelpProvider set to topic navigation, so F1 opens the page chosen by
' HelpTopic inside the compiled help file chosen by HelpFile. The constructor must run InitHelp
' first, because both property setters and ConvertEnumSpecial rely on the provider and the shared
' map it creates. HelpFile turns an enum name into a .chm file name, and HelpTopic turns a topic
' into an .htm page name.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook

Public Class NGEPMBaseHelpForm

    Private mcHelpProvider As HelpProvider
    Private helpTopicPage As HelpTopicEnum
    Private helpPage As String

    ''' <summary>
    ''' Shared by all instances and created once, by the first InitHelp call that finds it Nothing.
    ''' </summary>
    Private Shared specialCases As Dictionary(Of HelpTopicEnum, String)
    Private helpNamespace As HelpFileEnum
    Private helpNamespaceStr As String

    Private Const HelpFileExt as String = ".chm"
    Private Const HelpTopicExt as String = ".htm"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        InitHelp()
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
    End Sub


    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
    End Sub

    Protected Sub InitHelp()
        mcHelpProvider = New HelpProvider()
        mcHelpProvider.SetHelpNavigator(Me, HelpNavigator.Topic)
        If specialCases Is Nothing Then
            specialCases = New Dictionary(Of HelpTopicEnum, String)
            specialCases.Add(HelpTopicEnum.EightThreeSeven_837_File_Creation, "837_File_Creation.htm")
        End If
    End Sub


    Protected Property HelpTopic() As HelpTopicEnum
        Get
            Return helpTopicPage
        End Get
        Set(ByVal value As HelpTopicEnum)
            helpTopicPage = value

            ' Topics listed in specialCases open their mapped page. All others use the enum name
            ' plus .htm, so EightThreeSeven_837_File_Creation opens 837_File_Creation.htm rather than
            ' EightThreeSeven_837_File_Creation.htm.
            helpPage = ConvertEnumSpecial(value)
            If helpPage = String.Empty Then
                helpPage = value.ToString & HelpTopicExt
            End If
            mcHelpProvider.SetHelpKeyword(Me, helpPage)
        End Set
    End Property

    ''' <summary>
    ''' Returns String.Empty for an unmapped topic, which is the signal HelpTopic uses to fall back
    ''' to the enum name.
    ''' </summary>
    Protected Function ConvertEnumSpecial(ByVal helpEnum As HelpTopicEnum) As String
        If Not specialCases.ContainsKey(helpEnum) Then
            Return string.Empty
        End If
        Return specialCases(helpEnum)
    End Function

    Protected Property HelpFile() As HelpFileEnum
        Get
            Return helpNamespace
        End Get
        Set(ByVal value As HelpFileEnum)
            helpNamespace = value

            ' Example: a value named Billing gives Billing.chm; the provider is assigned only when
            ' that name differs from its current one.
            helpNamespaceStr = value.ToString & HelpFileExt
            If mcHelpProvider.HelpNamespace = helpNamespaceStr Then
                Exit Property
            End If
            mcHelpProvider.HelpNamespace = helpNamespaceStr
        End Set
    End Property

End Class
