''' <summary>
''' Startup wizard form of the PowerFlex 700H: its pages in set-up order, the pending changes last.
''' </summary>
<ZenmeTro.WizardType(ZenmeTro.WizardTypes.Startup), _
 ZenmeTro.SupportedProtocols(ZenmeTro.ProtocolFlags.DPI Or ZenmeTro.ProtocolFlags.Serial), _
 ZenmeTro.SupportedClientVersion("5.02,-1,-1,1.00"), _
 ZenmeTro.WizardDescTip("PF700HStartupWizard.Resources", GetType(PF700HStartupWizard)), _
 ZenmeTro.SupportedClientLevels(ZenmeTro.ClientLevelFlags.SupportsLevel1 Or ZenmeTro.ClientLevelFlags.SupportsLevel2), _
 ZenmeTro.CompatibleDevices(ZenmeTro.BrandCodes.ALL_BRANDS, ZenmeTro.SupportedConnections.ON_OFF_LINE, _
                            ZenmeTro.AccessModes.READ_WRITE, "17:1.0")> _
Public Class PF700HStartupWizard
    Inherits SylaTec.TreeWizardForm

    Public Sub New(ByVal da As ZenmeTro.DeviceAccess)
        MyBase.New(da)
        Me.Text = My.Resources.Resources.WizardDescription

        ' The reset page refreshes every page after a reset through its parent.
        Dim resetPage As New PF700H_ResetParameters_Page()
        resetPage.SetParent(Me)
        AddPage(resetPage)
        AddPage(New PF700H_MotorControl_Page())
        AddPage(New PF700H_MotorData_Page())
        AddPage(New PF700VC_StopBrakeModes_Page())
        AddPage(New PF700H_DirectionTest_Page())
        AddPage(New PF700H_AutoTune_Page())
        ' The digital inputs page names the page that sets the direction mode (P190).
        Dim rampRatesPage As New PF700H_RampRates_Page()
        AddPage(rampRatesPage)
        AddPage(New PF700H_SpeedTorqueControl_Page())
        AddPage(New PF700H_DigitalIn_Page(rampRatesPage))
        AddPage(New PF700H_DigitalOut_Page())
        AddPage(New PF700H_AnalogOut_Page())
        AddPage(New SylaTec.PendingChangesPage())
    End Sub
End Class
