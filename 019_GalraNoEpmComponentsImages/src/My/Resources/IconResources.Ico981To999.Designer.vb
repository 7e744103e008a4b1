Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    Partial Friend Module IconResources
        
        Friend ReadOnly Property ico981() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico981", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico982() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico982", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico983() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico983", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico984() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico984", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico985() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico985", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico986() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico986", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico987() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico987", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico988() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico988", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico989() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico989", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico990() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico990", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico991() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico991", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico992() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico992", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico993() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico993", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico994() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico994", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico995() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico995", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico996() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico996", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico997() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico997", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico998() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico998", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property ico999() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico999", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
