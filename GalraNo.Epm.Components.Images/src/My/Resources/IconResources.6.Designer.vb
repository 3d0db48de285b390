Option Strict On
Option Explicit On


Namespace My.Resources
    
    Partial Friend Module IconResources
        
        Friend ReadOnly Property ico569() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico569", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico570() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico570", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico571() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico571", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico572() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico572", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico573() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico573", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico574() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico574", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico575() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico575", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico576() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico576", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico577() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico577", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico578() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico578", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico579() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico579", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico580() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico580", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico581() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico581", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico582() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico582", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico583() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico583", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico584() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico584", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico585() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico585", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico586() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico586", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico587() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico587", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico588() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico588", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico589() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico589", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico590() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico590", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico591() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico591", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico592() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico592", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico593() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico593", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico594() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico594", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico595() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico595", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico596() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico596", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico597() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico597", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico598() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico598", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico599() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico599", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico600() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico600", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico601() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico601", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico602() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico602", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico603() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico603", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico604() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico604", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico605() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico605", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico606() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico606", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico607() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico607", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico608() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico608", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico609() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico609", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico610() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico610", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico611() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico611", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico612() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico612", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico613() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico613", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico614() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico614", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico615() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico615", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico616() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico616", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico617() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico617", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico618() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico618", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico619() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico619", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico620() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico620", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico621() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico621", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico622() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico622", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico623() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico623", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico624() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico624", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico625() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico625", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico626() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico626", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico627() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico627", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico628() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico628", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico629() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico629", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico630() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico630", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico631() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico631", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico632() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico632", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico633() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico633", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico634() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico634", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico635() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico635", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico636() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico636", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico637() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico637", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico638() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico638", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico639() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico639", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico640() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico640", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico641() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico641", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico642() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico642", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico643() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico643", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico644() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico644", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico645() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico645", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico646() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico646", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico647() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico647", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico648() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico648", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico649() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico649", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico650() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico650", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico651() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico651", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico652() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico652", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico653() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico653", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico654() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico654", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico655() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico655", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico656() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico656", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico657() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico657", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico658() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico658", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico659() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico659", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico660() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico660", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico661() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico661", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico662() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico662", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico663() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico663", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico664() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico664", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico665() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico665", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico666() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico666", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico667() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico667", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico668() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico668", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico669() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico669", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico670() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico670", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico671() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico671", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
