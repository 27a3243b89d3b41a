Partial Class PF40P_MotorData_Page
    Inherits SylaTec.WizardPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_MotorData_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.motornpvoltsLabel = New System.Windows.Forms.Label
        Me.motornpvoltsTextBox = New SylaTec.ParameterTextBox
        Me.motornpvoltsLabel2 = New System.Windows.Forms.Label
        Me.motornphertzLabel = New System.Windows.Forms.Label
        Me.motornphertzTextBox = New SylaTec.ParameterTextBox
        Me.motornphertzLabel2 = New System.Windows.Forms.Label
        Me.motorolcurrentLabel = New System.Windows.Forms.Label
        Me.motorolcurrentTextBox = New SylaTec.ParameterTextBox
        Me.motorolcurrentLabel2 = New System.Windows.Forms.Label
        Me.motornpflaLabel = New System.Windows.Forms.Label
        Me.motornpflaTextBox = New SylaTec.ParameterTextBox
        Me.motornpflaLabel2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        resources.ApplyResources(Me.motornpvoltsLabel, "motornpvoltsLabel")
        Me.motornpvoltsLabel.Name = "motornpvoltsLabel"
        resources.ApplyResources(Me.motornpvoltsTextBox, "motornpvoltsTextBox")
        Me.motornpvoltsTextBox.ParameterNumber = 31
        Me.motornpvoltsTextBox.Name = "motornpvoltsTextBox"
        resources.ApplyResources(Me.motornpvoltsLabel2, "motornpvoltsLabel2")
        Me.motornpvoltsLabel2.Name = "motornpvoltsLabel2"
        resources.ApplyResources(Me.motornphertzLabel, "motornphertzLabel")
        Me.motornphertzLabel.Name = "motornphertzLabel"
        resources.ApplyResources(Me.motornphertzTextBox, "motornphertzTextBox")
        Me.motornphertzTextBox.ParameterNumber = 32
        Me.motornphertzTextBox.Name = "motornphertzTextBox"
        resources.ApplyResources(Me.motornphertzLabel2, "motornphertzLabel2")
        Me.motornphertzLabel2.Name = "motornphertzLabel2"
        resources.ApplyResources(Me.motorolcurrentLabel, "motorolcurrentLabel")
        Me.motorolcurrentLabel.Name = "motorolcurrentLabel"
        resources.ApplyResources(Me.motorolcurrentTextBox, "motorolcurrentTextBox")
        Me.motorolcurrentTextBox.ParameterNumber = 33
        Me.motorolcurrentTextBox.Name = "motorolcurrentTextBox"
        resources.ApplyResources(Me.motorolcurrentLabel2, "motorolcurrentLabel2")
        Me.motorolcurrentLabel2.Name = "motorolcurrentLabel2"
        resources.ApplyResources(Me.motornpflaLabel, "motornpflaLabel")
        Me.motornpflaLabel.Name = "motornpflaLabel"
        resources.ApplyResources(Me.motornpflaTextBox, "motornpflaTextBox")
        Me.motornpflaTextBox.ParameterNumber = 126
        Me.motornpflaTextBox.Name = "motornpflaTextBox"
        resources.ApplyResources(Me.motornpflaLabel2, "motornpflaLabel2")
        Me.motornpflaLabel2.Name = "motornpflaLabel2"
        Me.Controls.Add(Me.motornpflaLabel2)
        Me.Controls.Add(Me.motornpflaTextBox)
        Me.Controls.Add(Me.motornpflaLabel)
        Me.Controls.Add(Me.motorolcurrentLabel2)
        Me.Controls.Add(Me.motorolcurrentTextBox)
        Me.Controls.Add(Me.motorolcurrentLabel)
        Me.Controls.Add(Me.motornphertzLabel2)
        Me.Controls.Add(Me.motornphertzTextBox)
        Me.Controls.Add(Me.motornphertzLabel)
        Me.Controls.Add(Me.motornpvoltsLabel2)
        Me.Controls.Add(Me.motornpvoltsTextBox)
        Me.Controls.Add(Me.motornpvoltsLabel)
        Me.Controls.Add(Me.titleLabel)
        resources.ApplyResources(Me, "$this")
        Me.Name = Me.GetType().Name
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents motornpvoltsLabel As System.Windows.Forms.Label
    Protected WithEvents motornpvoltsTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motornpvoltsLabel2 As System.Windows.Forms.Label
    Protected WithEvents motornphertzLabel As System.Windows.Forms.Label
    Protected WithEvents motornphertzTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motornphertzLabel2 As System.Windows.Forms.Label
    Protected WithEvents motorolcurrentLabel As System.Windows.Forms.Label
    Protected WithEvents motorolcurrentTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motorolcurrentLabel2 As System.Windows.Forms.Label
    Protected WithEvents motornpflaLabel As System.Windows.Forms.Label
    Protected WithEvents motornpflaTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motornpflaLabel2 As System.Windows.Forms.Label
End Class
