Namespace My.Resources
    ' Strongly-typed access to the StoredValue strings.
    Friend Class StoredValue
        Friend Shared ReadOnly ResourceManager As New Global.System.Resources.ResourceManager("PF40PStartupWizard.StoredValue", GetType(StoredValue).Assembly)
        Friend Shared ReadOnly Property SavedParameter As String = ResourceManager.GetString("SavedParameter")
        Friend Shared ReadOnly Property SavedParameterUnit As String = ResourceManager.GetString("SavedParameterUnit")
    End Class
End Namespace
