Public Class PF523_RelayOut_Page
    Inherits SylaTec.WizardPage

    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        portNumber = parent.PortNumber
        ' The designer fixes PortNumber at 0, so each control gets the parent wizard's port to
        ' read and write the connected drive.
        cmbFunction.PortNumber = portNumber
        txtLevel.PortNumber = portNumber
        txtOnTime.PortNumber = portNumber
        txtOffTime.PortNumber = portNumber
    End Sub

    ' Loads the relay output page
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        Dirty = False

        ' add parameter information to tooltips
        Wizard.WizardToolTip.SetToolTip(lblFunction, "[P76 - " & Wizard.GetCachedParameter(portNumber, 76).pi.strName & "]")
        ' Tooltip numbers must match the controls' ParameterNumber values, e.g. "[P77 - name]" for
        ' txtLevel.
        Wizard.WizardToolTip.SetToolTip(lblLevel, "[P77 - " & Wizard.GetCachedParameter(portNumber, 77).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblOnTime, "[P79 - " & Wizard.GetCachedParameter(portNumber, 79).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblOffTime, "[P80 - " & Wizard.GetCachedParameter(portNumber, 80).pi.strName & "]")

        MyBase.OnLoad(e)
    End Sub

End Class
