<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF525_Feedback_Page
    Inherits SylaTec.WizardPage

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF525_Feedback_Page))
        Me.lblMotorFdbkType = New System.Windows.Forms.Label
        Me.lblEncoderPPR = New System.Windows.Forms.Label
        Me.lblPulseInScale = New System.Windows.Forms.Label
        Me.lblKiSpeedLoop = New System.Windows.Forms.Label
        Me.lblKpSpeedLoop = New System.Windows.Forms.Label
        Me.cmbMotorFdbkType = New SylaTec.ParameterComboBox
        Me.txtEncoderPPR = New SylaTec.ParameterTextBox
        Me.txtPulseInScale = New SylaTec.ParameterTextBox
        Me.txtKiSpeedLoop = New SylaTec.ParameterTextBox
        Me.txtKpSpeedLoop = New SylaTec.ParameterTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblMotorFdbkType
        '
        resources.ApplyResources(Me.lblMotorFdbkType, "lblMotorFdbkType")
        Me.lblMotorFdbkType.Name = "lblMotorFdbkType"
        '
        'lblEncoderPPR
        '
        resources.ApplyResources(Me.lblEncoderPPR, "lblEncoderPPR")
        Me.lblEncoderPPR.Name = "lblEncoderPPR"
        '
        'lblPulseInScale
        '
        resources.ApplyResources(Me.lblPulseInScale, "lblPulseInScale")
        Me.lblPulseInScale.Name = "lblPulseInScale"
        '
        'lblKiSpeedLoop
        '
        resources.ApplyResources(Me.lblKiSpeedLoop, "lblKiSpeedLoop")
        Me.lblKiSpeedLoop.Name = "lblKiSpeedLoop"
        '
        'lblKpSpeedLoop
        '
        resources.ApplyResources(Me.lblKpSpeedLoop, "lblKpSpeedLoop")
        Me.lblKpSpeedLoop.Name = "lblKpSpeedLoop"
        '
        'cmbMotorFdbkType
        '
        Me.cmbMotorFdbkType.AllowReserved = False
        Me.cmbMotorFdbkType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMotorFdbkType.FormattingEnabled = True
        Me.cmbMotorFdbkType.HideReserved = True
        Me.cmbMotorFdbkType.KeepFocusWhenInvalid = False
        resources.ApplyResources(Me.cmbMotorFdbkType, "cmbMotorFdbkType")
        Me.cmbMotorFdbkType.Name = "cmbMotorFdbkType"
        Me.cmbMotorFdbkType.ParameterID = New ParameterID(0, 535, ParameterType.RealParameter)
        Me.cmbMotorFdbkType.ParameterNumber = 535
        Me.cmbMotorFdbkType.PortNumber = 0
        Me.cmbMotorFdbkType.SelectedEnum = -1
        '
        'txtEncoderPPR
        '
        resources.ApplyResources(Me.txtEncoderPPR, "txtEncoderPPR")
        Me.txtEncoderPPR.KeepFocusWhenInvalid = False
        Me.txtEncoderPPR.Name = "txtEncoderPPR"
        Me.txtEncoderPPR.OverrideParameterBounds = False
        Me.txtEncoderPPR.ParameterID = New ParameterID(0, 536, ParameterType.RealParameter)
        Me.txtEncoderPPR.ParameterNumber = 536
        Me.txtEncoderPPR.PortNumber = 0
        Me.txtEncoderPPR.UserEngMaxValue = "0"
        Me.txtEncoderPPR.UserEngMinValue = "0"
        Me.txtEncoderPPR.UserInternalMaxValue = 0
        Me.txtEncoderPPR.UserInternalMinValue = 0
        '
        'txtPulseInScale
        '
        resources.ApplyResources(Me.txtPulseInScale, "txtPulseInScale")
        Me.txtPulseInScale.KeepFocusWhenInvalid = False
        Me.txtPulseInScale.Name = "txtPulseInScale"
        Me.txtPulseInScale.OverrideParameterBounds = False
        Me.txtPulseInScale.ParameterID = New ParameterID(0, 537, ParameterType.RealParameter)
        Me.txtPulseInScale.ParameterNumber = 537
        Me.txtPulseInScale.PortNumber = 0
        Me.txtPulseInScale.UserEngMaxValue = "0"
        Me.txtPulseInScale.UserEngMinValue = "0"
        Me.txtPulseInScale.UserInternalMaxValue = 0
        Me.txtPulseInScale.UserInternalMinValue = 0
        '
        'txtKiSpeedLoop
        '
        resources.ApplyResources(Me.txtKiSpeedLoop, "txtKiSpeedLoop")
        Me.txtKiSpeedLoop.KeepFocusWhenInvalid = False
        Me.txtKiSpeedLoop.Name = "txtKiSpeedLoop"
        Me.txtKiSpeedLoop.OverrideParameterBounds = False
        Me.txtKiSpeedLoop.ParameterID = New ParameterID(0, 538, ParameterType.RealParameter)
        Me.txtKiSpeedLoop.ParameterNumber = 538
        Me.txtKiSpeedLoop.PortNumber = 0
        Me.txtKiSpeedLoop.UserEngMaxValue = "0"
        Me.txtKiSpeedLoop.UserEngMinValue = "0"
        Me.txtKiSpeedLoop.UserInternalMaxValue = 0
        Me.txtKiSpeedLoop.UserInternalMinValue = 0
        '
        'txtKpSpeedLoop
        '
        resources.ApplyResources(Me.txtKpSpeedLoop, "txtKpSpeedLoop")
        Me.txtKpSpeedLoop.KeepFocusWhenInvalid = False
        Me.txtKpSpeedLoop.Name = "txtKpSpeedLoop"
        Me.txtKpSpeedLoop.OverrideParameterBounds = False
        Me.txtKpSpeedLoop.ParameterID = New ParameterID(0, 539, ParameterType.RealParameter)
        Me.txtKpSpeedLoop.ParameterNumber = 539
        Me.txtKpSpeedLoop.PortNumber = 0
        Me.txtKpSpeedLoop.UserEngMaxValue = "0"
        Me.txtKpSpeedLoop.UserEngMinValue = "0"
        Me.txtKpSpeedLoop.UserInternalMaxValue = 0
        Me.txtKpSpeedLoop.UserInternalMinValue = 0
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PF525_Feedback_Page
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtKpSpeedLoop)
        Me.Controls.Add(Me.txtKiSpeedLoop)
        Me.Controls.Add(Me.txtPulseInScale)
        Me.Controls.Add(Me.txtEncoderPPR)
        Me.Controls.Add(Me.cmbMotorFdbkType)
        Me.Controls.Add(Me.lblKpSpeedLoop)
        Me.Controls.Add(Me.lblKiSpeedLoop)
        Me.Controls.Add(Me.lblPulseInScale)
        Me.Controls.Add(Me.lblEncoderPPR)
        Me.Controls.Add(Me.lblMotorFdbkType)
        Me.Name = "PF525_Feedback_Page"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMotorFdbkType As System.Windows.Forms.Label
    Friend WithEvents lblEncoderPPR As System.Windows.Forms.Label
    Friend WithEvents lblPulseInScale As System.Windows.Forms.Label
    Friend WithEvents lblKiSpeedLoop As System.Windows.Forms.Label
    Friend WithEvents lblKpSpeedLoop As System.Windows.Forms.Label
    Friend WithEvents cmbMotorFdbkType As SylaTec.ParameterComboBox
    Friend WithEvents txtEncoderPPR As SylaTec.ParameterTextBox
    Friend WithEvents txtPulseInScale As SylaTec.ParameterTextBox
    Friend WithEvents txtKiSpeedLoop As SylaTec.ParameterTextBox
    Friend WithEvents txtKpSpeedLoop As SylaTec.ParameterTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
