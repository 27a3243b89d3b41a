' Shows the wizard's welcome page, filling in the wizard's version and descriptive text, and
' refuses to load while the drive reports running.
Imports System.Reflection

Public Class PF523_Welcome_Page
    Inherits SylaTec.WizardPage

    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        portNumber = parent.PortNumber

        TreeItemText = Label1.Text
    End Sub

    ' Loads the control
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Design mode runs only the base loading, with no version or drive checks.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        Dim wizardAssembly As Assembly
        wizardAssembly = Assembly.GetAssembly(Wizard.GetType)
        Dim wizardVersion As New Version(FileVersionInfo.GetVersionInfo(wizardAssembly.Location).ProductVersion)

        Dim errT As System.Exception
        Dim nInhibit As Integer

        revLabel.Text = wizardVersion.Major.ToString & "." & wizardVersion.Minor.ToString & "." & wizardVersion.Build.ToString

        DeviceAccessObj.GetParameterValue(portNumber, 6, nInhibit)
        ' Bit 0 of parameter 6 is the running flag, the same test OnFinish uses; when set, the
        ' exception stops loading before the text is filled.
        If (nInhibit And 1) <> 0 Then
            errT = New System.Exception(My.Resources.DriveIsRunning)
            errT.HelpLink = My.Resources.DriveRunning
            Throw errT
        End If

        'Updating description and explanation strings from .rtf files
        descriptionLabel.Rtf = My.Resources.DescriptionRTF
        explanationLabel.Rtf = My.Resources.ExplanationRTF
        Dirty = False
        MyBase.OnLoad(e)
    End Sub

End Class
