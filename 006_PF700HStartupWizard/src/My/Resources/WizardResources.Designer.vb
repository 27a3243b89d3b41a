Namespace My.Resources
    ' Strongly-typed access to the wizard strings (WizardDescription, WizardToolTips).
    Friend Class Resources
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF700HStartupWizard.Resources", GetType(Resources).Assembly)
        Friend Shared ReadOnly Property WizardDescription As String = ResourceManager.GetString("WizardDescription")
        Friend Shared ReadOnly Property WizardToolTips As String = ResourceManager.GetString("WizardToolTips")
    End Class
End Namespace
