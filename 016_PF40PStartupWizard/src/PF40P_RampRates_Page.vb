''' <summary>
''' Speed limits, both accel/decel time pairs and the S curve. The minimum frequency may not exceed
''' the maximum frequency. PF525_RampRates_Page (010) is this page on other parameter numbers.
''' </summary>
Public Class PF40P_RampRates_Page
    ''' <summary>
    ''' Format strings for the clamp messages in SetMinMax: {0} is the old cached value and {1} is
    ''' the bound it was moved to.
    ''' </summary>
    Protected NewMaxChange As String = My.Resources.PF40P_RampRates_Page2.NewMaxChange
    Protected NewMinChange As String = My.Resources.PF40P_RampRates_Page2.NewMinChange

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        portNumber = parent.PortNumber
        minspeedTextBox.PortNumber = portNumber
        maxspeedTextBox.PortNumber = portNumber
        acceltime1TextBox.PortNumber = portNumber
        deceltime1TextBox.PortNumber = portNumber
        acceltime2TextBox.PortNumber = portNumber
        deceltime2TextBox.PortNumber = portNumber
        scurveTextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In the designer, only the base load runs, with no parameter cache lookups.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        Wizard.WizardToolTip.SetToolTip(minspeedLabel, "[P" & minspeedTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, minspeedTextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(maxspeedLabel, "[P" & maxspeedTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, maxspeedTextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(acceltime1Label, "[P" & acceltime1TextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, acceltime1TextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(deceltime1Label, "[P" & deceltime1TextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, deceltime1TextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(acceltime2Label, "[P" & acceltime2TextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, acceltime2TextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(deceltime2Label, "[P" & deceltime2TextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, deceltime2TextBox.ParameterNumber).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(scurveLabel, "[P" & scurveTextBox.ParameterNumber & " - " & Wizard.GetCachedParameter(portNumber, scurveTextBox.ParameterNumber).pi.strName & "]")
        Me.Dirty = False
        ' Set only on the minimum speed box, which is the one box whose user bounds ModifyMinMax
        ' assigns.
        minspeedTextBox.OverrideParameterBounds = True
        ModifyMinMax()
        ' The base load runs last here, after the minimum speed has been checked against the
        ' maximum speed.
        MyBase.OnLoad(e)
    End Sub

    Public Overrides Function IsPageLegal() As Boolean
        ' The check runs again before legality, so a maximum speed lowered since loading still
        ' pulls the minimum speed down.
        ModifyMinMax()
        Return MyBase.IsPageLegal()
    End Function

    ''' <summary>
    ''' Compares the cached engineering value, not the box's text, against the new bounds. For
    ''' example, with a cached minimum of 70 and newMax "60", the text and the cache both become 60,
    ''' an info message explains the change, and the box's user range becomes 0 to 60.
    ''' </summary>
    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        ' A box bound to no parameter (number 0 or less) is left unchanged.
        If myTextBox.ParameterNumber > 0 Then
            Dim value As String = Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue
            ' Both strings are parsed as doubles in the current culture; a non-numeric string
            ' throws a FormatException.
            If Convert.ToDouble(value) > Convert.ToDouble(newMax) Then
                myTextBox.Text = newMax
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(NewMaxChange, value, newMax))
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
            ElseIf Convert.ToDouble(value) < Convert.ToDouble(newMin) Then
                myTextBox.Text = newMin
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(NewMinChange, value, newMin))
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
            End If
            ' The user bounds are set even when no clamping was needed.
            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If
    End Sub

    Protected Sub ModifyMinMax()
        ' The upper bound for the minimum speed is the cached maximum speed, and the lower bound
        ' is 0.
        SetMinMax(minspeedTextBox, Wizard.GetCachedParameter(portNumber, maxspeedTextBox.ParameterNumber).piEng.strEngValue, "0")
    End Sub

    Private Sub UnsetInfoDueToTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles minspeedTextBox.TextChanged
        ' SetMinMax assigns Text before it calls SetError, so this handler clears first and the
        ' clamp message stays until the next edit.
        Wizard.WizardInfoProvider.SetError(minspeedTextBox, "")
    End Sub
End Class
