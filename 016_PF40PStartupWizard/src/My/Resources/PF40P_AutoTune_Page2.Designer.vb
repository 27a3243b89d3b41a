Namespace My.Resources
    ' Strongly-typed access to the PF40P_AutoTune_Page2 strings.
    Friend Class PF40P_AutoTune_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF40PStartupWizard.PF40P_AutoTune_Page2", GetType(PF40P_AutoTune_Page2).Assembly)
        Friend Shared ReadOnly Property Caution As String = ResourceManager.GetString("Caution")
        Friend Shared ReadOnly Property InitStatic As String = ResourceManager.GetString("InitStatic")
        Friend Shared ReadOnly Property InitRotate As String = ResourceManager.GetString("InitRotate")
        Friend Shared ReadOnly Property PleaseWait As String = ResourceManager.GetString("PleaseWait")
        Friend Shared ReadOnly Property StaticTune As String = ResourceManager.GetString("StaticTune")
        Friend Shared ReadOnly Property RotateTune As String = ResourceManager.GetString("RotateTune")
        Friend Shared ReadOnly Property TestCompleteYes As String = ResourceManager.GetString("TestCompleteYes")
        Friend Shared ReadOnly Property TestCompleteTimeout As String = ResourceManager.GetString("TestCompleteTimeout")
        Friend Shared ReadOnly Property StaticSuccess As String = ResourceManager.GetString("StaticSuccess")
        Friend Shared ReadOnly Property RotateSuccess As String = ResourceManager.GetString("RotateSuccess")
        Friend Shared ReadOnly Property StaticTimeout As String = ResourceManager.GetString("StaticTimeout")
        Friend Shared ReadOnly Property RotateTimeout As String = ResourceManager.GetString("RotateTimeout")
        Friend Shared ReadOnly Property UnableToStop As String = ResourceManager.GetString("UnableToStop")
        Friend Shared ReadOnly Property DriveOffline As String = ResourceManager.GetString("DriveOffline")
        Friend Shared ReadOnly Property ReadOnlyMode As String = ResourceManager.GetString("ReadOnlyMode")
        Friend Shared ReadOnly Property ChangesMade As String = ResourceManager.GetString("ChangesMade")
        Friend Shared ReadOnly Property NoChanges As String = ResourceManager.GetString("NoChanges")
        Friend Shared ReadOnly Property ControlError As String = ResourceManager.GetString("ControlError")
        Friend Shared ReadOnly Property ControlErrorMessage As String = ResourceManager.GetString("ControlErrorMessage")
    End Class
End Namespace
