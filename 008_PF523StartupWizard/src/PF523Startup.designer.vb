<ZenmeTro.WizardType(ZenmeTro.WizardTypes.Startup), _
 ZenmeTro.SupportedClientLevels(ZenmeTro.ClientLevelFlags.SupportsLevel1 Or ZenmeTro.ClientLevelFlags.SupportsLevel2), _
 ZenmeTro.SupportedProtocols(ZenmeTro.ProtocolFlags.Serial Or ZenmeTro.ProtocolFlags.DPI), _
 ZenmeTro.WizardDescTip("PF523StartupWizard.Resources", GetType(PF523Startup)), _
 ZenmeTro.SupportedClientVersion("5.02,-1,-1,3.00"), _
 ZenmeTro.CompatibleDevices(ZenmeTro.BrandCodes.ALL_BRANDS, ZenmeTro.SupportedConnections.ON_OFF_LINE, _
                            ZenmeTro.AccessModes.READ_WRITE, "8:1.0"), _
 Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PF523Startup
    Inherits SylaTec.TreeWizardForm

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not components Is Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF523Startup))
        Me.treePagePanel.SuspendLayout()
        Me.buttonPanel.SuspendLayout()
        CType(Me.WizardInfoProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WizardErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cancelBtn
        '
        resources.ApplyResources(Me.cancelBtn, "cancelBtn")
        Me.WizardToolTip.SetToolTip(Me.cancelBtn, resources.GetString("cancelBtn.ToolTip"))
        '
        'hlpButton
        '
        Me.WizardToolTip.SetToolTip(Me.hlpButton, resources.GetString("hlpButton.ToolTip"))
        '
        'nextButton
        '
        resources.ApplyResources(Me.nextButton, "nextButton")
        Me.WizardToolTip.SetToolTip(Me.nextButton, resources.GetString("nextButton.ToolTip"))
        '
        'finishButton
        '
        resources.ApplyResources(Me.finishButton, "finishButton")
        Me.WizardToolTip.SetToolTip(Me.finishButton, resources.GetString("finishButton.ToolTip"))
        '
        'wizNavTreeView
        '
        Me.wizNavTreeView.LineColor = System.Drawing.Color.Black
        '
        'backButton
        '
        resources.ApplyResources(Me.backButton, "backButton")
        Me.WizardToolTip.SetToolTip(Me.backButton, resources.GetString("backButton.ToolTip"))
        '
        'wizNavTreeViewImageList
        '
        Me.wizNavTreeViewImageList.ImageStream = CType(resources.GetObject("wizNavTreeViewImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.wizNavTreeViewImageList.Images.SetKeyName(0, "")
        Me.wizNavTreeViewImageList.Images.SetKeyName(1, "")
        Me.wizNavTreeViewImageList.Images.SetKeyName(2, "")
        Me.wizNavTreeViewImageList.Images.SetKeyName(3, "")
        Me.wizNavTreeViewImageList.Images.SetKeyName(4, "")
        Me.wizNavTreeViewImageList.Images.SetKeyName(5, "")
        Me.wizNavTreeViewImageList.Images.SetKeyName(6, "")
        Me.wizNavTreeViewImageList.Images.SetKeyName(7, "")
        Me.wizNavTreeViewImageList.Images.SetKeyName(8, "")
        Me.wizNavTreeViewImageList.Images.SetKeyName(9, "")
        Me.wizNavTreeViewImageList.Images.SetKeyName(10, "")
        '
        'applyButton
        '
        Me.WizardToolTip.SetToolTip(Me.applyButton, resources.GetString("applyButton.ToolTip"))
        '
        'PF523Startup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "PF523Startup"
        Me.treePagePanel.ResumeLayout(False)
        Me.buttonPanel.ResumeLayout(False)
        Me.buttonPanel.PerformLayout()
        CType(Me.WizardInfoProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WizardErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
