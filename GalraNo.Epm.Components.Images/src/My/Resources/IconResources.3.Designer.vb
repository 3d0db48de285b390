Option Strict On
Option Explicit On


Namespace My.Resources
    
    Partial Friend Module IconResources
        
        Friend ReadOnly Property ico269() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico269", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico270() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico270", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico271() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico271", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico272() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico272", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico273() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico273", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico274() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico274", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico275() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico275", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico276() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico276", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico277() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico277", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico278() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico278", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico279() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico279", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico280() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico280", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico281() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico281", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico282() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico282", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico283() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico283", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico284() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico284", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico285() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico285", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico286() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico286", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico287() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico287", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico288() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico288", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico289() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico289", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico290() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico290", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico291() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico291", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico292() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico292", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico293() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico293", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico294() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico294", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico295() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico295", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico296() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico296", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico297() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico297", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico298() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico298", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico299() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico299", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico300() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico300", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico301() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico301", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico302() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico302", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico303() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico303", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico304() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico304", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico305() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico305", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico306() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico306", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico307() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico307", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico308() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico308", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico309() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico309", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico310() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico310", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico311() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico311", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico312() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico312", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico313() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico313", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico314() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico314", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico315() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico315", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico316() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico316", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico317() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico317", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico318() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico318", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico319() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico319", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico320() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico320", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico321() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico321", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico322() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico322", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico323() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico323", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico324() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico324", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico325() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico325", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico326() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico326", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico327() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico327", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico328() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico328", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico329() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico329", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico330() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico330", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico331() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico331", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico332() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico332", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico333() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico333", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico334() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico334", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico335() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico335", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico336() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico336", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico337() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico337", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico338() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico338", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico339() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico339", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico340() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico340", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico341() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico341", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico342() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico342", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico343() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico343", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico344() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico344", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico345() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico345", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico346() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico346", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico347() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico347", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico348() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico348", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico349() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico349", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico350() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico350", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico351() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico351", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico352() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico352", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico353() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico353", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico354() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico354", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico355() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico355", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico356() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico356", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico357() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico357", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico358() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico358", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico359() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico359", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico360() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico360", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico361() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico361", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico362() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico362", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico363() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico363", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico364() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico364", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico365() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico365", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico366() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico366", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico367() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico367", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico368() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico368", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico369() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico369", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico370() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico370", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico371() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico371", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
