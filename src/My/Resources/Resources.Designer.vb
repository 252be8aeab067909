Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  リソースのローカライズなどに使用する、強く型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("talvovex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  すべてについて、現在のスレッドの CurrentUICulture プロパティをオーバーライドします
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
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
        
        '''<summary>
        '''  _1 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property _1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  _1jac に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property _1jac() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1jac", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  _2 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property _2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  _2jac に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property _2jac() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_2jac", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  _3 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property _3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  _3jac に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property _3jac() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_3jac", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  _4 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property _4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  _5 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property _5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  _6 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property _6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  _7 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property _7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  coin に類似した System.IO.UnmanagedMemoryStream をローカライズします。
        '''</summary>
        Friend ReadOnly Property coin() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("coin", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  coin_1_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property coin_1_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("coin_1_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  cointounyu_blue_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property cointounyu_blue_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cointounyu_blue_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  cointounyu_coin_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property cointounyu_coin_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cointounyu_coin_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  cointounyu_red_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property cointounyu_red_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cointounyu_red_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  cointounyu_white_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property cointounyu_white_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cointounyu_white_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  cointounyu_yellow_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property cointounyu_yellow_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cointounyu_yellow_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter0 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter0white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter0white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter0white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter1 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter10 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter10white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter10white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter10white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter11 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter11white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter11white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter11white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter1white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter1white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter1white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter2 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter2white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter2white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter2white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter3 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter3white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter3white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter3white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter4 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter4white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter4white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter4white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter5 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter5white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter5white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter5white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter6 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter6white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter6white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter6white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter7 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter7white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter7white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter7white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter8 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter8white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter8white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter8white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter9 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  counter9white に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property counter9white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("counter9white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital0 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital1 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital10 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital11 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital12 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital13 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital13() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital13", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital14 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital14() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital14", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital15 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital15() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital15", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital16 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital2 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital3 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital4 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital5 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital6 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital7 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital8 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  digital9 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property digital9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("digital9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  haraidashi に類似した System.IO.UnmanagedMemoryStream をローカライズします。
        '''</summary>
        Friend ReadOnly Property haraidashi() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("haraidashi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  led_1 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property led_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("led_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  led_2 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property led_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("led_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  led_back に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property led_back() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("led_back", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  nocturne1 に類似した System.IO.UnmanagedMemoryStream をローカライズします。
        '''</summary>
        Friend ReadOnly Property nocturne1() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("nocturne1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  nocturne2 に類似した System.IO.UnmanagedMemoryStream をローカライズします。
        '''</summary>
        Friend ReadOnly Property nocturne2() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("nocturne2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  panel_blue_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property panel_blue_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("panel_blue_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  panel_red_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property panel_red_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("panel_red_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  panel_white_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property panel_white_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("panel_white_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  panel_yellow_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property panel_yellow_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("panel_yellow_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  rireki7 に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property rireki7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rireki7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  rirekiuma に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property rirekiuma() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rirekiuma", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  start_tama_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property start_tama_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("start_tama_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  start_tama_k_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property start_tama_k_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("start_tama_k_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  stop_button_1_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property stop_button_1_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stop_button_1_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  stop_button_2_a に類似した型の System.Drawing.Bitmap をローカライズします。
        '''</summary>
        Friend ReadOnly Property stop_button_2_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stop_button_2_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  tounyu に類似した System.IO.UnmanagedMemoryStream をローカライズします。
        '''</summary>
        Friend ReadOnly Property tounyu() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("tounyu", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
