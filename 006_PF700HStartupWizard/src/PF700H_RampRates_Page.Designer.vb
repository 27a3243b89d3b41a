<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF700H_RampRates_Page
    Inherits SylaTec.WizardPage

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF700H_RampRates_Page))
        Me.titleLabel = New System.Windows.Forms.Label
        Me.scurveLabel2 = New System.Windows.Forms.Label
        Me.acceltime1Label2 = New System.Windows.Forms.Label
        Me.deceltime1Label2 = New System.Windows.Forms.Label
        Me.scurveTextBox = New SylaTec.ParameterTextBox
        Me.deceltime1TextBox = New SylaTec.ParameterTextBox
        Me.acceltime1TextBox = New SylaTec.ParameterTextBox
        Me.scurveLabel = New System.Windows.Forms.Label
        Me.deceltimeLabel = New System.Windows.Forms.Label
        Me.acceltimeLabel = New System.Windows.Forms.Label
        Me.minspeedLabel2 = New System.Windows.Forms.Label
        Me.maxspeedLabel2 = New System.Windows.Forms.Label
        Me.minspeedTextBox = New SylaTec.ParameterTextBox
        Me.maxspeedTextBox = New SylaTec.ParameterTextBox
        Me.minspeedLabel = New System.Windows.Forms.Label
        Me.maxspeedLabel = New System.Windows.Forms.Label
        Me.revspeedLabel2 = New System.Windows.Forms.Label
        Me.revspeedLabel = New System.Windows.Forms.Label
        Me.revspeedTextBox = New SylaTec.ParameterTextBox
        Me.directionmethodComboBox = New System.Windows.Forms.ComboBox
        Me.directionmethodLabel = New System.Windows.Forms.Label
        Me.rampPicture = New System.Windows.Forms.PictureBox
        Me.srampPicture = New System.Windows.Forms.PictureBox
        Me.revoperationCheckBox = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.acceltime1Label = New System.Windows.Forms.Label
        Me.acceltime2Label = New System.Windows.Forms.Label
        Me.acceltime2TextBox = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.deceltime2TextBox = New System.Windows.Forms.TextBox
        Me.deceltime2Label = New System.Windows.Forms.Label
        Me.deceltime1Label = New System.Windows.Forms.Label
        CType(Me.rampPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.srampPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'titleLabel
        '
        resources.ApplyResources(Me.titleLabel, "titleLabel")
        Me.titleLabel.Name = "titleLabel"
        '
        'scurveLabel2
        '
        resources.ApplyResources(Me.scurveLabel2, "scurveLabel2")
        Me.scurveLabel2.Name = "scurveLabel2"
        '
        'acceltime1Label2
        '
        resources.ApplyResources(Me.acceltime1Label2, "acceltime1Label2")
        Me.acceltime1Label2.Name = "acceltime1Label2"
        '
        'deceltime1Label2
        '
        resources.ApplyResources(Me.deceltime1Label2, "deceltime1Label2")
        Me.deceltime1Label2.Name = "deceltime1Label2"
        '
        'scurveTextBox
        '
        resources.ApplyResources(Me.scurveTextBox, "scurveTextBox")
        Me.scurveTextBox.KeepFocusWhenInvalid = False
        Me.scurveTextBox.Name = "scurveTextBox"
        Me.scurveTextBox.OverrideParameterBounds = False
        Me.scurveTextBox.ParameterID = New ParameterID(0, 146, ParameterType.RealParameter)
        Me.scurveTextBox.ParameterNumber = 146
        Me.scurveTextBox.PortNumber = 0
        Me.scurveTextBox.UserEngMaxValue = "0"
        Me.scurveTextBox.UserEngMinValue = "0"
        Me.scurveTextBox.UserInternalMaxValue = 0
        Me.scurveTextBox.UserInternalMinValue = 0
        '
        'deceltime1TextBox
        '
        resources.ApplyResources(Me.deceltime1TextBox, "deceltime1TextBox")
        Me.deceltime1TextBox.KeepFocusWhenInvalid = False
        Me.deceltime1TextBox.Name = "deceltime1TextBox"
        Me.deceltime1TextBox.OverrideParameterBounds = False
        Me.deceltime1TextBox.ParameterID = New ParameterID(0, 142, ParameterType.RealParameter)
        Me.deceltime1TextBox.ParameterNumber = 142
        Me.deceltime1TextBox.PortNumber = 0
        Me.deceltime1TextBox.UserEngMaxValue = "0"
        Me.deceltime1TextBox.UserEngMinValue = "0"
        Me.deceltime1TextBox.UserInternalMaxValue = 0
        Me.deceltime1TextBox.UserInternalMinValue = 0
        '
        'acceltime1TextBox
        '
        resources.ApplyResources(Me.acceltime1TextBox, "acceltime1TextBox")
        Me.acceltime1TextBox.KeepFocusWhenInvalid = False
        Me.acceltime1TextBox.Name = "acceltime1TextBox"
        Me.acceltime1TextBox.OverrideParameterBounds = False
        Me.acceltime1TextBox.ParameterID = New ParameterID(0, 140, ParameterType.RealParameter)
        Me.acceltime1TextBox.ParameterNumber = 140
        Me.acceltime1TextBox.PortNumber = 0
        Me.acceltime1TextBox.UserEngMaxValue = "0"
        Me.acceltime1TextBox.UserEngMinValue = "0"
        Me.acceltime1TextBox.UserInternalMaxValue = 0
        Me.acceltime1TextBox.UserInternalMinValue = 0
        '
        'scurveLabel
        '
        resources.ApplyResources(Me.scurveLabel, "scurveLabel")
        Me.scurveLabel.Name = "scurveLabel"
        '
        'deceltimeLabel
        '
        resources.ApplyResources(Me.deceltimeLabel, "deceltimeLabel")
        Me.deceltimeLabel.BackColor = System.Drawing.Color.Transparent
        Me.deceltimeLabel.ForeColor = System.Drawing.Color.Red
        Me.deceltimeLabel.Name = "deceltimeLabel"
        '
        'acceltimeLabel
        '
        resources.ApplyResources(Me.acceltimeLabel, "acceltimeLabel")
        Me.acceltimeLabel.BackColor = System.Drawing.Color.Transparent
        Me.acceltimeLabel.ForeColor = System.Drawing.Color.Green
        Me.acceltimeLabel.Name = "acceltimeLabel"
        '
        'minspeedLabel2
        '
        resources.ApplyResources(Me.minspeedLabel2, "minspeedLabel2")
        Me.minspeedLabel2.Name = "minspeedLabel2"
        '
        'maxspeedLabel2
        '
        resources.ApplyResources(Me.maxspeedLabel2, "maxspeedLabel2")
        Me.maxspeedLabel2.Name = "maxspeedLabel2"
        '
        'minspeedTextBox
        '
        resources.ApplyResources(Me.minspeedTextBox, "minspeedTextBox")
        Me.minspeedTextBox.KeepFocusWhenInvalid = False
        Me.minspeedTextBox.Name = "minspeedTextBox"
        Me.minspeedTextBox.OverrideParameterBounds = False
        Me.minspeedTextBox.ParameterID = New ParameterID(0, 81, ParameterType.RealParameter)
        Me.minspeedTextBox.ParameterNumber = 81
        Me.minspeedTextBox.PortNumber = 0
        Me.minspeedTextBox.UserEngMaxValue = "0"
        Me.minspeedTextBox.UserEngMinValue = "0"
        Me.minspeedTextBox.UserInternalMaxValue = 0
        Me.minspeedTextBox.UserInternalMinValue = 0
        '
        'maxspeedTextBox
        '
        resources.ApplyResources(Me.maxspeedTextBox, "maxspeedTextBox")
        Me.maxspeedTextBox.KeepFocusWhenInvalid = False
        Me.maxspeedTextBox.Name = "maxspeedTextBox"
        Me.maxspeedTextBox.OverrideParameterBounds = False
        Me.maxspeedTextBox.ParameterID = New ParameterID(0, 82, ParameterType.RealParameter)
        Me.maxspeedTextBox.ParameterNumber = 82
        Me.maxspeedTextBox.PortNumber = 0
        Me.maxspeedTextBox.UserEngMaxValue = "0"
        Me.maxspeedTextBox.UserEngMinValue = "0"
        Me.maxspeedTextBox.UserInternalMaxValue = 0
        Me.maxspeedTextBox.UserInternalMinValue = 0
        '
        'minspeedLabel
        '
        resources.ApplyResources(Me.minspeedLabel, "minspeedLabel")
        Me.minspeedLabel.Name = "minspeedLabel"
        '
        'maxspeedLabel
        '
        resources.ApplyResources(Me.maxspeedLabel, "maxspeedLabel")
        Me.maxspeedLabel.ForeColor = System.Drawing.Color.MediumBlue
        Me.maxspeedLabel.Name = "maxspeedLabel"
        '
        'revspeedLabel2
        '
        resources.ApplyResources(Me.revspeedLabel2, "revspeedLabel2")
        Me.revspeedLabel2.Name = "revspeedLabel2"
        '
        'revspeedLabel
        '
        resources.ApplyResources(Me.revspeedLabel, "revspeedLabel")
        Me.revspeedLabel.Name = "revspeedLabel"
        '
        'revspeedTextBox
        '
        resources.ApplyResources(Me.revspeedTextBox, "revspeedTextBox")
        Me.revspeedTextBox.KeepFocusWhenInvalid = False
        Me.revspeedTextBox.Name = "revspeedTextBox"
        Me.revspeedTextBox.OverrideParameterBounds = False
        Me.revspeedTextBox.ParameterID = New ParameterID(0, 454, ParameterType.RealParameter)
        Me.revspeedTextBox.ParameterNumber = 454
        Me.revspeedTextBox.PortNumber = 0
        Me.revspeedTextBox.UserEngMaxValue = "0"
        Me.revspeedTextBox.UserEngMinValue = "0"
        Me.revspeedTextBox.UserInternalMaxValue = 0
        Me.revspeedTextBox.UserInternalMinValue = 0
        '
        'directionmethodComboBox
        '
        resources.ApplyResources(Me.directionmethodComboBox, "directionmethodComboBox")
        Me.directionmethodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.directionmethodComboBox.Items.AddRange(New Object() {resources.GetString("directionmethodComboBox.Items"), resources.GetString("directionmethodComboBox.Items1")})
        Me.directionmethodComboBox.Name = "directionmethodComboBox"
        '
        'directionmethodLabel
        '
        resources.ApplyResources(Me.directionmethodLabel, "directionmethodLabel")
        Me.directionmethodLabel.Name = "directionmethodLabel"
        '
        'rampPicture
        '
        resources.ApplyResources(Me.rampPicture, "rampPicture")
        Me.rampPicture.Name = "rampPicture"
        Me.rampPicture.TabStop = False
        '
        'srampPicture
        '
        resources.ApplyResources(Me.srampPicture, "srampPicture")
        Me.srampPicture.Name = "srampPicture"
        Me.srampPicture.TabStop = False
        '
        'revoperationCheckBox
        '
        resources.ApplyResources(Me.revoperationCheckBox, "revoperationCheckBox")
        Me.revoperationCheckBox.Name = "revoperationCheckBox"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'acceltime1Label
        '
        resources.ApplyResources(Me.acceltime1Label, "acceltime1Label")
        Me.acceltime1Label.BackColor = System.Drawing.Color.Transparent
        Me.acceltime1Label.ForeColor = System.Drawing.Color.Green
        Me.acceltime1Label.Name = "acceltime1Label"
        '
        'acceltime2Label
        '
        resources.ApplyResources(Me.acceltime2Label, "acceltime2Label")
        Me.acceltime2Label.BackColor = System.Drawing.Color.Transparent
        Me.acceltime2Label.ForeColor = System.Drawing.Color.Green
        Me.acceltime2Label.Name = "acceltime2Label"
        '
        'acceltime2TextBox
        '
        resources.ApplyResources(Me.acceltime2TextBox, "acceltime2TextBox")
        Me.acceltime2TextBox.Name = "acceltime2TextBox"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'deceltime2TextBox
        '
        resources.ApplyResources(Me.deceltime2TextBox, "deceltime2TextBox")
        Me.deceltime2TextBox.Name = "deceltime2TextBox"
        '
        'deceltime2Label
        '
        resources.ApplyResources(Me.deceltime2Label, "deceltime2Label")
        Me.deceltime2Label.BackColor = System.Drawing.Color.Transparent
        Me.deceltime2Label.ForeColor = System.Drawing.Color.Red
        Me.deceltime2Label.Name = "deceltime2Label"
        '
        'deceltime1Label
        '
        resources.ApplyResources(Me.deceltime1Label, "deceltime1Label")
        Me.deceltime1Label.BackColor = System.Drawing.Color.Transparent
        Me.deceltime1Label.ForeColor = System.Drawing.Color.Red
        Me.deceltime1Label.Name = "deceltime1Label"
        '
        'PF700H_RampRates_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.maxspeedLabel2)
        Me.Controls.Add(Me.deceltime2Label)
        Me.Controls.Add(Me.deceltime1Label)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.deceltime2TextBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.acceltime2TextBox)
        Me.Controls.Add(Me.acceltime2Label)
        Me.Controls.Add(Me.acceltime1Label)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.revoperationCheckBox)
        Me.Controls.Add(Me.scurveLabel2)
        Me.Controls.Add(Me.scurveTextBox)
        Me.Controls.Add(Me.scurveLabel)
        Me.Controls.Add(Me.directionmethodComboBox)
        Me.Controls.Add(Me.revspeedLabel2)
        Me.Controls.Add(Me.revspeedLabel)
        Me.Controls.Add(Me.revspeedTextBox)
        Me.Controls.Add(Me.directionmethodLabel)
        Me.Controls.Add(Me.minspeedLabel2)
        Me.Controls.Add(Me.minspeedTextBox)
        Me.Controls.Add(Me.maxspeedTextBox)
        Me.Controls.Add(Me.minspeedLabel)
        Me.Controls.Add(Me.maxspeedLabel)
        Me.Controls.Add(Me.acceltime1Label2)
        Me.Controls.Add(Me.deceltime1Label2)
        Me.Controls.Add(Me.deceltime1TextBox)
        Me.Controls.Add(Me.acceltime1TextBox)
        Me.Controls.Add(Me.deceltimeLabel)
        Me.Controls.Add(Me.acceltimeLabel)
        Me.Controls.Add(Me.titleLabel)
        Me.Controls.Add(Me.rampPicture)
        Me.Controls.Add(Me.srampPicture)
        Me.Name = "PF700H_RampRates_Page"
        CType(Me.rampPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.srampPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents titleLabel As System.Windows.Forms.Label
    Protected WithEvents scurveLabel2 As System.Windows.Forms.Label
    Protected WithEvents acceltime1Label2 As System.Windows.Forms.Label
    Protected WithEvents deceltime1Label2 As System.Windows.Forms.Label
    Protected WithEvents scurveTextBox As SylaTec.ParameterTextBox
    Protected WithEvents deceltime1TextBox As SylaTec.ParameterTextBox
    Protected WithEvents acceltime1TextBox As SylaTec.ParameterTextBox
    Protected WithEvents scurveLabel As System.Windows.Forms.Label
    Protected WithEvents minspeedLabel2 As System.Windows.Forms.Label
    Protected WithEvents maxspeedLabel2 As System.Windows.Forms.Label
    Protected WithEvents minspeedTextBox As SylaTec.ParameterTextBox
    Protected WithEvents maxspeedTextBox As SylaTec.ParameterTextBox
    Protected WithEvents minspeedLabel As System.Windows.Forms.Label
    Protected WithEvents maxspeedLabel As System.Windows.Forms.Label
    Protected WithEvents revspeedLabel2 As System.Windows.Forms.Label
    Protected WithEvents revspeedLabel As System.Windows.Forms.Label
    Protected WithEvents revspeedTextBox As SylaTec.ParameterTextBox
    Protected WithEvents directionmethodComboBox As System.Windows.Forms.ComboBox
    Protected WithEvents directionmethodLabel As System.Windows.Forms.Label
    Protected WithEvents rampPicture As System.Windows.Forms.PictureBox
    Protected WithEvents srampPicture As System.Windows.Forms.PictureBox
    Protected WithEvents revoperationCheckBox As System.Windows.Forms.CheckBox
    Protected WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Protected WithEvents Label3 As System.Windows.Forms.Label
    Protected WithEvents Label4 As System.Windows.Forms.Label
    Protected WithEvents acceltime2TextBox As System.Windows.Forms.TextBox
    Protected WithEvents deceltime2TextBox As System.Windows.Forms.TextBox
    Protected WithEvents deceltimeLabel As System.Windows.Forms.Label
    Protected WithEvents acceltimeLabel As System.Windows.Forms.Label
    Protected WithEvents acceltime1Label As System.Windows.Forms.Label
    Protected WithEvents acceltime2Label As System.Windows.Forms.Label
    Protected WithEvents deceltime2Label As System.Windows.Forms.Label
    Protected WithEvents deceltime1Label As System.Windows.Forms.Label
End Class
