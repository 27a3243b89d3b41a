Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The wizard's own resources: its description and tooltip for the browser and the door monitoring picture.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SafeSpeedMonitorStartupWizard.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property WizardDescription() As String
            Get
                Return ResourceManager.GetString("WizardDescription")
            End Get
        End Property

        Friend ReadOnly Property WizardToolTips() As String
            Get
                Return ResourceManager.GetString("WizardToolTips")
            End Get
        End Property

        Friend ReadOnly Property DoorMonitoring() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DoorMonitoring"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
