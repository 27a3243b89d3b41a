' Lets the user configure two analog outputs of a drive by binding controls to cached drive
' parameters. Output 1 uses parameters 342 to 344 and 377, and output 2 uses 345 to 347 and 378.
' Parameters 340 (output mode) and 341 (absolute) are shared by both outputs: the last character
' of their engineering string belongs to output 1 and the second-to-last to output 2.
' InitializePageParameters decodes those two bits into the combo boxes. The SelectedIndexChanged
' handlers write edits back into the cache and reset the value limits through ModifyMinMax and
' SetMinMax. ApplyChanges and GetPendingChanges rebuild parameters 340 and 341 from the cache and
' the output 1 combo boxes.
Imports SylaTec
Imports ZenmeTro
Public Class PF700H_AnalogOut_Page
    Inherits WizardPage
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' In the designer there is no wizard or parameter cache, so the page skips all parameter
        ' lookups and only runs the base load.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Return
        End If

        ' Each tooltip shows the parameter number with the name read from the cached parameter
        ' info, for example "[P345 - <name>]".
        Wizard.WizardToolTip.SetToolTip(analogout2selectLabel, "[P345 - " & Wizard.GetCachedParameter(portNumber, 345).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analog2outhiLabel, "[P346 - " & Wizard.GetCachedParameter(portNumber, 346).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analogout2loLabel, "[P347 - " & Wizard.GetCachedParameter(portNumber, 347).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(absolute2Label, "[P341 - " & Wizard.GetCachedParameter(portNumber, 341).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(outputmode2Label, "[P340 - " & Wizard.GetCachedParameter(portNumber, 340).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analogout2setpointLabel, "[P378 - " & Wizard.GetCachedParameter(portNumber, 378).pi.strName & "]")
        ' Binds the output 2 controls to their parameters so that the base class reads and writes
        ' them along with the page's other parameter controls.
        analogout2selectComboBox.ParameterNumber = 345
        analogout2hiTextBox.ParameterNumber = 346
        analogout2loTextBox.ParameterNumber = 347
        anlg2Panel.Visible = True
        analogout2selectComboBox.Enabled = True
        analogout2hiTextBox.Enabled = True
        analogout2loTextBox.Enabled = True

        ' OverrideParameterBounds is set on every hi, lo and setpoint text box whose
        ' UserEngMinValue and UserEngMaxValue ModifyMinMax assigns.
        analogout2hiTextBox.OverrideParameterBounds = True
        analogout2loTextBox.OverrideParameterBounds = True

        analogout1setpointTextBox.OverrideParameterBounds = True
        analogout2setpointTextBox.OverrideParameterBounds = True

        line1.Height = 2
        line2.Height = 2

        Wizard.WizardToolTip.SetToolTip(analogout1selectLabel, "[P342 - " & Wizard.GetCachedParameter(portNumber, 342).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(outputmodeLabel, "[P340 - " & Wizard.GetCachedParameter(portNumber, 340).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(absoluteLabel, "[P341 - " & Wizard.GetCachedParameter(portNumber, 341).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analog1outhiLabel, "[P343 - " & Wizard.GetCachedParameter(portNumber, 343).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analogout1loLabel, "[P344 - " & Wizard.GetCachedParameter(portNumber, 344).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(analogout1setpointLabel, "[P377 - " & Wizard.GetCachedParameter(portNumber, 377).pi.strName & "]")
        ' Clears Dirty after the setup above so the page starts with no unsaved changes before the
        ' base load runs.
        Me.Dirty = False

        analogout1hiTextBox.OverrideParameterBounds = True
        analogout1loTextBox.OverrideParameterBounds = True

        MyBase.OnLoad(e)
    End Sub
    Public Overrides Function IsPageLegal() As Boolean
        ' Refreshes the mode-dependent limits, and clamps any out-of-range cached values, before
        ' the base class checks the page.
        ModifyMinMax()
        Return MyBase.IsPageLegal()
    End Function
    Public Overrides Function ApplyChanges() As SylaTec.WriteResult
        ' If the page never loaded, its controls hold no user input, so an empty result is
        ' returned and nothing is written.
        If WizardPageLoaded = False Then
            Return New WriteResult
        End If

        Dim tempResult As WriteResult
        Dim temp As String
        ' Call our base class function to write the parameter value
        tempResult = MyBase.ApplyChanges()
        If tempResult.HasMajorErrors = True Then
            Return tempResult
        End If
        ' Keeps every character of the cached string except the last, which is replaced by output
        ' 1's absolute choice. The output 2 character was already updated in the cache by
        ' absoluteComboBox2's handler. For example, cached "10" with index 1 gives "11".
        temp = Wizard.GetCachedParameter(portNumber, 341).piEng.strEngValue
        temp = temp.Substring(0, temp.Length - 1) + absoluteComboBox.SelectedIndex.ToString
        ' WriteResult supports +=, so results from each write accumulate into the one value that
        ' is returned.
        tempResult += Wizard.WriteStringValueToParameter(temp, 341, portNumber, False)
        If tempResult.HasMajorErrors = True Then
            Return tempResult
        End If
        ' Parameter 340 is written only while the output 1 mode combo box is enabled. Otherwise
        ' the drive's output mode is left unchanged.
        If outputmodeComboBox.Enabled = True Then
            temp = Wizard.GetCachedParameter(portNumber, 340).piEng.strEngValue
            temp = temp.Substring(0, temp.Length - 1) + outputmodeComboBox.SelectedIndex.ToString
            tempResult += Wizard.WriteStringValueToParameter(temp, 340, portNumber, False)
            If tempResult.HasMajorErrors = True Then
                Return tempResult
            End If
        End If
        ' Finally, return the write result
        Return tempResult
    End Function

    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        ' Builds the same list ApplyChanges would write, using the same string rebuilding for 341
        ' and 340, so the preview matches the write.
        Dim returnpendingChanges As New ArrayList
        Dim temp As String
        ' Add the base class stuff first
        returnpendingChanges.AddRange(MyBase.GetPendingChanges())

        ' Then get the pending changes for this page
        temp = Wizard.GetCachedParameter(portNumber, 341).piEng.strEngValue
        temp = temp.Substring(0, temp.Length - 1) + absoluteComboBox.SelectedIndex.ToString
        returnpendingChanges.AddRange(Wizard.GetPendingChangesForParameter(341, temp, portNumber))
        ' Uses the same Enabled condition as ApplyChanges, so a disabled mode selector adds no
        ' pending change for 340.
        If outputmodeComboBox.Enabled = True Then
            temp = Wizard.GetCachedParameter(portNumber, 340).piEng.strEngValue
            temp = temp.Substring(0, temp.Length - 1) + outputmodeComboBox.SelectedIndex.ToString
            returnpendingChanges.AddRange(Wizard.GetPendingChangesForParameter(340, temp, portNumber))
        End If
        Return returnPendingChanges
    End Function

    Public Overrides Sub InitializePageParameters()
        absoluteComboBox.SelectedIndex = Convert.ToByte((Wizard.GetCachedParameter(portNumber, 341).pi.nValue) Mod 2)
        ' Decodes the two low bits of the raw value: Mod 2 gives output 1's bit, and (Mod 4 - Mod
        ' 2) / 2 gives output 2's bit. For example, nValue 6 gives 6 Mod 2 = 0 and (2 - 0) / 2 =
        ' 1.
        Dim absoluteBits As Integer = Wizard.GetCachedParameter(portNumber, 341).pi.nValue
        absoluteComboBox.SelectedIndex = Convert.ToByte(absoluteBits Mod 2)
        absoluteComboBox2.SelectedIndex = Convert.ToByte((absoluteBits Mod 4 - absoluteBits Mod 2) / 2)

        Dim outputModeBits As Integer = Wizard.GetCachedParameter(portNumber, 340).pi.nValue
        outputmodeComboBox.SelectedIndex = Convert.ToByte(outputModeBits Mod 2)
        outputmodeComboBox2.SelectedIndex = Convert.ToByte((outputModeBits Mod 4 - outputModeBits Mod 2) / 2)

        ' The output 2 select handler runs before base initialization and the output 1 handler
        ' after it, so each setpoint box's Enabled state matches the selection once loading
        ' finishes.
        analogout2selectComboBox_SelectedIndexChanged(Nothing, Nothing)
        MyBase.InitializePageParameters()

        analogout1selectComboBox_SelectedIndexChanged(Nothing, Nothing)
    End Sub
    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        ' A text box with a parameter number of zero or less is not bound to a parameter, so its
        ' value and limits are left unchanged.
        If (myTextBox.ParameterNumber > 0) Then
            ' The cached value is compared, not the box text. Both sides are parsed with the
            ' current culture, which is why callers build the limits with the culture's decimal
            ' separator.
            If Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_AnalogOut_Page2.NewMaxChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
                ' A value above the new maximum is clamped in both the text box and the cache, and
                ' the info provider shows a message giving the old value and the new limit.
                myTextBox.Text = newMax
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
            ElseIf Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_AnalogOut_Page2.NewMinChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
                myTextBox.Text = newMin
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
            End If
            ' The limits are always stored, even when no clamping was needed, so later validation
            ' uses the range for the current mode.
            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If
    End Sub
    Protected Sub ModifyMinMax()
        ' Mode index 0 limits hi, lo and setpoint to 0 to 10. Index 1 limits hi and lo to 4 to 20,
        ' while the setpoint still starts at 0. Any other index (for example -1 when nothing is
        ' selected) leaves the limits unchanged.
        If (outputmodeComboBox.SelectedIndex = 0) Then
                SetMinMax(analogout1hiTextBox, "10" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
                SetMinMax(analogout1loTextBox, "10" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
                SetMinMax(analogout1setpointTextBox, "10" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
        ElseIf (outputmodeComboBox.SelectedIndex = 1) Then
                SetMinMax(analogout1hiTextBox, "20" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "4" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
                SetMinMax(analogout1loTextBox, "20" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "4" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
                SetMinMax(analogout1setpointTextBox, "20" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
        End If

        ' Output 2 follows the same rules, driven by its own mode combo box.
        If (outputmodeComboBox2.SelectedIndex = 0) Then
                SetMinMax(analogout2hiTextBox, "10" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
                SetMinMax(analogout2loTextBox, "10" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
                SetMinMax(analogout2setpointTextBox, "10" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
        ElseIf (outputmodeComboBox2.SelectedIndex = 1) Then
                SetMinMax(analogout2hiTextBox, "20" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "4" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
                SetMinMax(analogout2loTextBox, "20" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "4" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
                SetMinMax(analogout2setpointTextBox, "20" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00", "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00")
        End If
    End Sub
    Private Sub outputmodeComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles outputmodeComboBox2.SelectedIndexChanged
        ' Cache writes and the Dirty flag are guarded by WizardPageLoaded, so selections made
        ' during initialization do not mark the page changed.
        If (MyBase.WizardPageLoaded = True) Then
            MyBase.Dirty = True
            ' Replaces the second-to-last character of the cached 340 string with output 2's mode
            ' and keeps the last character (output 1's). For example, "01" with index 1 becomes
            ' "11". The string must hold at least two characters.
            Dim temp As String = Wizard.GetCachedParameter(portNumber, 340).piEng.strEngValue
            temp = temp.Substring(0, temp.Length - 2) + outputmodeComboBox2.SelectedIndex.ToString + temp.Substring(temp.Length - 1, 1)
            Wizard.GetCachedParameter(portNumber, 340).SetValue(temp)
        End If

        ' Unit labels follow the mode: index 0 shows the volts abbreviation and index 1 the
        ' milliamps abbreviation.
        If outputmodeComboBox2.SelectedIndex = 0 Then
            analog2outhiLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.VoltsAbbreviation
            analog2outloLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.VoltsAbbreviation
            analogout2setpointLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.VoltsAbbreviation
        ElseIf outputmodeComboBox2.SelectedIndex = 1 Then
            analog2outhiLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.mAmpsAbbreviation
            analog2outloLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.mAmpsAbbreviation
            analogout2setpointLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.mAmpsAbbreviation
        End If

        ' The range changes with the mode, so limits are reapplied before the page is checked
        ' again.
        ModifyMinMax()
        IsPageLegal()
    End Sub
    Private Sub absoluteComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles absoluteComboBox2.SelectedIndexChanged
        If (MyBase.WizardPageLoaded = True) Then
            MyBase.Dirty = True
            Dim temp As String = Wizard.GetCachedParameter(portNumber, 341).piEng.strEngValue
            ' Same second-to-last-character update as for output 2's mode, applied to parameter
            ' 341.
            temp = temp.Substring(0, temp.Length - 2) + absoluteComboBox2.SelectedIndex.ToString + temp.Substring(temp.Length - 1, 1)
            Wizard.GetCachedParameter(portNumber, 341).SetValue(temp)
        End If
        IsPageLegal()
    End Sub
    Private Sub analogout2selectComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles analogout2selectComboBox.SelectedIndexChanged
        If analogout2selectComboBox.SelectedIndex >= 0 Then
            ' The SelectedIndex >= 0 guard keeps SelectedItem from being read when nothing is
            ' selected. The setpoint controls are enabled only for enum value 24, and only while
            ' the setpoint box is visible.
            If analogout2selectComboBox.SelectedItem.EnumValue = 24 And analogout2setpointTextBox.Visible Then
                analogout2setpointTextBox.Enabled = True
                analogout2setpointLabel.Enabled = True
                analogout2setpointLabel2.Enabled = True
            Else
                analogout2setpointTextBox.Enabled = False
                analogout2setpointLabel.Enabled = False
                analogout2setpointLabel2.Enabled = False
            End If
        End If
    End Sub
    Protected Sub absoluteComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles absoluteComboBox.SelectedIndexChanged
        If (MyBase.WizardPageLoaded = True) Then
            MyBase.Dirty = True
            Dim temp As String = Wizard.GetCachedParameter(portNumber, 341).piEng.strEngValue
            ' Output 1 owns the last character of the 341 string, so only that character is
            ' replaced.
            temp = temp.Substring(0, temp.Length - 1) + absoluteComboBox.SelectedIndex.ToString
            Wizard.GetCachedParameter(portNumber, 341).SetValue(temp)
        End If
        IsPageLegal()
    End Sub
    Protected Sub outputmodeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles outputmodeComboBox.SelectedIndexChanged
        If (MyBase.WizardPageLoaded = True) Then
            MyBase.Dirty = True
            Dim temp As String = Wizard.GetCachedParameter(portNumber, 340).piEng.strEngValue
            ' Updates only the last character of 340. The second-to-last character, which holds
            ' output 2's mode, is kept from the cache.
            temp = temp.Substring(0, temp.Length - 1) + outputmodeComboBox.SelectedIndex.ToString
            Wizard.GetCachedParameter(portNumber, 340).SetValue(temp)
        End If

        ' Output 1's unit labels follow its mode the same way output 2's do.
        If outputmodeComboBox.SelectedIndex = 0 Then
            analog1outhiLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.VoltsAbbreviation
            analog1outloLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.VoltsAbbreviation
            analogout1setpointLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.VoltsAbbreviation
        ElseIf outputmodeComboBox.SelectedIndex = 1 Then
            analog1outhiLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.mAmpsAbbreviation
            analog1outloLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.mAmpsAbbreviation
            analogout1setpointLabel2.Text = My.Resources.PF700H_AnalogOut_Page2.mAmpsAbbreviation
        End If

        ModifyMinMax()
        IsPageLegal()
    End Sub
    Private Sub analogout1selectComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles analogout1selectComboBox.SelectedIndexChanged
        If analogout1selectComboBox.SelectedIndex >= 0 Then
            ' Same rule as for output 2: enum value 24 together with a visible setpoint box
            ' enables output 1's setpoint controls.
            If analogout1selectComboBox.SelectedItem.EnumValue = 24 And analogout1setpointTextBox.Visible Then
                analogout1setpointTextBox.Enabled = True
                analogout1setpointLabel.Enabled = True
                analogout1setpointLabel2.Enabled = True
            Else
                analogout1setpointTextBox.Enabled = False
                analogout1setpointLabel.Enabled = False
                analogout1setpointLabel2.Enabled = False
            End If
        End If
    End Sub

End Class
