Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")> _
    Friend Class PF700H_DigitalIn_Page2

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PF700HStartupWizard.PF700H_DigitalIn_Page2", GetType(PF700H_DigitalIn_Page2).Assembly)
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

        Friend Shared ReadOnly Property DirectionModeBiPolar() As String
            Get
                Return ResourceManager.GetString("DirectionModeBiPolar", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Hz() As String
            Get
                Return ResourceManager.GetString("Hz", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property NotValidCombo() As String
            Get
                Return ResourceManager.GetString("NotValidCombo", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property P190SetOnPage() As String
            Get
                Return ResourceManager.GetString("P190SetOnPage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReverseDisabled2() As String
            Get
                Return ResourceManager.GetString("ReverseDisabled2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReverseDisabled3() As String
            Get
                Return ResourceManager.GetString("ReverseDisabled3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReverseEnabled2() As String
            Get
                Return ResourceManager.GetString("ReverseEnabled2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReverseEnabled3() As String
            Get
                Return ResourceManager.GetString("ReverseEnabled3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RPM() As String
            Get
                Return ResourceManager.GetString("RPM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StartStopInput() As String
            Get
                Return ResourceManager.GetString("StartStopInput", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TooManyInputs() As String
            Get
                Return ResourceManager.GetString("TooManyInputs", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
