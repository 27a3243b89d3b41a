Imports ZenmeTro
Imports SylaTec

''' <summary>
''' Startup wizard form, offered only over RS232 or TCP/IP and to OEM or Premier client levels, as
''' the attributes declare.
''' </summary>
<ZenmeTro.WizardType(ZenmeTro.WizardTypes.Startup), _
 ZenmeTro.SupportedProtocolsAttribute(ZenmeTro.ProtocolFlags.Serial Or ZenmeTro.ProtocolFlags.TCPIP), _
 ZenmeTro.SupportedClientVersionAttribute("5.02,-1,-1,1.00"), _
 ZenmeTro.WizardDescTip("PF40PStartupWizard.Resources", GetType(PF40PStartupWizard)), _
 ZenmeTro.SupportedClientLevels(ZenmeTro.ClientLevelFlags.SupportsLevel1 Or _
                                ZenmeTro.ClientLevelFlags.SupportsLevel2), _
 ZenmeTro.CompatibleDevices(ZenmeTro.BrandCodes.ALL_BRANDS, ZenmeTro.SupportedConnections.ON_OFF_LINE, _
                            ZenmeTro.AccessModes.READ_WRITE, "9:1.0")> _
Public Class PF40PStartupWizard
   Inherits SylaTec.TreeWizardForm

   Public m_Port As Integer

   Public Sub New(ByVal da As ZenmeTro.DeviceAccess)
      MyBase.New(da)

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      ' m_Port must be read before any page is added, because page constructors copy it from the
      ' parent.
      da.GetPortValue(m_Port)

      ' Pages are shown in the order they are added to the wizard.
      AddPage(New PF40P_Welcome_Page(Me))
      AddPage(New PF40P_ResetParameters_Page(Me))
      AddPage(New PF40P_MotorControl_Page(Me))
      AddPage(New PF40P_MotorData_Page(Me))
      AddPage(New PF40P_StopBrakeModes_Page(Me))

      Dim inMultiFlag As Boolean
      da.IsMultiDriveMode(inMultiFlag)
      ' only include autotune and direction test page if the client is not a multi-drive accessible client
      ' or the client is not one of the premier clients.
      If inMultiFlag = False Then
         AddPage(New PF40P_DirectionTest_Page(Me))
         AddPage(New PF40P_AutoTune_Page(Me))
      Else
         ' In multi-drive mode, the direction test and autotune pages are left out for the three
         ' Premier client types listed.
         If (Not (Me.DeviceAccessObj.ClientAppType = eClientApp.ACPremierDI) And _
             Not (Me.DeviceAccessObj.ClientAppType = eClientApp.ACPremierIPDT) And _
             Not (Me.DeviceAccessObj.ClientAppType = eClientApp.ACPremierSI)) Then
            AddPage(New PF40P_DirectionTest_Page(Me))
            AddPage(New PF40P_AutoTune_Page(Me))
         End If
      End If

      AddPage(New PF40P_RampRates_Page(Me))
      AddPage(New PF40P_SpeedControl_Page(Me))
      AddPage(New PF40P_DigitalIn_Page(Me))
      AddPage(New PF40P_RelayOut_Page(Me))
      AddPage(New PF40P_OptoOut_Page(Me))
      AddPage(New PF40P_AnalogOut_Page(Me))
      ' The pending changes page goes last so it follows every page that can change a parameter.
      AddPage(New SylaTec.PendingChangesPage())

      WizardToolTip.SetToolTip(Me.cancelBtn, My.Resources.Resources.CloseWithoutApplyTooltip)

   End Sub

   Public ReadOnly Property WizardDescription() As String
      Get
         Return My.Resources.Resources.WizardDescription
      End Get
   End Property
   Public ReadOnly Property WizardToolTips() As String
      Get
         Return My.Resources.Resources.WizardToolTips
      End Get
   End Property

   Protected Overrides Sub OnFinish()

      ' Make sure that the drive is not running, because many of the parameters cannot be changed while running.
      Dim Disable As Integer = 0
      Dim retValue As Integer = Me.DeviceAccessObj.GetParameterValue(Me.PortNumber, 6, Disable)

      ' Finish is blocked only when the read returns 0 and bit 0 of parameter 6 is set. In every
      ' other case the base finish runs.
      If retValue = 0 And (Disable And 1) <> 0 Then

         MessageBox.Show(Me, My.Resources.Resources.CannotFinishWhileRunning, My.Resources.Resources.IsRunning, MessageBoxButtons.OK, MessageBoxIcon.Question)

      Else
         MyBase.OnFinish()
      End If
   End Sub

End Class
