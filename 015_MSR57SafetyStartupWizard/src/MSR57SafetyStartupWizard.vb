' Defines a configuration wizard form whose attributes limit it to two client levels and the
' Rackbus USB and serial protocols, and tie its description tooltip to this type's resource set.
' The constructor hands the device access object to the base tree wizard and builds the designer
' components. It then checks whether the device is online and adds pages in a fixed sequence: the
' welcome page, eleven setup pages, and the pending-changes page last. Finishing is left entirely
' to the base class.
Option Strict On
Option Explicit On 

Imports System
Imports ZenmeTro
Imports SylaTec

<SupportedClientLevels(ClientLevelFlags.StudioExpert Or ClientLevelFlags.StudioAdvanced), _
SupportedProtocols(ProtocolFlags.RackbusUSB Or ProtocolFlags.RackbusSerial), _
WizardDescTip("MSR57SafetyStartupWizard.Resources", GetType(MSR57SafetyStartupWizard)), _
SupportedClientVersion("5.02,-1,-1,2.00"), _
WizardType(ZenmeTro.WizardTypes.Configuration)> _
 Partial Public Class MSR57SafetyStartupWizard : Inherits SylaTec.TreeWizardForm

#Region "Wizard Description and Tooltips"
    ''' <summary>
    ''' Returned straight from the project resources on each read.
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

#End Region

#Region " Code Added By The Wizard Author "

    Public Sub New(ByVal da As ZenmeTro.DeviceAccess)
        MyBase.New(da)
        InitializeComponent()
        'BASE.Add pages created with the new page wizard. 

        Dim IsOnline As Boolean
        da.IsDeviceOnline(IsOnline)

        If (IsOnline = True) Then

            'Wizard is meant to be run in offline mode only. Disabling Finish Button
            Me.finishButton.Visible = False


        End If

        ' Standard Pages
        Me.AddPage(New MSR57_Welcome_Page)

        '******************************************************
        ' Setup Configuration Pages
        '******************************************************
        Me.AddPage(New MSR57_Safety_Mode_Page)
        Me.AddPage(New MSR57_Reset_Settings_Page)
        Me.AddPage(New MSR57_Feedback_Mode_Page)
        Me.AddPage(New MSR57_Feedback_Discrepancy_Page)
        Me.AddPage(New MSR57_Safe_Stop_Page)
        Me.AddPage(New MSR57_Safe_Limit_Speed_Page)
        Me.AddPage(New MSR57_Speed_Acceleration_Page)
        Me.AddPage(New MSR57_Safe_Direction_Monitoring_Page)
        Me.AddPage(New MSR57_Lock_Monitoring_Page)
        Me.AddPage(New MSR57_Enabling_Switch_Input_Page)
        Me.AddPage(New MSR57_Door_Monitor_Page)

        ' Added after every configuration page, so it is the final page in the tree.
        Me.AddPage(New MSR57_Pending_Changes_Page)

    End Sub

#End Region
    Protected Overloads Overrides Sub OnFinish()
        MyBase.onFinish()

    End Sub
End Class
