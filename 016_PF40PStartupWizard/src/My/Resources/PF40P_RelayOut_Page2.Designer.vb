Namespace My.Resources
    ' Strongly-typed access to the PF40P_RelayOut_Page2 strings.
    Friend Class PF40P_RelayOut_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF40PStartupWizard.PF40P_RelayOut_Page2", GetType(PF40P_RelayOut_Page2).Assembly)
        Friend Shared ReadOnly Property Hz As String = ResourceManager.GetString("Hz")
        Friend Shared ReadOnly Property Percent As String = ResourceManager.GetString("Percent")
        Friend Shared ReadOnly Property Volts As String = ResourceManager.GetString("Volts")
        Friend Shared ReadOnly Property NewMaxChange As String = ResourceManager.GetString("NewMaxChange")
        Friend Shared ReadOnly Property NewMinChange As String = ResourceManager.GetString("NewMinChange")
    End Class
End Namespace
