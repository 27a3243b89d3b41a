''' <summary>
''' The PF40P reset page (016) on the PF525's reset parameter, P53.
''' </summary>
Public Class PF525_ResetParameters_Page
    Inherits PF40P_ResetParameters_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        MyBase.New(parent)
        ResetParameter = 53
    End Sub
End Class
