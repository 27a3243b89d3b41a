''' <summary>
''' Startup wizard form of the PowerFlex 525: the PF525 pages in set-up order, the pending changes last.
''' </summary>
<ZenmeTro.WizardType(ZenmeTro.WizardTypes.Startup), _
 ZenmeTro.SupportedClientLevels(ZenmeTro.ClientLevelFlags.SupportsLevel1 Or ZenmeTro.ClientLevelFlags.SupportsLevel2), _
 ZenmeTro.SupportedProtocols(ZenmeTro.ProtocolFlags.Serial Or ZenmeTro.ProtocolFlags.DPI Or ZenmeTro.ProtocolFlags.TCPIP), _
 ZenmeTro.WizardDescTip("PF525StartupWizard.Resources", GetType(PF525StartupWizard)), _
 ZenmeTro.SupportedClientVersion("5.02,-1,-1,3.00"), _
 ZenmeTro.CompatibleDevices(ZenmeTro.BrandCodes.ALL_BRANDS, ZenmeTro.SupportedConnections.ON_OFF_LINE, _
                            ZenmeTro.AccessModes.READ_WRITE, "25:1.0")> _
Public Class PF525StartupWizard
    Inherits SylaTec.TreeWizardForm

    Public Sub New(ByVal da As ZenmeTro.DeviceAccess)
        MyBase.New(da)
        Me.Text = My.Resources.Resources.WizardDescription

        AddPage(New PF525_ResetParameters_Page(Me))
        AddPage(New PF525_Language_Page(Me))
        AddPage(New PF525_MotorControl_Page(Me))
        ' The feedback page completes the motor control page's feedback choice (P535).
        AddPage(New PF525_Feedback_Page(Me))
        AddPage(New PF525_MotorData_Page(Me))
        AddPage(New PF525_StopBrakeModes_Page(Me))
        AddPage(New PF525_DirectionTest_Page(Me))
        AddPage(New PF525_AutoTune_Page(Me))
        AddPage(New PF525_RampRates_Page(Me))
        AddPage(New PF525_SpeedControl_Page(Me))
        AddPage(New SylaTec.PendingChangesPage())
    End Sub
End Class
