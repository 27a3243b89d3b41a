Partial Class PF525_MotorData_Page

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF525_MotorData_Page))
        Me.motornppolesLabel = New System.Windows.Forms.Label
        Me.motornppolesTextBox = New SylaTec.ParameterTextBox
        Me.motornppolesLabel2 = New System.Windows.Forms.Label
        Me.motornprpmLabel = New System.Windows.Forms.Label
        Me.motornprpmTextBox = New SylaTec.ParameterTextBox
        Me.motornprpmLabel2 = New System.Windows.Forms.Label
        Me.motornppowerLabel = New System.Windows.Forms.Label
        Me.motornppowerTextBox = New SylaTec.ParameterTextBox
        Me.motornppowerLabel2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        resources.ApplyResources(Me.motornppolesLabel, "motornppolesLabel")
        Me.motornppolesLabel.Name = "motornppolesLabel"
        resources.ApplyResources(Me.motornppolesTextBox, "motornppolesTextBox")
        Me.motornppolesTextBox.ParameterNumber = 35
        Me.motornppolesTextBox.Name = "motornppolesTextBox"
        resources.ApplyResources(Me.motornppolesLabel2, "motornppolesLabel2")
        Me.motornppolesLabel2.Name = "motornppolesLabel2"
        resources.ApplyResources(Me.motornprpmLabel, "motornprpmLabel")
        Me.motornprpmLabel.Name = "motornprpmLabel"
        resources.ApplyResources(Me.motornprpmTextBox, "motornprpmTextBox")
        Me.motornprpmTextBox.ParameterNumber = 36
        Me.motornprpmTextBox.Name = "motornprpmTextBox"
        resources.ApplyResources(Me.motornprpmLabel2, "motornprpmLabel2")
        Me.motornprpmLabel2.Name = "motornprpmLabel2"
        resources.ApplyResources(Me.motornppowerLabel, "motornppowerLabel")
        Me.motornppowerLabel.Name = "motornppowerLabel"
        resources.ApplyResources(Me.motornppowerTextBox, "motornppowerTextBox")
        Me.motornppowerTextBox.ParameterNumber = 37
        Me.motornppowerTextBox.Name = "motornppowerTextBox"
        resources.ApplyResources(Me.motornppowerLabel2, "motornppowerLabel2")
        Me.motornppowerLabel2.Name = "motornppowerLabel2"
        Me.Controls.Add(Me.motornppowerLabel2)
        Me.Controls.Add(Me.motornppowerTextBox)
        Me.Controls.Add(Me.motornppowerLabel)
        Me.Controls.Add(Me.motornprpmLabel2)
        Me.Controls.Add(Me.motornprpmTextBox)
        Me.Controls.Add(Me.motornprpmLabel)
        Me.Controls.Add(Me.motornppolesLabel2)
        Me.Controls.Add(Me.motornppolesTextBox)
        Me.Controls.Add(Me.motornppolesLabel)
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents motornppolesLabel As System.Windows.Forms.Label
    Protected WithEvents motornppolesTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motornppolesLabel2 As System.Windows.Forms.Label
    Protected WithEvents motornprpmLabel As System.Windows.Forms.Label
    Protected WithEvents motornprpmTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motornprpmLabel2 As System.Windows.Forms.Label
    Protected WithEvents motornppowerLabel As System.Windows.Forms.Label
    Protected WithEvents motornppowerTextBox As SylaTec.ParameterTextBox
    Protected WithEvents motornppowerLabel2 As System.Windows.Forms.Label
End Class
