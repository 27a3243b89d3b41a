Imports SylaTec

Public Class SafeSpeedMonitor_Safe_Limit_Speed_Page
    Inherits WizardPage
    Dim ESMEnabled As Boolean = False 'Bool for safety mode chacking ESM
    ''' <summary>
    ''' This is reset to 5 or 0 by SetupForSafetyModeValue and is measured in graph X units.
    ''' </summary>
    Dim ESMDelay As Integer = 5 'The ESM will take 5 milliseconds

#Region "Private Variables"
    Private Const Param_SafetyMode As Integer = 21
    Private Const Param_FeedbackUnits As Integer = 29
    Private Const Param_PulseSLS As Integer = 73

    'Various pens we will use in this wizard page
    Private DottedLinePen As New Pen(Color.Black, 1) 'Used in horizontal lines
    Private TwoThicknessBlackPen As New Pen(Color.Black, 2) 'Used in regular lines
    Private RedDottedLinePenWithArrow As New Pen(Color.Red, 1) 'Used in vertical lines
    Private RedLinePenWithArrow As New Pen(Color.Red, 1) 'Used in vertical lines
    Private LinePenWithArrow As New Pen(Color.Black, 1) 'Used for arrow
    Private BlueLinePenWithArrow As New Pen(Color.Blue, 1) 'Used for last arrow
    Private RangePen As New Pen(Color.Black, 1) 'Used to draw x-range

    'Tolerance values so our random lines dont get outside the graph or too close to the received values
    Dim nSafeLimitedSpeedRequest As Double = 20 'We can hard code this one because this is a requested time with our normalized data

    'Graph Variables
    Dim nRandomLineStartY As Double
    Dim nRandomLineEndY As Double
    Dim nRandomtivity As Double
    Dim nRandomMonitoringLineStartY As Double
    Dim nRandomMonitoringLineEndY As Double
    Dim nRandomtivityMonitoring1 As Double
    Dim nRandomtivityMonitoring2 As Double

    'Data Variables
    Dim nSafeSpeedLimitValue As Double
    Dim nSafeLimitedSpeedMonitoringDelayValue As Double
    Dim nSafeLimitedSpeedHysterisisValue As Double

    Dim oStatusCatagory As StatusCatagory

    ''' <summary>
    ''' SAFE_LIMITED_SPEED draws monitoring to the right edge with a fault arrow. STATUS_ONLY draws
    ''' the hysteresis line and an output-off arrow.
    ''' </summary>
    Enum StatusCatagory
        STATUS_ONLY 'Only used to set status right now
        SAFE_LIMITED_SPEED
    End Enum

#End Region

#Region "Constructor(s)"

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal parent As TreeWizardForm)
        MyBase.New()
        InitializeComponent()

        ' The parent must be a SafeSpeedMonitorStartupWizard, or CType throws
        ' InvalidCastException.
        portNumber = CType(parent, SafeSpeedMonitorStartupWizard).PortNumber

        ' The designer built the parameter IDs with port 0. Each is rebuilt with the wizard's
        ' port, keeping its number and type.
        SpeedHysteresisParameterDescUnits.ParameterID = New ParameterID(PortNumber, SpeedHysteresisParameterDescUnits.ParameterID.Number, SpeedHysteresisParameterDescUnits.ParameterID.Type)
        SpeedHysteresisParameterTextBox.PortNumber = PortNumber

        LimitSpeedInputParameterDescUnits.ParameterID = New ParameterID(PortNumber, LimitSpeedInputParameterDescUnits.ParameterID.Number, LimitSpeedInputParameterDescUnits.ParameterID.Type)
        LimitSpeedInputParameterComboBox.PortNumber = PortNumber

        SafeSpeedLimitParameterDescUnits.ParameterID = New ParameterID(PortNumber, SafeSpeedLimitParameterDescUnits.ParameterID.Number, SafeSpeedLimitParameterDescUnits.ParameterID.Type)
        SafeSpeedLimitParameterTextBox.PortNumber = PortNumber

        LimitSpeedMonDelayParameterDescUnits.ParameterID = New ParameterID(PortNumber, LimitSpeedMonDelayParameterDescUnits.ParameterID.Number, LimitSpeedMonDelayParameterDescUnits.ParameterID.Type)
        LimitSpeedMonDelayParameterTextBox.PortNumber = PortNumber
    End Sub
#End Region

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In design mode only the base load runs. Everything else reads the wizard's parameter
        ' cache.
        If DesignMode Then
            MyBase.OnLoad(e)
            'Do nothing
        Else
            'On load time, setup static pens
            DottedLinePen.DashPattern = New Single() {3.0F, 3.0F}
            RedDottedLinePenWithArrow.DashPattern = New Single() {3.0F, 3.0F}
            ' Arrow caps sit at the start point of a line and are twice the pen width, 2 pixels
            ' for these 1-pixel pens. RangePen gets caps at both ends.
            RedDottedLinePenWithArrow.StartCap = Drawing2D.LineCap.Custom
            RedDottedLinePenWithArrow.CustomStartCap = New Drawing2D.AdjustableArrowCap(RedDottedLinePenWithArrow.Width * 2, RedDottedLinePenWithArrow.Width * 2)
            RangePen.EndCap = Drawing2D.LineCap.Custom
            RangePen.CustomEndCap = New Drawing2D.AdjustableArrowCap(RangePen.Width * 2, RangePen.Width * 2)
            RangePen.StartCap = Drawing2D.LineCap.Custom
            RangePen.CustomStartCap = New Drawing2D.AdjustableArrowCap(RangePen.Width * 2, RangePen.Width * 2)
            RedLinePenWithArrow.StartCap = Drawing2D.LineCap.Custom
            RedLinePenWithArrow.CustomStartCap = New Drawing2D.AdjustableArrowCap(RedLinePenWithArrow.Width * 2, RedLinePenWithArrow.Width * 2)
            LinePenWithArrow.StartCap = Drawing2D.LineCap.Custom
            LinePenWithArrow.CustomStartCap = New Drawing2D.AdjustableArrowCap(LinePenWithArrow.Width * 2, LinePenWithArrow.Width * 2)
            BlueLinePenWithArrow.StartCap = Drawing2D.LineCap.Custom
            BlueLinePenWithArrow.CustomStartCap = New Drawing2D.AdjustableArrowCap(BlueLinePenWithArrow.Width * 2, BlueLinePenWithArrow.Width * 2)

            ' The tooltip reads "[73 - name]", using the cached name of parameter 73.
            Wizard.WizardToolTip.SetToolTip(PulseGroupBox, "[" & Param_PulseSLS.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_PulseSLS).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(PulseTestOn, "[" & Param_PulseSLS.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_PulseSLS).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(PulseTestOff, "[" & Param_PulseSLS.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_PulseSLS).pi.strName & "]")

            ' These handlers rerun the setup whenever the safety mode or feedback units change in
            ' the cached parameters.
            AddHandler Wizard.GetCachedParameter(portNumber, Param_SafetyMode).ParameterValueChangeEvent, AddressOf ChangeEventSafetyMode
            AddHandler Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).ParameterValueChangeEvent, AddressOf ChangeEventFeedbackUnits

            Dim nFeedbackUnitsValue As Integer = 0
            Dim nSafetyModeValue As Integer = 0

            nSafetyModeValue = Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue
            nFeedbackUnitsValue = Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).InternalValue

            ' Safety mode is set up first because it rebuilds the input list and the graph. Pulse
            ' test setup follows, and its Case Else can mark the page dirty.
            SetupForSafetyModeValue(nSafetyModeValue)
            SetupFeedbackUnits(nFeedbackUnitsValue)
            SetupPulseTest()
            safelimitspeedCustomGraph.ShowAxisNumbers = False
            MyBase.OnLoad(e)
            safelimitspeedCustomGraph.RefreshLayout()
        End If
    End Sub

    Public Overrides Function ApplyChanges() As WriteResult
        Dim bSet As Boolean = False
        If Not wizardPageLoaded Then Return New WriteResult

        ' Each field is enabled before the base write. SetupForSafetyModeValue at the end of this
        ' function disables the hysteresis field again in the modes that need it disabled.
        If Not Me.LimitSpeedMonDelayParameterTextBox.Enabled Then
            Me.LimitSpeedMonDelayParameterTextBox.Enabled = True
            Me.LimitSpeedMonDelayParameterDescUnits.Enabled = True
        End If

        If Not Me.SafeSpeedLimitParameterTextBox.Enabled Then
            Me.SafeSpeedLimitParameterTextBox.Enabled = True
            Me.SafeSpeedLimitParameterDescUnits.Enabled = True
        End If

        If Not Me.SpeedHysteresisParameterTextBox.Enabled Then
            Me.SpeedHysteresisParameterTextBox.Enabled = True
            Me.SpeedHysteresisParameterDescUnits.Enabled = True
        End If

        If Not Me.LimitSpeedInputParameterComboBox.Enabled Then
            Me.LimitSpeedInputParameterComboBox.Enabled = True
            Me.LimitSpeedInputParameterDescUnits.Enabled = True
        End If

        'Save changes
        Dim result As WriteResult = MyBase.ApplyChanges()

        'Abort now if we got major errors
        If result.HasMajorErrors Then
            SetupForSafetyModeValue(Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue)
            Return result
        End If

        ' Parameter 73 has no bound control; the radio buttons only change the cached value. Its
        ' cached internal value is written here, and only after the base write finished without
        ' major errors.
        result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_PulseSLS).InternalValue, Param_PulseSLS)

        'Abort now if we got major errors
        If result.HasMajorErrors Then
            SetupForSafetyModeValue(Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue)
            Return result
        End If

        'No major errors, tag our success
        If Not result.HasAnyErrors Then Me.Dirty = False

        Dim nSafetyModeValue As Integer = 0
        Dim nFeedbackUnitsValue As Integer = 0
        ' After the write, the page is set up again from the cached safety mode and feedback
        ' units. This also restores the enabled state that the code above overrode.
        nSafetyModeValue = Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue
        nFeedbackUnitsValue = Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).InternalValue
        SetupForSafetyModeValue(nSafetyModeValue)
        SetupFeedbackUnits(nFeedbackUnitsValue)

        'Return our final result
        Return result
    End Function

    'Saves the user's choice from the tree form until they get to this page
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        Dim list As New ArrayList

        'Adds any pending user changes on this page to the list
        list.AddRange(MyBase.GetPendingChanges())

        ' A disabled field reports a pending value of 0, the value SetupForSafetyModeValue gives
        ' it in those modes.
        If Not (Me.LimitSpeedMonDelayParameterTextBox.Enabled) Then
            list.AddRange(Wizard.GetPendingChangesForParameter(Me.LimitSpeedMonDelayParameterTextBox.ParameterNumber, "0"))
        End If

        If Not (Me.SafeSpeedLimitParameterTextBox.Enabled) Then
            list.AddRange(Wizard.GetPendingChangesForParameter(Me.SafeSpeedLimitParameterTextBox.ParameterNumber, "0"))
        End If

        If Not (Me.SpeedHysteresisParameterTextBox.Enabled) Then
            list.AddRange(Wizard.GetPendingChangesForParameter(Me.SpeedHysteresisParameterTextBox.ParameterNumber, "0"))
        End If

        If Not (Me.LimitSpeedInputParameterComboBox.Enabled) Then
            list.AddRange(Wizard.GetPendingChangesForParameter(Me.LimitSpeedInputParameterComboBox.ParameterNumber, "0"))
        End If

        ' The pulse test parameter is always listed, using its current engineering string, whether
        ' or not it changed.
        list.AddRange(Wizard.GetPendingChangesForParameter(Param_PulseSLS, Wizard.GetCachedParameter(portNumber, Param_PulseSLS).piEng.strEngValue))
        Return list

    End Function

    Public Overrides Sub OnPageShow()
        MyBase.OnPageShow()
        ' The designer uses fixed tab sizing. A height of 1 hides the headers, so the visible tab
        ' is chosen only by SelectTab in SetupForSafetyModeValue.
        If Not DesignMode Then PageTabs.ItemSize = New Size(0, 1)
        SetupNewGraph()
    End Sub

    Private Sub ChangeEventSafetyMode(ByVal sender As Object, ByVal e As ParameterValueEventArgs)
        SetupForSafetyModeValue(e.InternalValue)
    End Sub

    Private Sub ChangeEventFeedbackUnits(ByVal sender As Object, ByVal e As ParameterValueEventArgs)
        SetupFeedbackUnits(e.InternalValue)
    End Sub
    Private Sub SetupForSafetyModeValue(ByVal SafetyModeValue As Integer)
        ' The reload runs before anything else because a previous call may have removed entry 0
        ' with RemoveEnum. Without it, the SelectedEnum = 0 below for the disabled modes would
        ' point at a missing item.
        Me.LimitSpeedInputParameterComboBox.LoadParameterComboBox() 'Re-add all the Parameters to the combobox incase the Option Card changed
        ' Only modes 5 and 6 draw the ESM line. ESMDelay is added to the X position of the ESM
        ' line and the door unlock arrow, so 0 puts the arrow at the end of the monitoring delay.
        If SafetyModeValue = 5 Or SafetyModeValue = 6 Then
            ESMEnabled = True 'If ESM safety modes are enabled then sets the bool for ESMEnabled to true
            ESMDelay = 5 'Sets the padding length for the ESM line in the graph
        Else
            ESMEnabled = False 'If the ESM is not enabled then set the bool to false
            ESMDelay = 0 'Sets the padding to 0 so the ESM line will be invisible in the graph
        End If
        ' Modes 1, 2 and 8 show the disabled tab and zero all four parameters. Each one is changed
        ' only when its cached value is nonzero.
        If SafetyModeValue = 1 Or SafetyModeValue = 2 Or SafetyModeValue = 8 Then
            PageTabs.SelectTab(DisabledTabControl)
            If Wizard.GetCachedParameter(portNumber, Me.LimitSpeedMonDelayParameterTextBox.ParameterNumber).InternalValue <> 0 Then Me.LimitSpeedMonDelayParameterTextBox.Text = "0"
            If Wizard.GetCachedParameter(portNumber, Me.SafeSpeedLimitParameterTextBox.ParameterNumber).InternalValue <> 0 Then Me.SafeSpeedLimitParameterTextBox.Text = "0"
            If Wizard.GetCachedParameter(portNumber, Me.LimitSpeedInputParameterComboBox.ParameterNumber).InternalValue <> 0 Then Me.LimitSpeedInputParameterComboBox.SelectedEnum = 0
            If Wizard.GetCachedParameter(portNumber, Me.SpeedHysteresisParameterTextBox.ParameterNumber).InternalValue <> 0 Then Me.SpeedHysteresisParameterTextBox.Text = "0"
        Else
            PageTabs.SelectTab(EnabledTabControl)
            ' Modes 7 and 10 replace this value with STATUS_ONLY just below.
            oStatusCatagory = StatusCatagory.SAFE_LIMITED_SPEED
            ' Modes 7 and 10 bound hysteresis to 10..100 and switch the graph to STATUS_ONLY. The
            ' cached internal value is compared against 10 times the multiplier. For example, with
            ' a multiplier of 10, any internal value below 100 is reset to "10".
            If SafetyModeValue = 7 Or SafetyModeValue = 10 Then
                Me.SpeedHysteresisParameterTextBox.OverrideParameterBounds = True
                Me.SpeedHysteresisParameterTextBox.UserEngMaxValue = "100"
                Me.SpeedHysteresisParameterTextBox.UserEngMinValue = "10"
                Me.SpeedHysteresisParameterTextBox.Enabled = True
                Me.SpeedHysteresisParameterDescUnits.Enabled = True

                If (Wizard.GetCachedParameter(portNumber, Me.SpeedHysteresisParameterTextBox.ParameterNumber).InternalValue < 10 * Wizard.GetCachedParameter(portNumber, Me.SpeedHysteresisParameterTextBox.ParameterNumber).pi.nMultiplier) Then Me.SpeedHysteresisParameterTextBox.Text = "10"
                oStatusCatagory = StatusCatagory.STATUS_ONLY
            ElseIf Not SafetyModeValue = 0 Then
                Me.SpeedHysteresisParameterTextBox.Text = "0"
                Me.SpeedHysteresisParameterTextBox.Enabled = False
                Me.SpeedHysteresisParameterDescUnits.Enabled = False
                Me.SpeedHysteresisParameterTextBox.OverrideParameterBounds = False
            Else
                Me.SpeedHysteresisParameterTextBox.OverrideParameterBounds = False
            End If

            ' In every nonzero mode that reaches this branch, entry 0 is removed from the input
            ' list. Selecting 1 first keeps the combo box from sitting on the entry that is about
            ' to vanish.
            If Not SafetyModeValue = 0 Then
                If Me.LimitSpeedInputParameterComboBox.SelectedEnum = 0 Then Me.LimitSpeedInputParameterComboBox.SelectedEnum = 1 'Don't leave the user with an unselected item in the LimitSpeedInputParameterComboBox
                Me.LimitSpeedInputParameterComboBox.RemoveEnum(0)
            End If
        End If
        ' The graph is rebuilt on every mode change. The ESM line and the STATUS_ONLY or
        ' SAFE_LIMITED_SPEED elements are added only in SetupNewGraph, and the Validated handlers
        ' only move elements that already exist.
        SetupNewGraph()
    End Sub

    Private Sub SetupFeedbackUnits(ByVal FeedbackUnitsValue As Integer)
        ' A value of 0 shows the limit in RPM; any other value shows mm/s.
        If FeedbackUnitsValue = 0 Then
            Me.SafeSpeedLimitParameterDescUnits.Units = "RPM"
        Else
            Me.SafeSpeedLimitParameterDescUnits.Units = "mm/s"
        End If
    End Sub

    ''' <summary>
    ''' Everything is cleared and redrawn. The element names used here, such as "RandomLine",
    ''' "GreenShadedRegion" and "Hysterisis", are looked up by name in the Validated handlers and
    ''' must match.
    ''' </summary>
    Private Sub SetupNewGraph()
        safelimitspeedCustomGraph.ClearGraph() 'This will clear out the old graph

        'Setup base line values
        nSafeSpeedLimitValue = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, SafeSpeedLimitParameterTextBox.ParameterNumber).piEng.strEngValue)
        nSafeLimitedSpeedMonitoringDelayValue = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, LimitSpeedMonDelayParameterTextBox.ParameterNumber).piEng.strEngValue)

        'Setup X and Y Axis range
        safelimitspeedCustomGraph.XAxisRangeZeroTo = (nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue) * 1.5
        safelimitspeedCustomGraph.YAxisRangeZeroTo = 3 * nSafeSpeedLimitValue

        'This line shows where the Safe Speed Limit is set to in the graph
        safelimitspeedCustomGraph.AddHorizontalLine("SafeSpeedLimit", nSafeSpeedLimitValue, My.Resources.SafeSpeedMonitor_Safe_Limit_Speed_Page2.SafeSpeedLimit, DottedLinePen)

        'Setup a random line with start and End
        nRandomLineStartY = safelimitspeedCustomGraph.YAxisRangeZeroTo * (0.9)
        ' With limit 100 the line runs from 270 down to max(90, 15) = 90. For any positive limit,
        ' 0.9 * limit is larger than 0.05 * 3 * limit, so the 5% term only matters when the limit
        ' is 0 or below.
        nRandomLineEndY = Math.Max(nSafeSpeedLimitValue * 0.9, safelimitspeedCustomGraph.YAxisRangeZeroTo * 0.05)
        nRandomtivity = 0.7

        'Next we need to add a vertical line which will show the point when the Safe Limited SPeed Was Requested and when the countdown to the door control output starts
        safelimitspeedCustomGraph.AddVerticalLine("SafeLimitedSpeedRequest", nSafeLimitedSpeedRequest, My.Resources.SafeSpeedMonitor_Safe_Limit_Speed_Page2.SafeLimitedSpeedRequest, RedDottedLinePenWithArrow)

        'Next we need to add a vertical line which will show the point when the Safe Limited Speed Monitoring delay starts
        safelimitspeedCustomGraph.AddVerticalLine("SafeLimitedSpeedMonitorDelayLine", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, "", Pens.Black)
        If ESMEnabled = True Then 'If ESM safety modes are enabled then show the line
            'Next we need to add an ESM vertical line which will show the length of time it takes for the ESM to close
            safelimitspeedCustomGraph.AddVerticalLine("ESMLine", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + ESMDelay, "", Pens.Black)
            safelimitspeedCustomGraph.AddRangeXLabel(My.Resources.SafeSpeedMonitor_Safe_Limit_Speed_Page2.ESMDelay, "SafeLimitedSpeedMonitorDelayLine", "ESMLine", False, RangePen)
        End If

        'Then we need a range x value
        safelimitspeedCustomGraph.AddRangeXLabel(My.Resources.SafeSpeedMonitor_Safe_Limit_Speed_Page2.SafeLimitedSpeedMonitorDelay, "SafeLimitedSpeedRequest", "SafeLimitedSpeedMonitorDelayLine", False, RangePen)

        'Add Random Lines
        safelimitspeedCustomGraph.AddRandomLine("RandomLine", 0, nRandomLineStartY, nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, nRandomLineEndY, nRandomtivity, Pens.Black)

        'Setup Shaded Regions
        safelimitspeedCustomGraph.AddShadedRegion("GreenShadedRegion", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, nSafeSpeedLimitValue, safelimitspeedCustomGraph.XAxisRangeZeroTo, 0, Brushes.LightGreen)
        ' Both regions start where the monitoring delay ends and run to the right edge. Green lies
        ' below the limit and red above it.
        safelimitspeedCustomGraph.AddShadedRegion("RedShadedRegion", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, safelimitspeedCustomGraph.YAxisRangeZeroTo, safelimitspeedCustomGraph.XAxisRangeZeroTo, nSafeSpeedLimitValue, Brushes.Red)

        'Setup Monitoring of Safe Limited Speed Lines
        'Setup Base Line Values

        nRandomMonitoringLineEndY = nSafeSpeedLimitValue * 0.5
        ' A zero limit gives a zero Y range, so the monitoring lines are laid flat at 0 with no
        ' randomness.
        If nSafeSpeedLimitValue = 0 Then
            nRandomtivityMonitoring1 = 0
            nRandomtivityMonitoring2 = 0
            nRandomMonitoringLineStartY = 0
        Else
            nRandomtivityMonitoring1 = 0.1
            nRandomtivityMonitoring2 = 0.35
            nRandomMonitoringLineStartY = nRandomLineEndY
        End If

        'Add Random Line for Monitoring
        safelimitspeedCustomGraph.AddRandomLine("RandomLineMonitoring1", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, nRandomMonitoringLineStartY, nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + 5, nRandomMonitoringLineEndY, nRandomtivityMonitoring1, Pens.Black)
        ' The second monitoring line starts 5 units after the delay ends and stops a third of the
        ' X range later. For example, with delay 10 it runs from 35 to 30 + 45 / 3 = 45.
        safelimitspeedCustomGraph.AddRandomLine("RandomLineMonitoring2", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + 5, nRandomMonitoringLineEndY, nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + safelimitspeedCustomGraph.XAxisRangeZeroTo / 3, nRandomMonitoringLineEndY, nRandomtivityMonitoring2, Pens.Black)

        'Add Arrow for the Door Control Unlock
        safelimitspeedCustomGraph.AddArrowLabel("DoorControlUnlock", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + ESMDelay, nRandomMonitoringLineStartY, My.Resources.SafeSpeedMonitor_Safe_Limit_Speed_Page2.DoorControlOutputUnlock, True, BlueLinePenWithArrow, Brushes.Black)
        'Note that Arrow Label only accepts a single LineStyle parameter, but two colors, one for the line color, and another for the LabelColor.

        'Setup Specific Graph for current level of Safety Mode
        If oStatusCatagory = StatusCatagory.SAFE_LIMITED_SPEED Then
            safelimitspeedCustomGraph.ShowGraph = True
            'Setup Range where Safe Speed Limit Monitoring has to be met
            safelimitspeedCustomGraph.AddVerticalLine("EndSafeLimitedSpeedMonitoring", safelimitspeedCustomGraph.XAxisRangeZeroTo, "", Pens.Black)
            safelimitspeedCustomGraph.AddRangeXLabel(My.Resources.SafeSpeedMonitor_Safe_Limit_Speed_Page2.SafeLimitedSpeedMonitoringinProcess, "SafeLimitedSpeedMonitorDelayLine", "EndSafeLimitedSpeedMonitoring", False, RangePen)

            'Arrow Label to show a fault
            safelimitspeedCustomGraph.AddArrowLabel("SafeLimitedSpeedFault", safelimitspeedCustomGraph.XAxisRangeZeroTo * 0.95, safelimitspeedCustomGraph.YAxisRangeZeroTo * 0.95, My.Resources.SafeSpeedMonitor_Safe_Limit_Speed_Page2.SafeLimitedSpeedFault, True, LinePenWithArrow, Brushes.Black)

        ElseIf oStatusCatagory = StatusCatagory.STATUS_ONLY Then
            safelimitspeedCustomGraph.ShowGraph = True
            nSafeLimitedSpeedHysterisisValue = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, SpeedHysteresisParameterTextBox.ParameterNumber).piEng.strEngValue)
            ' In STATUS_ONLY the monitoring range ends a third of the X range after the delay, not
            ' at the right edge. The output-off arrow sits a little earlier, at X range / 3.5.
            safelimitspeedCustomGraph.AddVerticalLine("EndSafeLimitedSpeedMonitoring", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + (safelimitspeedCustomGraph.XAxisRangeZeroTo / 3), "", Pens.Black)
            safelimitspeedCustomGraph.AddRangeXLabel(My.Resources.SafeSpeedMonitor_Safe_Limit_Speed_Page2.SafeLimitedSpeedMonitoringinProcess, "SafeLimitedSpeedMonitorDelayLine", "EndSafeLimitedSpeedMonitoring", False, RangePen)
            'Add Horizontal Line for Hysterisis
            safelimitspeedCustomGraph.AddHorizontalLine("Hysterisis", nSafeSpeedLimitValue * (1 - (nSafeLimitedSpeedHysterisisValue / 100)), nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, Double.NaN, My.Resources.SafeSpeedMonitor_Safe_Limit_Speed_Page2.SafeLimitedSpeedHysterisis, DottedLinePen)

            'Arrow Label to show the point when the Speed Safe Limit Output turns off
            safelimitspeedCustomGraph.AddArrowLabel("SafeLimitedSpeedOutputOff", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + (safelimitspeedCustomGraph.XAxisRangeZeroTo / 3.5), safelimitspeedCustomGraph.YAxisRangeZeroTo * 0.95, My.Resources.SafeSpeedMonitor_Safe_Limit_Speed_Page2.SafeLimitedSpeedOutputOff, True, LinePenWithArrow, Brushes.Black)
        Else
            safelimitspeedCustomGraph.ShowGraph = False
        End If

    End Sub

    ''' <summary>
    ''' The hysteresis line exists only in STATUS_ONLY, so
    ''' nothing is moved otherwise. Example: limit 100 and hysteresis 10 put the line at 100 * (1 -
    ''' 10 / 100) = 90.
    ''' </summary>
    Private Sub SpeedHysteresisParameterTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpeedHysteresisParameterTextBox.Validated
        If oStatusCatagory = StatusCatagory.STATUS_ONLY Then
            nSafeLimitedSpeedHysterisisValue = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, SpeedHysteresisParameterTextBox.ParameterNumber).piEng.strEngValue)

            'Add Horizontal Line for Hysterisis
            safelimitspeedCustomGraph.ChangeHorizontalLineLocation("Hysterisis", nSafeSpeedLimitValue * (1 - (nSafeLimitedSpeedHysterisisValue / 100)), nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, Double.NaN)
        End If
    End Sub

    Private Sub SafeSpeedLimitParameterTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SafeSpeedLimitParameterTextBox.Validated
        Dim bRefresh As Boolean = False

        'Setup X and Y Axis range
        nSafeSpeedLimitValue = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, SafeSpeedLimitParameterTextBox.ParameterNumber).piEng.strEngValue)
        ' The axis is rewritten, and the graph fully refreshed, only when 3 * limit differs
        ' exactly from the current range.
        If Not safelimitspeedCustomGraph.YAxisRangeZeroTo = 3 * nSafeSpeedLimitValue Then
            bRefresh = True
            safelimitspeedCustomGraph.YAxisRangeZeroTo = 3 * nSafeSpeedLimitValue
        End If

        'Setup a random line with start and End
        nRandomLineStartY = safelimitspeedCustomGraph.YAxisRangeZeroTo * (0.9)
        nRandomLineEndY = Math.Max(nSafeSpeedLimitValue * 0.9, safelimitspeedCustomGraph.YAxisRangeZeroTo * 0.05)
        safelimitspeedCustomGraph.ChangeRandomLineLocationY("RandomLine", nRandomLineStartY, nRandomLineEndY)

        'This line shows where the Safe Speed Limit is set to in the graph
        safelimitspeedCustomGraph.ChangeHorizontalLineLocation("SafeSpeedLimit", nSafeSpeedLimitValue)

        'Setup Shaded Regions
        safelimitspeedCustomGraph.ChangeShadedRegionLocation("GreenShadedRegion", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, nSafeSpeedLimitValue, safelimitspeedCustomGraph.XAxisRangeZeroTo, 0)
        safelimitspeedCustomGraph.ChangeShadedRegionLocation("RedShadedRegion", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, safelimitspeedCustomGraph.YAxisRangeZeroTo, safelimitspeedCustomGraph.XAxisRangeZeroTo, nSafeSpeedLimitValue)

        'Setup Monitoring of Safe Limited Speed Lines
        'Setup Base Line Values

        nRandomMonitoringLineEndY = nSafeSpeedLimitValue * 0.5
        ' This must match the zero-limit handling in SetupNewGraph, or the monitoring lines drawn
        ' after an edit would differ from a rebuilt graph.
        If nSafeSpeedLimitValue = 0 Then
            nRandomtivityMonitoring1 = 0
            nRandomtivityMonitoring2 = 0
            nRandomMonitoringLineStartY = 0
        Else
            nRandomtivityMonitoring1 = 0.1
            nRandomtivityMonitoring2 = 0.35
            nRandomMonitoringLineStartY = nRandomLineEndY
        End If

        'Change Random Line for Monitoring
        safelimitspeedCustomGraph.ChangeRandomLineRandomtivity("RandomLineMonitoring1", nRandomtivityMonitoring1)
        safelimitspeedCustomGraph.ChangeRandomLineRandomtivity("RandomLineMonitoring2", nRandomtivityMonitoring2)
        safelimitspeedCustomGraph.ChangeRandomLineLocationY("RandomLineMonitoring1", nRandomMonitoringLineStartY, nRandomMonitoringLineEndY)
        safelimitspeedCustomGraph.ChangeRandomLineLocationY("RandomLineMonitoring2", nRandomMonitoringLineEndY, nRandomMonitoringLineEndY)

        'Add Arrow for the Door Control Unlock
        safelimitspeedCustomGraph.ChangeArrowLabelLocation("DoorControlUnlock", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + ESMDelay, nRandomMonitoringLineStartY)

        'Setup Specific Graph for current level of Safety Mode
        If oStatusCatagory = StatusCatagory.SAFE_LIMITED_SPEED Then
            'Setup Range where Safe Speed Limit Monitoring has to be met
            'Arrow Label to show a fault
            safelimitspeedCustomGraph.ChangeArrowLabelLocation("SafeLimitedSpeedFault", safelimitspeedCustomGraph.XAxisRangeZeroTo * 0.95, safelimitspeedCustomGraph.YAxisRangeZeroTo * 0.95)

        ElseIf oStatusCatagory = StatusCatagory.STATUS_ONLY Then
            'Change Horizontal Line for Hysterisis
            safelimitspeedCustomGraph.ChangeHorizontalLineLocation("Hysterisis", nSafeSpeedLimitValue * (1 - (nSafeLimitedSpeedHysterisisValue / 100)), nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, Double.NaN)

            'Change Arrow Label to show the point when the Speed Safe Limit Output turns off
            safelimitspeedCustomGraph.ChangeArrowLabelLocation("SafeLimitedSpeedOutputOff", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + (safelimitspeedCustomGraph.XAxisRangeZeroTo / 3.5), safelimitspeedCustomGraph.YAxisRangeZeroTo * 0.95)
        End If

        ' The whole graph is refreshed only when an axis range changed.
        If bRefresh = True Then
            safelimitspeedCustomGraph.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Only X positions move here. The Y values, including nRandomMonitoringLineStartY, are kept
    ''' from the last rebuild or limit edit.
    ''' </summary>
    Private Sub LimitSpeedMonDelayParameterTextBox_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles LimitSpeedMonDelayParameterTextBox.Validated
        Dim bRefresh As Boolean = False

        'Setup values across page
        nSafeLimitedSpeedMonitoringDelayValue = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, LimitSpeedMonDelayParameterTextBox.ParameterNumber).piEng.strEngValue)

        'Setup X and Y Axis range
        If Not safelimitspeedCustomGraph.XAxisRangeZeroTo = (nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue) * 1.5 Then
            bRefresh = True
            safelimitspeedCustomGraph.XAxisRangeZeroTo = (nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue) * 1.5
        End If

        'Change vertical line Start time to reflect the new Start time
        safelimitspeedCustomGraph.ChangeVerticalLineLocation("SafeLimitedSpeedMonitorDelayLine", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue)

        ' The ESM line exists only when it was added in SetupNewGraph for modes 5 and 6.
        If ESMEnabled = True Then 'If ESM safety modes are enabled then move the line
            'Next we need to add an ESM vertical line which will show the length of time it takes for the ESM to close
            safelimitspeedCustomGraph.ChangeVerticalLineLocation("ESMLine", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + ESMDelay)
        End If

        'Setup a random line with start and End
        safelimitspeedCustomGraph.ChangeRandomLineLocationX("RandomLine", 0, nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue)

        'Setup Shaded Regions
        safelimitspeedCustomGraph.ChangeShadedRegionLocation("GreenShadedRegion", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, nSafeSpeedLimitValue, safelimitspeedCustomGraph.XAxisRangeZeroTo, 0)
        safelimitspeedCustomGraph.ChangeShadedRegionLocation("RedShadedRegion", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, safelimitspeedCustomGraph.YAxisRangeZeroTo, safelimitspeedCustomGraph.XAxisRangeZeroTo, nSafeSpeedLimitValue)

        'Setup Monitoring of Safe Limited Speed Lines
        'Setup Base Line Values

        'Add Random Line for Monitoring
        safelimitspeedCustomGraph.ChangeRandomLineLocationX("RandomLineMonitoring1", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + 5)
        safelimitspeedCustomGraph.ChangeRandomLineLocationX("RandomLineMonitoring2", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + 5, nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + safelimitspeedCustomGraph.XAxisRangeZeroTo / 3)

        safelimitspeedCustomGraph.ChangeArrowLabelLocation("DoorControlUnlock", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + ESMDelay, nRandomMonitoringLineStartY)
        'Setup Specific Graph for current level of Safety Mode
        If oStatusCatagory = StatusCatagory.SAFE_LIMITED_SPEED Then
            'Setup Range where Safe Speed Limit Monitoring has to be met
            safelimitspeedCustomGraph.ChangeVerticalLineLocation("EndSafeLimitedSpeedMonitoring", safelimitspeedCustomGraph.XAxisRangeZeroTo)

            'Arrow Label to show a fault
            safelimitspeedCustomGraph.ChangeArrowLabelLocation("SafeLimitedSpeedFault", safelimitspeedCustomGraph.XAxisRangeZeroTo * 0.95, safelimitspeedCustomGraph.YAxisRangeZeroTo * 0.95)

        ElseIf oStatusCatagory = StatusCatagory.STATUS_ONLY Then
            'Add Horizontal Line for Hysterisis
            safelimitspeedCustomGraph.ChangeVerticalLineLocation("EndSafeLimitedSpeedMonitoring", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + (safelimitspeedCustomGraph.XAxisRangeZeroTo / 3))
            safelimitspeedCustomGraph.ChangeHorizontalLineLocation("Hysterisis", nSafeSpeedLimitValue * (1 - (nSafeLimitedSpeedHysterisisValue / 100)), nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue, Double.NaN)

            'Change Arrow Label to show the point when the Speed Safe Limit Output turns off
            safelimitspeedCustomGraph.ChangeArrowLabelLocation("SafeLimitedSpeedOutputOff", nSafeLimitedSpeedRequest + nSafeLimitedSpeedMonitoringDelayValue + (safelimitspeedCustomGraph.XAxisRangeZeroTo / 3.5), safelimitspeedCustomGraph.YAxisRangeZeroTo * 0.95)
        End If
        If bRefresh = True Then
            safelimitspeedCustomGraph.Refresh()
        End If
    End Sub

#Region "PulseTest"
    ''' <summary>
    ''' Checking "on" stores 0 and checking "off" stores 1. Dirty is set only when the cached value
    ''' actually changes, so SetupPulseTest ticking the matching button at load leaves the page
    ''' clean.
    ''' </summary>
    Private Sub PulseTestOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PulseTestOn.CheckedChanged
        ' Ignored while no wizard is attached, since every branch reads the wizard's parameter
        ' cache.
        If Not Wizard Is Nothing Then
            If PulseTestOn.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_PulseSLS).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, Param_PulseSLS).SetInternalValue(0)
                    'Mark the page as dirty for hitting Apply
                    Dirty = True
                End If
            End If
        End If
    End Sub

    Private Sub PulseTestOff_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PulseTestOff.CheckedChanged
        If Not Wizard Is Nothing Then
            If PulseTestOff.Checked Then
                If Wizard.GetCachedParameter(portNumber, Param_PulseSLS).InternalValue <> 1 Then
                    Wizard.GetCachedParameter(portNumber, Param_PulseSLS).SetInternalValue(1)
                    'Mark the page as dirty for hitting Apply
                    Dirty = True
                End If
            End If
        End If
    End Sub

#Region "Setup PulseTest"
    ''' <summary>
    ''' The buttons are set from the cached parameter 73. The CheckedChanged handlers then see a
    ''' value that already matches.
    ''' </summary>
    Private Sub SetupPulseTest()
        Select Case Wizard.GetCachedParameter(portNumber, Param_PulseSLS).InternalValue

            Case 0
                PulseTestOn.Checked = True

            Case 1
                PulseTestOff.Checked = True

            ' Any cached value other than 0 or 1 is reset to 0 and the page is marked dirty, so
            ' the next apply writes 0.
            Case Else
                'Default the parameter on this page to 0 (On Enable...)
                If Wizard.GetCachedParameter(portNumber, Param_PulseSLS).InternalValue <> 0 Then
                    Dirty = True
                    Wizard.GetCachedParameter(portNumber, Param_PulseSLS).SetInternalValue(0)
                End If
                PulseTestOn.Checked = True

        End Select
    End Sub
#End Region

#End Region

End Class
