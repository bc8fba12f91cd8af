Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")> _
    Friend Class PlanarResources
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PlanarResources", GetType(PlanarResources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend Shared ReadOnly Property CompactPeacockIcon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CompactPeacockIcon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend Shared ReadOnly Property PlanarIcon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PlanarIcon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized resource of type System.Drawing.Bitmap.
        '</summary>
        Friend Shared ReadOnly Property RankIcon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RankIcon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string similar to Compact Peacock.
        '</summary>
        Friend Shared ReadOnly Property UntranslatedCompactPeacockName() As String
            Get
                Return ResourceManager.GetString("UntranslatedCompactPeacockName", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string similar to Planar.
        '</summary>
        Friend Shared ReadOnly Property UntranslatedPlanarComponentName() As String
            Get
                Return ResourceManager.GetString("UntranslatedPlanarComponentName", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string similar to Rank.
        '</summary>
        Friend Shared ReadOnly Property UntranslatedRankComponentName() As String
            Get
                Return ResourceManager.GetString("UntranslatedRankComponentName", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string similar to Minimize Crossed Links Layout.
        '</summary>
        Friend Shared ReadOnly Property PlanarMenuString() As String
            Get
                Return ResourceManager.GetString("PlanarMenuString", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string similar to Rearrange the Chart Using Minimize Crossed Links Layout.
        '</summary>
        Friend Shared ReadOnly Property PlanarStatusBarString() As String
            Get
                Return ResourceManager.GetString("PlanarStatusBarString", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string similar to Minimize Crossed Links Layout.
        '</summary>
        Friend Shared ReadOnly Property PlanarTooltipString() As String
            Get
                Return ResourceManager.GetString("PlanarTooltipString", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
