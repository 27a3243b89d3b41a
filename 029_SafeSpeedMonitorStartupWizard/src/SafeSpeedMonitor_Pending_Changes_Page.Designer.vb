<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SafeSpeedMonitor_Pending_Changes_Page
    Inherits SylaTec.WizardPage

    'UserControl1 overrides dispose to clean up the component list.
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitor_Pending_Changes_Page))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PageTabs = New System.Windows.Forms.TabControl()
        Me.OfflineTabControl = New System.Windows.Forms.TabPage()
        Me.pendingChangesTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OnlineTabControl = New System.Windows.Forms.TabPage()
        Me.FaultInfo70Label = New System.Windows.Forms.Label()
        Me.FaultInfoLabel = New System.Windows.Forms.Label()
        Me.LockPictureBox = New System.Windows.Forms.PictureBox()
        Me.LockButton = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.ForgotPasswordButton = New System.Windows.Forms.Button()
        Me.passwordLabel = New System.Windows.Forms.Label()
        Me.passwordTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.UnlockButton = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pendingChangesTextBox2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PageTabs.SuspendLayout()
        Me.OfflineTabControl.SuspendLayout()
        Me.OnlineTabControl.SuspendLayout()
        CType(Me.LockPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PageTabs
        '
        Me.PageTabs.AccessibleDescription = Nothing
        Me.PageTabs.AccessibleName = Nothing
        resources.ApplyResources(Me.PageTabs, "PageTabs")
        Me.PageTabs.BackgroundImage = Nothing
        Me.PageTabs.Controls.Add(Me.OfflineTabControl)
        Me.PageTabs.Controls.Add(Me.OnlineTabControl)
        Me.PageTabs.Font = Nothing
        Me.PageTabs.Name = "PageTabs"
        Me.PageTabs.SelectedIndex = 0
        Me.PageTabs.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'OfflineTabControl
        '
        Me.OfflineTabControl.AccessibleDescription = Nothing
        Me.OfflineTabControl.AccessibleName = Nothing
        resources.ApplyResources(Me.OfflineTabControl, "OfflineTabControl")
        Me.OfflineTabControl.BackgroundImage = Nothing
        Me.OfflineTabControl.Controls.Add(Me.pendingChangesTextBox)
        Me.OfflineTabControl.Controls.Add(Me.Label2)
        Me.OfflineTabControl.Font = Nothing
        Me.OfflineTabControl.Name = "OfflineTabControl"
        Me.OfflineTabControl.UseVisualStyleBackColor = True
        '
        'pendingChangesTextBox
        '
        Me.pendingChangesTextBox.AccessibleDescription = Nothing
        Me.pendingChangesTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.pendingChangesTextBox, "pendingChangesTextBox")
        Me.pendingChangesTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.pendingChangesTextBox.BackgroundImage = Nothing
        Me.pendingChangesTextBox.Font = Nothing
        Me.pendingChangesTextBox.Name = "pendingChangesTextBox"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'OnlineTabControl
        '
        Me.OnlineTabControl.AccessibleDescription = Nothing
        Me.OnlineTabControl.AccessibleName = Nothing
        resources.ApplyResources(Me.OnlineTabControl, "OnlineTabControl")
        Me.OnlineTabControl.BackgroundImage = Nothing
        Me.OnlineTabControl.Controls.Add(Me.FaultInfo70Label)
        Me.OnlineTabControl.Controls.Add(Me.FaultInfoLabel)
        Me.OnlineTabControl.Controls.Add(Me.LockPictureBox)
        Me.OnlineTabControl.Controls.Add(Me.LockButton)
        Me.OnlineTabControl.Controls.Add(Me.ApplyButton)
        Me.OnlineTabControl.Controls.Add(Me.ForgotPasswordButton)
        Me.OnlineTabControl.Controls.Add(Me.passwordLabel)
        Me.OnlineTabControl.Controls.Add(Me.passwordTextBox)
        Me.OnlineTabControl.Controls.Add(Me.UnlockButton)
        Me.OnlineTabControl.Controls.Add(Me.Label4)
        Me.OnlineTabControl.Controls.Add(Me.pendingChangesTextBox2)
        Me.OnlineTabControl.Controls.Add(Me.Label3)
        Me.OnlineTabControl.Font = Nothing
        Me.OnlineTabControl.Name = "OnlineTabControl"
        Me.OnlineTabControl.UseVisualStyleBackColor = True
        '
        'FaultInfo70Label
        '
        Me.FaultInfo70Label.AccessibleDescription = Nothing
        Me.FaultInfo70Label.AccessibleName = Nothing
        resources.ApplyResources(Me.FaultInfo70Label, "FaultInfo70Label")
        Me.FaultInfo70Label.Name = "FaultInfo70Label"
        '
        'FaultInfoLabel
        '
        Me.FaultInfoLabel.AccessibleDescription = Nothing
        Me.FaultInfoLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.FaultInfoLabel, "FaultInfoLabel")
        Me.FaultInfoLabel.Font = Nothing
        Me.FaultInfoLabel.Name = "FaultInfoLabel"
        '
        'LockPictureBox
        '
        Me.LockPictureBox.AccessibleDescription = Nothing
        Me.LockPictureBox.AccessibleName = Nothing
        resources.ApplyResources(Me.LockPictureBox, "LockPictureBox")
        Me.LockPictureBox.BackgroundImage = Nothing
        Me.LockPictureBox.Font = Nothing
        Me.LockPictureBox.Image = My.Resources.SafeSpeedMonitor_Pending_Changes_Page2.Unlocked
        Me.LockPictureBox.ImageLocation = Nothing
        Me.LockPictureBox.Name = "LockPictureBox"
        Me.LockPictureBox.TabStop = False
        '
        'LockButton
        '
        Me.LockButton.AccessibleDescription = Nothing
        Me.LockButton.AccessibleName = Nothing
        resources.ApplyResources(Me.LockButton, "LockButton")
        Me.LockButton.BackgroundImage = Nothing
        Me.LockButton.Font = Nothing
        Me.LockButton.Name = "LockButton"
        Me.LockButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.AccessibleDescription = Nothing
        Me.ApplyButton.AccessibleName = Nothing
        resources.ApplyResources(Me.ApplyButton, "ApplyButton")
        Me.ApplyButton.BackgroundImage = Nothing
        Me.ApplyButton.Font = Nothing
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'ForgotPasswordButton
        '
        Me.ForgotPasswordButton.AccessibleDescription = Nothing
        Me.ForgotPasswordButton.AccessibleName = Nothing
        resources.ApplyResources(Me.ForgotPasswordButton, "ForgotPasswordButton")
        Me.ForgotPasswordButton.BackgroundImage = Nothing
        Me.ForgotPasswordButton.Font = Nothing
        Me.ForgotPasswordButton.Name = "ForgotPasswordButton"
        Me.ForgotPasswordButton.UseVisualStyleBackColor = True
        '
        'passwordLabel
        '
        Me.passwordLabel.AccessibleDescription = Nothing
        Me.passwordLabel.AccessibleName = Nothing
        resources.ApplyResources(Me.passwordLabel, "passwordLabel")
        Me.passwordLabel.Font = Nothing
        Me.passwordLabel.Name = "passwordLabel"
        '
        'passwordTextBox
        '
        Me.passwordTextBox.AccessibleDescription = Nothing
        Me.passwordTextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.passwordTextBox, "passwordTextBox")
        Me.passwordTextBox.BackgroundImage = Nothing
        Me.passwordTextBox.Font = Nothing
        Me.passwordTextBox.Name = "passwordTextBox"
        Me.passwordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'UnlockButton
        '
        Me.UnlockButton.AccessibleDescription = Nothing
        Me.UnlockButton.AccessibleName = Nothing
        resources.ApplyResources(Me.UnlockButton, "UnlockButton")
        Me.UnlockButton.BackgroundImage = Nothing
        Me.UnlockButton.Font = Nothing
        Me.UnlockButton.Name = "UnlockButton"
        Me.UnlockButton.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'pendingChangesTextBox2
        '
        Me.pendingChangesTextBox2.AccessibleDescription = Nothing
        Me.pendingChangesTextBox2.AccessibleName = Nothing
        resources.ApplyResources(Me.pendingChangesTextBox2, "pendingChangesTextBox2")
        Me.pendingChangesTextBox2.BackColor = System.Drawing.SystemColors.Control
        Me.pendingChangesTextBox2.BackgroundImage = Nothing
        Me.pendingChangesTextBox2.Font = Nothing
        Me.pendingChangesTextBox2.Name = "pendingChangesTextBox2"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'SafeSpeedMonitor_Pending_Changes_Page
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.PageTabs)
        Me.Controls.Add(Me.Label1)
        Me.Font = Nothing
        Me.Name = "SafeSpeedMonitor_Pending_Changes_Page"
        Me.PageTabs.ResumeLayout(False)
        Me.OfflineTabControl.ResumeLayout(False)
        Me.OfflineTabControl.PerformLayout()
        Me.OnlineTabControl.ResumeLayout(False)
        Me.OnlineTabControl.PerformLayout()
        CType(Me.LockPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PageTabs As System.Windows.Forms.TabControl
    Friend WithEvents OfflineTabControl As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OnlineTabControl As System.Windows.Forms.TabPage
    Friend WithEvents pendingChangesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pendingChangesTextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UnlockButton As System.Windows.Forms.Button
    Friend WithEvents ForgotPasswordButton As System.Windows.Forms.Button
    Friend WithEvents passwordLabel As System.Windows.Forms.Label
    Friend WithEvents passwordTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents LockButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LockPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents FaultInfoLabel As System.Windows.Forms.Label
    Friend WithEvents FaultInfo70Label As System.Windows.Forms.Label
End Class
