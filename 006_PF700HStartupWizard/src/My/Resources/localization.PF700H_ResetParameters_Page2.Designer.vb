Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class PF700H_ResetParameters_Page2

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PF700HStartupWizard.PF700H_ResetParameters_Page2", GetType(PF700H_ResetParameters_Page2).Assembly)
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

        Friend Shared ReadOnly Property CannotReset() As String
            Get
                Return ResourceManager.GetString("CannotReset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorOnReset() As String
            Get
                Return ResourceManager.GetString("ErrorOnReset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GreaterThan3000Volts1() As String
            Get
                Return ResourceManager.GetString("GreaterThan3000Volts1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GreaterThan3000Volts2() As String
            Get
                Return ResourceManager.GetString("GreaterThan3000Volts2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LessThan3000Volts1() As String
            Get
                Return ResourceManager.GetString("LessThan3000Volts1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property LessThan3000Volts2() As String
            Get
                Return ResourceManager.GetString("LessThan3000Volts2", resourceCulture)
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

        Friend Shared ReadOnly Property OfflineLabel() As String
            Get
                Return ResourceManager.GetString("OfflineLabel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ParametersReset() As String
            Get
                Return ResourceManager.GetString("ParametersReset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReadOnlyLabel() As String
            Get
                Return ResourceManager.GetString("ReadOnlyLabel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResetDescription() As String
            Get
                Return ResourceManager.GetString("ResetDescription", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResetExplanation() As String
            Get
                Return ResourceManager.GetString("ResetExplanation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResetParametersQuestion() As String
            Get
                Return ResourceManager.GetString("ResetParametersQuestion", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ResetParametersTitle() As String
            Get
                Return ResourceManager.GetString("ResetParametersTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StatusResetYes() As String
            Get
                Return ResourceManager.GetString("StatusResetYes", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
