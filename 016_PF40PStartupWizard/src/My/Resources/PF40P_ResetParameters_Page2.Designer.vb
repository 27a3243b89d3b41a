Namespace My.Resources
    ' Strongly-typed access to the PF40P_ResetParameters_Page2 strings.
    Friend Class PF40P_ResetParameters_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF40PStartupWizard.PF40P_ResetParameters_Page2", GetType(PF40P_ResetParameters_Page2).Assembly)
        Friend Shared ReadOnly Property ResetDescription As String = ResourceManager.GetString("ResetDescription")
        Friend Shared ReadOnly Property ResetExplanation As String = ResourceManager.GetString("ResetExplanation")
        Friend Shared ReadOnly Property OfflineLabel As String = ResourceManager.GetString("OfflineLabel")
        Friend Shared ReadOnly Property ReadOnlyLabel As String = ResourceManager.GetString("ReadOnlyLabel")
        Friend Shared ReadOnly Property ResetParametersQuestion As String = ResourceManager.GetString("ResetParametersQuestion")
        Friend Shared ReadOnly Property ResetParametersTitle As String = ResourceManager.GetString("ResetParametersTitle")
        Friend Shared ReadOnly Property StatusResetYes As String = ResourceManager.GetString("StatusResetYes")
        Friend Shared ReadOnly Property CannotReset As String = ResourceManager.GetString("CannotReset")
        Friend Shared ReadOnly Property ParametersReset As String = ResourceManager.GetString("ParametersReset")
    End Class
End Namespace
