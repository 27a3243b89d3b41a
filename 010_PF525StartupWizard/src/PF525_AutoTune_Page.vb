''' <summary>
''' The PF40P auto-tune page (016) on the PF525's parameters: the tune type in P40, the results in P496 and
''' P497, and the motor data P31-P37 and P39 written before a tune.
''' </summary>
Public Class PF525_AutoTune_Page
    Inherits PF40P_AutoTune_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        MyBase.New(parent)
        parametersToWrite = New Integer() {31, 32, 33, 34, 35, 36, 37, 39}
        TuneParameter = 40
        irvoltagedropTextBox.ParameterNumber = 496
        fluxcurrentrefTextBox.ParameterNumber = 497
    End Sub
End Class
