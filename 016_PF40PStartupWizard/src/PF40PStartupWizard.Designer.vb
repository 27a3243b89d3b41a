Partial Class PF40PStartupWizard

   'Form overrides dispose to clean up the component list.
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
   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PF40PStartupWizard))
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
      resources.ApplyResources(Me.hlpButton, "hlpButton")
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
      'treePagePanel
      '
      resources.ApplyResources(Me.treePagePanel, "treePagePanel")
      '
      'pagePanel
      '
      resources.ApplyResources(Me.pagePanel, "pagePanel")
      '
      'wizNavTreeViewPanel
      '
      resources.ApplyResources(Me.wizNavTreeViewPanel, "wizNavTreeViewPanel")
      '
      'wizNavTreeView
      '
      Me.wizNavTreeView.LineColor = System.Drawing.Color.Black
      resources.ApplyResources(Me.wizNavTreeView, "wizNavTreeView")
      Me.WizardToolTip.SetToolTip(Me.wizNavTreeView, resources.GetString("wizNavTreeView.ToolTip"))
      '
      'wizNavTreeViewLabel
      '
      resources.ApplyResources(Me.wizNavTreeViewLabel, "wizNavTreeViewLabel")
      '
      'buttonPanel
      '
      resources.ApplyResources(Me.buttonPanel, "buttonPanel")
      '
      'buttonPanelTopBorderGroupBox
      '
      resources.ApplyResources(Me.buttonPanelTopBorderGroupBox, "buttonPanelTopBorderGroupBox")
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
      '
      'PF40PStartupWizard
      '
      resources.ApplyResources(Me, "$this")
      Me.Name = "PF40PStartupWizard"
      Me.treePagePanel.ResumeLayout(False)
      Me.buttonPanel.ResumeLayout(False)
      Me.buttonPanel.PerformLayout()
      CType(Me.WizardInfoProvider, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.WizardErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub

End Class
