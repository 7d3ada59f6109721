Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Bin5.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  オーバーライドされた現在のスレッドの CurrentUICulture プロパティを、
        '''  すべてについて厳密な型指定のリソース検索を使用して検索します。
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

        '''<summary>
        '''  System.IO.UnmanagedMemoryStream 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property pi() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("pi", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  System.IO.UnmanagedMemoryStream 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property pil() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("pil", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  System.Byte[] 型のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property SevenSeg() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SevenSeg", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property
    End Module
End Namespace
