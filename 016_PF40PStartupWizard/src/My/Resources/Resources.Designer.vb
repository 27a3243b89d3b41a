Namespace My.Resources
    ' Strongly-typed access to the Resources strings.
    Friend Class Resources
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF40PStartupWizard.Resources", GetType(Resources).Assembly)
        Friend Shared ReadOnly Property WizardDescription As String = ResourceManager.GetString("WizardDescription")
        Friend Shared ReadOnly Property WizardToolTips As String = ResourceManager.GetString("WizardToolTips")
        Friend Shared ReadOnly Property CloseWithoutApplyTooltip As String = ResourceManager.GetString("CloseWithoutApplyTooltip")
        Friend Shared ReadOnly Property CannotFinishWhileRunning As String = ResourceManager.GetString("CannotFinishWhileRunning")
        Friend Shared ReadOnly Property IsRunning As String = ResourceManager.GetString("IsRunning")
    End Class
End Namespace
