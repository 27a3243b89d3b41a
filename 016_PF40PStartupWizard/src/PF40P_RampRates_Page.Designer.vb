Partial Class PF40P_RampRates_Page
    Inherits SylaTec.WizardPage

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40P_RampRates_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.minspeedLabel = New System.Windows.Forms.Label
        Me.minspeedTextBox = New SylaTec.ParameterTextBox
        Me.minspeedLabel2 = New System.Windows.Forms.Label
        Me.maxspeedLabel = New System.Windows.Forms.Label
        Me.maxspeedTextBox = New SylaTec.ParameterTextBox
        Me.maxspeedLabel2 = New System.Windows.Forms.Label
        Me.acceltime1Label = New System.Windows.Forms.Label
        Me.acceltime1TextBox = New SylaTec.ParameterTextBox
        Me.acceltime1Label2 = New System.Windows.Forms.Label
        Me.deceltime1Label = New System.Windows.Forms.Label
        Me.deceltime1TextBox = New SylaTec.ParameterTextBox
        Me.deceltime1Label2 = New System.Windows.Forms.Label
        Me.acceltime2Label = New System.Windows.Forms.Label
        Me.acceltime2TextBox = New SylaTec.ParameterTextBox
        Me.acceltime2Label2 = New System.Windows.Forms.Label
        Me.deceltime2Label = New System.Windows.Forms.Label
        Me.deceltime2TextBox = New SylaTec.ParameterTextBox
        Me.deceltime2Label2 = New System.Windows.Forms.Label
        Me.scurveLabel = New System.Windows.Forms.Label
        Me.scurveTextBox = New SylaTec.ParameterTextBox
        Me.scurveLabel2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        resources.ApplyResources(Me.minspeedLabel, "minspeedLabel")
        Me.minspeedLabel.Name = "minspeedLabel"
        resources.ApplyResources(Me.minspeedTextBox, "minspeedTextBox")
        Me.minspeedTextBox.ParameterNumber = 34
        Me.minspeedTextBox.Name = "minspeedTextBox"
        resources.ApplyResources(Me.minspeedLabel2, "minspeedLabel2")
        Me.minspeedLabel2.Name = "minspeedLabel2"
        resources.ApplyResources(Me.maxspeedLabel, "maxspeedLabel")
        Me.maxspeedLabel.Name = "maxspeedLabel"
        resources.ApplyResources(Me.maxspeedTextBox, "maxspeedTextBox")
        Me.maxspeedTextBox.ParameterNumber = 35
        Me.maxspeedTextBox.Name = "maxspeedTextBox"
        resources.ApplyResources(Me.maxspeedLabel2, "maxspeedLabel2")
        Me.maxspeedLabel2.Name = "maxspeedLabel2"
        resources.ApplyResources(Me.acceltime1Label, "acceltime1Label")
        Me.acceltime1Label.Name = "acceltime1Label"
        resources.ApplyResources(Me.acceltime1TextBox, "acceltime1TextBox")
        Me.acceltime1TextBox.ParameterNumber = 39
        Me.acceltime1TextBox.Name = "acceltime1TextBox"
        resources.ApplyResources(Me.acceltime1Label2, "acceltime1Label2")
        Me.acceltime1Label2.Name = "acceltime1Label2"
        resources.ApplyResources(Me.deceltime1Label, "deceltime1Label")
        Me.deceltime1Label.Name = "deceltime1Label"
        resources.ApplyResources(Me.deceltime1TextBox, "deceltime1TextBox")
        Me.deceltime1TextBox.ParameterNumber = 40
        Me.deceltime1TextBox.Name = "deceltime1TextBox"
        resources.ApplyResources(Me.deceltime1Label2, "deceltime1Label2")
        Me.deceltime1Label2.Name = "deceltime1Label2"
        resources.ApplyResources(Me.acceltime2Label, "acceltime2Label")
        Me.acceltime2Label.Name = "acceltime2Label"
        resources.ApplyResources(Me.acceltime2TextBox, "acceltime2TextBox")
        Me.acceltime2TextBox.ParameterNumber = 67
        Me.acceltime2TextBox.Name = "acceltime2TextBox"
        resources.ApplyResources(Me.acceltime2Label2, "acceltime2Label2")
        Me.acceltime2Label2.Name = "acceltime2Label2"
        resources.ApplyResources(Me.deceltime2Label, "deceltime2Label")
        Me.deceltime2Label.Name = "deceltime2Label"
        resources.ApplyResources(Me.deceltime2TextBox, "deceltime2TextBox")
        Me.deceltime2TextBox.ParameterNumber = 68
        Me.deceltime2TextBox.Name = "deceltime2TextBox"
        resources.ApplyResources(Me.deceltime2Label2, "deceltime2Label2")
        Me.deceltime2Label2.Name = "deceltime2Label2"
        resources.ApplyResources(Me.scurveLabel, "scurveLabel")
        Me.scurveLabel.Name = "scurveLabel"
        resources.ApplyResources(Me.scurveTextBox, "scurveTextBox")
        Me.scurveTextBox.ParameterNumber = 83
        Me.scurveTextBox.Name = "scurveTextBox"
        resources.ApplyResources(Me.scurveLabel2, "scurveLabel2")
        Me.scurveLabel2.Name = "scurveLabel2"
        Me.Controls.Add(Me.scurveLabel2)
        Me.Controls.Add(Me.scurveTextBox)
        Me.Controls.Add(Me.scurveLabel)
        Me.Controls.Add(Me.deceltime2Label2)
        Me.Controls.Add(Me.deceltime2TextBox)
        Me.Controls.Add(Me.deceltime2Label)
        Me.Controls.Add(Me.acceltime2Label2)
        Me.Controls.Add(Me.acceltime2TextBox)
        Me.Controls.Add(Me.acceltime2Label)
        Me.Controls.Add(Me.deceltime1Label2)
        Me.Controls.Add(Me.deceltime1TextBox)
        Me.Controls.Add(Me.deceltime1Label)
        Me.Controls.Add(Me.acceltime1Label2)
        Me.Controls.Add(Me.acceltime1TextBox)
        Me.Controls.Add(Me.acceltime1Label)
        Me.Controls.Add(Me.maxspeedLabel2)
        Me.Controls.Add(Me.maxspeedTextBox)
        Me.Controls.Add(Me.maxspeedLabel)
        Me.Controls.Add(Me.minspeedLabel2)
        Me.Controls.Add(Me.minspeedTextBox)
        Me.Controls.Add(Me.minspeedLabel)
        Me.Controls.Add(Me.titleLabel)
        resources.ApplyResources(Me, "$this")
        Me.Name = Me.GetType().Name
        Me.ResumeLayout(False)
    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents minspeedLabel As System.Windows.Forms.Label
    Protected WithEvents minspeedTextBox As SylaTec.ParameterTextBox
    Protected WithEvents minspeedLabel2 As System.Windows.Forms.Label
    Protected WithEvents maxspeedLabel As System.Windows.Forms.Label
    Protected WithEvents maxspeedTextBox As SylaTec.ParameterTextBox
    Protected WithEvents maxspeedLabel2 As System.Windows.Forms.Label
    Protected WithEvents acceltime1Label As System.Windows.Forms.Label
    Protected WithEvents acceltime1TextBox As SylaTec.ParameterTextBox
    Protected WithEvents acceltime1Label2 As System.Windows.Forms.Label
    Protected WithEvents deceltime1Label As System.Windows.Forms.Label
    Protected WithEvents deceltime1TextBox As SylaTec.ParameterTextBox
    Protected WithEvents deceltime1Label2 As System.Windows.Forms.Label
    Protected WithEvents acceltime2Label As System.Windows.Forms.Label
    Protected WithEvents acceltime2TextBox As SylaTec.ParameterTextBox
    Protected WithEvents acceltime2Label2 As System.Windows.Forms.Label
    Protected WithEvents deceltime2Label As System.Windows.Forms.Label
    Protected WithEvents deceltime2TextBox As SylaTec.ParameterTextBox
    Protected WithEvents deceltime2Label2 As System.Windows.Forms.Label
    Protected WithEvents scurveLabel As System.Windows.Forms.Label
    Protected WithEvents scurveTextBox As SylaTec.ParameterTextBox
    Protected WithEvents scurveLabel2 As System.Windows.Forms.Label
End Class
