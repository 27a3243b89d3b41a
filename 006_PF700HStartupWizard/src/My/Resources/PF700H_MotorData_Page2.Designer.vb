Namespace My.Resources
    ' Strongly-typed access to the PF700H_MotorData_Page2 strings.
    Friend Class PF700H_MotorData_Page2
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF700HStartupWizard.PF700H_MotorData_Page2", GetType(PF700H_MotorData_Page2).Assembly)
        Friend Shared ReadOnly Property NewMaxChange As String = ResourceManager.GetString("NewMaxChange")
        Friend Shared ReadOnly Property NewMinChange As String = ResourceManager.GetString("NewMinChange")
        Friend Shared ReadOnly Property Hp As String = ResourceManager.GetString("Hp")
        Friend Shared ReadOnly Property kW As String = ResourceManager.GetString("kW")
        Friend Shared ReadOnly Property Param46Tooltip As String = ResourceManager.GetString("Param46Tooltip")
    End Class
End Namespace
