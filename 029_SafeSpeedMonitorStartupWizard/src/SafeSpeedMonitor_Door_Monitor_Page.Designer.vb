Partial Class SafeSpeedMonitor_Door_Monitor_Page
    Inherits SylaTec.WizardPage

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PulseGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PulseTestOff As System.Windows.Forms.RadioButton
    Friend WithEvents PulseTestOn As System.Windows.Forms.RadioButton

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents InputLabel As System.Windows.Forms.Label
    Friend WithEvents OutputLabel As System.Windows.Forms.Label
    Friend WithEvents DMInRadioButton_7 As System.Windows.Forms.RadioButton
    Friend WithEvents DMInRadioButton_6 As System.Windows.Forms.RadioButton
    Friend WithEvents DMInRadioButton_5 As System.Windows.Forms.RadioButton
    Friend WithEvents DMInRadioButton_4 As System.Windows.Forms.RadioButton
    Friend WithEvents DMInRadioButton_3 As System.Windows.Forms.RadioButton
    Friend WithEvents DMInRadioButton_2 As System.Windows.Forms.RadioButton
    Friend WithEvents DMInRadioButton_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DMOutRadioButton_3 As System.Windows.Forms.RadioButton
    Friend WithEvents DMOutRadioButton_2 As System.Windows.Forms.RadioButton
    Friend WithEvents DMOutRadioButton_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Door_Monitor_Page))
Me.Label1 = New System.Windows.Forms.Label
Me.PictureBox1 = New System.Windows.Forms.PictureBox
Me.InputLabel = New System.Windows.Forms.Label
Me.OutputLabel = New System.Windows.Forms.Label
Me.DMInRadioButton_7 = New System.Windows.Forms.RadioButton
Me.DMInRadioButton_6 = New System.Windows.Forms.RadioButton
Me.DMInRadioButton_5 = New System.Windows.Forms.RadioButton
Me.DMInRadioButton_4 = New System.Windows.Forms.RadioButton
Me.DMInRadioButton_3 = New System.Windows.Forms.RadioButton
Me.DMInRadioButton_2 = New System.Windows.Forms.RadioButton
Me.DMInRadioButton_1 = New System.Windows.Forms.RadioButton
Me.Panel1 = New System.Windows.Forms.Panel
Me.Panel2 = New System.Windows.Forms.Panel
Me.DMOutRadioButton_3 = New System.Windows.Forms.RadioButton
Me.DMOutRadioButton_2 = New System.Windows.Forms.RadioButton
Me.DMOutRadioButton_1 = New System.Windows.Forms.RadioButton
Me.Label2 = New System.Windows.Forms.Label
Me.Label3 = New System.Windows.Forms.Label
Me.PulseGroupBox = New System.Windows.Forms.GroupBox
Me.PulseTestOff = New System.Windows.Forms.RadioButton
Me.PulseTestOn = New System.Windows.Forms.RadioButton
CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
Me.Panel1.SuspendLayout()
Me.Panel2.SuspendLayout()
Me.PulseGroupBox.SuspendLayout()
Me.SuspendLayout()
'
'Label1
'
Me.Label1.AccessibleDescription = Nothing
Me.Label1.AccessibleName = Nothing
resources.ApplyResources(Me.Label1, "Label1")
Me.Label1.Name = "Label1"
'
'PictureBox1
'
Me.PictureBox1.AccessibleDescription = Nothing
Me.PictureBox1.AccessibleName = Nothing
resources.ApplyResources(Me.PictureBox1, "PictureBox1")
Me.PictureBox1.BackgroundImage = Nothing
Me.PictureBox1.Font = Nothing
Me.PictureBox1.Image = My.Resources.Resources.DoorMonitoring
Me.PictureBox1.ImageLocation = Nothing
Me.PictureBox1.Name = "PictureBox1"
Me.PictureBox1.TabStop = False
'
'InputLabel
'
Me.InputLabel.AccessibleDescription = Nothing
Me.InputLabel.AccessibleName = Nothing
resources.ApplyResources(Me.InputLabel, "InputLabel")
Me.InputLabel.Font = Nothing
Me.InputLabel.Name = "InputLabel"
'
'OutputLabel
'
Me.OutputLabel.AccessibleDescription = Nothing
Me.OutputLabel.AccessibleName = Nothing
resources.ApplyResources(Me.OutputLabel, "OutputLabel")
Me.OutputLabel.Font = Nothing
Me.OutputLabel.Name = "OutputLabel"
'
'DMInRadioButton_7
'
Me.DMInRadioButton_7.AccessibleDescription = Nothing
Me.DMInRadioButton_7.AccessibleName = Nothing
resources.ApplyResources(Me.DMInRadioButton_7, "DMInRadioButton_7")
Me.DMInRadioButton_7.BackgroundImage = Nothing
Me.DMInRadioButton_7.Font = Nothing
Me.DMInRadioButton_7.Name = "DMInRadioButton_7"
Me.DMInRadioButton_7.TabStop = True
Me.DMInRadioButton_7.UseVisualStyleBackColor = True
'
'DMInRadioButton_6
'
Me.DMInRadioButton_6.AccessibleDescription = Nothing
Me.DMInRadioButton_6.AccessibleName = Nothing
resources.ApplyResources(Me.DMInRadioButton_6, "DMInRadioButton_6")
Me.DMInRadioButton_6.BackgroundImage = Nothing
Me.DMInRadioButton_6.Font = Nothing
Me.DMInRadioButton_6.Name = "DMInRadioButton_6"
Me.DMInRadioButton_6.TabStop = True
Me.DMInRadioButton_6.UseVisualStyleBackColor = True
'
'DMInRadioButton_5
'
Me.DMInRadioButton_5.AccessibleDescription = Nothing
Me.DMInRadioButton_5.AccessibleName = Nothing
resources.ApplyResources(Me.DMInRadioButton_5, "DMInRadioButton_5")
Me.DMInRadioButton_5.BackgroundImage = Nothing
Me.DMInRadioButton_5.Font = Nothing
Me.DMInRadioButton_5.Name = "DMInRadioButton_5"
Me.DMInRadioButton_5.TabStop = True
Me.DMInRadioButton_5.UseVisualStyleBackColor = True
'
'DMInRadioButton_4
'
Me.DMInRadioButton_4.AccessibleDescription = Nothing
Me.DMInRadioButton_4.AccessibleName = Nothing
resources.ApplyResources(Me.DMInRadioButton_4, "DMInRadioButton_4")
Me.DMInRadioButton_4.BackgroundImage = Nothing
Me.DMInRadioButton_4.Font = Nothing
Me.DMInRadioButton_4.Name = "DMInRadioButton_4"
Me.DMInRadioButton_4.TabStop = True
Me.DMInRadioButton_4.UseVisualStyleBackColor = True
'
'DMInRadioButton_3
'
Me.DMInRadioButton_3.AccessibleDescription = Nothing
Me.DMInRadioButton_3.AccessibleName = Nothing
resources.ApplyResources(Me.DMInRadioButton_3, "DMInRadioButton_3")
Me.DMInRadioButton_3.BackgroundImage = Nothing
Me.DMInRadioButton_3.Font = Nothing
Me.DMInRadioButton_3.Name = "DMInRadioButton_3"
Me.DMInRadioButton_3.TabStop = True
Me.DMInRadioButton_3.UseVisualStyleBackColor = True
'
'DMInRadioButton_2
'
Me.DMInRadioButton_2.AccessibleDescription = Nothing
Me.DMInRadioButton_2.AccessibleName = Nothing
resources.ApplyResources(Me.DMInRadioButton_2, "DMInRadioButton_2")
Me.DMInRadioButton_2.BackgroundImage = Nothing
Me.DMInRadioButton_2.Font = Nothing
Me.DMInRadioButton_2.Name = "DMInRadioButton_2"
Me.DMInRadioButton_2.TabStop = True
Me.DMInRadioButton_2.UseVisualStyleBackColor = True
'
'DMInRadioButton_1
'
Me.DMInRadioButton_1.AccessibleDescription = Nothing
Me.DMInRadioButton_1.AccessibleName = Nothing
resources.ApplyResources(Me.DMInRadioButton_1, "DMInRadioButton_1")
Me.DMInRadioButton_1.BackgroundImage = Nothing
Me.DMInRadioButton_1.Font = Nothing
Me.DMInRadioButton_1.Name = "DMInRadioButton_1"
Me.DMInRadioButton_1.TabStop = True
Me.DMInRadioButton_1.UseVisualStyleBackColor = True
'
'Panel1
'
Me.Panel1.AccessibleDescription = Nothing
Me.Panel1.AccessibleName = Nothing
resources.ApplyResources(Me.Panel1, "Panel1")
Me.Panel1.BackgroundImage = Nothing
Me.Panel1.Controls.Add(Me.DMInRadioButton_3)
Me.Panel1.Controls.Add(Me.DMInRadioButton_7)
Me.Panel1.Controls.Add(Me.DMInRadioButton_1)
Me.Panel1.Controls.Add(Me.DMInRadioButton_6)
Me.Panel1.Controls.Add(Me.DMInRadioButton_2)
Me.Panel1.Controls.Add(Me.DMInRadioButton_5)
Me.Panel1.Controls.Add(Me.DMInRadioButton_4)
Me.Panel1.Font = Nothing
Me.Panel1.Name = "Panel1"
'
'Panel2
'
Me.Panel2.AccessibleDescription = Nothing
Me.Panel2.AccessibleName = Nothing
resources.ApplyResources(Me.Panel2, "Panel2")
Me.Panel2.BackgroundImage = Nothing
Me.Panel2.Controls.Add(Me.DMOutRadioButton_3)
Me.Panel2.Controls.Add(Me.DMOutRadioButton_2)
Me.Panel2.Controls.Add(Me.DMOutRadioButton_1)
Me.Panel2.Font = Nothing
Me.Panel2.Name = "Panel2"
'
'DMOutRadioButton_3
'
Me.DMOutRadioButton_3.AccessibleDescription = Nothing
Me.DMOutRadioButton_3.AccessibleName = Nothing
resources.ApplyResources(Me.DMOutRadioButton_3, "DMOutRadioButton_3")
Me.DMOutRadioButton_3.BackgroundImage = Nothing
Me.DMOutRadioButton_3.Font = Nothing
Me.DMOutRadioButton_3.Name = "DMOutRadioButton_3"
Me.DMOutRadioButton_3.TabStop = True
Me.DMOutRadioButton_3.UseVisualStyleBackColor = True
'
'DMOutRadioButton_2
'
Me.DMOutRadioButton_2.AccessibleDescription = Nothing
Me.DMOutRadioButton_2.AccessibleName = Nothing
resources.ApplyResources(Me.DMOutRadioButton_2, "DMOutRadioButton_2")
Me.DMOutRadioButton_2.BackgroundImage = Nothing
Me.DMOutRadioButton_2.Font = Nothing
Me.DMOutRadioButton_2.Name = "DMOutRadioButton_2"
Me.DMOutRadioButton_2.TabStop = True
Me.DMOutRadioButton_2.UseVisualStyleBackColor = True
'
'DMOutRadioButton_1
'
Me.DMOutRadioButton_1.AccessibleDescription = Nothing
Me.DMOutRadioButton_1.AccessibleName = Nothing
resources.ApplyResources(Me.DMOutRadioButton_1, "DMOutRadioButton_1")
Me.DMOutRadioButton_1.BackgroundImage = Nothing
Me.DMOutRadioButton_1.Font = Nothing
Me.DMOutRadioButton_1.Name = "DMOutRadioButton_1"
Me.DMOutRadioButton_1.TabStop = True
Me.DMOutRadioButton_1.UseVisualStyleBackColor = True
'
'Label2
'
Me.Label2.AccessibleDescription = Nothing
Me.Label2.AccessibleName = Nothing
resources.ApplyResources(Me.Label2, "Label2")
Me.Label2.Font = Nothing
Me.Label2.Name = "Label2"
'
'Label3
'
Me.Label3.AccessibleDescription = Nothing
Me.Label3.AccessibleName = Nothing
resources.ApplyResources(Me.Label3, "Label3")
Me.Label3.Font = Nothing
Me.Label3.Name = "Label3"
'
'PulseGroupBox
'
Me.PulseGroupBox.AccessibleDescription = Nothing
Me.PulseGroupBox.AccessibleName = Nothing
resources.ApplyResources(Me.PulseGroupBox, "PulseGroupBox")
Me.PulseGroupBox.BackgroundImage = Nothing
Me.PulseGroupBox.Controls.Add(Me.PulseTestOff)
Me.PulseGroupBox.Controls.Add(Me.PulseTestOn)
Me.PulseGroupBox.Font = Nothing
Me.PulseGroupBox.Name = "PulseGroupBox"
Me.PulseGroupBox.TabStop = False
'
'PulseTestOff
'
Me.PulseTestOff.AccessibleDescription = Nothing
Me.PulseTestOff.AccessibleName = Nothing
resources.ApplyResources(Me.PulseTestOff, "PulseTestOff")
Me.PulseTestOff.BackgroundImage = Nothing
Me.PulseTestOff.Font = Nothing
Me.PulseTestOff.Name = "PulseTestOff"
Me.PulseTestOff.TabStop = True
Me.PulseTestOff.UseVisualStyleBackColor = True
'
'PulseTestOn
'
Me.PulseTestOn.AccessibleDescription = Nothing
Me.PulseTestOn.AccessibleName = Nothing
resources.ApplyResources(Me.PulseTestOn, "PulseTestOn")
Me.PulseTestOn.BackgroundImage = Nothing
Me.PulseTestOn.Font = Nothing
Me.PulseTestOn.Name = "PulseTestOn"
Me.PulseTestOn.TabStop = True
Me.PulseTestOn.UseVisualStyleBackColor = True
'
'SafeSpeedMonitor_Door_Monitor_Page
'
Me.AccessibleDescription = Nothing
Me.AccessibleName = Nothing
resources.ApplyResources(Me, "$this")
Me.BackgroundImage = Nothing
Me.Controls.Add(Me.PulseGroupBox)
Me.Controls.Add(Me.Label3)
Me.Controls.Add(Me.Label2)
Me.Controls.Add(Me.Panel2)
Me.Controls.Add(Me.Panel1)
Me.Controls.Add(Me.OutputLabel)
Me.Controls.Add(Me.InputLabel)
Me.Controls.Add(Me.PictureBox1)
Me.Controls.Add(Me.Label1)
Me.Font = Nothing
Me.Name = "SafeSpeedMonitor_Door_Monitor_Page"
CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
Me.Panel1.ResumeLayout(False)
Me.Panel1.PerformLayout()
Me.Panel2.ResumeLayout(False)
Me.Panel2.PerformLayout()
Me.PulseGroupBox.ResumeLayout(False)
Me.PulseGroupBox.PerformLayout()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub

#End Region

End Class
