Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")>  _
    Friend Class SafeSpeedMonitor_Safe_Stop_Page2
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New()
        End Sub
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SafeSpeedMonitorStartupWizard.SafeSpeedMonitor_Safe_Stop_Page2", GetType(SafeSpeedMonitor_Safe_Stop_Page2).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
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
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;b&gt;Deceleration tolerance&lt;/b&gt; ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DecelerationTolerance() As String
            Get
                Return ResourceManager.GetString("DecelerationTolerance", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;b&gt;&lt;i&gt;Door control output unlock&lt;/i&gt;&lt;/b&gt; ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DoorControlOutputUnlock() As String
            Get
                Return ResourceManager.GetString("DoorControlOutputUnlock", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;b&gt;Maximum stop time&lt;/b&gt; ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property MaximumStopTime() As String
            Get
                Return ResourceManager.GetString("MaximumStopTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;b&gt;&lt;i&gt;Safe stop- monitoring delay&lt;/i&gt;&lt;/b&gt; ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property SafeStopMonitorDelay() As String
            Get
                Return ResourceManager.GetString("SafeStopMonitorDelay", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;b&gt;Safe Torque-Off active&lt;/b&gt; ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property SafeTorqueOffActive() As String
            Get
                Return ResourceManager.GetString("SafeTorqueOffActive", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;b&gt;Safe Torque-Off active with standstill speed and standstill
        '''position monitoring&lt;/b&gt; ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property SafeTorqueOffActivewithStandstillSpeedandStandstillPositionMonitoring() As String
            Get
                Return ResourceManager.GetString("SafeTorqueOffActivewithStandstillSpeedandStandstillPositionMonitoring", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;b&gt;Standstill speed&lt;/b&gt; ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property StandstillSpeed() As String
            Get
                Return ResourceManager.GetString("StandstillSpeed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;b&gt;&lt;i&gt;Standstill speed and standstill position
        '''monitoring&lt;/i&gt;&lt;/b&gt; ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property StandstillSpeedandStandstillPositionMonitoring() As String
            Get
                Return ResourceManager.GetString("StandstillSpeedandStandstillPositionMonitoring", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die &lt;b&gt;Stop request&lt;/b&gt; ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property StopRequest() As String
            Get
                Return ResourceManager.GetString("StopRequest", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
