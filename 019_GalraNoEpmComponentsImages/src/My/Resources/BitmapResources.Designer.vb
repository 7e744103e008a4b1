Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module BitmapResources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New PlaceholderResourceManager("GalraNo.Epm.Components.Images.BitmapResources", GetType(BitmapResources).Assembly, GetType(System.Drawing.Bitmap))
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property bmp101() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp101", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp102() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp102", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp103() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp103", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp104() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp104", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp105() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp105", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp106() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp106", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp107() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp107", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp108() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp108", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp109() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp109", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp110() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp110", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp111() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp111", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp112() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp112", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp113() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp113", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp114() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp114", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp115() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp115", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp116() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp116", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp117() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp117", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp118() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp118", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp119() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp119", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp120() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp120", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp121() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp121", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp122() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp122", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp123() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp123", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp124() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp124", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp125() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp125", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp126() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp126", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp127() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp127", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp128() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp128", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp129() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp129", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp130() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp130", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp131() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp131", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp132() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp132", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp133() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp133", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp134() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp134", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp135() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp135", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp136() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp136", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp137() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp137", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp138() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp138", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp139() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp139", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp140() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp140", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp141() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp141", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp142() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp142", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp143() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp143", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp144() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp144", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp145() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp145", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp146() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp146", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp147() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp147", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp148() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp148", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp149() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp149", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp150() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp150", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp151() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp151", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp152() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp152", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp153() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp153", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp154() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp154", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp155() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp155", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp156() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp156", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp157() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp157", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp158() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp158", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp159() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp159", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp160() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp160", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp161() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp161", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp162() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp162", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp163() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp163", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp164() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp164", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp165() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp165", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp166() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp166", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp167() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp167", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp168() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp168", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp169() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp169", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp170() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp170", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp171() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp171", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp172() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp172", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp173() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp173", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp174() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp174", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp175() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp175", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp176() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp176", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp177() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp177", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp178() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp178", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp179() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp179", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp180() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp180", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp181() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp181", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp182() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp182", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp183() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp183", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp184() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp184", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp185() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp185", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp186() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp186", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp187() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp187", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp188() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp188", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp188a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp188a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp189() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp189", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp190() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp190", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp191() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp191", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp192() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp192", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp193() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp193", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp194() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp194", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp195() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp195", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp196() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp196", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp197() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp197", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp198() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp198", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp199() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp199", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp200", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp201() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp201", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp202() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp202", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp203() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp203", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp204() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp204", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp205() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp205", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp206() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp206", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp207() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp207", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp208() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp208", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp209() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp209", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp210() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp210", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp211() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp211", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp212() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp212", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp213() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp213", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp214() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp214", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp215() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp215", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp216() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp216", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp217() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp217", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp218() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp218", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp219() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp219", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp220() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp220", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp221() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp221", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp222() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp222", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp223() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp223", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp224() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp224", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp225() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp225", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp226() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp226", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp227() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp227", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp228() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp228", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp229() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp229", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp230() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp230", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp231() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp231", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp232() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp232", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp233() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp233", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp234() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp234", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp235() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp235", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp236() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp236", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp237() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp237", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp238() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp238", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp239() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp239", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp240() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp240", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp241() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp241", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp242() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp242", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp243() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp243", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp244() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp244", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp245() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp245", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp246() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp246", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp247() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp247", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp248() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp248", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp249() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp249", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp250() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp250", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp251() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp251", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp252() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp252", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp253() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp253", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp254() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp254", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp255() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp255", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp256() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp256", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp257() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp257", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp258() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp258", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp259() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp259", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp260() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp260", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp261() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp261", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp262() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp262", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp263() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp263", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp264() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp264", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp265() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp265", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp266() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp266", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp267() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp267", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp268() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp268", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp269() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp269", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp270() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp270", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp271() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp271", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp272() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp272", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp273() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp273", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp274() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp274", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp275() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp275", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp276() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp276", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp277() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp277", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp278() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp278", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp279() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp279", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp280() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp280", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp281() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp281", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp282() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp282", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp283() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp283", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp284() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp284", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp285() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp285", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp286() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp286", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp287() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp287", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp288() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp288", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp289() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp289", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp290() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp290", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp291() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp291", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp292() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp292", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp293() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp293", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp294() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp294", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp295() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp295", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp296() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp296", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp297() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp297", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp298() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp298", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp299() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp299", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp300() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp300", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp301() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp301", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp302() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp302", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp303() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp303", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp304() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp304", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp305() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp305", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp306() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp306", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp307() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp307", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp308() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp308", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp309() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp309", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp310() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp310", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp311() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp311", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp312() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp312", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp313() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp313", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp314() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp314", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp315() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp315", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp316() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp316", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp317() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp317", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp318() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp318", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp319() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp319", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp320() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp320", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp321() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp321", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp322() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp322", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp323() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp323", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp324() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp324", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp325() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp325", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp326() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp326", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp327() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp327", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp328() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp328", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp330() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp330", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp331() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp331", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp332() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp332", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp333() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp333", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp334() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp334", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp335() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp335", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp336() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp336", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp337() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp337", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp338() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp338", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp339() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp339", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp340() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp340", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp341() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp341", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp342() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp342", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp343() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp343", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp344() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp344", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp345() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp345", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp346() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp346", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp347() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp347", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp348() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp348", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp349() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp349", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp350() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp350", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp351() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp351", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp352() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp352", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp353() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp353", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp354() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp354", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp355() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp355", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp356() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp356", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp357() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp357", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp358() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp358", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp359() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp359", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp360() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp360", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp361() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp361", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp362() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp362", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp363() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp363", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp364() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp364", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp365() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp365", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp366() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp366", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp367() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp367", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp368() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp368", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp369() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp369", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp370() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp370", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp371() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp371", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp372() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp372", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp373() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp373", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp374() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp374", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp375() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp375", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp376() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp376", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp377() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp377", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp378() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp378", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp379() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp379", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp380() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp380", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp381() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp381", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp382() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp382", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp383() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp383", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp384() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp384", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp385() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp385", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp386() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp386", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp387() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp387", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp388() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp388", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp389() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp389", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp390() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp390", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp391() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp391", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp392() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp392", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp393() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp393", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp394() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp394", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp395() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp395", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp396() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp396", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp397() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp397", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp398() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp398", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp399() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp399", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp400() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp400", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp401() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp401", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp402() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp402", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp403() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp403", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp404() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp404", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp405() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp405", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp406() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp406", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp407() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp407", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp408() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp408", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp409() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp409", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp410() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp410", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp411() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp411", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp412() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp412", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp413() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp413", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp414() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp414", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp415() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp415", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp416() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp416", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp417() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp417", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp418() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp418", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp419() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp419", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp420() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp420", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp421() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp421", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp422() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp422", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp423() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp423", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp424() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp424", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp425() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp425", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp426() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp426", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp427() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp427", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp428() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp428", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp429() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp429", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp430() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp430", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp431() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp431", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp432() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp432", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp433() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp433", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp434() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp434", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp435() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp435", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp436() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp436", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp437() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp437", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp438() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp438", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp439() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp439", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp440() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp440", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp441() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp441", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp442() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp442", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp443() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp443", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp444() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp444", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp445() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp445", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp446() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp446", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp447() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp447", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp448() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp448", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp449() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp449", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp450() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp450", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp451() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp451", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp452() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp452", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp453() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp453", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp454() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp454", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp455() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp455", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp456() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp456", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp457() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp457", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp458() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp458", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp459() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp459", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp460() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp460", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp461() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp461", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp462() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp462", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp463() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp463", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp464() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp464", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp465() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp465", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp466() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp466", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp467() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp467", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp468() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp468", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp469() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp469", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp470() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp470", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp471() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp471", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp472() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp472", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp473() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp473", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp474() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp474", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp475() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp475", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp476() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp476", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp477() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp477", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp478() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp478", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp479() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp479", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp480() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp480", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp481() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp481", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp482() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp482", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp483() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp483", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp484() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp484", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp485() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp485", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp486() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp486", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp487() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp487", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp488() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp488", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp489() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp489", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp490() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp490", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp491() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp491", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp492() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp492", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp666() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp666", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp669() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp669", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp670() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp670", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp671() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp671", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp672() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp672", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp673() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp673", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp674() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp674", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp675() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp675", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp676() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp676", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp677() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp677", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp678() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp678", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp679() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp679", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp680() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp680", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp681() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp681", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp682() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp682", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp683() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp683", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp684() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp684", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp685() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp685", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp686() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp686", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp688() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp688", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp689() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp689", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp690() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp690", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp691() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp691", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp692() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp692", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp693() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp693", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp694() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp694", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp695() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp695", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp696() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp696", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp697() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp697", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp698() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp698", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp700() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp700", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp701() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp701", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bmp702() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bmp702", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
