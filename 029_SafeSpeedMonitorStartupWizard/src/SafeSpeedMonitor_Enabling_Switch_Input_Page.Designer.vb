<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SafeSpeedMonitor_Enabling_Switch_Input_Page
    Inherits SylaTec.WizardPage

    Private Const Param_SafetyMode As Integer = 21
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        portNumber = CType(parent, SylaTec.RADrvAPIForm).PortNumber
    End Sub
    'Control overrides dispose to clean up the component list.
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

    Friend WithEvents ESMRadioButton_7 As System.Windows.Forms.RadioButton
    Friend WithEvents ESMRadioButton_6 As System.Windows.Forms.RadioButton
    Friend WithEvents ESMRadioButton_5 As System.Windows.Forms.RadioButton
    Friend WithEvents ESMRadioButton_4 As System.Windows.Forms.RadioButton
    Friend WithEvents ESMRadioButton_3 As System.Windows.Forms.RadioButton
    Friend WithEvents ESMRadioButton_2 As System.Windows.Forms.RadioButton
    Friend WithEvents ESMRadioButton_1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'Do not make changes in this method using the Code Editor
    'as the code editor may lose track of the changes made
    'here. It is recommended to always change the code within
    'this method with the design tool.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Enabling_Switch_Input_Page))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ESMRadioButton_7 = New System.Windows.Forms.RadioButton()
        Me.ESMRadioButton_6 = New System.Windows.Forms.RadioButton()
        Me.ESMRadioButton_5 = New System.Windows.Forms.RadioButton()
        Me.ESMRadioButton_4 = New System.Windows.Forms.RadioButton()
        Me.ESMRadioButton_3 = New System.Windows.Forms.RadioButton()
        Me.ESMRadioButton_2 = New System.Windows.Forms.RadioButton()
        Me.ESMRadioButton_1 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ESMRadioButton_7
        '
        Me.ESMRadioButton_7.AccessibleDescription = Nothing
        Me.ESMRadioButton_7.AccessibleName = Nothing
        resources.ApplyResources(Me.ESMRadioButton_7, "ESMRadioButton_7")
        Me.ESMRadioButton_7.BackgroundImage = Nothing
        Me.ESMRadioButton_7.Font = Nothing
        Me.ESMRadioButton_7.Name = "ESMRadioButton_7"
        Me.ESMRadioButton_7.TabStop = True
        Me.ESMRadioButton_7.UseVisualStyleBackColor = True
        '
        'ESMRadioButton_6
        '
        Me.ESMRadioButton_6.AccessibleDescription = Nothing
        Me.ESMRadioButton_6.AccessibleName = Nothing
        resources.ApplyResources(Me.ESMRadioButton_6, "ESMRadioButton_6")
        Me.ESMRadioButton_6.BackgroundImage = Nothing
        Me.ESMRadioButton_6.Font = Nothing
        Me.ESMRadioButton_6.Name = "ESMRadioButton_6"
        Me.ESMRadioButton_6.TabStop = True
        Me.ESMRadioButton_6.UseVisualStyleBackColor = True
        '
        'ESMRadioButton_5
        '
        Me.ESMRadioButton_5.AccessibleDescription = Nothing
        Me.ESMRadioButton_5.AccessibleName = Nothing
        resources.ApplyResources(Me.ESMRadioButton_5, "ESMRadioButton_5")
        Me.ESMRadioButton_5.BackgroundImage = Nothing
        Me.ESMRadioButton_5.Font = Nothing
        Me.ESMRadioButton_5.Name = "ESMRadioButton_5"
        Me.ESMRadioButton_5.TabStop = True
        Me.ESMRadioButton_5.UseVisualStyleBackColor = True
        '
        'ESMRadioButton_4
        '
        Me.ESMRadioButton_4.AccessibleDescription = Nothing
        Me.ESMRadioButton_4.AccessibleName = Nothing
        resources.ApplyResources(Me.ESMRadioButton_4, "ESMRadioButton_4")
        Me.ESMRadioButton_4.BackgroundImage = Nothing
        Me.ESMRadioButton_4.Font = Nothing
        Me.ESMRadioButton_4.Name = "ESMRadioButton_4"
        Me.ESMRadioButton_4.TabStop = True
        Me.ESMRadioButton_4.UseVisualStyleBackColor = True
        '
        'ESMRadioButton_3
        '
        Me.ESMRadioButton_3.AccessibleDescription = Nothing
        Me.ESMRadioButton_3.AccessibleName = Nothing
        resources.ApplyResources(Me.ESMRadioButton_3, "ESMRadioButton_3")
        Me.ESMRadioButton_3.BackgroundImage = Nothing
        Me.ESMRadioButton_3.Font = Nothing
        Me.ESMRadioButton_3.Name = "ESMRadioButton_3"
        Me.ESMRadioButton_3.TabStop = True
        Me.ESMRadioButton_3.UseVisualStyleBackColor = True
        '
        'ESMRadioButton_2
        '
        Me.ESMRadioButton_2.AccessibleDescription = Nothing
        Me.ESMRadioButton_2.AccessibleName = Nothing
        resources.ApplyResources(Me.ESMRadioButton_2, "ESMRadioButton_2")
        Me.ESMRadioButton_2.BackgroundImage = Nothing
        Me.ESMRadioButton_2.Font = Nothing
        Me.ESMRadioButton_2.Name = "ESMRadioButton_2"
        Me.ESMRadioButton_2.TabStop = True
        Me.ESMRadioButton_2.UseVisualStyleBackColor = True
        '
        'ESMRadioButton_1
        '
        Me.ESMRadioButton_1.AccessibleDescription = Nothing
        Me.ESMRadioButton_1.AccessibleName = Nothing
        resources.ApplyResources(Me.ESMRadioButton_1, "ESMRadioButton_1")
        Me.ESMRadioButton_1.BackgroundImage = Nothing
        Me.ESMRadioButton_1.Font = Nothing
        Me.ESMRadioButton_1.Name = "ESMRadioButton_1"
        Me.ESMRadioButton_1.TabStop = True
        Me.ESMRadioButton_1.UseVisualStyleBackColor = True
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
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = Nothing
        Me.Label5.AccessibleName = Nothing
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Font = Nothing
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = Nothing
        Me.Label6.AccessibleName = Nothing
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Font = Nothing
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Font = Nothing
        Me.Label7.Name = "Label7"
        '
        'SafeSpeedMonitor_Enabling_Switch_Input_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ESMRadioButton_7)
        Me.Controls.Add(Me.ESMRadioButton_6)
        Me.Controls.Add(Me.ESMRadioButton_5)
        Me.Controls.Add(Me.ESMRadioButton_4)
        Me.Controls.Add(Me.ESMRadioButton_3)
        Me.Controls.Add(Me.ESMRadioButton_2)
        Me.Controls.Add(Me.ESMRadioButton_1)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Enabling_Switch_Input_Page"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
