Namespace My.Resources
    ' Strongly-typed access to the PF40P_AnalogOut_Page2 strings.
    Friend Class PF40P_AnalogOut_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF40PStartupWizard.PF40P_AnalogOut_Page2", GetType(PF40P_AnalogOut_Page2).Assembly)
        Friend Shared ReadOnly Property VoltsAbbreviation As String = ResourceManager.GetString("VoltsAbbreviation")
        Friend Shared ReadOnly Property mAmpsAbbreviation As String = ResourceManager.GetString("mAmpsAbbreviation")
    End Class
End Namespace
