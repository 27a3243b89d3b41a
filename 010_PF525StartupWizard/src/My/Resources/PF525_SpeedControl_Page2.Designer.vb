Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class PF525_SpeedControl_Page2

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PF525StartupWizard.PF525_SpeedControl_Page2", GetType(PF525_SpeedControl_Page2).Assembly)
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AmpsEquals() As String
            Get
                Return ResourceManager.GetString("AmpsEquals", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AmpsEquals2() As String
            Get
                Return ResourceManager.GetString("AmpsEquals2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Duplicate() As String
            Get
                Return ResourceManager.GetString("Duplicate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewMaxChange() As String
            Get
                Return ResourceManager.GetString("NewMaxChange", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NewMinChange() As String
            Get
                Return ResourceManager.GetString("NewMinChange", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VoltsEquals() As String
            Get
                Return ResourceManager.GetString("VoltsEquals", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VoltsEquals2() As String
            Get
                Return ResourceManager.GetString("VoltsEquals2", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
