Namespace My.Resources
    
    '''<summary>
    '''  ある程度型指定されたリソース クラス。文字列の検索などを行うためのものです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("prjDungeon.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  すべてについて、現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property Dash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Dasha() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dasha", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_E() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_E", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_Ea() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_Ea", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_N() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_N", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_Na() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_Na", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_NE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_NE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_NEa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_NEa", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_NW() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_NW", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_NWa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_NWa", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_S() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_S", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_Sa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_Sa", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_SE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_SE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_SEa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_SEa", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_SW() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_SW", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_SWa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_SWa", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_W() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_W", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dir_Wa() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dir_Wa", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property HH_logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HH_logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Naname() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Naname", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Nanamea() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Nanamea", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Turn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Turn", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Turna() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Turna", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
