''' <summary>
''' The PF40P stop/brake page (016) on the PF525's parameters: stop mode P45, DC brake time and level
''' P434/P435, dynamic brake resistor P437.
''' </summary>
Public Class PF525_StopBrakeModes_Page
    Inherits PF40P_StopBrakeModes_Page

    Public Sub New(ByVal parent As TreeWizardForm)
        MyBase.New(parent)
        stopmodeComboBox.ParameterNumber = 45
        dcbraketimeTextBox.ParameterNumber = 434
        dcbrakelevelTextBox.ParameterNumber = 435
        dbresistortypeComboBox.ParameterNumber = 437
    End Sub
End Class
