''' <summary>
''' Analog output signal and its high scaling. Selections 0-4 drive 0-10V, the others 0-20mA or 4-20mA.
''' </summary>
Public Class PF40P_AnalogOut_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        ' The port comes from the parent cast to PF40PStartupWizard, so any other parent type
        ' makes CType throw. Both controls get the same port, so they read and write the same
        ' device.
        portNumber = CType(parent, PF40PStartupWizard).m_Port
        analogoutselectComboBox.PortNumber = portNumber
        analogouthiTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Me.DesignMode Then Exit Sub

        Wizard.WizardToolTip.SetToolTip(analogoutselectLabel, "[P65 - " & Wizard.GetCachedParameter(portNumber, 65).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analogouthiLabel, "[P66 - " & Wizard.GetCachedParameter(portNumber, 66).pi.strName & "]")
        ' Dirty is cleared after the tooltips are set, so loading alone does not mark the page
        ' changed.
        Me.Dirty = False
    End Sub

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
        ' The handler is called directly with Nothing arguments, which it never reads, so the
        ' units label matches the loaded selection without waiting for a change.
        analogoutselectComboBox_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub analogoutselectComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles analogoutselectComboBox.SelectedIndexChanged
        ' A negative SelectedEnum means no selection and blanks the units. For example, selection
        ' 3 shows volts and selection 5 shows milliamps.
        If analogoutselectComboBox.SelectedEnum < 0 Then
            analogoutunitsLabel.Text = ""
        ElseIf analogoutselectComboBox.SelectedEnum < 5 Then
            analogoutunitsLabel.Text = My.Resources.PF40P_AnalogOut_Page2.VoltsAbbreviation
        Else
            analogoutunitsLabel.Text = My.Resources.PF40P_AnalogOut_Page2.mAmpsAbbreviation
        End If
    End Sub
End Class
