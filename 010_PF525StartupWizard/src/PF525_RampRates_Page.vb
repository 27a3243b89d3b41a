''' <summary>
''' The PF40P ramp rates page (016) on the PF525's parameters: minimum and maximum frequency P43/P44,
''' accel/decel times P41/P42 and P442/P443, S curve P439.
''' </summary>
Public Class PF525_RampRates_Page
    Inherits PF40P_RampRates_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        MyBase.New(parent)
        minspeedTextBox.ParameterNumber = 43
        maxspeedTextBox.ParameterNumber = 44
        acceltime1TextBox.ParameterNumber = 41
        deceltime1TextBox.ParameterNumber = 42
        acceltime2TextBox.ParameterNumber = 442
        deceltime2TextBox.ParameterNumber = 443
        scurveTextBox.ParameterNumber = 439
        NewMaxChange = My.Resources.PF525_SpeedControl_Page2.NewMaxChange
        NewMinChange = My.Resources.PF525_SpeedControl_Page2.NewMinChange
    End Sub
End Class
