''' <summary>
''' Startup wizard form of the PowerFlex 4: the start/stop and digital input page, the pending changes last.
''' </summary>
<ZenmeTro.WizardType(ZenmeTro.WizardTypes.Startup), _
 ZenmeTro.SupportedProtocols(ZenmeTro.ProtocolFlags.Serial Or ZenmeTro.ProtocolFlags.TCPIP), _
 ZenmeTro.SupportedClientVersion("5.02,-1,-1,1.00"), _
 ZenmeTro.WizardDescTip("PF4StartupWizard.Resources", GetType(PF4StartupWizard)), _
 ZenmeTro.SupportedClientLevels(ZenmeTro.ClientLevelFlags.SupportsLevel1 Or ZenmeTro.ClientLevelFlags.SupportsLevel2), _
 ZenmeTro.CompatibleDevices(ZenmeTro.BrandCodes.ALL_BRANDS, ZenmeTro.SupportedConnections.ON_OFF_LINE, _
                            ZenmeTro.AccessModes.READ_WRITE, "4:1.0")> _
Public Class PF4StartupWizard
    Inherits SylaTec.TreeWizardForm

    ' Read by the pages' constructors, so it is set before any page is created.
    Public m_Port As Integer
    Private m_DigitalInPage As PF4_DigitalIn_Page

    Public Sub New(ByVal da As ZenmeTro.DeviceAccess)
        MyBase.New(da)
        Me.Text = CType(Attribute.GetCustomAttribute(GetType(PF4StartupWizard), GetType(ZenmeTro.WizardDescTipAttribute)), ZenmeTro.WizardDescTipAttribute).WizardDescription
        da.GetPortValue(m_Port)
        m_DigitalInPage = New PF4_DigitalIn_Page(Me)
        AddPage(m_DigitalInPage)
        AddPage(New SylaTec.PendingChangesPage())
    End Sub

    ' The input lamps' polling thread stops with the wizard, whichever page it is closed from.
    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        m_DigitalInPage.CloseThread()
        MyBase.OnFormClosed(e)
    End Sub
End Class
