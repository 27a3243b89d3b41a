Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The texts of the safety mode page: each safety mode, device mode, stop type and safety function.
    '''</summary>
    Friend Class SafeSpeedMonitor_Safety_Mode_Page_Page2

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SafeSpeedMonitorStartupWizard.SafeSpeedMonitor_Safety_Mode_Page_Page2", GetType(SafeSpeedMonitor_Safety_Mode_Page_Page2).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Private Shared Function Text(ByVal name As String) As String
            Return ResourceManager.GetString(name)
        End Function

        Friend Shared ReadOnly Property SafetyMode0() As String
            Get
                Return Text("SafetyMode0")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyMode1() As String
            Get
                Return Text("SafetyMode1")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyMode2() As String
            Get
                Return Text("SafetyMode2")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyMode3() As String
            Get
                Return Text("SafetyMode3")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyMode4() As String
            Get
                Return Text("SafetyMode4")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyMode5() As String
            Get
                Return Text("SafetyMode5")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyMode6() As String
            Get
                Return Text("SafetyMode6")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyMode7() As String
            Get
                Return Text("SafetyMode7")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyMode8() As String
            Get
                Return Text("SafetyMode8")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyMode9() As String
            Get
                Return Text("SafetyMode9")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyMode10() As String
            Get
                Return Text("SafetyMode10")
            End Get
        End Property
        Friend Shared ReadOnly Property DeviceMode_Disable() As String
            Get
                Return Text("DeviceMode_Disable")
            End Get
        End Property
        Friend Shared ReadOnly Property DeviceMode_Single() As String
            Get
                Return Text("DeviceMode_Single")
            End Get
        End Property
        Friend Shared ReadOnly Property DeviceMode_First() As String
            Get
                Return Text("DeviceMode_First")
            End Get
        End Property
        Friend Shared ReadOnly Property DeviceMode_Middle() As String
            Get
                Return Text("DeviceMode_Middle")
            End Get
        End Property
        Friend Shared ReadOnly Property DeviceMode_Last() As String
            Get
                Return Text("DeviceMode_Last")
            End Get
        End Property
        Friend Shared ReadOnly Property StopType_SafeStop() As String
            Get
                Return Text("StopType_SafeStop")
            End Get
        End Property
        Friend Shared ReadOnly Property StopType_SLS() As String
            Get
                Return Text("StopType_SLS")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyFunction_DM() As String
            Get
                Return Text("SafetyFunction_DM")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyFunction_ESM() As String
            Get
                Return Text("SafetyFunction_ESM")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyFunction_StatusOnly_SLS() As String
            Get
                Return Text("SafetyFunction_StatusOnly_SLS")
            End Get
        End Property
        Friend Shared ReadOnly Property SafetyFunction_StatusOnly_Slave() As String
            Get
                Return Text("SafetyFunction_StatusOnly_Slave")
            End Get
        End Property
    End Class
End Namespace
