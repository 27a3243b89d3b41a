Partial Public Class SafeSpeedMonitorStartupWizard

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

#Region " Windows Form Designer generated code "

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SafeSpeedMonitorStartupWizard))
    Me.treePagePanel.SuspendLayout()
    Me.buttonPanel.SuspendLayout()
    CType(Me.WizardInfoProvider, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.WizardErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cancelBtn
    '
    Me.cancelBtn.AccessibleDescription = Nothing
    Me.cancelBtn.AccessibleName = Nothing
    resources.ApplyResources(Me.cancelBtn, "cancelBtn")
    Me.cancelBtn.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.cancelBtn, resources.GetString("cancelBtn.Error"))
    Me.WizardErrorProvider.SetError(Me.cancelBtn, resources.GetString("cancelBtn.Error1"))
    Me.cancelBtn.Font = Nothing
    Me.WizardErrorProvider.SetIconAlignment(Me.cancelBtn, CType(resources.GetObject("cancelBtn.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconAlignment(Me.cancelBtn, CType(resources.GetObject("cancelBtn.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.cancelBtn, CType(resources.GetObject("cancelBtn.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.cancelBtn, CType(resources.GetObject("cancelBtn.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.cancelBtn, resources.GetString("cancelBtn.ToolTip"))
    '
    'hlpButton
    '
    Me.hlpButton.AccessibleDescription = Nothing
    Me.hlpButton.AccessibleName = Nothing
    resources.ApplyResources(Me.hlpButton, "hlpButton")
    Me.hlpButton.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.hlpButton, resources.GetString("hlpButton.Error"))
    Me.WizardErrorProvider.SetError(Me.hlpButton, resources.GetString("hlpButton.Error1"))
    Me.hlpButton.Font = Nothing
    Me.WizardErrorProvider.SetIconAlignment(Me.hlpButton, CType(resources.GetObject("hlpButton.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconAlignment(Me.hlpButton, CType(resources.GetObject("hlpButton.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.hlpButton, CType(resources.GetObject("hlpButton.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.hlpButton, CType(resources.GetObject("hlpButton.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.hlpButton, resources.GetString("hlpButton.ToolTip"))
    '
    'nextButton
    '
    Me.nextButton.AccessibleDescription = Nothing
    Me.nextButton.AccessibleName = Nothing
    resources.ApplyResources(Me.nextButton, "nextButton")
    Me.nextButton.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.nextButton, resources.GetString("nextButton.Error"))
    Me.WizardErrorProvider.SetError(Me.nextButton, resources.GetString("nextButton.Error1"))
    Me.nextButton.Font = Nothing
    Me.WizardInfoProvider.SetIconAlignment(Me.nextButton, CType(resources.GetObject("nextButton.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardErrorProvider.SetIconAlignment(Me.nextButton, CType(resources.GetObject("nextButton.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.nextButton, CType(resources.GetObject("nextButton.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.nextButton, CType(resources.GetObject("nextButton.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.nextButton, resources.GetString("nextButton.ToolTip"))
    '
    'finishButton
    '
    Me.finishButton.AccessibleDescription = Nothing
    Me.finishButton.AccessibleName = Nothing
    resources.ApplyResources(Me.finishButton, "finishButton")
    Me.finishButton.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.finishButton, resources.GetString("finishButton.Error"))
    Me.WizardErrorProvider.SetError(Me.finishButton, resources.GetString("finishButton.Error1"))
    Me.finishButton.Font = Nothing
    Me.WizardErrorProvider.SetIconAlignment(Me.finishButton, CType(resources.GetObject("finishButton.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconAlignment(Me.finishButton, CType(resources.GetObject("finishButton.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.finishButton, CType(resources.GetObject("finishButton.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.finishButton, CType(resources.GetObject("finishButton.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.finishButton, resources.GetString("finishButton.ToolTip"))
    '
    'treePagePanel
    '
    Me.treePagePanel.AccessibleDescription = Nothing
    Me.treePagePanel.AccessibleName = Nothing
    resources.ApplyResources(Me.treePagePanel, "treePagePanel")
    Me.treePagePanel.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.treePagePanel, resources.GetString("treePagePanel.Error"))
    Me.WizardErrorProvider.SetError(Me.treePagePanel, resources.GetString("treePagePanel.Error1"))
    Me.treePagePanel.Font = Nothing
    Me.WizardInfoProvider.SetIconAlignment(Me.treePagePanel, CType(resources.GetObject("treePagePanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardErrorProvider.SetIconAlignment(Me.treePagePanel, CType(resources.GetObject("treePagePanel.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.treePagePanel, CType(resources.GetObject("treePagePanel.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.treePagePanel, CType(resources.GetObject("treePagePanel.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.treePagePanel, resources.GetString("treePagePanel.ToolTip"))
    '
    'pagePanel
    '
    Me.pagePanel.AccessibleDescription = Nothing
    Me.pagePanel.AccessibleName = Nothing
    resources.ApplyResources(Me.pagePanel, "pagePanel")
    Me.pagePanel.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.pagePanel, resources.GetString("pagePanel.Error"))
    Me.WizardErrorProvider.SetError(Me.pagePanel, resources.GetString("pagePanel.Error1"))
    Me.pagePanel.Font = Nothing
    Me.WizardInfoProvider.SetIconAlignment(Me.pagePanel, CType(resources.GetObject("pagePanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardErrorProvider.SetIconAlignment(Me.pagePanel, CType(resources.GetObject("pagePanel.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.pagePanel, CType(resources.GetObject("pagePanel.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.pagePanel, CType(resources.GetObject("pagePanel.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.pagePanel, resources.GetString("pagePanel.ToolTip"))
    '
    'wizNavTreeViewPanel
    '
    Me.wizNavTreeViewPanel.AccessibleDescription = Nothing
    Me.wizNavTreeViewPanel.AccessibleName = Nothing
    resources.ApplyResources(Me.wizNavTreeViewPanel, "wizNavTreeViewPanel")
    Me.wizNavTreeViewPanel.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.wizNavTreeViewPanel, resources.GetString("wizNavTreeViewPanel.Error"))
    Me.WizardErrorProvider.SetError(Me.wizNavTreeViewPanel, resources.GetString("wizNavTreeViewPanel.Error1"))
    Me.wizNavTreeViewPanel.Font = Nothing
    Me.WizardInfoProvider.SetIconAlignment(Me.wizNavTreeViewPanel, CType(resources.GetObject("wizNavTreeViewPanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardErrorProvider.SetIconAlignment(Me.wizNavTreeViewPanel, CType(resources.GetObject("wizNavTreeViewPanel.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.wizNavTreeViewPanel, CType(resources.GetObject("wizNavTreeViewPanel.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.wizNavTreeViewPanel, CType(resources.GetObject("wizNavTreeViewPanel.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.wizNavTreeViewPanel, resources.GetString("wizNavTreeViewPanel.ToolTip"))
    '
    'wizNavTreeView
    '
    Me.wizNavTreeView.AccessibleDescription = Nothing
    Me.wizNavTreeView.AccessibleName = Nothing
    resources.ApplyResources(Me.wizNavTreeView, "wizNavTreeView")
    Me.wizNavTreeView.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.wizNavTreeView, resources.GetString("wizNavTreeView.Error"))
    Me.WizardErrorProvider.SetError(Me.wizNavTreeView, resources.GetString("wizNavTreeView.Error1"))
    Me.wizNavTreeView.Font = Nothing
    Me.WizardErrorProvider.SetIconAlignment(Me.wizNavTreeView, CType(resources.GetObject("wizNavTreeView.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconAlignment(Me.wizNavTreeView, CType(resources.GetObject("wizNavTreeView.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardErrorProvider.SetIconPadding(Me.wizNavTreeView, CType(resources.GetObject("wizNavTreeView.IconPadding"), Integer))
    Me.WizardInfoProvider.SetIconPadding(Me.wizNavTreeView, CType(resources.GetObject("wizNavTreeView.IconPadding1"), Integer))
    Me.wizNavTreeView.LineColor = System.Drawing.Color.Black
    Me.WizardToolTip.SetToolTip(Me.wizNavTreeView, resources.GetString("wizNavTreeView.ToolTip"))
    '
    'wizNavTreeViewLabel
    '
    Me.wizNavTreeViewLabel.AccessibleDescription = Nothing
    Me.wizNavTreeViewLabel.AccessibleName = Nothing
    resources.ApplyResources(Me.wizNavTreeViewLabel, "wizNavTreeViewLabel")
    Me.WizardInfoProvider.SetError(Me.wizNavTreeViewLabel, resources.GetString("wizNavTreeViewLabel.Error"))
    Me.WizardErrorProvider.SetError(Me.wizNavTreeViewLabel, resources.GetString("wizNavTreeViewLabel.Error1"))
    Me.wizNavTreeViewLabel.Font = Nothing
    Me.WizardInfoProvider.SetIconAlignment(Me.wizNavTreeViewLabel, CType(resources.GetObject("wizNavTreeViewLabel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardErrorProvider.SetIconAlignment(Me.wizNavTreeViewLabel, CType(resources.GetObject("wizNavTreeViewLabel.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.wizNavTreeViewLabel, CType(resources.GetObject("wizNavTreeViewLabel.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.wizNavTreeViewLabel, CType(resources.GetObject("wizNavTreeViewLabel.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.wizNavTreeViewLabel, resources.GetString("wizNavTreeViewLabel.ToolTip"))
    '
    'buttonPanel
    '
    Me.buttonPanel.AccessibleDescription = Nothing
    Me.buttonPanel.AccessibleName = Nothing
    resources.ApplyResources(Me.buttonPanel, "buttonPanel")
    Me.buttonPanel.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.buttonPanel, resources.GetString("buttonPanel.Error"))
    Me.WizardErrorProvider.SetError(Me.buttonPanel, resources.GetString("buttonPanel.Error1"))
    Me.buttonPanel.Font = Nothing
    Me.WizardInfoProvider.SetIconAlignment(Me.buttonPanel, CType(resources.GetObject("buttonPanel.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardErrorProvider.SetIconAlignment(Me.buttonPanel, CType(resources.GetObject("buttonPanel.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.buttonPanel, CType(resources.GetObject("buttonPanel.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.buttonPanel, CType(resources.GetObject("buttonPanel.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.buttonPanel, resources.GetString("buttonPanel.ToolTip"))
    '
    'buttonPanelTopBorderGroupBox
    '
    Me.buttonPanelTopBorderGroupBox.AccessibleDescription = Nothing
    Me.buttonPanelTopBorderGroupBox.AccessibleName = Nothing
    resources.ApplyResources(Me.buttonPanelTopBorderGroupBox, "buttonPanelTopBorderGroupBox")
    Me.buttonPanelTopBorderGroupBox.BackgroundImage = Nothing
    Me.WizardErrorProvider.SetError(Me.buttonPanelTopBorderGroupBox, resources.GetString("buttonPanelTopBorderGroupBox.Error"))
    Me.WizardInfoProvider.SetError(Me.buttonPanelTopBorderGroupBox, resources.GetString("buttonPanelTopBorderGroupBox.Error1"))
    Me.buttonPanelTopBorderGroupBox.Font = Nothing
    Me.WizardInfoProvider.SetIconAlignment(Me.buttonPanelTopBorderGroupBox, CType(resources.GetObject("buttonPanelTopBorderGroupBox.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardErrorProvider.SetIconAlignment(Me.buttonPanelTopBorderGroupBox, CType(resources.GetObject("buttonPanelTopBorderGroupBox.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.buttonPanelTopBorderGroupBox, CType(resources.GetObject("buttonPanelTopBorderGroupBox.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.buttonPanelTopBorderGroupBox, CType(resources.GetObject("buttonPanelTopBorderGroupBox.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.buttonPanelTopBorderGroupBox, resources.GetString("buttonPanelTopBorderGroupBox.ToolTip"))
    '
    'backButton
    '
    Me.backButton.AccessibleDescription = Nothing
    Me.backButton.AccessibleName = Nothing
    resources.ApplyResources(Me.backButton, "backButton")
    Me.backButton.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.backButton, resources.GetString("backButton.Error"))
    Me.WizardErrorProvider.SetError(Me.backButton, resources.GetString("backButton.Error1"))
    Me.backButton.Font = Nothing
    Me.WizardErrorProvider.SetIconAlignment(Me.backButton, CType(resources.GetObject("backButton.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconAlignment(Me.backButton, CType(resources.GetObject("backButton.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.backButton, CType(resources.GetObject("backButton.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.backButton, CType(resources.GetObject("backButton.IconPadding1"), Integer))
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
    'applyButton
    '
    Me.applyButton.AccessibleDescription = Nothing
    Me.applyButton.AccessibleName = Nothing
    resources.ApplyResources(Me.applyButton, "applyButton")
    Me.applyButton.BackgroundImage = Nothing
    Me.WizardInfoProvider.SetError(Me.applyButton, resources.GetString("applyButton.Error"))
    Me.WizardErrorProvider.SetError(Me.applyButton, resources.GetString("applyButton.Error1"))
    Me.applyButton.Font = Nothing
    Me.WizardErrorProvider.SetIconAlignment(Me.applyButton, CType(resources.GetObject("applyButton.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconAlignment(Me.applyButton, CType(resources.GetObject("applyButton.IconAlignment1"), System.Windows.Forms.ErrorIconAlignment))
    Me.WizardInfoProvider.SetIconPadding(Me.applyButton, CType(resources.GetObject("applyButton.IconPadding"), Integer))
    Me.WizardErrorProvider.SetIconPadding(Me.applyButton, CType(resources.GetObject("applyButton.IconPadding1"), Integer))
    Me.WizardToolTip.SetToolTip(Me.applyButton, resources.GetString("applyButton.ToolTip"))
    '
    'wizardInfoProvider
    '
    resources.ApplyResources(Me.WizardInfoProvider, "wizardInfoProvider")
    '
    'wizardErrorProvider
    '
    resources.ApplyResources(Me.WizardErrorProvider, "wizardErrorProvider")
    '
    'SafeSpeedMonitorStartupWizard
    '
    Me.AccessibleDescription = Nothing
    Me.AccessibleName = Nothing
    resources.ApplyResources(Me, "$this")
    Me.BackgroundImage = Nothing
    Me.Font = Nothing
    Me.Name = "SafeSpeedMonitorStartupWizard"
    Me.WizardToolTip.SetToolTip(Me, resources.GetString("$this.ToolTip"))
    Me.WarnIfStepsNotCompleted = False
    Me.treePagePanel.ResumeLayout(False)
    Me.buttonPanel.ResumeLayout(False)
    Me.buttonPanel.PerformLayout()
    CType(Me.WizardInfoProvider, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.WizardErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class
