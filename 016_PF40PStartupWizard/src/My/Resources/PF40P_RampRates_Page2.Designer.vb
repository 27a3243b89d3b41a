Namespace My.Resources
    ' Strongly-typed access to the PF40P_RampRates_Page2 strings.
    Friend Class PF40P_RampRates_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF40PStartupWizard.PF40P_RampRates_Page2", GetType(PF40P_RampRates_Page2).Assembly)
        Friend Shared ReadOnly Property NewMaxChange As String = ResourceManager.GetString("NewMaxChange")
        Friend Shared ReadOnly Property NewMinChange As String = ResourceManager.GetString("NewMinChange")
    End Class
End Namespace
