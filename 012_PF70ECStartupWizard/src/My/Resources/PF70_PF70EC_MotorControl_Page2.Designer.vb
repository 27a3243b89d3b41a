Namespace My.Resources
    ' Strongly-typed access to the PF70_PF70EC_MotorControl_Page2 strings.
    Friend Class PF70_PF70EC_MotorControl_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF70ECStartupWizard.PF70_PF70EC_MotorControl_Page2", GetType(PF70_PF70EC_MotorControl_Page2).Assembly)
        Friend Shared ReadOnly Property SpeedMode As String = ResourceManager.GetString("SpeedMode")
        Friend Shared ReadOnly Property FeedbackSelect As String = ResourceManager.GetString("FeedbackSelect")
        Friend Shared ReadOnly Property NewMaxChange As String = ResourceManager.GetString("NewMaxChange")
        Friend Shared ReadOnly Property NewMinChange As String = ResourceManager.GetString("NewMinChange")
    End Class
End Namespace
