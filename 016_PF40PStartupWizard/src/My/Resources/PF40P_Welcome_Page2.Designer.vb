Namespace My.Resources
    ' Strongly-typed access to the PF40P_Welcome_Page2 strings.
    Friend Class PF40P_Welcome_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF40PStartupWizard.PF40P_Welcome_Page2", GetType(PF40P_Welcome_Page2).Assembly)
        Friend Shared ReadOnly Property DescriptionRTF As String = ResourceManager.GetString("DescriptionRTF")
        Friend Shared ReadOnly Property ExplanationRTF As String = ResourceManager.GetString("ExplanationRTF")
        Friend Shared ReadOnly Property DriveIsRunning As String = ResourceManager.GetString("DriveIsRunning")
        Friend Shared ReadOnly Property DriveRunning As String = ResourceManager.GetString("DriveRunning")
    End Class
End Namespace
