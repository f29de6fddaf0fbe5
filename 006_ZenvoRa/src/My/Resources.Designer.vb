Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  一个强类型的资源类，用于查找本地化的字符串等。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  返回此类使用的缓存的 ResourceManager 实例。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ZenvoRa.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  使用此强类型资源类，为所有资源查找
        '''  重写当前线程的 CurrentUICulture 属性。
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
        
        Friend ReadOnly Property PenArrow_Normal_0() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PenArrow_Normal_0", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PenCurve_Normal_0() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PenCurve_Normal_0", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PenDash_Normal_0() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PenDash_Normal_0", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property PenLine_Normal_0() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PenLine_Normal_0", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bound_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bound_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property bound_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bound_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property close_in() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close_in", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property close_nor() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close_nor", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property min_in() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("min_in", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property min_nor() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("min_nor", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 一分屏_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("一分屏_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 一分屏_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("一分屏_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 三二分屏_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("三二分屏_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 三二分屏_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("三二分屏_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 三分屏_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("三分屏_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 三分屏_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("三分屏_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 二分屏_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("二分屏_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 二分屏_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("二分屏_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 八分屏_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("八分屏_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 八分屏_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("八分屏_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 六分屏_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("六分屏_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 六分屏_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("六分屏_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 六四分屏_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("六四分屏_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 六四分屏_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("六四分屏_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 十六分屏_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("十六分屏_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 十六分屏_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("十六分屏_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 四分屏_down() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("四分屏_down", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property 四分屏_up() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("四分屏_up", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
