Namespace My.Resources
    ' Strongly-typed access to the PF40P_DirectionTest_Page2 strings.
    Friend Class PF40P_DirectionTest_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF40PStartupWizard.PF40P_DirectionTest_Page2", GetType(PF40P_DirectionTest_Page2).Assembly)
        Friend Shared ReadOnly Property CautionText As String = ResourceManager.GetString("CautionText")
        Friend Shared ReadOnly Property StartTooltip As String = ResourceManager.GetString("StartTooltip")
        Friend Shared ReadOnly Property StopTooltip As String = ResourceManager.GetString("StopTooltip")
        Friend Shared ReadOnly Property JogTooltip As String = ResourceManager.GetString("JogTooltip")
        Friend Shared ReadOnly Property DriveOffline As String = ResourceManager.GetString("DriveOffline")
        Friend Shared ReadOnly Property ReadOnlyMode As String = ResourceManager.GetString("ReadOnlyMode")
        Friend Shared ReadOnly Property SpeedReferenceMessage As String = ResourceManager.GetString("SpeedReferenceMessage")
        Friend Shared ReadOnly Property SpeedReferenceTitle As String = ResourceManager.GetString("SpeedReferenceTitle")
        Friend Shared ReadOnly Property NonLegalRefValue As String = ResourceManager.GetString("NonLegalRefValue")
        Friend Shared ReadOnly Property TestPassed As String = ResourceManager.GetString("TestPassed")
        Friend Shared ReadOnly Property TestFailed As String = ResourceManager.GetString("TestFailed")
        Friend Shared ReadOnly Property DirectionTestNotCompleted As String = ResourceManager.GetString("DirectionTestNotCompleted")
        Friend Shared ReadOnly Property WireMessage As String = ResourceManager.GetString("WireMessage")
        Friend Shared ReadOnly Property WireTitle As String = ResourceManager.GetString("WireTitle")
        Friend Shared ReadOnly Property CommLossMessage As String = ResourceManager.GetString("CommLossMessage")
        Friend Shared ReadOnly Property CommLossTitle As String = ResourceManager.GetString("CommLossTitle")
        Friend Shared ReadOnly Property LostComm As String = ResourceManager.GetString("LostComm")
        Friend Shared ReadOnly Property ChangesMade As String = ResourceManager.GetString("ChangesMade")
    End Class
End Namespace
