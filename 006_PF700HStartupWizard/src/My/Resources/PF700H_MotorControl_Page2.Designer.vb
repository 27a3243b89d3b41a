Namespace My.Resources
    ' Strongly-typed access to the PF700H_MotorControl_Page2 strings.
    Friend Class PF700H_MotorControl_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF700HStartupWizard.PF700H_MotorControl_Page2", GetType(PF700H_MotorControl_Page2).Assembly)
        Friend Shared ReadOnly Property NewMaxChange As String = ResourceManager.GetString("NewMaxChange")
        Friend Shared ReadOnly Property NewMinChange As String = ResourceManager.GetString("NewMinChange")
        Friend Shared ReadOnly Property FeedbackSelect As String = ResourceManager.GetString("FeedbackSelect")
        Friend Shared ReadOnly Property Param79Choices As String = ResourceManager.GetString("Param79Choices")
    End Class
End Namespace
