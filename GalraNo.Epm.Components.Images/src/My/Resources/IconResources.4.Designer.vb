Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    Partial Friend Module IconResources
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico372() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico372", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico373() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico373", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico374() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico374", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico375() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico375", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico376() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico376", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico377() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico377", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico378() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico378", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico379() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico379", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico380() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico380", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico381() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico381", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico382() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico382", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico383() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico383", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico384() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico384", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico385() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico385", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico386() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico386", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico387() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico387", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico388() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico388", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico389() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico389", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico390() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico390", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico391() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico391", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico392() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico392", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico393() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico393", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico394() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico394", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico395() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico395", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico396() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico396", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico397() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico397", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico398() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico398", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico399() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico399", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico400() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico400", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico401() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico401", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico402() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico402", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico403() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico403", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico404() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico404", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico405() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico405", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico406() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico406", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico407() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico407", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico408() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico408", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico409() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico409", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico410() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico410", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico411() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico411", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico412() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico412", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico413() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico413", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico414() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico414", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico415() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico415", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico416() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico416", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico417() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico417", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico418() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico418", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico419() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico419", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico420() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico420", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico421() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico421", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico422() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico422", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico423() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico423", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico424() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico424", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico425() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico425", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico426() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico426", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico427() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico427", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico428() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico428", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico429() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico429", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico430() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico430", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico431() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico431", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico432() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico432", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico433() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico433", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico434() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico434", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico435() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico435", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico436() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico436", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico437() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico437", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico438() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico438", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico439() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico439", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico440() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico440", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico441() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico441", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico442() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico442", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico443() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico443", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico444() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico444", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico445() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico445", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico446() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico446", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico447() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico447", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico448() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico448", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico449() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico449", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico450() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico450", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico451() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico451", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico452() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico452", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico453() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico453", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico454() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico454", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico455() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico455", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico456() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico456", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico457() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico457", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico458() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico458", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico459() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico459", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico460() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico460", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico461() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico461", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico462() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico462", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico463() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico463", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico464() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico464", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico465() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico465", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico466() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico466", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico467() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico467", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico468() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico468", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico469() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico469", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico470() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico470", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico471() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico471", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico472() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico472", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico473() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico473", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ico474() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico474", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
