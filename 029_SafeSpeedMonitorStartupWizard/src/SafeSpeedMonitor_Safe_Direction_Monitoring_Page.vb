''' <summary>
''' Keeps one direction monitoring parameter (number 42) for this page's port in step with a check
''' box and two pairs of radio buttons. On load it sets tooltips and subscribes to value changes of
''' parameters 21, 29 and 42. It then applies their cached values to the controls. Every control
''' change goes through UpdateDirectionMonitoring, which encodes the controls as 0 off, 1 forward
''' always, 2 reverse always, 3 forward during or 4 reverse during, and marks the page dirty when
''' the cached value changes. Safety mode 1, 2 or 8 disables the During option, and parameter 29
''' only selects the tolerance unit label.
''' </summary>
Public Class SafeSpeedMonitor_Safe_Direction_Monitoring_Page
    Inherits SylaTec.WizardPage

    ''' <summary>
    ''' Parameter numbers used to look up cached parameters for this page's port; only 42 is ever
    ''' written by this page.
    ''' </summary>
    Private Const Param_DirectionMonitoring As Integer = 42
    Private Const Param_FeedbackUnits As Integer = 29
    Private Const Param_SafetyMode As Integer = 21

    Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Run-time constructor: the parent must be a SafeSpeedMonitorStartupWizard, otherwise CType
    ''' throws InvalidCastException.
    ''' </summary>
    Sub New(ByVal parent As SylaTec.TreeWizardForm)
        MyBase.New()

        InitializeComponent()

        MyBase.portNumber = CType(parent, SafeSpeedMonitorStartupWizard).PortNumber
        ' A new ParameterID is built that keeps the designer's number and type but binds them to
        ' this page's port.
        Me.DirectionToleranceParameterDescUnits.ParameterID = New ZenmeTro.ParameterID(portNumber, Me.DirectionToleranceParameterDescUnits.ParameterID.Number, Me.DirectionToleranceParameterDescUnits.ParameterID.Type)
        Me.DirectionToleranceParameterTextBox.PortNumber = portNumber

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        ' In the designer there is no wizard or port, so all parameter lookups and subscriptions
        ' are skipped.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        ' All five controls edit parameter 42, so each gets the same "[42 - name]" tooltip.
        Wizard.WizardToolTip.SetToolTip(Me.SafeDirectionMonitoringCheckBox, "[" & Param_DirectionMonitoring.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.ForwardRadioButton, "[" & Param_DirectionMonitoring.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.ReverseRadioButton, "[" & Param_DirectionMonitoring.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.WhenRadioButton_Always, "[" & Param_DirectionMonitoring.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.WhenRadioButton_During, "[" & Param_DirectionMonitoring.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).pi.strName & "]")

        ' These handlers keep the controls in step when the parameters change elsewhere in the
        ' wizard.
        AddHandler Wizard.GetCachedParameter(portNumber, Param_SafetyMode).ParameterValueChangeEvent, AddressOf ChangeEventSafetyMode
        AddHandler Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).ParameterValueChangeEvent, AddressOf ChangeEventFeedbackUnits
        AddHandler Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).ParameterValueChangeEvent, AddressOf ChangeEventDirectionMonitoring

        ' Values are copied into locals before any setup runs, because SetupDuringRadioButton
        ' calls UpdateDirectionMonitoring, which can overwrite cached parameter 42 from the
        ' controls' not yet loaded state.
        Dim SafetyModeValue As Integer = Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue
        Dim FeedbackUnitsValue As Integer = Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).InternalValue
        Dim DirectionMonitoringValue As Integer = Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).InternalValue

        ' SetupSafeDirectionMonitoring runs last so the controls end up matching the direction
        ' value read above, after the same safety mode coercion, and the final write reflects that value.
        SetupDuringRadioButton(SafetyModeValue)
        ' Applies to the local copy the same coercion that SetupDuringRadioButton applies to the
        ' cache: for example, safety mode 2 with direction 4 becomes 0, so monitoring loads as off
        ' rather than as a During setting whose button is disabled.
        If (SafetyModeValue = 1 Or SafetyModeValue = 2 Or SafetyModeValue = 8) And Not (DirectionMonitoringValue = 0 Or DirectionMonitoringValue = 1 Or DirectionMonitoringValue = 2) Then
            DirectionMonitoringValue = 0
        End If
        SetupFeedbackUnits(FeedbackUnitsValue)
        SetupSafeDirectionMonitoring(DirectionMonitoringValue)

        MyBase.OnLoad(e)

    End Sub

    Public Overloads Overrides Function ApplyChanges() As SylaTec.WriteResult

        Dim result As SylaTec.WriteResult

        ' A page that has not loaded writes nothing and reports an empty result.
        If Not WizardPageLoaded Then
            Return New SylaTec.WriteResult
        End If

        ' Base page writes come first, and a major error there stops before parameter 42 is
        ' written.
        result = MyBase.ApplyChanges
        If result.HasMajorErrors Then
            Return result
        End If

        result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).InternalValue, Param_DirectionMonitoring)
        If result.HasMajorErrors Then
            Return result
        End If

        ' Only a write with no errors at all clears Dirty; minor errors leave it set.
        If Not result.HasAnyErrors Then
            Me.Dirty = False
        End If
        Return result

    End Function

    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList

        Dim RetArray As New System.Collections.ArrayList
        RetArray.AddRange(MyBase.GetPendingChanges)

        ' Adds the pending entry for parameter 42 using its engineering-value string from the
        ' cache.
        RetArray.AddRange(Me.Wizard.GetPendingChangesForParameter(Param_DirectionMonitoring, Me.Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).piEng.strEngValue))

        Return RetArray

    End Function

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
    End Sub

    ''' <summary>
    ''' Each change handler passes the new internal value to the matching setup routine, so external
    ''' edits update the controls the same way loading does.
    ''' </summary>
    Private Sub ChangeEventSafetyMode(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)
        SetupDuringRadioButton(e.InternalValue)
    End Sub

    Private Sub ChangeEventFeedbackUnits(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)
        SetupFeedbackUnits(e.InternalValue)
    End Sub

    Private Sub ChangeEventDirectionMonitoring(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)
        SetupSafeDirectionMonitoring(e.InternalValue)
    End Sub


    Private Sub SetupDuringRadioButton(ByVal SafetyModeValue As Integer)

        ' Safety modes 1, 2 and 8 allow only the Always variants, so any cached value outside 0 to
        ' 2, such as 3 or 4, is reset to 0 and the page is marked dirty.
        If SafetyModeValue = 1 Or SafetyModeValue = 2 Or SafetyModeValue = 8 Then
            Me.WhenRadioButton_During.Enabled = False
            Dim DirectionMonitoringValue As Integer = Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).InternalValue
            If Not (DirectionMonitoringValue = 0 Or DirectionMonitoringValue = 1 Or DirectionMonitoringValue = 2) Then
                Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).SetInternalValue(0)
                Me.Dirty = True
            End If
        Else
            Me.WhenRadioButton_During.Enabled = True
        End If

        ' Re-derives parameter 42 from the controls so that the cache follows their current state.
        UpdateDirectionMonitoring()

    End Sub

    Private Sub SetupFeedbackUnits(ByVal FeedbackUnitsValue As Integer)

        ' Only 0 gives degrees; every other value, including negatives, gives millimetres.
        If FeedbackUnitsValue = 0 Then
            Me.DirectionToleranceParameterDescUnits.Units = "Deg"
        Else
            Me.DirectionToleranceParameterDescUnits.Units = "mm"
        End If

    End Sub

    Private Sub SetupSafeDirectionMonitoring(ByVal SafeDirectionMonitoringValue As Integer)

        ' Decodes the value: 0 unchecks the box and disables the group; 1 and 3 select Forward and
        ' any other value Reverse; 1 and 2 select Always and any other value During. For example,
        ' 4 gives Reverse and During.
        If SafeDirectionMonitoringValue = 0 Then
            Me.SafeDirectionMonitoringCheckBox.Checked = False
            Me.SafeDirectionMonitoringGroupBox.Enabled = False
        Else
            Me.SafeDirectionMonitoringCheckBox.Checked = True
            Me.SafeDirectionMonitoringGroupBox.Enabled = True
            If SafeDirectionMonitoringValue = 1 Or SafeDirectionMonitoringValue = 3 Then
                Me.ForwardRadioButton.Checked = True
            Else
                Me.ReverseRadioButton.Checked = True
            End If
            If SafeDirectionMonitoringValue = 1 Or SafeDirectionMonitoringValue = 2 Then
                Me.WhenRadioButton_Always.Checked = True
            Else
                Me.WhenRadioButton_During.Checked = True
            End If

        End If

        ' Setting Checked above raises the CheckedChanged handlers, which re-encode while the
        ' buttons are only partly updated; this final call writes the value from the complete
        ' state.
        UpdateDirectionMonitoring()

    End Sub

    Private Sub SafeDirectionMonitoringCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SafeDirectionMonitoringCheckBox.CheckedChanged

        ' Skips all work while no wizard is attached, since the update path needs Wizard to reach
        ' the cache.
        If Wizard Is Nothing Then
            Exit Sub
        End If
        If Me.SafeDirectionMonitoringCheckBox.Checked Then
            Me.SafeDirectionMonitoringGroupBox.Enabled = True
        Else
            Me.SafeDirectionMonitoringGroupBox.Enabled = False
        End If
        UpdateDirectionMonitoring()

    End Sub

    ''' <summary>
    ''' Unchecked gives 0 whatever the radio buttons show. Each branch writes only when the cached
    ''' value differs, so Dirty is set only by a real change and repeated calls are harmless.
    ''' </summary>
    Private Sub UpdateDirectionMonitoring()

        If Me.SafeDirectionMonitoringCheckBox.Checked Then
            If Me.ForwardRadioButton.Checked Then
                If Me.WhenRadioButton_Always.Checked Then
                    'set to Dir Mon, Forward, Always
                    If Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).InternalValue <> 1 Then
                        Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).SetInternalValue(1)
                        Me.Dirty = True
                    End If
                Else
                    'set to Dir Mon, Forward, During
                    If Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).InternalValue <> 3 Then
                        Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).SetInternalValue(3)
                        Me.Dirty = True
                    End If
                End If
            Else
                If Me.WhenRadioButton_Always.Checked Then
                    'set to Dir Mon, Reverse, Always
                    If Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).InternalValue <> 2 Then
                        Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).SetInternalValue(2)
                        Me.Dirty = True
                    End If
                Else
                    'set to Dir Mon, Reverse, During
                    If Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).InternalValue <> 4 Then
                        Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).SetInternalValue(4)
                        Me.Dirty = True
                    End If
                End If
            End If
        Else
            If Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_DirectionMonitoring).SetInternalValue(0)
                Me.Dirty = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each radio handler re-encodes the whole control state, so which button of a pair raised the
    ''' event does not affect the result.
    ''' </summary>
    Private Sub ForwardRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ForwardRadioButton.CheckedChanged
        If Wizard Is Nothing Then
            Exit Sub
        End If
        UpdateDirectionMonitoring()
    End Sub

    Private Sub ReverseRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReverseRadioButton.CheckedChanged
        If Wizard Is Nothing Then
            Exit Sub
        End If
        UpdateDirectionMonitoring()
    End Sub

    Private Sub WhenRadioButton_Always_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WhenRadioButton_Always.CheckedChanged
        If Wizard Is Nothing Then
            Exit Sub
        End If
        UpdateDirectionMonitoring()
    End Sub

    Private Sub WhenRadioButton_During_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WhenRadioButton_During.CheckedChanged
        If Wizard Is Nothing Then
            Exit Sub
        End If
        UpdateDirectionMonitoring()
    End Sub

End Class
