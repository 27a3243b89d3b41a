' Drives a wizard page that edits motor feedback parameters P535 through P539 on the parent form's
' port. The constructor points each parameter control at that port. OnLoad labels each field with
' its parameter name from the wizard's cache and then syncs which fields are enabled. Each change
' of the feedback type combo re-runs that enabling logic. SetMinMax pulls a cached value back
' inside new bounds and then stores those bounds on the text box.
Imports SylaTec
Imports ZenmeTro

Public Class PF525_Feedback_Page

    ''' <summary>
    ''' The port has to be copied here, before the page loads, because OnLoad and SetMinMax read
    ''' cached parameters by portNumber.
    ''' </summary>
    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)
        'call initialize component to create all the pages
        InitializeComponent()
        ' Every control leaves the designer's port 0 for the parent form's port.
        portNumber = parent.PortNumber
        cmbMotorFdbkType.PortNumber = portNumber
        txtEncoderPPR.PortNumber = portNumber
        txtPulseInScale.PortNumber = portNumber
        txtKiSpeedLoop.PortNumber = portNumber
        txtKpSpeedLoop.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' Design mode stops here, before any wizard or cache access.
        If Me.DesignMode Then Return

        ' Each tooltip reads like "[P535 - name]", with the name taken from the cached parameter
        ' info for this port.
        Wizard.WizardToolTip.SetToolTip(Me.lblMotorFdbkType, "[P535 - " & _
        Wizard.GetCachedParameter(portNumber, 535).pi.strName & "]")

        Wizard.WizardToolTip.SetToolTip(Me.lblEncoderPPR, "[P536 - " & _
        Wizard.GetCachedParameter(portNumber, 536).pi.strName & "]")

        Wizard.WizardToolTip.SetToolTip(Me.lblPulseInScale, "[P537 - " & _
        Wizard.GetCachedParameter(portNumber, 537).pi.strName & "]")

        Wizard.WizardToolTip.SetToolTip(Me.lblKiSpeedLoop, "[P538 - " & _
        Wizard.GetCachedParameter(portNumber, 538).pi.strName & "]")

        Wizard.WizardToolTip.SetToolTip(Me.lblKpSpeedLoop, "[P539 - " & _
        Wizard.GetCachedParameter(portNumber, 539).pi.strName & "]")

        'toggle feedback on load
        toggleMotorFdbk()
    End Sub


    Private Sub cmbMotorFdbkType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMotorFdbkType.SelectedIndexChanged
        toggleMotorFdbk()
    End Sub

    ''' <summary>
    ''' Resets every dependent field to disabled, so toggleMotorFdbk only has to switch on the ones
    ''' the current type uses. The feedback type combo itself stays enabled.
    ''' </summary>
    Private Sub disableAll()
        lblEncoderPPR.Enabled = False
        lblPulseInScale.Enabled = False
        lblKiSpeedLoop.Enabled = False
        lblKpSpeedLoop.Enabled = False

        txtEncoderPPR.Enabled = False
        txtPulseInScale.Enabled = False
        txtKiSpeedLoop.Enabled = False
        txtKpSpeedLoop.Enabled = False
    End Sub

    'show hide text boxes relvant to motor feedback type
    Private Sub toggleMotorFdbk()
        disableAll()

        'check for "Reserved"
        If cmbMotorFdbkType.SelectedEnum > 0 Then
            ' Index 1 enables the pulse input scale and both speed loop gains. Indices 2 to 5
            ' enable the encoder PPR and the gains instead. Any other index, or an enum value of
            ' zero or below, leaves every field disabled.
            If cmbMotorFdbkType.SelectedIndex = 1 Then
                lblPulseInScale.Enabled = True
                lblKiSpeedLoop.Enabled = True
                lblKpSpeedLoop.Enabled = True

                txtPulseInScale.Enabled = True
                txtKiSpeedLoop.Enabled = True
                txtKpSpeedLoop.Enabled = True

            ElseIf (cmbMotorFdbkType.SelectedIndex = 2) Or (cmbMotorFdbkType.SelectedIndex = 3) Or (cmbMotorFdbkType.SelectedIndex = 4) Or (cmbMotorFdbkType.SelectedIndex = 5) Then
                lblEncoderPPR.Enabled = True
                lblKiSpeedLoop.Enabled = True
                lblKpSpeedLoop.Enabled = True

                txtEncoderPPR.Enabled = True
                txtKiSpeedLoop.Enabled = True
                txtKpSpeedLoop.Enabled = True
            End If
        End If
    End Sub

    'This is needed to update the max/min when the ThresholdFreq Param chnages
    Protected Sub ModifyMinMax()
    End Sub

    'This routine is used to set new MIN/MAX values
    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        ' A text box with no parameter number has no cached value to check, so the method leaves
        ' it unchanged, including its limits.
        If myTextBox.ParameterNumber <= 0 Then
            Exit Sub
        End If

        'Check if it is bigger than the new max
        If Convert.ToDouble(Me.Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
            Me.Wizard.WizardInfoProvider.SetError(myTextBox, _
                   String.Format(My.Resources.PF525_Feedback_Page2.NewMaxChange, _
                   Me.Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
            myTextBox.Text = newMax
            Me.Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
        ElseIf Convert.ToDouble(Me.Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
            Me.Wizard.WizardInfoProvider.SetError(myTextBox, _
                   String.Format(My.Resources.PF525_Feedback_Page2.NewMinChange, _
                   Me.Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
            myTextBox.Text = newMin
            Me.Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
        End If

        ' The limits are stored whether or not the value needed clamping.
        myTextBox.UserEngMaxValue = newMax
        myTextBox.UserEngMinValue = newMin
    End Sub

End Class
