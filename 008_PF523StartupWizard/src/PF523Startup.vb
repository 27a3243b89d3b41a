Imports ZenmeTro
Imports PF525StartupWizard


Public Class PF523Startup
    Inherits SylaTec.TreeWizardForm

    Public m_Port As Integer

    Public Sub New(ByVal da As ZenmeTro.DeviceAccess)
        MyBase.New(da)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        'Set Wizard Text
        Me.Text = My.Resources.WizardDescription

        'Get the ports
        da.GetPortValue(m_Port)

        'For multidrive modes the wizard needs to hide some pages 

        AddPage(New PF523_Welcome_Page(Me))
        AddPage(New PF525_ResetParameters_Page(Me))
        AddPage(New PF525_Language_Page(Me))
        AddPage(New PF525_MotorControl_Page(Me))
        AddPage(New PF525_MotorData_Page(Me))
        AddPage(New PF525_StopBrakeModes_Page(Me))

        ' If the query leaves this unset it stays False, and the direction test and autotune pages
        ' are added.
        Dim bIsInMultiDrvMode As Boolean
        da.IsMultiDriveMode(bIsInMultiDrvMode)

        If Not bIsInMultiDrvMode Then
            AddPage(New PF525_DirectionTest_Page(Me))
            AddPage(New PF525_AutoTune_Page(Me))
        Else
            ' In multidrive mode those two pages are added only when the client app is none of
            ' RMF, BMF or SMF.
            If Not (DeviceAccessObj.ClientAppType = eClientApp.RMF) And Not (DeviceAccessObj.ClientAppType = eClientApp.BMF) And Not (DeviceAccessObj.ClientAppType = eClientApp.SMF) Then
                AddPage(New PF525_DirectionTest_Page(Me))
                AddPage(New PF525_AutoTune_Page(Me))
            End If

        End If

        ' Pages follow the order added, and the pending-changes page comes last, after every page
        ' that edits parameters.
        AddPage(New PF525_RampRates_Page(Me))
        AddPage(New PF525_SpeedControl_Page(Me))
        AddPage(New PF523_DigitalIn_Page(Me))
        AddPage(New PF523_RelayOut_Page(Me))
        AddPage(New SylaTec.PendingChangesPage())

        WizardToolTip.SetToolTip(cancelBtn, My.Resources.CloseWithoutApplyTooltip)
    End Sub
    ' We could also just hardwire this within the wizard since it can't be
    ' localized post-wizard it won't change.
    Public ReadOnly Property WizardDescription() As String

        Get
            Return My.Resources.WizardDescription
        End Get

    End Property

    ' We could also just hardwire this within the wizard since it can't be
    ' localized post-wizard it won't change.
    Public ReadOnly Property WizardToolTips() As String
        Get
            Return My.Resources.WizardToolTips
        End Get
    End Property


    ''' <summary>
    ''' Verifies the drive status and displays error dialog if drive is running.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnFinish()
        Dim nStatus As Integer = 0
        Dim nRet As Integer = 0
        nRet = DeviceAccessObj.GetParameterValue(PortNumber, 6, nStatus)
        ' A failed read (nRet not 0) lets finish proceed. Only a successful read showing bit 0 of
        ' parameter 6 blocks it.
        If nRet = 0 And Not (nStatus And 1) = 0 Then 'the drive is enabled 
            MessageBox.Show(Me, My.Resources.CannotFinishWhileRunning, My.Resources.IsRunning, MessageBoxButtons.OK, MessageBoxIcon.Question)
        Else
            MyBase.OnFinish()
        End If
    End Sub

End Class
