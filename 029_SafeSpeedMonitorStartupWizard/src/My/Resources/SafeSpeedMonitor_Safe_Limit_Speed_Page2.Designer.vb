Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")>  _
    Friend Class SafeSpeedMonitor_Safe_Limit_Speed_Page2
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New()
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SafeSpeedMonitorStartupWizard.SafeSpeedMonitor_Safe_Limit_Speed_Page2", GetType(SafeSpeedMonitor_Safe_Limit_Speed_Page2).Assembly)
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
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property DoorControlOutputUnlock() As String
            Get
                Return ResourceManager.GetString("DoorControlOutputUnlock", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ESMDelay() As String
            Get
                Return ResourceManager.GetString("ESMDelay", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SafeLimitedSpeedFault() As String
            Get
                Return ResourceManager.GetString("SafeLimitedSpeedFault", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SafeLimitedSpeedHysterisis() As String
            Get
                Return ResourceManager.GetString("SafeLimitedSpeedHysterisis", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SafeLimitedSpeedMonitorDelay() As String
            Get
                Return ResourceManager.GetString("SafeLimitedSpeedMonitorDelay", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SafeLimitedSpeedMonitoringinProcess() As String
            Get
                Return ResourceManager.GetString("SafeLimitedSpeedMonitoringinProcess", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SafeLimitedSpeedOutputOff() As String
            Get
                Return ResourceManager.GetString("SafeLimitedSpeedOutputOff", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SafeLimitedSpeedRequest() As String
            Get
                Return ResourceManager.GetString("SafeLimitedSpeedRequest", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SafeSpeedLimit() As String
            Get
                Return ResourceManager.GetString("SafeSpeedLimit", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
