' A wizard page that edits motor-control settings for one drive port, using drive parameter values
' kept in the wizard's cache. On load it sets tooltips from the cached parameter names, picks the
' speed-units choice from parameter 79, and fits the limits of the three numeric boxes to
' parameters 41 and 55. Those limits are worked out again each time the page's legality is
' checked. Changing the motor control choice enables or disables dependent controls and then
' reruns that check. Speed-units picks are stored in cached parameter 79, which ApplyChanges
' writes and GetPendingChanges reports, each after the base class's own work.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Drawing
Imports System.Resources
Imports System.Windows.Forms
Imports ZenmeTro
Imports SylaTec

Partial Public Class PF700H_MotorControl_Page
	Inherits SylaTec.WizardPage

#Region "Windows Form Designer generated code "
    Public Sub New()
		MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region

    Protected Overloads Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        ' In design mode the page stops here, so none of the wizard cache lookups below run.
        If Me.DesignMode Then
            Exit Sub
        End If

        ' Each tooltip shows the parameter number and the name read from the cache for this page's
        ' port.
        Wizard.WizardToolTip.SetToolTip(Me.motorcontrolLabel, "[P53 - " & Wizard.GetCachedParameter(Me.portNumber, 53).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.slipcompLabel, "[P80 - " & Wizard.GetCachedParameter(Me.portNumber, 80).pi.strName & "]")

        slipcompLabel.Text = My.Resources.PF700H_MotorControl_Page2.FeedbackSelect

        Wizard.WizardToolTip.SetToolTip(Me.speedunitsLabel, "[P79 - " & Wizard.GetCachedParameter(Me.portNumber, 79).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.speedunitsComboBox, String.Format(My.Resources.PF700H_MotorControl_Page2.Param79Choices, Environment.NewLine))
        speedunitsComboBox.Visible = True
        speedunitsComboBox.Enabled = True
        speedunitsLabel.Visible = True
        ' Cached values 0 and 2 select index 0, and any other value selects index 1. For example,
        ' 3 selects index 1. When the index actually changes, the enabled combo's handler then
        ' stores 0 or 1 into cached parameter 79.
        Dim mySpeedParam As Integer = Wizard.GetCachedParameter(Me.portNumber, 79).pi.nValue
        If mySpeedParam = 0 Or mySpeedParam = 2 Then
            Me.speedunitsComboBox.SelectedIndex = 0
        Else
            Me.speedunitsComboBox.SelectedIndex = 1
        End If

		'Set the tooltips
		Wizard.WizardToolTip.SetToolTip(Me.startboostLabel, "[P69 - " & Wizard.GetCachedParameter(Me.portNumber, 69).pi.strName & "]")
		Wizard.WizardToolTip.SetToolTip(Me.breakvoltageLabel, "[P71 - " & Wizard.GetCachedParameter(Me.portNumber, 71).pi.strName & "]")
		Wizard.WizardToolTip.SetToolTip(Me.breakfrequencyLabel, "[P72 - " & Wizard.GetCachedParameter(Me.portNumber, 72).pi.strName & "]")

		'Set the dirty flag
		Me.Dirty = False

		'set OverrideParameterBounds to true after the RaDrv API has read in custom data
		startboostTextBox.OverrideParameterBounds = True
		breakvoltageTextBox.OverrideParameterBounds = True
		breakfrequencyTextBox.OverrideParameterBounds = True

		' The limits are applied here so that a cached value outside the derived range is clamped
		' before the page is shown.
		Me.ModifyMinMax()

	End Sub
    ''' <summary>
    ''' Limits are worked out again before the base check so validation uses the current values of
    ''' parameters 41 and 55. This can clamp and rewrite cached values as a side effect.
    ''' </summary>
    Public Overrides Function IsPageLegal() As Boolean
        Me.ModifyMinMax()
        Return MyBase.IsPageLegal()
    End Function

    ''' <summary>
    ''' A page that never loaded returns an empty result. Otherwise the base writes go first, and
    ''' major errors stop before parameter 79 is added to the combined result with +=.
    ''' </summary>
    Public Overrides Function ApplyChanges() As SylaTec.WriteResult
        Dim result As WriteResult

        If Not Me.WizardPageLoaded Then Return New WriteResult()

        result = MyBase.ApplyChanges()
        If result.HasMajorErrors Then Return result

        If speedunitsComboBox.Enabled Then
            ' The value written is the cached internal value that the speed-units handler stored,
            ' not the combo index itself.
            result += Me.Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(Me.portNumber, 79).pi.nValue, 79, Me.portNumber, False)
        End If

        Return result
    End Function

    Public Overrides Function GetPendingChanges() As ArrayList
        Dim myChanges As New ArrayList()

        myChanges.AddRange(MyBase.GetPendingChanges())

        If speedunitsComboBox.Enabled Then
            ' The pending change reports the combo index as the raw value, so index 1 is listed as
            ' raw value 1.
            myChanges.AddRange(Wizard.GetPendingChangesForParameterRawValue(79, speedunitsComboBox.SelectedIndex))
        End If


        Return myChanges
    End Function

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()

		' After the base class sets up the parameter controls, the enable states are brought in
		' line with the current motor control selection.
		Me.ToggleMotorControl()
    End Sub

	Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)

		If myTextBox.ParameterNumber <= 0 Then
			Exit Sub
		End If

		' The maximum is tested first, so only one branch runs. For example, a cached value of
		' 12.5 with a maximum of 10 sets the text and the cache to "10".
		If Convert.ToDouble(Wizard.GetCachedParameter(Me.portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
			' Setting Text fires UnsetInfoDueToTextChanged before the next line, so the clamp
			' message set just after it stays visible.
			myTextBox.Text = newMax
			Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_MotorControl_Page2.NewMaxChange, Wizard.GetCachedParameter(Me.portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
			Wizard.SetCachedParameter(Me.portNumber, myTextBox.ParameterNumber, newMax)
		ElseIf Convert.ToDouble(Wizard.GetCachedParameter(Me.portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
			myTextBox.Text = newMin
			Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_MotorControl_Page2.NewMinChange, Wizard.GetCachedParameter(Me.portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
			Wizard.SetCachedParameter(Me.portNumber, myTextBox.ParameterNumber, newMin)
		End If

		myTextBox.UserEngMaxValue = newMax
		myTextBox.UserEngMinValue = newMin

	End Sub

	''' <summary>
	''' All three minimums are 0. The maximums come from parameter 41, a quarter of parameter 41
	''' (see MultInternaltoEng), and parameter 55.
	''' </summary>
	Protected Sub ModifyMinMax()

		SetMinMax(startboostTextBox, MultInternaltoEng(41, 0.25), 0)
		SetMinMax(breakvoltageTextBox, Wizard.GetCachedParameter(portNumber, 41).piEng.strEngValue, 0)
		SetMinMax(breakfrequencyTextBox, Wizard.GetCachedParameter(portNumber, 55).piEng.strEngValue, 0)

	End Sub

	Private Sub UnsetInfoDueToTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
		 Handles breakfrequencyTextBox.TextChanged, breakvoltageTextBox.TextChanged, startboostTextBox.TextChanged

		' Clears any clamp message from SetMinMax as soon as the box text changes.
		Wizard.WizardInfoProvider.SetError(sender, "")
	End Sub

	Protected Function MultInternaltoEng(ByVal Parameter As Integer, ByVal MultFactor As Double) As String
		Dim myInternalValue As Integer
		Dim myEngValue As String = ""

		' CInt rounds half to even. For example, an internal value of 4602 times 0.25 gives
		' 1150.5, which becomes 1150 before conversion.
		myInternalValue = CInt(Wizard.GetCachedParameter(Me.portNumber, Parameter).pi.nValue * MultFactor)
		' The engineering string comes back through the ByRef argument, converted for this port
		' and parameter.
		DeviceAccessObj.ConvertParameterInternalValueToEngineer(Me.portNumber, Parameter, myInternalValue, myEngValue)
		Return myEngValue
	End Function

	Protected Sub motorcontrolComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles motorcontrolComboBox.SelectedIndexChanged
		Me.ToggleMotorControl()
	End Sub

	Protected Sub ToggleMotorControl()

		If Me.motorcontrolComboBox.SelectedIndex >= 0 Then
            ' Only enum values 0 to 4 change these states, and others leave them as they were.
            ' Values 0, 1, 3 and 4 disable the three boxes and their labels, and 2 enables them.
            ' Slip compensation is disabled for 1 and 4.
            If Me.motorcontrolComboBox.SelectedItem.EnumValue >= 0 And Me.motorcontrolComboBox.SelectedItem.EnumValue <= 4 Then
                If (Me.motorcontrolComboBox.SelectedItem.EnumValue = 1 Or Me.motorcontrolComboBox.SelectedItem.EnumValue = 0 Or Me.motorcontrolComboBox.SelectedItem.EnumValue = 3) Then
                    Me.startboostTextBox.Enabled = False
                    Me.breakvoltageTextBox.Enabled = False
                    Me.breakfrequencyTextBox.Enabled = False
                    Me.startboostLabel.Enabled = False
                    Me.startboostLabel2.Enabled = False
                    Me.breakvoltageLabel.Enabled = False
                    Me.breakvoltageLabel2.Enabled = False
                    Me.breakfrequencyLabel.Enabled = False
                    Me.breakfrequencyLabel2.Enabled = False
                ElseIf Me.motorcontrolComboBox.SelectedItem.EnumValue = 4 Then  'Custom V, F
                    Me.startboostTextBox.Enabled = False
                    Me.breakvoltageTextBox.Enabled = False
                    Me.breakfrequencyTextBox.Enabled = False
                    Me.startboostLabel.Enabled = False
                    Me.startboostLabel2.Enabled = False
                    Me.breakvoltageLabel.Enabled = False
                    Me.breakvoltageLabel2.Enabled = False
                    Me.breakfrequencyLabel.Enabled = False
                    Me.breakfrequencyLabel2.Enabled = False
                Else
                    Me.startboostTextBox.Enabled = True
                    Me.breakvoltageTextBox.Enabled = True
                    Me.breakfrequencyTextBox.Enabled = True
                    Me.startboostLabel.Enabled = True
                    Me.startboostLabel2.Enabled = True
                    Me.breakvoltageLabel.Enabled = True
                    Me.breakvoltageLabel2.Enabled = True
                    Me.breakfrequencyLabel.Enabled = True
                    Me.breakfrequencyLabel2.Enabled = True
                End If


                If Me.motorcontrolComboBox.SelectedItem.EnumValue = 1 Or Me.motorcontrolComboBox.SelectedItem.EnumValue = 4 Then  'open loop slip or Custom V, F
                    Me.slipcompComboBox.Enabled = False
                    Me.slipcompLabel.Enabled = False
                Else
                    Me.slipcompComboBox.Enabled = True
                    Me.slipcompLabel.Enabled = True
                End If

            End If
		End If

        If Me.motorcontrolComboBox.SelectedIndex >= 0 Then
            ' Value 5 shows the adjustable-voltage label and disables the whole selections panel.
            ' Any other value hides the label and enables the panel again.
            If Me.motorcontrolComboBox.SelectedItem.EnumValue = 5 Then  'adjustable voltage
                Me.adjVoltageLabel.Visible = True
                Me.selectionsPanel.Enabled = False
            Else
                Me.adjVoltageLabel.Visible = False
                Me.selectionsPanel.Enabled = True
            End If
        End If
        ' Called only for its side effect of working out the limits again. The returned legality
        ' is discarded.
        IsPageLegal()
    End Sub

    Private Sub speedunitsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles speedunitsComboBox.SelectedIndexChanged
        ' Index 0 stores 0 and any other index stores 1. This happens only while the combo is
        ' enabled.
        If Me.speedunitsComboBox.Enabled Then
            If Me.speedunitsComboBox.SelectedIndex = 0 Then
                Wizard.GetCachedParameter(Me.portNumber, 79).SetInternalValue(0)
            Else
                Wizard.GetCachedParameter(Me.portNumber, 79).SetInternalValue(1)
            End If
        End If
    End Sub

    Private Sub breakvoltageLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles breakvoltageLabel.Click

    End Sub
End Class
