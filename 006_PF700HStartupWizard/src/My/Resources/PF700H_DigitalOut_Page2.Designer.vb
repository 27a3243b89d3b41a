Namespace My.Resources
    ' Strongly-typed access to the PF700H_DigitalOut_Page2 strings.
    Friend Class PF700H_DigitalOut_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF700HStartupWizard.PF700H_DigitalOut_Page2", GetType(PF700H_DigitalOut_Page2).Assembly)
        Friend Shared ReadOnly Property Amps As String = ResourceManager.GetString("Amps")
        Friend Shared ReadOnly Property DegC As String = ResourceManager.GetString("DegC")
        Friend Shared ReadOnly Property Hz As String = ResourceManager.GetString("Hz")
        Friend Shared ReadOnly Property Percent As String = ResourceManager.GetString("Percent")
        Friend Shared ReadOnly Property Volts As String = ResourceManager.GetString("Volts")
    End Class
End Namespace
