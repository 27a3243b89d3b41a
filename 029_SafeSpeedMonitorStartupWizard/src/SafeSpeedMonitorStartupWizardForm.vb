' Builds a startup wizard form for a device, hiding the finish button when the device reports
' being online and then registering the wizard's pages. The constructor hands the device access
' object to the base form, builds the designer controls, adds a welcome page, then adds
' configuration pages that each receive this form, ending with a pending-changes page.
Imports ZenmeTro
Imports SylaTec

<CompatibleDevices(BrandCodes.ALL_BRANDS, SupportedConnections.ON_OFF_LINE, AccessModes.READ_WRITE, "57"), _
 SupportedClientVersionAttribute("6.00,5.01,2.01,2.00"), _
 WizardType(WizardTypes.Startup), _
 WizardDescTipAttribute("SafeSpeedMonitorStartupWizard.Resources", GetType(SafeSpeedMonitorStartupWizard)), _
 SupportedClientLevelsAttribute(ClientLevelFlags.SupportsLevel2 Or ClientLevelFlags.SupportsLevel1), _
 SupportedProtocolsAttribute(ProtocolFlags.USB Or ProtocolFlags.Serial)> _
Partial Public Class SafeSpeedMonitorStartupWizard
  Inherits TreeWizardForm

  ''' <summary>
  ''' Text comes from the project resources, so it is changed there rather than in code.
  ''' </summary>
  Public ReadOnly Property WizardDescription() As String
    Get
      Return My.Resources.WizardDescription
    End Get
  End Property

  Public ReadOnly Property WizardToolTips() As String
    Get
      Return My.Resources.WizardToolTips
    End Get
  End Property

#Region " Navigation Panels and Current Page Display Area"

#Region " Constructor/Destructor"
  Public Sub New(ByVal da As ZenmeTro.DeviceAccess)
    MyBase.New(da)

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    Dim bIsOnLine As Boolean
    ' bIsOnLine starts False, so the finish button stays visible unless this call reports the
    ' device online.
    da.IsDeviceOnline(bIsOnLine)
    If bIsOnLine = True Then
      finishButton.Visible = False
    End If

    'Add any initialization after the InitializeComponent() call
    AddPage(New MSR57_Welcome_Page())
    ' Pages are registered in the order of these calls.
    AddPage(New SafeSpeedMonitor_Safety_Mode_Page(Me))
    AddPage(New SafeSpeedMonitor_Reset_Settings_Page(Me))
    AddPage(New SafeSpeedMonitor_Feedback_Mode_Page(Me))
    AddPage(New SafeSpeedMonitor_Feedback_Discrepancy_Page(Me))
    AddPage(New SafeSpeedMonitor_Safe_Stop_Page(Me))
    AddPage(New SafeSpeedMonitor_Safe_Limit_Speed_Page(Me))
    AddPage(New SafeSpeedMonitor_Speed_Acceleration_Page(Me))
    AddPage(New SafeSpeedMonitor_Safe_Direction_Monitoring_Page(Me))
    AddPage(New SafeSpeedMonitor_Lock_Monitoring_Page(Me))
    AddPage(New SafeSpeedMonitor_Enabling_Switch_Input_Page(Me))
    AddPage(New SafeSpeedMonitor_Door_Monitor_Page(Me))
    AddPage(New SafeSpeedMonitor_Pending_Changes_Page(Me))
  End Sub

#End Region

#Region " Wizard Button Handlers"

  Protected Overrides Sub OnFinish()
    ' Only the base class finish behavior runs.
    MyBase.OnFinish()

  End Sub

#End Region

#End Region

End Class
