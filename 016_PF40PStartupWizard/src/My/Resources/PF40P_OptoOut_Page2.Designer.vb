Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class PF40P_OptoOut_Page2
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PF40PStartupWizard.PF40P_OptoOut_Page2", GetType(PF40P_OptoOut_Page2).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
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
        '''  Looks up a localized string similar to ct/s.
        '''</summary>
        Friend Shared ReadOnly Property Counts() As String
            Get
                Return ResourceManager.GetString("Counts", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to degrees.
        '''</summary>
        Friend Shared ReadOnly Property Degrees() As String
            Get
                Return ResourceManager.GetString("Degrees", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Hz.
        '''</summary>
        Friend Shared ReadOnly Property Hz() As String
            Get
                Return ResourceManager.GetString("Hz", resourceCulture)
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
        
        '''<summary>
        '''  Looks up a localized string similar to %.
        '''</summary>
        Friend Shared ReadOnly Property Percent() As String
            Get
                Return ResourceManager.GetString("Percent", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to sec.
        '''</summary>
        Friend Shared ReadOnly Property Sec() As String
            Get
                Return ResourceManager.GetString("Sec", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to V.
        '''</summary>
        Friend Shared ReadOnly Property Volts() As String
            Get
                Return ResourceManager.GetString("Volts", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
