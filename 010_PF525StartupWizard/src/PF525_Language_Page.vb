Public Class PF525_Language_Page

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)
        'call initialize component to create all the pages
        InitializeComponent()
        ' Replace the designer's port 0 with the parent form's port.
        portNumber = parent.PortNumber
        cmbLanguage.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' The tooltip reads parameter 30 through the wizard, so it is skipped in the designer.
        If Me.DesignMode Then Return

        Wizard.WizardToolTip.SetToolTip(Me.lblLanguage, "[P30 - " & _
        Wizard.GetCachedParameter(portNumber, 30).pi.strName & "]")

    End Sub
End Class
