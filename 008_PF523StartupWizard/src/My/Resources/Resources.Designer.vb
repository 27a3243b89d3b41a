Namespace My.Resources
    ' Strongly-typed access to the wizard's strings and pictures (the terminal pictures are left out: Nothing).
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Friend ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF523StartupWizard.Resources", GetType(Resources).Assembly)
        Friend ReadOnly Property WizardDescription As String = ResourceManager.GetString("WizardDescription")
        Friend ReadOnly Property WizardToolTips As String = ResourceManager.GetString("WizardToolTips")
        Friend ReadOnly Property CloseWithoutApplyTooltip As String = ResourceManager.GetString("CloseWithoutApplyTooltip")
        Friend ReadOnly Property CannotFinishWhileRunning As String = ResourceManager.GetString("CannotFinishWhileRunning")
        Friend ReadOnly Property IsRunning As String = ResourceManager.GetString("IsRunning")
        Friend ReadOnly Property DriveIsRunning As String = ResourceManager.GetString("DriveIsRunning")
        Friend ReadOnly Property DriveRunning As String = ResourceManager.GetString("DriveRunning")
        Friend ReadOnly Property DescriptionRTF As String = ResourceManager.GetString("DescriptionRTF")
        Friend ReadOnly Property ExplanationRTF As String = ResourceManager.GetString("ExplanationRTF")
        Friend ReadOnly Property Duplicate As String = ResourceManager.GetString("Duplicate")
        Friend ReadOnly Property TerminalBlock_6 As Global.System.Drawing.Bitmap = CType(ResourceManager.GetObject("TerminalBlock_6"), Global.System.Drawing.Bitmap)
        Friend ReadOnly Property RelayTerminalO_C As Global.System.Drawing.Bitmap = CType(ResourceManager.GetObject("RelayTerminalO_C"), Global.System.Drawing.Bitmap)
    End Module
End Namespace
