Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("WindowsApplication1.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property boss() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("boss", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property milkyws() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("milkyws", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property アイテム() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("アイテム", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property エヌ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("エヌ", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property サインカーブ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("サインカーブ", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property パネル() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("パネル", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 右上弾() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("右上弾", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 右下弾() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("右下弾", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 地上物大() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("地上物大", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 地上物小() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("地上物小", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 大回転() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("大回転", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 宇宙() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("宇宙", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 左上弾() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("左上弾", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 左下弾() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("左下弾", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 弾() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("弾", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 敵弾() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("敵弾", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 方向転換() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("方向転換", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 星空() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("星空", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 有機生命体() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("有機生命体", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 爆発() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("爆発", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 自機() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("自機", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 自機1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("自機1", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property 雑魚() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("雑魚", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 青アイテム() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("青アイテム", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
