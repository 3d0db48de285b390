' The My.Settings accessor that the settings designer generates beside MySettings.Designer.vb.
Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.GalraNo.Shared.Dashboard.Widgets.My.MySettings
            Get
                Return Global.GalraNo.Shared.Dashboard.Widgets.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
