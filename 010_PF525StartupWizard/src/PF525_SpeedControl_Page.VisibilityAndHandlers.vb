' Keeps the speed-control wizard page's source panels and validation in step with its three
' speed-reference combo boxes. Switching tabs or changing a combo runs ModifyVisible, which calls
' ClearVisible to hide every source panel and disable those no combo selects, then shows and
' enables the panel for the active combo, and finally calls IsPageLegal. A combo change also
' re-runs checkDuplicate on all three combos, using isSameValue to flag a source picked more than
' once. SetMinMax clamps a text box's cached value into new limits before storing them, and the
' PID trim handlers enable their trim fields from cached values.
Imports SylaTec

Partial Public Class PF525_SpeedControl_Page
    Inherits SylaTec.WizardPage

#Region "ByRef routines to get around being in mutiple partial classes"
#Region "Delegates"
    ''' <summary>
    ''' Text is ByRef, so a target of this delegate may replace the caller's string variable as well
    ''' as set the label.
    ''' </summary>
    Protected Delegate Sub SetLabelText_Del(ByRef label As Label, ByRef Text As String)
    Protected Delegate Function GetSpeedControlComboBox_SelIndex_Del() As Integer
    Protected Delegate Function GetSpeedControlComboBox_SelItem_Del() As Object
    Protected Delegate Function GetLabelText_Del(ByVal label As Label) As String
#End Region
#End Region

#Region "Enumerated type integer constants"
#End Region

#Region "Modify and Clear Readiness"
    Protected Sub ModifyMinMax()
        ' Uses the engineering value of cached parameter 43 as the maximum and the same string
        ' with a leading minus sign as the minimum, so the limits are symmetric around zero.
        SetMinMax(txtMinFreq, Wizard.GetCachedParameter(portNumber, 43).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 43).piEng.strEngValue)
    End Sub

    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        If myTextBox.ParameterNumber > 0 Then
            If Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF525_SpeedControl_Page2.NewMaxChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
                myTextBox.Text = newMax
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
            ElseIf Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF525_SpeedControl_Page2.NewMinChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
                myTextBox.Text = newMin
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
            End If

            ' The new limits are stored even when no clamping happened, so later edits are checked
            ' against them.
            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If
    End Sub

    ''' <summary>
    ''' Declared without a return type, so the Boolean comes back as Object. Or does not
    ''' short-circuit, so all three combos are always read.
    ''' </summary>
    Public Function doAnySpeedRefsHaveThisValue(ByVal val As Integer)
        Dim retval As Boolean = False
        If cmbSpeedReference.SelectedEnum = val Or cmbSpeedReference2.SelectedEnum = val Or cmbSpeedReference3.SelectedEnum = val Then
            retval = True
        End If
        Return retval
    End Function

    ''' <summary>
    ''' Every panel is hidden, but a panel is disabled only when none of the three speed references
    ''' selects its source. Panels that are still in use elsewhere therefore stay enabled while
    ''' hidden. Nothing here re-enables a panel; only ModifyVisible does that.
    ''' </summary>
    Public Sub ClearVisible()
        pnlDrivePot.Visible = False
        pnlInternalFreq.Visible = False
        pnlEtherNetIP.Visible = False
        pnlNetworkOption.Visible = False
        pnlSerialDSI.Visible = False
        pnlAnalogVContainer.Visible = False
        pnlAnalogAContainer.Visible = False
        pnlPresetFreqs.Visible = False
        pnlExternalFreq.Visible = False
        pnlAnalogMult.Visible = False
        pnlPID1.Visible = False
        pnlPID2.Visible = False
        pnlMOP.Visible = False
        pnlPulse.Visible = False
        pnlEncoder.Visible = False
        pnlPositioning.Visible = False
        pnlDeviceLogix.Visible = False

        If Not doAnySpeedRefsHaveThisValue(DRIVEPOT) Then pnlDrivePot.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(INTERNALFREQ) Then pnlInternalFreq.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(ETHERNETIP) Then pnlEtherNetIP.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(NETWORKOPTION) Then pnlNetworkOption.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(SERIALDSI) Then pnlSerialDSI.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(VOLTSINPUT) Then pnlAnalogVContainer.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(AMPSINPUT) Then pnlAnalogAContainer.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(PRESETFREQ) Then pnlPresetFreqs.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(EXTERNALFREQ) Then pnlExternalFreq.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(ANALOGMULT) Then pnlAnalogMult.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(PID1) Then pnlPID1.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(PID2) Then pnlPID2.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(MOP) Then pnlMOP.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(PULSE) Then pnlPulse.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(ENCODER) Then pnlEncoder.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(POSITION) Then pnlPositioning.Enabled = False
        If Not doAnySpeedRefsHaveThisValue(DRIVEPOT) Then pnlDeviceLogix.Enabled = False

    End Sub


    ''' <summary>
    ''' Resets all panels before showing exactly one. A combo with no selection (SelectedIndex -1),
    ''' or a value that matches no branch, leaves every panel hidden. The page's legality is
    ''' re-checked afterwards because the set of visible and enabled panels has changed.
    ''' </summary>
    Protected Sub ModifyVisible(ByRef theCB As ParameterComboBox)
        Call ClearVisible()
        If theCB.SelectedIndex >= 0 Then
            If theCB.SelectedItem.EnumValue = DRIVEPOT Then
                pnlDrivePot.Visible = True
                pnlDrivePot.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = INTERNALFREQ Then
                pnlInternalFreq.Visible = True
                pnlInternalFreq.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = ETHERNETIP Then
                pnlEtherNetIP.Visible = True
                pnlEtherNetIP.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = NETWORKOPTION Then
                pnlNetworkOption.Visible = True
                pnlNetworkOption.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = SERIALDSI Then
                pnlSerialDSI.Visible = True
                pnlSerialDSI.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = VOLTSINPUT Then
                pnlAnalogVContainer.Visible = True
                pnlAnalogVContainer.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = AMPSINPUT Then
                pnlAnalogAContainer.Visible = True
                pnlAnalogAContainer.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = PRESETFREQ Then
                pnlPresetFreqs.Visible = True
                pnlPresetFreqs.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = EXTERNALFREQ Then
                pnlExternalFreq.Visible = True
                pnlExternalFreq.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = ANALOGMULT Then
                pnlAnalogMult.Visible = True
                pnlAnalogMult.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = PID1 Then
                pnlPID1.Visible = True
                pnlPID1.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = PID2 Then
                pnlPID2.Visible = True
                pnlPID2.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = MOP Then
                pnlMOP.Visible = True
                pnlMOP.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = PULSE Then
                pnlPulse.Visible = True
                pnlPulse.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = ENCODER Then
                pnlEncoder.Visible = True
                pnlEncoder.Enabled = True
            ElseIf theCB.SelectedItem.EnumValue = POSITION Then
                pnlPositioning.Visible = True
                pnlPositioning.Enabled = True
            End If
        End If
        Call IsPageLegal()
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Tabs 0, 1 and 2 correspond to the first, second and third speed-reference combos. All three
    ''' reference panels are hidden first, so any other tab index leaves none of them showing.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        pnlSpeedRef1.Visible = False
        pnlSpeedRef2.Visible = False
        pnlSpeedRef3.Visible = False
        If TabControl1.SelectedIndex = 0 Then
            ModifyVisible(cmbSpeedReference)
            pnlSpeedRef1.Visible = True
        ElseIf TabControl1.SelectedIndex = 1 Then
            ModifyVisible(cmbSpeedReference2)
            pnlSpeedRef2.Visible = True
        ElseIf TabControl1.SelectedIndex = 2 Then
            ModifyVisible(cmbSpeedReference3)
            pnlSpeedRef3.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by all three combos, so sender identifies which one changed. Every combo is
    ''' rechecked, not just the changed one, because one change can create or clear a duplicate on
    ''' the others. If combos 1 and 2 both held the same source and combo 2 moves to another value,
    ''' combo 1's error must also be cleared.
    ''' </summary>
    Private Sub cmbSpeedReference_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSpeedReference.SelectedValueChanged, cmbSpeedReference2.SelectedValueChanged, cmbSpeedReference3.SelectedValueChanged
        Dim changedCombo As ParameterComboBox = CType(sender, ParameterComboBox)
        Call ModifyVisible(changedCombo)
        If Not changedCombo.SDKForm.WizardErrorProvider Is Nothing Then
            Call checkDuplicate(cmbSpeedReference)
            Call checkDuplicate(cmbSpeedReference2)
            Call checkDuplicate(cmbSpeedReference3)
        End If
    End Sub

    ''' <summary>
    ''' Compares theCB against all three combos; isSameValue ignores the comparison of a combo with
    ''' itself. The error is attached to the label mapped to the combo in CBToLabelDictionary, and
    ''' setting an empty string removes any earlier duplicate message.
    ''' </summary>
    Public Sub checkDuplicate(ByRef theCB As ParameterComboBox)
        Dim duplicate As Boolean = False
        If Not cmbSpeedReference.SDKForm.WizardErrorProvider Is Nothing Then
            If Not duplicate Then duplicate = isSameValue(theCB, cmbSpeedReference)
            If Not duplicate Then duplicate = isSameValue(theCB, cmbSpeedReference2)
            If Not duplicate Then duplicate = isSameValue(theCB, cmbSpeedReference3)
        End If
        If duplicate Then
            theCB.SDKForm.WizardErrorProvider.SetError(CBToLabelDictionary.Item(theCB), My.Resources.PF525_SpeedControl_Page2.Duplicate)
        Else
            theCB.SDKForm.WizardErrorProvider.SetError(CBToLabelDictionary.Item(theCB), "")
        End If
    End Sub

    ''' <summary>
    ''' Returns False when both arguments are the same instance, so a combo never counts as a
    ''' duplicate of itself. Otherwise it compares the selected enum values. Like
    ''' doAnySpeedRefsHaveThisValue, it returns the Boolean as Object.
    ''' </summary>
    Public Function isSameValue(ByRef box1 As ParameterComboBox, ByRef box2 As ParameterComboBox)
        Dim sameValue As Boolean = False
        If Not box1.Equals(box2) Then
            If box1.SelectedEnum = box2.SelectedEnum Then
                sameValue = True
            End If
        End If
        Return sameValue
    End Function


    ''' <summary>
    ''' Reads the value from the wizard's parameter cache rather than from the combo. Any nonzero
    ''' value enables the PID 2 trim high and low boxes and their four labels; zero disables all
    ''' six.
    ''' </summary>
    Private Sub cmbPID2TrimSel_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPID2TrimSel.SelectedValueChanged
        Dim newEnabled As Boolean = False
        If Wizard.GetCachedParameter(cmbPID2TrimSel.ParameterID).pi.nValue <> 0 Then
            newEnabled = True
        End If

        txtPID2TrimHi.Enabled = newEnabled
        txtPID2TrimLo.Enabled = newEnabled
        lblPID2TrimHi.Enabled = newEnabled
        lblPID2TrimLo.Enabled = newEnabled
        lblPID2TrimHi2.Enabled = newEnabled
        lblPID2TrimLo2.Enabled = newEnabled
    End Sub

    ''' <summary>
    ''' Works the same way as the PID 2 handler above, but for the first PID's trim selector and its
    ''' six trim high and low controls.
    ''' </summary>
    Private Sub cmbPIDTrimSel_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPIDTrimSel.SelectedValueChanged
        Dim newEnabled As Boolean = False
        If Wizard.GetCachedParameter(cmbPIDTrimSel.ParameterID).pi.nValue <> 0 Then
            newEnabled = True
        End If

        txtPIDTrimHi.Enabled = newEnabled
        txtPIDTrimLo.Enabled = newEnabled
        lblPIDTrimHi.Enabled = newEnabled
        lblPIDTrimLo.Enabled = newEnabled
        lblPIDTrimHi2.Enabled = newEnabled
        lblPIDTrimLo2.Enabled = newEnabled
    End Sub
#End Region

End Class
