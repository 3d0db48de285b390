Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    Partial Friend Module IconResources
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico990() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico990", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico991() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico991", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico992() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico992", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico993() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico993", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico994() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico994", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico995() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico995", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico996() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico996", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico997() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico997", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico998() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico998", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico999() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico999", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
