Option Strict On
Option Explicit On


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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ObneNex.Resources", GetType(Resources).Assembly)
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

        '''<summary>
        '''  Looks up the explanation text named About.
        '''</summary>
        Friend ReadOnly Property About() As String
            Get
                Return ResourceManager.GetString("About", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up the explanation text named ConcFill.
        '''</summary>
        Friend ReadOnly Property ConcFill() As String
            Get
                Return ResourceManager.GetString("ConcFill", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up the explanation text named Corr.
        '''</summary>
        Friend ReadOnly Property Corr() As String
            Get
                Return ResourceManager.GetString("Corr", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up the explanation text named VeriGeo.
        '''</summary>
        Friend ReadOnly Property VeriGeo() As String
            Get
                Return ResourceManager.GetString("VeriGeo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up the explanation text named StraightCheck.
        '''</summary>
        Friend ReadOnly Property StraightCheck() As String
            Get
                Return ResourceManager.GetString("StraightCheck", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up the explanation text named Eta18.
        '''</summary>
        Friend ReadOnly Property Eta18() As String
            Get
                Return ResourceManager.GetString("Eta18", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up the explanation text named PartSLS.
        '''</summary>
        Friend ReadOnly Property PartSLS() As String
            Get
                Return ResourceManager.GetString("PartSLS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up the explanation text named Reductions.
        '''</summary>
        Friend ReadOnly Property Reductions() As String
            Get
                Return ResourceManager.GetString("Reductions", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up the explanation text named Results.
        '''</summary>
        Friend ReadOnly Property Results() As String
            Get
                Return ResourceManager.GetString("Results", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
