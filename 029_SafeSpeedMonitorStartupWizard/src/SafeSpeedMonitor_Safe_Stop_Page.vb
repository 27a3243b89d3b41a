Imports System.Drawing.Drawing2D
Imports SylaTec

Partial Public Class SafeSpeedMonitor_Safe_Stop_Page

    ''' <summary>
    ''' The safety mode, in parameter 21, decides whether the stop monitoring delay can be edited
    ''' and whether stop input option 0 is offered.
    ''' </summary>
    Private Const Param_SafetyMode As Integer = 21
    Private Const Param_FeedbackUnits As Integer = 29
    ''' <summary>
    ''' Parameter 72 holds the pulse test setting. No parameter control on this page is bound to it,
    ''' so the page reads, writes and reports it itself.
    ''' </summary>
    Private Const Param_PulseSS As Integer = 72

    ''' <summary>
    ''' Values match the internal value of the stop type parameter (45), which SetupNewGraph casts
    ''' straight to this enum. Any other value hides the graph.
    ''' </summary>
    Enum StopCatagory
        SAFE_TORQUE_OFF = 0
        SAFE_STOP_1 = 1
        SAFE_STOP_2 = 2
        SAFE_TORQUE_OFF_NO_CHECKING = 3

    End Enum

    ''' <summary>
    ''' Used by the designer. The controls keep the port 0 that InitializeComponent gives them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Dash patterns and arrow caps are added in OnLoad, so these pens draw plain solid lines until
    ''' then.
    ''' </summary>
    Private DottedLinePen As New Pen(Color.Black, 1)
    Private TwoThicknessBlackPen As New Pen(Color.Black, 2)
    Private RedDottedLinePenWithArrow As New Pen(Color.Red, 1)
    Private RedLinePenWithArrow As New Pen(Color.Red, 1)
    Private BlueLinePenWithArrow As New Pen(Color.Blue, 1)
    Private RangePen As New Pen(Color.Black, 1)

    ''' <summary>
    ''' Fixed x position of the stop request on the graph. Every other x coordinate is an offset
    ''' from it, and it is never read from the drive.
    ''' </summary>
    Private nStopRequest As Double = 20
    ''' <summary>
    ''' These values are cached by the last full SetupNewGraph. The Validated handlers reuse them
    ''' without reading them again, so the graph has to be built before a handler can place anything
    ''' correctly.
    ''' </summary>
    Private nRandomLineStartY As Double
    Private nRandomLineEndY As Double
    Private nRandomtivity As Double
    Private nMaxStopTime As Double
    Private nSafeStopMonitorDelay As Double

    ''' <summary>
    ''' Standstill speed also sets the Y scale. The axis runs from 0 to 3.5 times this value.
    ''' </summary>
    Private nStandStillSpeedValue As Double
    Private nDecelTolerance As Double

    ''' <summary>
    ''' Set only by SetupNewGraph. Until then it keeps the default 0, which is SAFE_TORQUE_OFF, so a
    ''' handler that fires earlier takes the STO branch.
    ''' </summary>
    Private oStopCatagory As StopCatagory
    ''' <summary>
    ''' True while OnLoad runs. The stop type combo's SelectedIndexChanged then skips its redraw,
    ''' because SetupStopMonitoringDelay builds the graph once at the end of loading.
    ''' </summary>
    Private bLoadingPage As Boolean = False


    ''' <summary>
    ''' Initializes a new instance of the class.
    ''' </summary>
    ''' <param name="parent">Parent form for the page</param>
    Public Sub New(ByVal parent As TreeWizardForm)
        ' The parent must be a SafeSpeedMonitorStartupWizard. Anything else makes the DirectCast
        ' below throw InvalidCastException.
        MyBase.New()

        InitializeComponent()

        ' retrieve the port number from the wizard form
        portNumber = DirectCast(parent, SafeSpeedMonitorStartupWizard).PortNumber

        ' After the InitializeComponent() call, set the portNumber for
        ' all of the controls in the page.

        SafeStopTypeParameterDescUnits.ParameterID = New ParameterID(portNumber, _
            SafeStopTypeParameterDescUnits.ParameterID.Number, _
            SafeStopTypeParameterDescUnits.ParameterID.Type)
        ' The wrapper needs a new ParameterID because only the number and type carry over from the
        ' designer, where the port is 0. The edit control takes the port directly.
        SafeStopTypeParameterComboBox.PortNumber = portNumber

        SafeStopInputParameterDescUnits.ParameterID = New ParameterID(portNumber, _
            SafeStopInputParameterDescUnits.ParameterID.Number, _
            SafeStopInputParameterDescUnits.ParameterID.Type)
        SafeStopInputParameterComboBox.PortNumber = portNumber

        StandstillPositionParameterDescUnits.ParameterID = New ParameterID(portNumber, _
            StandstillPositionParameterDescUnits.ParameterID.Number, _
            StandstillPositionParameterDescUnits.ParameterID.Type)
        StandstillPositionParameterTextBox.PortNumber = portNumber

        StandstillSpeedParameterDescUnits.ParameterID = New ParameterID(portNumber, _
            StandstillSpeedParameterDescUnits.ParameterID.Number, _
            StandstillSpeedParameterDescUnits.ParameterID.Type)
        StandstillSpeedParameterTextBox.PortNumber = portNumber

        StopDecelToleranceParameterDescUnits.ParameterID = New ParameterID(portNumber, _
            StopDecelToleranceParameterDescUnits.ParameterID.Number, _
            StopDecelToleranceParameterDescUnits.ParameterID.Type)
        StopDecelToleranceParameterTextBox.PortNumber = portNumber

        DecelReferenceSpeedParameterDescUnits.ParameterID = New ParameterID(portNumber, _
            DecelReferenceSpeedParameterDescUnits.ParameterID.Number, _
            DecelReferenceSpeedParameterDescUnits.ParameterID.Type)
        DecelReferenceSpeedParameterTextBox.PortNumber = portNumber

        MaxStopTimeParameterDescUnits.ParameterID = New ParameterID(portNumber, _
            MaxStopTimeParameterDescUnits.ParameterID.Number, _
            MaxStopTimeParameterDescUnits.ParameterID.Type)
        MaxStopTimeParameterTextBox.PortNumber = portNumber

        StopMonitoringDelayParameterDescUnits.ParameterID = New ParameterID(portNumber, _
            StopMonitoringDelayParameterDescUnits.ParameterID.Number, _
            StopMonitoringDelayParameterDescUnits.ParameterID.Type)
        StopMonitoringDelayParameterTextBox.PortNumber = portNumber

    End Sub

    ''' <summary>
    ''' Initializes the page before it is shown. Normally this includes setting up event 
    ''' handlers for ParameterValueChange() events in the code parameters displayed 
    ''' on the page so the page display can be updated dynamically after it is shown.
    ''' </summary>
    ''' <param name="e">The arguments of the event</param>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' setting a flag to avoid calculations in front of the page load

        bLoadingPage = True

        ' Every step below uses Wizard and the real port, and at design time neither exists.
        If (Me.DesignMode) Then
            ' if we are at design time, just skip the rest - nothing can be
            ' done untill the actual portNumber is set.
            MyBase.OnLoad(e)
            Exit Sub
        End If

        MyBase.OnLoad(e)

        ' -------------------- Set pen parameters

        DottedLinePen.DashPattern = New Single() {3, 3}
        ' A dash of 3 and a gap of 3 give the dotted stop request and limit lines.
        RedDottedLinePenWithArrow.DashPattern = New Single() {3, 3}
        RedDottedLinePenWithArrow.StartCap = LineCap.Custom
        RedDottedLinePenWithArrow.CustomStartCap = New AdjustableArrowCap(RedDottedLinePenWithArrow.Width * 2, RedDottedLinePenWithArrow.Width * 2, True)
        ' The range pen gets arrowheads at both ends so it can mark a span between two named
        ' vertical lines. With a pen width of 1 each head is 2 by 2 and filled.
        RangePen.EndCap = LineCap.Custom
        RangePen.CustomEndCap = New AdjustableArrowCap(RangePen.Width * 2, RangePen.Width * 2, True)
        RangePen.StartCap = LineCap.Custom
        RangePen.CustomStartCap = New AdjustableArrowCap(RangePen.Width * 2, RangePen.Width * 2, True)
        ' The label pens get an arrowhead only at the start point, which is the point the label
        ' refers to.
        RedLinePenWithArrow.StartCap = LineCap.Custom
        RedLinePenWithArrow.CustomStartCap = New AdjustableArrowCap(RedLinePenWithArrow.Width * 2, RedLinePenWithArrow.Width * 2, True)
        BlueLinePenWithArrow.StartCap = LineCap.Custom
        BlueLinePenWithArrow.CustomStartCap = New AdjustableArrowCap(BlueLinePenWithArrow.Width * 2, BlueLinePenWithArrow.Width * 2, True)

        ' set tooltips
        Wizard.WizardToolTip.SetToolTip(PulseGroupBox, "[" + Param_PulseSS.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_PulseSS).pi.strName + "]")
        ' The tooltip reads "[72 - name]" and is set by hand, since the pulse test has no
        ' description control to show the parameter.
        Wizard.WizardToolTip.SetToolTip(PulseTestOn, "[" + Param_PulseSS.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_PulseSS).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(PulseTestOff, "[" + Param_PulseSS.ToString + " - " + Wizard.GetCachedParameter(portNumber, Param_PulseSS).pi.strName + "]")

        ' Setup the general page layout and any custom event handlers here.

        ' "link" the ParameterValueChangeEvent of SafetyMode parameter so the stop monitoring delay is setup depending on the current value of SafetyMode parameter
        AddHandler Wizard.GetCachedParameter(portNumber, Param_SafetyMode).ParameterValueChangeEvent, AddressOf ChangeEventSafetyMode

        ' get the internal value of the SafetyMode parameter
        Dim SafetyModevalue As Integer = Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue

        ' setup stop monitoring delay depending on the current value of SafetyMode parameter
        SetupStopMonitoringDelay(SafetyModevalue)

        ' Runs after the graph is set up. It may coerce the cached pulse test value and set Dirty.
        SetupPulseTest()

        ' removes the numbers in the X and Y axis to overlap with the descriptions on the screen
        safestopCustomGraph.ShowAxisNumbers = False

        ' loading page in progress completed
        bLoadingPage = False

    End Sub

    ''' <summary>
    ''' The order of steps matters here. Controls are re-enabled, the base page writes its changes,
    ''' then the pulse test is written, and finally the delay box and graph are set up again from
    ''' the safety mode.
    ''' </summary>
    Public Overloads Overrides Function ApplyChanges() As SylaTec.WriteResult
        Dim disableMonitoring As Boolean = False

        ' Nothing is written before the page has loaded. The caller gets an empty WriteResult.
        If Not WizardPageLoaded Then
            Return New WriteResult
        End If

        ' reenabling text boxes for saving

        If StopMonitoringDelayParameterTextBox.Enabled = False Then
            ' SetupStopMonitoringDelay at the end disables this box again when the safety mode is
            ' 0 or 3.
            StopMonitoringDelayParameterTextBox.Enabled = True
            StopMonitoringDelayParameterDescUnits.Enabled = True
            disableMonitoring = True
        End If

        ' apply the standard pending changes of the page first

        Dim writeResult As SylaTec.WriteResult = MyBase.ApplyChanges()

        ' A major error from the base write stops the method before the pulse test is written.
        If writeResult.HasMajorErrors Then
            If disableMonitoring Then StopMonitoringDelayParameterTextBox.Enabled = False
            Return writeResult
        End If


        ' write the pulse test parameter

        ' The cached pulse test value is written on every apply, whether or not it changed.
        writeResult += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_PulseSS).InternalValue, Param_PulseSS)

        ' Check for major errors and return if there are any.
        If writeResult.HasMajorErrors Then
            If disableMonitoring Then StopMonitoringDelayParameterTextBox.Enabled = False
            Return writeResult
        End If

        ' clear the dirty flag if there are no errors
        If Not writeResult.HasAnyErrors Then
            ' Dirty is cleared only when there are no errors at all. Minor errors leave the page
            ' dirty.
            Dirty = False
        End If

        ' get the internal value of the SafetyMode parameter
        Dim SafetyModeValue As Integer = Wizard.GetCachedParameter(portNumber, Param_SafetyMode).InternalValue

        ' setup stop monitoring delay depending on the current value of SafetyMode parameter
        SetupStopMonitoringDelay(SafetyModeValue)

        ' By this point the delay box has been re-disabled for safety modes 0 and 3, and the graph
        ' has been rebuilt.
        Return writeResult

    End Function

    ''' <summary>
    ''' The pulse test is added by hand because it is not among the page's bound controls. Its entry
    ''' uses the cached engineering string as the new value.
    ''' </summary>
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        Dim changes As New ArrayList
        changes.AddRange(MyBase.GetPendingChanges)
        changes.AddRange(Wizard.GetPendingChangesForParameter(Param_PulseSS, Wizard.GetCachedParameter(portNumber, Param_PulseSS).piEng.strEngValue))
        Return changes
    End Function

    ''' <summary>
    ''' Attached in OnLoad to the cached SafetyMode parameter. It keeps the delay box, the stop
    ''' input list and the graph in step with every change of that value.
    ''' </summary>
    Private Sub ChangeEventSafetyMode(ByVal sender As System.Object, ByVal e As SylaTec.ParameterValueEventArgs)
        ' setup stop monitoring delay depending on the current value of SafetyMode parameter
        SetupStopMonitoringDelay(e.InternalValue)
    End Sub

    ''' <summary>
    ''' Runs on load, after every apply and on every SafetyMode change. It always ends with a full
    ''' graph rebuild.
    ''' </summary>
    Private Sub SetupStopMonitoringDelay(ByVal SafetyModeValue As Integer)
        ' enable/disable stop monitoring delay depending on safety mode (Disable: not safe, safe Torque off without monitoring)
        ' depending on the value of SafetyMode parameter
        ' Not safe=0, Safe Torque Off=1, Safe Torque Off with Stand still speed and standstill position monitoring=2, Safe Torque Off without Monitoring=3
        If SafetyModeValue = 0 Or SafetyModeValue = 3 Then

            ' The text is replaced only when the cached delay (parameter 46) is not already zero.
            If Wizard.GetCachedParameter(portNumber, StopMonitoringDelayParameterTextBox.ParameterNumber).InternalValue <> 0 Then
                ' The current culture's decimal separator is used so the text parses in the user's
                ' locale. For example it becomes "0.0" or "0,0".
                StopMonitoringDelayParameterTextBox.Text = "0" + Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "0"
            End If

            ' The box is disabled only after its text is set. ApplyChanges turns it back on before
            ' writing so the forced zero is saved.
            StopMonitoringDelayParameterTextBox.Enabled = False

        Else ' Safe Torque Off=1, Safe Torque Off with Stand still speed and standstill position monitoring=2
            StopMonitoringDelayParameterTextBox.Enabled = True
            StopMonitoringDelayParameterDescUnits.Enabled = True
        End If

        ' For safety modes above 0, stop input option 0 is not allowed. Mode 0 reloads the full
        ' list, which brings option 0 back.
        If SafetyModeValue > 0 Then

            ' Option 1 is selected before option 0 is removed, so the combo is never left on an
            ' entry that no longer exists.
            If SafeStopInputParameterComboBox.SelectedEnum = 0 Then
                SafeStopInputParameterComboBox.SelectedEnum = 1
            End If
            SafeStopInputParameterComboBox.RemoveEnum(0)

        Else
            SafeStopInputParameterComboBox.LoadParameterComboBox()
        End If

        ' setup graph
        SetupNewGraph()
    End Sub

    ''' <summary>
    ''' While the page is loading, the redraw is left to SetupStopMonitoringDelay.
    ''' </summary>
    Private Sub SafeStopTypeParameterComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SafeStopTypeParameterComboBox.SelectedIndexChanged
        ' setup the graph when at change event and if the loading page is finished, otherwise parameter change will handle it
        If (bLoadingPage = False) Then
            SetupNewGraph()
        End If
    End Sub

    ''' <summary>
    ''' Clears the graph and rebuilds it from the cached parameter values. The string names given to
    ''' each element are the keys the Validated handlers use to move them later, so they must match
    ''' exactly. The no-checking branch names its red label "SafeTorqueOffArea", not
    ''' "SafeTorqueOffAreaLabel".
    ''' </summary>
    Private Sub SetupNewGraph()

        ' clear graph
        safestopCustomGraph.ClearGraph()

        ' get internal value of type of stop parameter
        oStopCatagory = CType(Wizard.GetCachedParameter(portNumber, SafeStopTypeParameterComboBox.ParameterNumber).InternalValue, StopCatagory)

        ' For STO, with standstill speed 10 and max stop time 10, the Y axis runs 0..35 and the X
        ' axis 0..(20+10)*2.5 = 75. Shading starts at the stop request.
        If oStopCatagory = StopCatagory.SAFE_TORQUE_OFF Then

            ' show graph
            safestopCustomGraph.ShowGraph = True

            ' get current standstill speed value
            nStandStillSpeedValue = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StandstillSpeedParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' reset y axis depending on the standstill speed value
            safestopCustomGraph.YAxisRangeZeroTo = 3.5 * nStandStillSpeedValue

            ' draw standstill speed dotted horizontal line
            safestopCustomGraph.AddHorizontalLine("StandstillSpeed", nStandStillSpeedValue, My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.StandstillSpeed, DottedLinePen)

            ' draw stop request red dotted vertical line
            safestopCustomGraph.AddVerticalLine("StopRequest", nStopRequest, My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.StopRequest, RedDottedLinePenWithArrow)

            ' get current Maximum Stop Time value
            nMaxStopTime = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, MaxStopTimeParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' draw maximum stop time dotted vertical line
            safestopCustomGraph.AddVerticalLine("MaxStopTimeLine", nStopRequest + nMaxStopTime, "", DottedLinePen)

            ' reset x axis depending on stop request and max stop time 
            safestopCustomGraph.XAxisRangeZeroTo = ((nStopRequest + nMaxStopTime) * 2.5)

            ' draw black range arrow for maximum stop time
            safestopCustomGraph.AddRangeXLabel(My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.MaximumStopTime, "StopRequest", "MaxStopTimeLine", False, RangePen)

            ' The speed curve runs from 70% to 50% of the Y range. With Y 0..35 that is 24.5 down
            ' to 17.5.
            nRandomLineStartY = safestopCustomGraph.YAxisRangeZeroTo * 0.7
            nRandomLineEndY = safestopCustomGraph.YAxisRangeZeroTo * 0.5

            ' nRandomtivity factors is set to 0.8
            nRandomtivity = 0.8

            ' draw black speed curve
            safestopCustomGraph.AddRandomLine("RandomLine", 0, nRandomLineStartY, nStopRequest, nRandomLineEndY, nRandomtivity, System.Drawing.Pens.Black)

            ' draw black sloped line
            Dim BlackSlopedLine1PointF As New PointF(CType(nStopRequest, Single), CType(nRandomLineEndY, Single))
            ' Point 2 lies on the standstill speed line, a third of the max stop time after the
            ' request plus 2. With max stop time 10 that is (25.33, 10). The door unlock arrow
            ' points here.
            Dim BlackSlopedLine2PointF As New PointF(CType(nStopRequest + nMaxStopTime / 3 + 2, Single), CType(nStandStillSpeedValue, Single))
            ' The X offsets include a share of (XAxisRange - stop request). For an X range of 75
            ' that is 55/60, which gives x = 20+7.5+0.92+5 = 33.42 at a third of the standstill
            ' speed.
            Dim BlackSlopedLine3PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 / 2 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 60 + 5, Single), CType(nStandStillSpeedValue / 3, Single))
            ' With the same numbers, x = 20+15+1.83+15 = 51.83 at a third of the standstill speed.
            Dim BlackSlopedLine4PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 30 + 15, Single), CType(nStandStillSpeedValue / 3, Single))
            ' The curve ends at zero speed. With the same numbers, x = 20+15+3.67+20 = 58.67.
            Dim BlackSlopedLine5PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 15 + 20, Single), CType(0, Single))

            Dim SlopedCurvePointFs() As PointF = {BlackSlopedLine1PointF, BlackSlopedLine2PointF, BlackSlopedLine3PointF, BlackSlopedLine4PointF, BlackSlopedLine5PointF}

            ' A tension of 0.3 gives a smooth curve through the five points.
            safestopCustomGraph.AddPointsCurve("SlopedCurve", SlopedCurvePointFs, 0.3!, System.Drawing.Pens.Black)

            ' draw light green shaded area
            safestopCustomGraph.AddShadedRegion("GreenShadedRegion", CType(nStopRequest, Single), CType(safestopCustomGraph.YAxisRangeZeroTo, Single), CType(safestopCustomGraph.XAxisRangeZeroTo, Single), CType(0, Single), System.Drawing.Brushes.LightGreen)

            ' draw red arrow label
            safestopCustomGraph.AddArrowLabel("SafeTorqueOffAreaLabel", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.8, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.9, Single), My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.SafeTorqueOffActive, True, RedLinePenWithArrow, System.Drawing.Brushes.Black)

            safestopCustomGraph.AddArrowLabel("StandstillSpeedPositionLabel", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.95, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.7, Single), My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.StandstillSpeedandStandstillPositionMonitoring, True, RedLinePenWithArrow, System.Drawing.Brushes.Black)

            ' draw blue arrow label
            safestopCustomGraph.AddArrowLabel("DoorControlUnlock", BlackSlopedLine2PointF.X, BlackSlopedLine2PointF.Y, My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.DoorControlOutputUnlock, True, BlueLinePenWithArrow, System.Drawing.Brushes.Black)

        ElseIf oStopCatagory = StopCatagory.SAFE_STOP_1 Or oStopCatagory = StopCatagory.SAFE_STOP_2 Then

            ' show graph
            safestopCustomGraph.ShowGraph = True

            ' get current standstill speed value
            nStandStillSpeedValue = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StandstillSpeedParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' reset y axis depending on the standstill speed value
            safestopCustomGraph.YAxisRangeZeroTo = 3.5 * nStandStillSpeedValue

            ' draw standstill speed dotted horizontal line
            safestopCustomGraph.AddHorizontalLine("StandstillSpeed", nStandStillSpeedValue, My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.StandstillSpeed, DottedLinePen)

            ' draw stop request red dotted vertical line
            RedDottedLinePenWithArrow.StartCap = LineCap.ArrowAnchor
            ' This replaces the custom start cap set in OnLoad with ArrowAnchor on the field pen.
            ' The change stays for later rebuilds of every category.
            safestopCustomGraph.AddVerticalLine("StopRequest", nStopRequest, My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.StopRequest, RedDottedLinePenWithArrow)

            ' get current Stop Monitoring Delay value
            nSafeStopMonitorDelay = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StopMonitoringDelayParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' draw safe stop monitor time dotted vertical line
            safestopCustomGraph.AddVerticalLine("SafeStopMonitorTimeLine", nStopRequest + nSafeStopMonitorDelay, "", DottedLinePen)

            ' get current Maximum Stop Time value
            nMaxStopTime = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, MaxStopTimeParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' draw maximum stop time vertical line
            safestopCustomGraph.AddVerticalLine("MaxStopTimeLine", nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, "", System.Drawing.Pens.Black)

            ' reset x axis depending on stop request and max stop monitor delay time
            safestopCustomGraph.XAxisRangeZeroTo = ((nStopRequest + nSafeStopMonitorDelay + nMaxStopTime) * 1.2)

            ' draw black range arrow for stop monitoring delay and max stop time
            safestopCustomGraph.AddRangeXLabel(My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.SafeStopMonitorDelay, _
             "StopRequest", "SafeStopMonitorTimeLine", False, RangePen)
            safestopCustomGraph.AddRangeXLabel(My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.MaximumStopTime, _
             "SafeStopMonitorTimeLine", "MaxStopTimeLine", False, RangePen)

            nRandomLineStartY = safestopCustomGraph.YAxisRangeZeroTo * 0.7
            nRandomLineEndY = safestopCustomGraph.YAxisRangeZeroTo * 0.6

            ' nRandomtivity factors is set to 0.8
            nRandomtivity = 0.8

            ' draw black speed curve
            safestopCustomGraph.AddRandomLine("RandomLine", 0, nRandomLineStartY, nStopRequest + nSafeStopMonitorDelay, nRandomLineEndY, nRandomtivity, System.Drawing.Pens.Black)

            ' draw the stop sloped line     
            Dim StopSlopedLine1PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay, Single), CType(nRandomLineEndY, Single))
            ' For SS1 and SS2, the ramp runs from the end of the monitoring delay at 60% of the Y
            ' range down to the standstill speed at delay plus max stop time.
            Dim StopSlopedLine2PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

            Dim BlackSlopedLine1PointFs() As PointF = {StopSlopedLine1PointF, StopSlopedLine2PointF}

            ' A tension of 0 gives a straight two-point line.
            safestopCustomGraph.AddPointsCurve("SlopedCurve", BlackSlopedLine1PointFs, 0.0!, System.Drawing.Pens.Black)

            ' draw decleration tolerance dotted curve
            nDecelTolerance = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StopDecelToleranceParameterTextBox.ParameterNumber).piEng.strEngValue)
            ' The percentage becomes a factor, so 10 becomes 1.10. The label visibility test below
            ' relies on a factor of 1 or less meaning no tolerance.
            nDecelTolerance = 1 + nDecelTolerance / 100
            ' The tolerance line starts above the ramp by the factor, measured from the standstill
            ' speed. With Y 0..35, standstill 10 and 10%, it starts at (21-10)*1.1+10 = 22.1. It
            ' ends on the same point as the ramp.
            Dim BlackSlopedLine3PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay, Single), CType((((nRandomLineEndY - nStandStillSpeedValue) * nDecelTolerance) + nStandStillSpeedValue), Single))
            Dim BlackSlopedLine4PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

            Dim BlackSlopedLine2PointFs() As PointF = {BlackSlopedLine3PointF, BlackSlopedLine4PointF}

            safestopCustomGraph.AddPointsCurve("DecelerationTolerance", BlackSlopedLine2PointFs, 0.0!, DottedLinePen)

            ' draw light green shaded area
            safestopCustomGraph.AddShadedRegion("GreenShadedRegion", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(safestopCustomGraph.YAxisRangeZeroTo, Single), CType(safestopCustomGraph.XAxisRangeZeroTo, Single), CType(0, Single), System.Drawing.Brushes.LightGreen)

            ' draw red arrow label
            safestopCustomGraph.AddArrowLabel("SafeTorqueOffAreaLabel", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.95, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.9, Single), My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.SafeTorqueOffActivewithStandstillSpeedandStandstillPositionMonitoring, True, RedLinePenWithArrow, System.Drawing.Brushes.Black)

            ' The label is hidden when the max stop time is 0 or the tolerance is 0% or less. Both
            ' branches place it at the same point.
            If (nMaxStopTime = 0) Or (nDecelTolerance <= 1) Then
                ' The label sits half way along the max stop time, below the two lines. With the
                ' numbers above, y = ((11*1.05)+20)/2 = 15.775.
                safestopCustomGraph.AddArrowLabel("DecelerationToleranceLabel", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime / 2, Single), CType((((((nRandomLineEndY - nStandStillSpeedValue) * ((1 + nDecelTolerance) / 2)) + (2 * nStandStillSpeedValue))) / 2), Single), My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.DecelerationTolerance, False, RedLinePenWithArrow, System.Drawing.Brushes.Black)
            Else
                safestopCustomGraph.AddArrowLabel("DecelerationToleranceLabel", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime / 2, Single), CType((((((nRandomLineEndY - nStandStillSpeedValue) * ((1 + nDecelTolerance) / 2)) + (2 * nStandStillSpeedValue))) / 2), Single), My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.DecelerationTolerance, True, RedLinePenWithArrow, System.Drawing.Brushes.Black)
            End If


            ' draw blue arrow label
            safestopCustomGraph.AddArrowLabel("DoorControlUnlock", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single), My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.DoorControlOutputUnlock, True, BlueLinePenWithArrow, System.Drawing.Brushes.Black)

        ElseIf (oStopCatagory = StopCatagory.SAFE_TORQUE_OFF_NO_CHECKING) Then
            ' show graph
            safestopCustomGraph.ShowGraph = True

            ' fixed y axis range
            safestopCustomGraph.YAxisRangeZeroTo = 20

            ' draw stop request red dotted vertical line
            safestopCustomGraph.AddVerticalLine("StopRequest", nStopRequest, My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.StopRequest, RedDottedLinePenWithArrow)

            ' get current Maximum Stop Time value
            nMaxStopTime = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, MaxStopTimeParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' draw maximum stop time dotted vertical line
            safestopCustomGraph.AddVerticalLine("MaxStopTimeLine", nStopRequest + nMaxStopTime, "", DottedLinePen)

            ' reset x axis depending on stop request and max stop time
            safestopCustomGraph.XAxisRangeZeroTo = ((nStopRequest + nMaxStopTime) * 2.5)

            ' draw black range arrow for maximum stop time
            safestopCustomGraph.AddRangeXLabel(My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.MaximumStopTime, "StopRequest", "MaxStopTimeLine", False, RangePen)

            ' The no-checking curve uses a fixed Y range of 0..20, so it starts at 14 and ends at
            ' 10, whatever the standstill speed.
            nRandomLineStartY = safestopCustomGraph.YAxisRangeZeroTo * 0.7
            nRandomLineEndY = safestopCustomGraph.YAxisRangeZeroTo * 0.5

            ' nRandomtivity factors is set to 0.8
            nRandomtivity = 0.8

            ' draw black speed curve
            safestopCustomGraph.AddRandomLine("RandomLine", 0, nRandomLineStartY, nStopRequest, nRandomLineEndY, nRandomtivity, System.Drawing.Pens.Black)

            ' draw black sloped line
            Dim BlackSlopedLine1PointF As New PointF(CType(nStopRequest, Single), CType(nRandomLineEndY, Single))
            ' This curve has no standstill point. It plateaus at a fixed y of 2 and then drops to
            ' 0, using the same x formulas as the STO curve.
            Dim BlackSlopedLine3PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 / 2 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 60 + 5, Single), CType(2, Single))
            Dim BlackSlopedLine4PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 30 + 15, Single), CType(2, Single))
            Dim BlackSlopedLine5PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 15 + 20, Single), CType(0, Single))

            ' Only four points are used here, so the door unlock arrow is placed at stop request
            ' plus max stop time, on the X axis.
            Dim SlopedCurvePointFs() As PointF = {BlackSlopedLine1PointF, BlackSlopedLine3PointF, BlackSlopedLine4PointF, BlackSlopedLine5PointF}

            safestopCustomGraph.AddPointsCurve("SlopedCurve", SlopedCurvePointFs, 0.3!, System.Drawing.Pens.Black)

            ' draw light green shaded area
            safestopCustomGraph.AddShadedRegion("GreenShadedRegion", CType(nStopRequest, Single), CType(safestopCustomGraph.YAxisRangeZeroTo, Single), CType(safestopCustomGraph.XAxisRangeZeroTo, Single), CType(0, Single), System.Drawing.Brushes.LightGreen)

            ' draw red arrow label
            safestopCustomGraph.AddArrowLabel("SafeTorqueOffArea", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.9, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.9, Single), My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.SafeTorqueOffActive, True, RedLinePenWithArrow, System.Drawing.Brushes.Black)

            ' draw blue arrow label
            safestopCustomGraph.AddArrowLabel("DoorControlUnlock", CType(nStopRequest + nMaxStopTime, Single), CType(0, Single), My.Resources.SafeSpeedMonitor_Safe_Stop_Page2.DoorControlOutputUnlock, True, BlueLinePenWithArrow, System.Drawing.Brushes.Black)
        Else
            ' do not show graph if there is no selection
            safestopCustomGraph.ShowGraph = False
        End If

    End Sub

    ''' <summary>
    ''' It moves the existing named elements rather than
    ''' rebuilding. The monitoring delay and max stop time come from the fields, not from the cache.
    ''' The no-checking graph does not use the standstill speed, so it has no branch here.
    ''' </summary>
    Private Sub StandstillSpeedParameterTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StandstillSpeedParameterTextBox.Validated

        Dim DoRefresh As Boolean = False

        ' The branch follows the category of the last full build, not the current combo value.
        If oStopCatagory = StopCatagory.SAFE_TORQUE_OFF Then

            ' get current standstill speed value
            nStandStillSpeedValue = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StandstillSpeedParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' reset y axis depending on the standstill speed value
            If (safestopCustomGraph.YAxisRangeZeroTo <> (3.5 * nStandStillSpeedValue)) Then
                ' Refresh is called only when an axis range changed.
                DoRefresh = True
                safestopCustomGraph.YAxisRangeZeroTo = 3.5 * nStandStillSpeedValue
            End If

            ' draw standstill speed dotted horizontal line
            safestopCustomGraph.ChangeHorizontalLineLocation("StandstillSpeed", nStandStillSpeedValue)

            ' These must match the fractions used by SetupNewGraph for this category, or the curve
            ' will not meet the sloped line.
            nRandomLineStartY = safestopCustomGraph.YAxisRangeZeroTo * 0.7
            nRandomLineEndY = safestopCustomGraph.YAxisRangeZeroTo * 0.5

            ' draw black speed curve
            safestopCustomGraph.ChangeRandomLineLocationY("RandomLine", nRandomLineStartY, nRandomLineEndY)

            ' draw black sloped line
            Dim BlackSlopedLine1PointF As New PointF(CType(nStopRequest, Single), CType(nRandomLineEndY, Single))
            ' Same formula as SetupNewGraph. The door unlock arrow is moved to this point below.
            Dim BlackSlopedLine2PointF As New PointF(CType(nStopRequest + nMaxStopTime / 3 + 2, Single), CType(nStandStillSpeedValue, Single))
            Dim BlackSlopedLine3PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 / 2 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 60 + 5, Single), CType(nStandStillSpeedValue / 3, Single))
            Dim BlackSlopedLine4PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 30 + 15, Single), CType(nStandStillSpeedValue / 3, Single))
            Dim BlackSlopedLine5PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 15 + 20, Single), CType(0, Single))

            Dim SlopedCurvePointFs() As PointF = {BlackSlopedLine1PointF, BlackSlopedLine2PointF, BlackSlopedLine3PointF, BlackSlopedLine4PointF, BlackSlopedLine5PointF}

            ' The points replace the curve's points. The tension stays as it was set at creation.
            safestopCustomGraph.ChangePointsCurve("SlopedCurve", SlopedCurvePointFs)

            ' draw light green shaded area
            safestopCustomGraph.ChangeShadedRegionLocation("GreenShadedRegion", CType(nStopRequest, Single), CType(safestopCustomGraph.YAxisRangeZeroTo, Single), CType(safestopCustomGraph.XAxisRangeZeroTo, Single), CType(0, Single))

            ' draw red arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("SafeTorqueOffAreaLabel", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.8, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.9, Single))

            safestopCustomGraph.ChangeArrowLabelLocation("StandstillSpeedPositionLabel", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.95, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.7, Single))

            ' draw blue arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("DoorControlUnlock", BlackSlopedLine2PointF.X, BlackSlopedLine2PointF.Y)

        ElseIf oStopCatagory = StopCatagory.SAFE_STOP_1 Or oStopCatagory = StopCatagory.SAFE_STOP_2 Then

            ' get current standstill speed value
            nStandStillSpeedValue = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StandstillSpeedParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' reset y axis depending on the standstill speed value
            If (safestopCustomGraph.YAxisRangeZeroTo <> (3.5 * nStandStillSpeedValue)) Then
                DoRefresh = True
                safestopCustomGraph.YAxisRangeZeroTo = 3.5 * nStandStillSpeedValue
            End If

            ' draw standstill speed dotted horizontal line
            safestopCustomGraph.ChangeHorizontalLineLocation("StandstillSpeed", nStandStillSpeedValue)

            nRandomLineStartY = safestopCustomGraph.YAxisRangeZeroTo * 0.7
            nRandomLineEndY = safestopCustomGraph.YAxisRangeZeroTo * 0.6

            ' draw black speed curve
            safestopCustomGraph.ChangeRandomLineLocationY("RandomLine", nRandomLineStartY, nRandomLineEndY)

            ' draw the stop sloped line     
            Dim StopSlopedLine1PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay, Single), CType(nRandomLineEndY, Single))
            Dim StopSlopedLine2PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

            Dim BlackSlopedLine1PointFs() As PointF = {StopSlopedLine1PointF, StopSlopedLine2PointF}

            safestopCustomGraph.ChangePointsCurve("SlopedCurve", BlackSlopedLine1PointFs)

            ' draw decleration tolerance dotted curve
            nDecelTolerance = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StopDecelToleranceParameterTextBox.ParameterNumber).piEng.strEngValue)
            nDecelTolerance = 1 + nDecelTolerance / 100
            Dim BlackSlopedLine2PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay, Single), CType((((nRandomLineEndY - nStandStillSpeedValue) * nDecelTolerance) + nStandStillSpeedValue), Single))
            Dim BlackSlopedLine4PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

            Dim BlackSlopedLine2PointFs() As PointF = {BlackSlopedLine2PointF, BlackSlopedLine4PointF}

            safestopCustomGraph.ChangePointsCurve("DecelerationTolerance", BlackSlopedLine2PointFs)

            ' draw light green shaded area
            safestopCustomGraph.ChangeShadedRegionLocation("GreenShadedRegion", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(safestopCustomGraph.YAxisRangeZeroTo, Single), CType(safestopCustomGraph.XAxisRangeZeroTo, Single), CType(0, Single))

            ' draw red arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("SafeTorqueOffAreaLabel", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.95, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.9, Single))

            safestopCustomGraph.ChangeArrowLabelLocation("DecelerationToleranceLabel", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime / 2, Single), CType((((((nRandomLineEndY - nStandStillSpeedValue) * ((1 + nDecelTolerance) / 2)) + (2 * nStandStillSpeedValue))) / 2), Single))

            ' draw blue arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("DoorControlUnlock", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

        End If

        ' The graph is refreshed only when an axis range changed.
        If DoRefresh Then
            safestopCustomGraph.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Handles Validated. For STO, the curve's end height and the standstill speed come from the
    ''' fields cached by the last full build.
    ''' </summary>
    Private Sub MaxStopTimeParameterTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxStopTimeParameterTextBox.Validated

        Dim DoRefresh As Boolean = False

        ' A new X range also regenerates the speed curve, since its shape was made for the old
        ' range.
        If (oStopCatagory = StopCatagory.SAFE_TORQUE_OFF) Then

            ' get current Maximum Stop Time value
            nMaxStopTime = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, MaxStopTimeParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' reset x axis depending on stop request and max stop time
            If (safestopCustomGraph.XAxisRangeZeroTo <> ((nStopRequest + nMaxStopTime) * 2.5)) Then
                DoRefresh = True
                safestopCustomGraph.XAxisRangeZeroTo = ((nStopRequest + nMaxStopTime) * 2.5)
                ' The speed curve gets a new random shape each time the X range changes.
                safestopCustomGraph.RegenerateRandomLine("RandomLine")
            End If

            ' reposition maximum stop time dotted vertical line depending on the maximum stop time value
            safestopCustomGraph.ChangeVerticalLineLocation("MaxStopTimeLine", nStopRequest + nMaxStopTime)

            ' draw black sloped line
            Dim BlackSlopedLine1PointF As New PointF(CType(nStopRequest, Single), CType(nRandomLineEndY, Single))
            ' The x offsets depend on the new XAxisRangeZeroTo, which is why they are computed
            ' after the axis update.
            Dim BlackSlopedLine2PointF As New PointF(CType(nStopRequest + nMaxStopTime / 3 + 2, Single), CType(nStandStillSpeedValue, Single))
            Dim BlackSlopedLine3PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 / 2 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 60 + 5, Single), CType(nStandStillSpeedValue / 3, Single))
            Dim BlackSlopedLine4PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 30 + 15, Single), CType(nStandStillSpeedValue / 3, Single))
            Dim BlackSlopedLine5PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 15 + 20, Single), CType(0, Single))

            Dim SlopedCurvePointFs() As PointF = {BlackSlopedLine1PointF, BlackSlopedLine2PointF, BlackSlopedLine3PointF, BlackSlopedLine4PointF, BlackSlopedLine5PointF}

            safestopCustomGraph.ChangePointsCurve("SlopedCurve", SlopedCurvePointFs)

            ' draw light green shaded area
            safestopCustomGraph.ChangeShadedRegionLocation("GreenShadedRegion", CType(nStopRequest, Single), CType(safestopCustomGraph.YAxisRangeZeroTo, Single), CType(safestopCustomGraph.XAxisRangeZeroTo, Single), CType(0, Single))

            ' draw red arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("SafeTorqueOffAreaLabel", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.8, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.9, Single))

            safestopCustomGraph.ChangeArrowLabelLocation("StandstillSpeedPositionLabel", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.95, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.7, Single))

            ' draw blue arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("DoorControlUnlock", BlackSlopedLine2PointF.X, BlackSlopedLine2PointF.Y)

        ElseIf oStopCatagory = StopCatagory.SAFE_STOP_1 Or oStopCatagory = StopCatagory.SAFE_STOP_2 Then

            ' get current Stop Monitoring Delay value
            nSafeStopMonitorDelay = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StopMonitoringDelayParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' get current Maximum Stop Time value
            nMaxStopTime = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, MaxStopTimeParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' reset x axis depending on stop request and max stop monitor delay time 
            If (safestopCustomGraph.XAxisRangeZeroTo <> ((nStopRequest + nSafeStopMonitorDelay + nMaxStopTime) * 1.2)) Then
                ' For SS1 and SS2 the X range is 1.2 times the end of the max stop time. With
                ' delay 5 and max 10 that is 42.
                DoRefresh = True
                safestopCustomGraph.XAxisRangeZeroTo = ((nStopRequest + nSafeStopMonitorDelay + nMaxStopTime) * 1.2)
                ' Regenerated for the same reason as in the STO branch.
                safestopCustomGraph.RegenerateRandomLine("RandomLine")
            End If

            ' reposition maximum stop time dotted vertical line depending on the maximum stop time value
            safestopCustomGraph.ChangeVerticalLineLocation("MaxStopTimeLine", nStopRequest + nSafeStopMonitorDelay + nMaxStopTime)

            ' draw the stop sloped line     
            Dim StopSlopedLine1PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay, Single), CType(nRandomLineEndY, Single))
            Dim StopSlopedLine2PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

            Dim BlackSlopedLine1PointFs() As PointF = {StopSlopedLine1PointF, StopSlopedLine2PointF}

            safestopCustomGraph.ChangePointsCurve("SlopedCurve", BlackSlopedLine1PointFs)

            ' draw decleration tolerance dotted curve
            nDecelTolerance = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StopDecelToleranceParameterTextBox.ParameterNumber).piEng.strEngValue)
            nDecelTolerance = 1 + nDecelTolerance / 100
            Dim BlackSlopedLine2PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay, Single), CType((((nRandomLineEndY - nStandStillSpeedValue) * nDecelTolerance) + nStandStillSpeedValue), Single))
            Dim BlackSlopedLine4PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

            Dim BlackSlopedLine2PointFs() As PointF = {BlackSlopedLine2PointF, BlackSlopedLine4PointF}

            safestopCustomGraph.ChangePointsCurve("DecelerationTolerance", BlackSlopedLine2PointFs)

            ' draw light green shaded area
            safestopCustomGraph.ChangeShadedRegionLocation("GreenShadedRegion", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(safestopCustomGraph.YAxisRangeZeroTo, Single), CType(safestopCustomGraph.XAxisRangeZeroTo, Single), CType(0, Single))

            ' The monitoring delay moves the whole ramp, so every label that depends on it is
            ' placed again.
            safestopCustomGraph.ChangeArrowLabelLocation("SafeTorqueOffAreaLabel", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.95, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.9, Single))

            safestopCustomGraph.ChangeArrowLabelLocation("DecelerationToleranceLabel", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime / 2, Single), CType((((((nRandomLineEndY - nStandStillSpeedValue) * ((1 + nDecelTolerance) / 2)) + (2 * nStandStillSpeedValue))) / 2), Single))

            ' decleration tolerance should not be shown if max time equal 0 or decleration tolerance is equal or less to zero
            If (nMaxStopTime = 0) Or (nDecelTolerance <= 1) Then
                ' The visibility is toggled here, where SetupNewGraph fixes it only once at
                ' creation.
                safestopCustomGraph.ChangeArrowLabelShowLabel("DecelerationToleranceLabel", False)
            Else
                safestopCustomGraph.ChangeArrowLabelShowLabel("DecelerationToleranceLabel", True)
            End If
            ' draw blue arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("DoorControlUnlock", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

        ElseIf (oStopCatagory = StopCatagory.SAFE_TORQUE_OFF_NO_CHECKING) Then

            ' get current Maximum Stop Time value
            nMaxStopTime = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, MaxStopTimeParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' reposition maximum stop time dotted vertical line depending on the maximum stop time value
            safestopCustomGraph.ChangeVerticalLineLocation("MaxStopTimeLine", nStopRequest + nMaxStopTime)

            ' reset x axis depending on stop request and max stop time
            If (safestopCustomGraph.XAxisRangeZeroTo <> ((nStopRequest + nMaxStopTime) * 2.5)) Then
                ' Here the vertical line is moved before the axis is checked, which is the reverse
                ' of the STO branch.
                DoRefresh = True
                safestopCustomGraph.XAxisRangeZeroTo = ((nStopRequest + nMaxStopTime) * 2.5)
                ' The speed curve is regenerated for the new X range.
                safestopCustomGraph.RegenerateRandomLine("RandomLine")
            End If

            ' draw black sloped line
            Dim BlackSlopedLine1PointF As New PointF(CType(nStopRequest, Single), CType(nRandomLineEndY, Single))
            Dim BlackSlopedLine3PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 / 2 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 60 + 5, Single), CType(2, Single))
            Dim BlackSlopedLine4PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 30 + 15, Single), CType(2, Single))
            Dim BlackSlopedLine5PointF As New PointF(CType(nStopRequest + nMaxStopTime * 1.5 + (safestopCustomGraph.XAxisRangeZeroTo - nStopRequest) / 15 + 20, Single), CType(0, Single))

            Dim SlopedCurvePointFs() As PointF = {BlackSlopedLine1PointF, BlackSlopedLine3PointF, BlackSlopedLine4PointF, BlackSlopedLine5PointF}

            safestopCustomGraph.ChangePointsCurve("SlopedCurve", SlopedCurvePointFs)

            ' draw light green shaded area
            safestopCustomGraph.ChangeShadedRegionLocation("GreenShadedRegion", CType(nStopRequest, Single), CType(safestopCustomGraph.YAxisRangeZeroTo, Single), CType(safestopCustomGraph.XAxisRangeZeroTo, Single), CType(0, Single))

            ' draw red arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("SafeTorqueOffArea", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.9, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.9, Single))

            ' draw blue arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("DoorControlUnlock", CType(nStopRequest + nMaxStopTime, Single), CType(0, Single))

        End If
        If DoRefresh Then
            safestopCustomGraph.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Handles Validated. Only SS1 and SS2 draw a monitoring delay. Both times are read again
    ''' because the delay shifts the max stop time line.
    ''' </summary>
    Private Sub StopMonitoringDelayParameterTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopMonitoringDelayParameterTextBox.Validated

        Dim DoRefresh As Boolean = False

        ' setup graph depending on the stop catagory
        If oStopCatagory = StopCatagory.SAFE_STOP_1 Or oStopCatagory = StopCatagory.SAFE_STOP_2 Then

            ' get current Stop Monitoring Delay value
            nSafeStopMonitorDelay = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StopMonitoringDelayParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' get current Maximum Stop Time value
            nMaxStopTime = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, MaxStopTimeParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' reset x axis depending on stop request and max stop monitor delay time 
            If (safestopCustomGraph.XAxisRangeZeroTo <> ((nStopRequest + nSafeStopMonitorDelay + nMaxStopTime) * 1.2)) Then
                DoRefresh = True
                ' Unlike the max stop time handler, the speed curve is not regenerated here. Its
                ' end is moved to the new delay end instead.
                safestopCustomGraph.XAxisRangeZeroTo = ((nStopRequest + nSafeStopMonitorDelay + nMaxStopTime) * 1.2)
            End If

            ' reposition Stop Monitoring Delay dotted vertical line depending on the Stop Monitoring Delay value
            safestopCustomGraph.ChangeVerticalLineLocation("SafeStopMonitorTimeLine", nStopRequest + nSafeStopMonitorDelay)

            ' reposition maximum stop time dotted vertical line depending on the maximum stop time value
            safestopCustomGraph.ChangeVerticalLineLocation("MaxStopTimeLine", nStopRequest + nSafeStopMonitorDelay + nMaxStopTime)

            ' redraw random line (speed curve) in case safe stop monitor time has changed
            safestopCustomGraph.ChangeRandomLineLocationX("RandomLine", 0, nStopRequest + nSafeStopMonitorDelay)

            ' draw the stop sloped line     
            Dim StopSlopedLine1PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay, Single), CType(nRandomLineEndY, Single))
            Dim StopSlopedLine2PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

            Dim BlackSlopedLine1PointFs() As PointF = {StopSlopedLine1PointF, StopSlopedLine2PointF}

            safestopCustomGraph.ChangePointsCurve("SlopedCurve", BlackSlopedLine1PointFs)

            ' draw decleration tolerance dotted curve
            nDecelTolerance = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StopDecelToleranceParameterTextBox.ParameterNumber).piEng.strEngValue)
            nDecelTolerance = 1 + nDecelTolerance / 100
            Dim BlackSlopedLine2PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay, Single), CType((((nRandomLineEndY - nStandStillSpeedValue) * nDecelTolerance) + nStandStillSpeedValue), Single))
            Dim BlackSlopedLine4PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

            Dim BlackSlopedLine2PointFs() As PointF = {BlackSlopedLine2PointF, BlackSlopedLine4PointF}

            safestopCustomGraph.ChangePointsCurve("DecelerationTolerance", BlackSlopedLine2PointFs)

            ' draw light green shaded area
            safestopCustomGraph.ChangeShadedRegionLocation("GreenShadedRegion", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(safestopCustomGraph.YAxisRangeZeroTo, Single), CType(safestopCustomGraph.XAxisRangeZeroTo, Single), CType(0, Single))

            safestopCustomGraph.ChangeArrowLabelLocation("SafeTorqueOffAreaLabel", CType(safestopCustomGraph.XAxisRangeZeroTo * 0.95, Single), CType(safestopCustomGraph.YAxisRangeZeroTo * 0.9, Single))

            safestopCustomGraph.ChangeArrowLabelLocation("DecelerationToleranceLabel", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime / 2, Single), CType((((((nRandomLineEndY - nStandStillSpeedValue) * ((1 + nDecelTolerance) / 2)) + (2 * nStandStillSpeedValue))) / 2), Single))

            ' draw blue arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("DoorControlUnlock", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))
        End If
        If DoRefresh Then
            safestopCustomGraph.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Handles Validated. The tolerance changes neither axis, so no Refresh is called here.
    ''' </summary>
    Private Sub StopDecelToleranceParameterTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopDecelToleranceParameterTextBox.Validated
        ' setup graph depending on the stop catagory
        If oStopCatagory = StopCatagory.SAFE_STOP_1 Or oStopCatagory = StopCatagory.SAFE_STOP_2 Then

            ' get current Stop Monitoring Delay value
            nSafeStopMonitorDelay = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StopMonitoringDelayParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' get current Maximum Stop Time value
            nMaxStopTime = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, MaxStopTimeParameterTextBox.ParameterNumber).piEng.strEngValue)

            ' draw decleration tolerance dotted curve
            nDecelTolerance = Convert.ToDouble(Wizard.GetCachedParameter(portNumber, StopDecelToleranceParameterTextBox.ParameterNumber).piEng.strEngValue)
            ' The percentage becomes a factor, so 10 becomes 1.10. It must stay in the same form
            ' as in SetupNewGraph for the visibility test below.
            nDecelTolerance = 1 + nDecelTolerance / 100
            Dim BlackSlopedLine2PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay, Single), CType((((nRandomLineEndY - nStandStillSpeedValue) * nDecelTolerance) + nStandStillSpeedValue), Single))
            Dim BlackSlopedLine4PointF As New PointF(CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime, Single), CType(nStandStillSpeedValue, Single))

            Dim BlackSlopedLine2PointFs() As PointF = {BlackSlopedLine2PointF, BlackSlopedLine4PointF}

            safestopCustomGraph.ChangePointsCurve("DecelerationTolerance", BlackSlopedLine2PointFs)

            ' draw red arrow label
            safestopCustomGraph.ChangeArrowLabelLocation("DecelerationToleranceLabel", CType(nStopRequest + nSafeStopMonitorDelay + nMaxStopTime / 2, Single), CType((((((nRandomLineEndY - nStandStillSpeedValue) * ((1 + nDecelTolerance) / 2)) + (2 * nStandStillSpeedValue))) / 2), Single))

            ' decleration tolerance should not be shown if max time equal 0 or decleration tolerance is equal or less to zero
            If (nMaxStopTime = 0) Or (nDecelTolerance <= 1) Then
                safestopCustomGraph.ChangeArrowLabelShowLabel("DecelerationToleranceLabel", False)
            Else
                safestopCustomGraph.ChangeArrowLabelShowLabel("DecelerationToleranceLabel", True)
            End If

        End If
    End Sub

    ''' <summary>
    ''' On means internal value 0 and off means 1. The cached value is changed and the page marked
    ''' dirty only when it differs, so checking a button that matches the value does not make the
    ''' page dirty.
    ''' </summary>
    Private Sub PulseTestOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PulseTestOn.CheckedChanged

        If PulseTestOn.Checked Then
            If Not (Wizard Is Nothing) Then
                ' Without Wizard there is no parameter cache to update.
                If Wizard.GetCachedParameter(portNumber, Param_PulseSS).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, Param_PulseSS).SetInternalValue(0)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Off means internal value 1.
    ''' </summary>
    Private Sub PulseTestOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PulseTestOff.CheckedChanged
        If PulseTestOff.Checked Then
            If Not (Wizard Is Nothing) Then
                ' The value is updated only when it differs, as in the on handler.
                If Wizard.GetCachedParameter(portNumber, Param_PulseSS).InternalValue <> 1 Then
                    Wizard.GetCachedParameter(portNumber, Param_PulseSS).SetInternalValue(1)
                    Dirty = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the radio buttons from the cached value. Any value other than 0 or 1 is set to 0, which
    ''' means on, and the page is marked dirty so the corrected value is written on apply.
    ''' </summary>
    Private Sub SetupPulseTest()
        Select Case Wizard.GetCachedParameter(portNumber, Param_PulseSS).InternalValue
            Case 0
                PulseTestOn.Checked = True
            Case 1
                PulseTestOff.Checked = True
            ' The cache is set to 0 before PulseTestOn is checked. The CheckedChanged handler then
            ' finds 0 and leaves it alone.
            Case Else
                If Wizard.GetCachedParameter(portNumber, Param_PulseSS).InternalValue <> 0 Then
                    Dirty = True
                    Wizard.GetCachedParameter(portNumber, Param_PulseSS).SetInternalValue(0)
                End If
                PulseTestOn.Checked = True
        End Select
    End Sub

    Private Sub safestopCustomGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles safestopCustomGraph.Click

    End Sub
End Class
