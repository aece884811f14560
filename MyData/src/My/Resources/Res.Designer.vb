Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  强类型的资源类，用于查找本地化的字符串等。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class Res
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  返回此类使用的缓存的 ResourceManager 实例。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MyData.Res", GetType(Res).Assembly)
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  查找类似 小时 的本地化字符串。
        '''</summary>
        Friend Shared ReadOnly Property Hour() As String
            Get
                Return ResourceManager.GetString("Hour", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查找类似 分 的本地化字符串。
        '''</summary>
        Friend Shared ReadOnly Property Minute() As String
            Get
                Return ResourceManager.GetString("Minute", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查找 savefile 的本地化字符串。
        '''</summary>
        Friend Shared ReadOnly Property savefile() As String
            Get
                Return ResourceManager.GetString("savefile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查找类似 秒 的本地化字符串。
        '''</summary>
        Friend Shared ReadOnly Property Second() As String
            Get
                Return ResourceManager.GetString("Second", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查找类似 Byte{0}| Kbps{1}| Mbps{2}| Gbps 的本地化字符串。
        '''</summary>
        Friend Shared ReadOnly Property 传送速度单位() As String
            Get
                Return ResourceManager.GetString("传送速度单位", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查找类似 采样周期 的本地化字符串。
        '''</summary>
        Friend Shared ReadOnly Property 采样周期() As String
            Get
                Return ResourceManager.GetString("采样周期", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
