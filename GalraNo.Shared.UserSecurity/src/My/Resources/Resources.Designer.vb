Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GalraNo.Shared.UserSecurity.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property BBPManager() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("BBPManager", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property FusionForm() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("FusionForm", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Inpatient_Clinicals() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Inpatient_Clinicals", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Inpatient_Financials() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Inpatient_Financials", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property labassign() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("labassign", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property GalraNoDashboard() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("GalraNoDashboard", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property GalraNoEMR() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("GalraNoEMR", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property GalraNoEPM() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("GalraNoEPM", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property GalraNoEPMRptSvr() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("GalraNoEPMRptSvr", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property GalraNoICS() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("GalraNoICS", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NextPenPrint() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NextPenPrint", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NGFileMaint() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NGFileMaint", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NGLicenseManager() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NGLicenseManager", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NGOptikClient() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NGOptikClient", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NGPocketSync() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NGPocketSync", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ngsetdb() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ngsetdb", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property NGSystemAdmin() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NGSystemAdmin", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property OrdersManagementConsole() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("OrdersManagementConsole", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property DORVILIA_CPS() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("DORVILIA_CPS", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property RosettaHoldingTank() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("RosettaHoldingTank", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property standard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("standard", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TemplateEditor() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TemplateEditor", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property TemplateImportExport() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TemplateImportExport", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
