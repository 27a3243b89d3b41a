''' <summary>
''' Startup wizard form of the PowerFlex 70 EC: the motor control page, the pending changes last.
''' </summary>
<ZenmeTro.WizardType(ZenmeTro.WizardTypes.Startup), _
 ZenmeTro.SupportedProtocols(ZenmeTro.ProtocolFlags.DPI Or ZenmeTro.ProtocolFlags.Serial), _
 ZenmeTro.SupportedClientVersion("5.02,-1,-1,1.00"), _
 ZenmeTro.WizardDescTip("PF70ECStartupWizard.Resources", GetType(PF70ECStartupWizard)), _
 ZenmeTro.SupportedClientLevels(ZenmeTro.ClientLevelFlags.SupportsLevel1 Or ZenmeTro.ClientLevelFlags.SupportsLevel2), _
 ZenmeTro.CompatibleDevices(ZenmeTro.BrandCodes.ALL_BRANDS, ZenmeTro.SupportedConnections.ON_OFF_LINE, _
                            ZenmeTro.AccessModes.READ_WRITE, "50:1.0")> _
Public Class PF70ECStartupWizard
    Inherits SylaTec.TreeWizardForm

    ''' <summary>
    ''' The window title is read by reflection from this class's own WizardDescTip attribute, so it
    ''' follows the resource named there. GetCustomAttribute returns Nothing when the attribute is
    ''' absent, and reading WizardDescription would then throw.
    ''' </summary>
    Public Sub New(ByVal da As ZenmeTro.DeviceAccess)
        MyBase.New(da)
        Me.Text = CType(Attribute.GetCustomAttribute(GetType(PF70ECStartupWizard), GetType(ZenmeTro.WizardDescTipAttribute)), ZenmeTro.WizardDescTipAttribute).WizardDescription
        ' These page constructors take no parent form, unlike the PF40P pages, which read their
        ' port from the form passed to them.
        AddPage(New PF70_PF70EC_MotorControl_Page())
        AddPage(New SylaTec.PendingChangesPage())
    End Sub
End Class
