' Wizard page for choosing the reset type (parameter 22) of one port, shown only when the safety
' mode (parameter 21) is non-zero. OnLoad sets tooltips, subscribes to safety-mode changes and
' calls SetupTabControl, which picks the enabled or disabled tab and checks the radio button
' matching the cached reset type. The radio handlers store 0, 1 or 2 in the cached parameter and
' mark the page dirty. ApplyChanges then writes that cached value after the base page's own
' writes, and GetPendingChanges reports it.
Option Explicit On
Option Strict On

Imports SylaTec

Public Class SafeSpeedMonitor_Reset_Settings_Page : Inherits WizardPage
    Private Const Param_SafetyMode As Integer = 21
    Private Const Param_ResetType As Integer = 22

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        ' DirectCast throws InvalidCastException if the parent is not a
        ' SafeSpeedMonitorStartupWizard; every parameter lookup on this page uses this port
        ' number.
        Me.portNumber = DirectCast(parent, SafeSpeedMonitorStartupWizard).PortNumber
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In the designer, the parameter lookups below are skipped.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Return
        End If

        ' The group and all three buttons share one tooltip, for example "[22 - " followed by the
        ' parameter's name and "]".
        Wizard.WizardToolTip.SetToolTip(Me.ResetTypeGroupBox, "[" & Param_ResetType.ToString() & " - " & Wizard.GetCachedParameter(portNumber, Param_ResetType).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.ResetTypeRadioButton_Automatic, "[" & Param_ResetType.ToString() & " - " & Wizard.GetCachedParameter(portNumber, Param_ResetType).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.ResetTypeRadioButton_Manual, "[" & Param_ResetType.ToString() & " - " & Wizard.GetCachedParameter(portNumber, Param_ResetType).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.ResetTypeRadioButton_ManualMonitored, "[" & Param_ResetType.ToString() & " - " & Wizard.GetCachedParameter(portNumber, Param_ResetType).pi.strName & "]")

        ' Later safety-mode changes re-run SetupTabControl, so the page switches tabs while the
        ' wizard is open.
        AddHandler Wizard.GetCachedParameter(portNumber, Param_SafetyMode).ParameterValueChangeEvent, AddressOf ChangeEventSafetyMode

        SetupTabControl(Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue)

        MyBase.OnLoad(e)
    End Sub

    Public Overrides Function ApplyChanges() As SylaTec.WriteResult
        ' A page that was never loaded has nothing to write, so it returns an empty result.
        If Not WizardPageLoaded Then Return New WriteResult

        ' The base writes go first, and a major error there stops the reset type from being
        ' written.
        Dim wrt As WriteResult = MyBase.ApplyChanges()
        If wrt.HasMajorErrors Then Return wrt

        wrt += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_ResetType).InternalValue, Param_ResetType)
        If wrt.HasMajorErrors Then Return wrt

        ' Dirty is cleared only on a result with no errors, so minor errors leave the page
        ' pending.
        If Not wrt.HasAnyErrors Then Me.Dirty = False

        Return wrt
    End Function
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        Dim myAL As New ArrayList

        myAL.AddRange(MyBase.GetPendingChanges)

        ' Pending changes are described by the parameter's engineering value string, not the raw
        ' integer.
        myAL.AddRange(Me.Wizard.GetPendingChangesForParameter(Param_ResetType, Wizard.GetCachedParameter(portNumber, Param_ResetType).piEng.strEngValue))

        Return myAL
    End Function
    Public Overrides Sub OnPageShow()
        MyBase.OnPageShow()

        If Not Me.DesignMode Then
            ' Shrinking the tab headers to one pixel high leaves tab choice to SetupTabControl.
            PageTabs.ItemSize = New System.Drawing.Size(0, 1)
        End If
    End Sub

    Private Sub ResetTypeRadioButton_Automatic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetTypeRadioButton_Automatic.CheckedChanged
        ' CheckedChanged also fires on the button losing its check, so only the newly checked one
        ' acts. Checking a button that already matches the cached value leaves Dirty unchanged.
        If Not Wizard Is Nothing And ResetTypeRadioButton_Automatic.Checked Then
            If Wizard.GetCachedParameter(portNumber, Param_ResetType).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_ResetType).SetInternalValue(0)
                Dirty = True
            End If
        End If
    End Sub
    Private Sub ResetTypeRadioButton_Manual_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetTypeRadioButton_Manual.CheckedChanged
        If Not Wizard Is Nothing And ResetTypeRadioButton_Manual.Checked Then
            If Wizard.GetCachedParameter(portNumber, Param_ResetType).InternalValue <> 1 Then
                Wizard.GetCachedParameter(portNumber, Param_ResetType).SetInternalValue(1)
                Dirty = True
            End If
        End If
    End Sub
    Private Sub ResetTypeRadioButton_ManualMonitored_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ResetTypeRadioButton_ManualMonitored.CheckedChanged
        If Not Wizard Is Nothing And ResetTypeRadioButton_ManualMonitored.Checked Then
            If Wizard.GetCachedParameter(portNumber, Param_ResetType).InternalValue <> 2 Then
                Wizard.GetCachedParameter(portNumber, Param_ResetType).SetInternalValue(2)
                Dirty = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' e.InternalValue is the new safety mode value.
    ''' </summary>
    Private Sub ChangeEventSafetyMode(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)
        SetupTabControl(e.InternalValue)
    End Sub
    Private Sub SetupTabControl(ByVal SafetyModeValue As Integer)
        If SafetyModeValue = 0 Then 'Disabled
            PageTabs.SelectTab(DisabledTabControl)
        Else
            PageTabs.SelectTab(EnabledTabControl)

            ' An unknown cached value, such as 5, checks Automatic. If Automatic was not already
            ' checked, its handler sets the value to 0 and marks the page dirty.
            Select Case Wizard.GetCachedParameter(portNumber, Param_ResetType).InternalValue
                Case 0
                    ResetTypeRadioButton_Automatic.Checked = True
                Case 1
                    ResetTypeRadioButton_Manual.Checked = True
                Case 2
                    ResetTypeRadioButton_ManualMonitored.Checked = True
                Case Else
                    ResetTypeRadioButton_Automatic.Checked = True
            End Select
        End If
    End Sub
End Class
