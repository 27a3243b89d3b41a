Partial Class MSR57SafetyStartupWizard

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Windows Form Designer generated code "

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The Windows Form Designer requires the following procedure
    ' It may be modified using the Windows Form Designer.
    ' Do not modify it in the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MSR57SafetyStartupWizard))
        Me.treePagePanel.SuspendLayout()
        Me.buttonPanel.SuspendLayout()
        CType(Me.WizardInfoProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WizardErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cancelBtn
        '
        Me.WizardToolTip.SetToolTip(Me.cancelBtn, resources.GetString("cancelBtn.ToolTip"))
        '
        'hlpButton
        '
        Me.WizardToolTip.SetToolTip(Me.hlpButton, resources.GetString("hlpButton.ToolTip"))
        '
        'nextButton
        '
        Me.WizardToolTip.SetToolTip(Me.nextButton, resources.GetString("nextButton.ToolTip"))
        '
        'finishButton
        '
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
        Me.WizardToolTip.SetToolTip(Me.wizNavTreeView, resources.GetString("wizNavTreeView.ToolTip"))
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
        'MSR57SafetyStartupWizard
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "MSR57SafetyStartupWizard"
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
