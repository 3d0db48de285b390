Option Strict On
Option Explicit On


Namespace My.Resources
    
    Partial Friend Module IconResources
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico878() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico878", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico879() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico879", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico880() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico880", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico881() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico881", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico882() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico882", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico883() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico883", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico884() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico884", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico885() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico885", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico886() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico886", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico887() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico887", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico888() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico888", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico889() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico889", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico890() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico890", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico891() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico891", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico892() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico892", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico893() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico893", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico894() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico894", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico895() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico895", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico896() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico896", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico897() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico897", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico898() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico898", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico899() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico899", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico900() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico900", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico901() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico901", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico902() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico902", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico903() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico903", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico904() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico904", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico905() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico905", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico906() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico906", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico907() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico907", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico908() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico908", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico909() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico909", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico910() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico910", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico911() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico911", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico912() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico912", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico913() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico913", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico914() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico914", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico915() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico915", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico916() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico916", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico917() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico917", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico918() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico918", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico919() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico919", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico920() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico920", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico930() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico930", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico931() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico931", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico932() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico932", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico933() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico933", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico934() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico934", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico935() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico935", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico936() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico936", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico937() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico937", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico938() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico938", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico939() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico939", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico940() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico940", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico941() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico941", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico942() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico942", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico943() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico943", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico944() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico944", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico945() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico945", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico946() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico946", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico947() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico947", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico948() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico948", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico949() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico949", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico950() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico950", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico951() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico951", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico952() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico952", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico953() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico953", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico954() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico954", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico955() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico955", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico956() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico956", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico957() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico957", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico958() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico958", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico959() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico959", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico960() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico960", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico961() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico961", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico962() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico962", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico963() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico963", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico964() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico964", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico965() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico965", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico966() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico966", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico967() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico967", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico968() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico968", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico969() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico969", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico970() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico970", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico971() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico971", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico972() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico972", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico973() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico973", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico974() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico974", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico975() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico975", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico976() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico976", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico977() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico977", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico978() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico978", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico979() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico979", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico980() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico980", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico981() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico981", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico982() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico982", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico983() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico983", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico984() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico984", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico985() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico985", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico986() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico986", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico987() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico987", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico988() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico988", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '</summary>
        Friend ReadOnly Property ico989() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico989", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
