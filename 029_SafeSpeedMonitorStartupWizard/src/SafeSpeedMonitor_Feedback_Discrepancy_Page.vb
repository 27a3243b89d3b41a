''' <summary>
''' Drives a wizard page for the feedback speed ratio, speed tolerance and position tolerance text
''' boxes, shaped by two cached parameters: Param_FeedbackMode (27) and Param_FeedbackUnits (29).
''' OnLoad subscribes to both parameters' change events, then builds the page once from their
''' current cached values through SetupPage. Each change handler reruns SetupPage, using the new
''' value from the event and the other value from the cache. SetupPage disables the boxes the mode
''' doesn't use and zeroes them, so ApplyChanges and GetPendingChanges must make up for those
''' disabled boxes. After writing, ApplyChanges rebuilds the page from the cache.
''' </summary>
Public Class SafeSpeedMonitor_Feedback_Discrepancy_Page
    Inherits SylaTec.WizardPage

    Private Const Param_FeedbackMode As Integer = 27
    Private Const Param_FeedbackUnits As Integer = 29

    ''' <summary>
    ''' Characters stripped from both ends of a box's text to test for an empty or all-zero entry,
    ''' e.g. "0.000" and "0,0" trim to "" and count as zero, while "10" trims to "1" and is kept.
    ''' </summary>
    Private TrimZero() As Char = New Char() {"0"c, "."c, ","c}
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Runs after InitializeComponent because the designer creates the controls. Each units label
    ''' gets a new ParameterID built from the parent's port, keeping its designed number and type,
    ''' and each text box gets the port directly.
    ''' </summary>
    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)
        MyBase.New()
        InitializeComponent()
        Me.portNumber = parent.PortNumber


        Me.FeedbackSpeedRatioParameterDescUnits.ParameterID = New ParameterID(Me.portNumber, Me.FeedbackSpeedRatioParameterDescUnits.ParameterID.Number, Me.FeedbackSpeedRatioParameterDescUnits.ParameterID.Type)
        Me.FeedbackSpeedRatioParameterTextBox.PortNumber = Me.portNumber
        Me.SpeedToleranceParameterDescUnits.ParameterID = New ParameterID(Me.portNumber, Me.SpeedToleranceParameterDescUnits.ParameterID.Number, Me.SpeedToleranceParameterDescUnits.ParameterID.Type)
        Me.SpeedToleranceParameterTextBox.PortNumber = Me.portNumber
        Me.PositionToleranceParameterDescUnits.ParameterID = New ParameterID(Me.portNumber, Me.PositionToleranceParameterDescUnits.ParameterID.Number, Me.PositionToleranceParameterDescUnits.ParameterID.Type)
        Me.PositionToleranceParameterTextBox.PortNumber = Me.portNumber
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In the designer, no cached parameters are touched and no handlers are attached. Only the
        ' base load runs.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        ' Handlers are attached before the first SetupPage, so a later change to the mode or units
        ' parameter re-lays out the page without a reload.
        AddHandler Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).ParameterValueChangeEvent, New SylaTec.ParameterValueEventHandler(AddressOf ChangeEventFeedbackMode)
        AddHandler Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).ParameterValueChangeEvent, New SylaTec.ParameterValueEventHandler(AddressOf ChangeEventFeedbackUnits)

        'setup page based on current parameter values
        Dim fbUnitsValue As Integer = Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).InternalValue
        Dim fbModeValue As Integer = Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue
        SetupPage(fbModeValue, fbUnitsValue)

        ' The base load runs only after SetupPage has set the tab, enabled state and bounds.
        MyBase.OnLoad(e)
    End Sub
    Public Overrides Function ApplyChanges() As SylaTec.WriteResult
        Dim reinitalizeNeeded As Boolean = False
        ' If the page was never loaded, an empty WriteResult is returned and nothing is written.
        If Not WizardPageLoaded Then
            Return New SylaTec.WriteResult
        End If

        'Enable all controls, so the values can be set in the parameters
        If FeedbackSpeedRatioParameterTextBox.Enabled = False Then
            FeedbackSpeedRatioParameterTextBox.Enabled = True
            FeedbackSpeedRatioParameterDescUnits.Enabled = True
        End If
        If PositionToleranceParameterTextBox.Enabled = False Then
            PositionToleranceParameterTextBox.Enabled = True
            PositionToleranceParameterDescUnits.Enabled = True
        End If
        If SpeedToleranceParameterTextBox.Enabled = False Then
            SpeedToleranceParameterTextBox.Enabled = True
            SpeedToleranceParameterDescUnits.Enabled = True
        End If

        Dim result As SylaTec.WriteResult = MyBase.ApplyChanges

        ' On major errors, the page is rebuilt from the cached mode and units, which re-disables
        ' unused boxes. The result is returned with Dirty left set.
        If result.HasMajorErrors Then
            SetupPage(Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue, Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).InternalValue)
            Return result
        End If
        ' Minor errors still leave the page dirty, but the page is rebuilt below either way.
        If Not result.HasAnyErrors Then Dirty = False

        'setup page based on current parameter values
        Dim fbUnitsValue As Integer = Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).InternalValue
        Dim fbModeValue As Integer = Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue
        SetupPage(fbModeValue, fbUnitsValue)

        Return result
    End Function
    ''' <summary>
    ''' Begins with the base page's pending changes. For each disabled box, the wizard is also asked
    ''' for that parameter's pending changes, so the zeros SetupPage stored in the cache still show
    ''' up even though the box is disabled.
    ''' </summary>
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        Dim changes As System.Collections.ArrayList = New System.Collections.ArrayList
        changes.AddRange(MyBase.GetPendingChanges)

        If FeedbackSpeedRatioParameterTextBox.Enabled = False Then
            changes.AddRange(Wizard.GetPendingChangesForParameter(FeedbackSpeedRatioParameterTextBox.ParameterNumber, 0))
        End If
        If PositionToleranceParameterTextBox.Enabled = False Then
            changes.AddRange(Wizard.GetPendingChangesForParameter(PositionToleranceParameterTextBox.ParameterNumber, 0))
        End If
        If SpeedToleranceParameterTextBox.Enabled = False Then
            changes.AddRange(Wizard.GetPendingChangesForParameter(SpeedToleranceParameterTextBox.ParameterNumber, 0))
        End If
        Return changes
    End Function
    Public Overrides Sub OnPageShow()
        MyBase.OnPageShow()
    End Sub
    ''' <summary>
    ''' The new mode comes from the event arguments, because the cache may not yet reflect it. Units
    ''' are read from the cache.
    ''' </summary>
    Private Sub ChangeEventFeedbackMode(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)
        Dim fbUnitsValue As Integer = Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).InternalValue
        SetupPage(e.InternalValue, fbUnitsValue)
    End Sub
    ''' <summary>
    ''' Mirror of ChangeEventFeedbackMode: the new units value comes from the event and the mode
    ''' from the cache.
    ''' </summary>
    Private Sub ChangeEventFeedbackUnits(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)
        Dim fbModeValue As Integer = Wizard.GetCachedParameter(portNumber, Param_FeedbackMode).InternalValue
        SetupPage(fbModeValue, e.InternalValue)
    End Sub
    Private Sub SetupPage(ByVal FeedbackModeValue As Integer, ByVal FeedbackUnitsValue As Integer)
        ' Shrinks the tab headers to one pixel high, so the user can't switch tabs. The visible
        ' tab is chosen only by the SelectTab calls below.
        If Not Me.DesignMode Then PageTabs.ItemSize = New System.Drawing.Size(0, 1)

        ' Mode 0 shows the disabled tab. Each of the three parameters is zeroed in the cache only
        ' when it isn't already 0, and its box shows 0 with bounds override off.
        If FeedbackModeValue = 0 Then
            PageTabs.SelectTab(DisabledTabControl)
            SpeedToleranceParameterTextBox.Enabled = False
            SpeedToleranceParameterDescUnits.Enabled = False
            With SpeedToleranceParameterTextBox
                If Wizard.GetCachedParameter(portNumber, SpeedToleranceParameterTextBox.ParameterNumber).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, SpeedToleranceParameterTextBox.ParameterNumber).SetInternalValue(0)
                End If
                .Text = 0
                .OverrideParameterBounds = False
            End With
            PositionToleranceParameterTextBox.Enabled = False
            PositionToleranceParameterDescUnits.Enabled = False
            With PositionToleranceParameterTextBox
                If Wizard.GetCachedParameter(portNumber, PositionToleranceParameterTextBox.ParameterNumber).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, PositionToleranceParameterTextBox.ParameterNumber).SetInternalValue(0)
                End If
                .Text = 0
                .OverrideParameterBounds = False
            End With
            FeedbackSpeedRatioParameterTextBox.Enabled = False
            FeedbackSpeedRatioParameterDescUnits.Enabled = False
            With FeedbackSpeedRatioParameterTextBox
                If Wizard.GetCachedParameter(portNumber, FeedbackSpeedRatioParameterTextBox.ParameterNumber).InternalValue <> 0 Then
                    Wizard.GetCachedParameter(portNumber, FeedbackSpeedRatioParameterTextBox.ParameterNumber).SetInternalValue(0)
                End If
                .Text = 0
                .OverrideParameterBounds = False
            End With
        Else
            ' Any nonzero mode shows the enabled tab. Units 0 gives Deg and RPM labels, and any
            ' other units value gives mm and mm/s.
            PageTabs.SelectTab(EnabledTabControl)
            If FeedbackUnitsValue = 0 Then
                PositionToleranceParameterDescUnits.Units = "Deg"
                SpeedToleranceParameterDescUnits.Units = "RPM"
            Else
                PositionToleranceParameterDescUnits.Units = "mm"
                SpeedToleranceParameterDescUnits.Units = "mm/s"
            End If

            FeedbackSpeedRatioParameterTextBox.Enabled = True
            FeedbackSpeedRatioParameterDescUnits.Enabled = True
            ' A blank or all-zero ratio is replaced with 0.00001, built with the current culture's
            ' decimal separator, e.g. "0,00001" where the separator is a comma. The box's lower
            ' bound is that same engineering value, and its upper bound is the parameter's
            ' internal nMaxValue.
            If FeedbackSpeedRatioParameterTextBox.Text.Trim(TrimZero).Length = 0 Then FeedbackSpeedRatioParameterTextBox.Text = "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00001"
            FeedbackSpeedRatioParameterTextBox.OverrideParameterBounds = True
            FeedbackSpeedRatioParameterTextBox.UserEngMinValue = "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "00001"
            FeedbackSpeedRatioParameterTextBox.UserInternalMaxValue = Wizard.GetCachedParameter(portNumber, FeedbackSpeedRatioParameterTextBox.ParameterNumber).pi.nMaxValue

            ' Mode 1 enables both tolerances with internal minimum 1 and the parameter's own
            ' maximum. A blank or zero speed defaults to 0.1 and a blank or zero position defaults
            ' to 1. Any nonzero mode other than 1, 2 or 3 leaves both tolerance boxes as they
            ' were.
            If FeedbackModeValue = 1 Then
                SpeedToleranceParameterTextBox.Enabled = True
                SpeedToleranceParameterDescUnits.Enabled = True
                If SpeedToleranceParameterTextBox.Text.Trim(TrimZero).Length = 0 Then SpeedToleranceParameterTextBox.Text = "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "1"
                SpeedToleranceParameterTextBox.OverrideParameterBounds = True
                SpeedToleranceParameterTextBox.UserInternalMinValue = 1
                SpeedToleranceParameterTextBox.UserInternalMaxValue = Wizard.GetCachedParameter(portNumber, SpeedToleranceParameterTextBox.ParameterNumber).pi.nMaxValue
                PositionToleranceParameterTextBox.Enabled = True
                PositionToleranceParameterDescUnits.Enabled = True
                If PositionToleranceParameterTextBox.Text.Trim(TrimZero).Length = 0 Then PositionToleranceParameterTextBox.Text = "1"
                PositionToleranceParameterTextBox.OverrideParameterBounds = True
                PositionToleranceParameterTextBox.UserInternalMinValue = 1
                PositionToleranceParameterTextBox.UserInternalMaxValue = Wizard.GetCachedParameter(portNumber, PositionToleranceParameterTextBox.ParameterNumber).pi.nMaxValue
            ElseIf FeedbackModeValue = 2 Then
                SpeedToleranceParameterTextBox.Enabled = True
                SpeedToleranceParameterDescUnits.Enabled = True
                If SpeedToleranceParameterTextBox.Text.Trim(TrimZero).Length = 0 Then SpeedToleranceParameterTextBox.Text = "0" & Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "1"
                SpeedToleranceParameterTextBox.OverrideParameterBounds = True
                SpeedToleranceParameterTextBox.UserInternalMinValue = 1
                SpeedToleranceParameterTextBox.UserInternalMaxValue = Wizard.GetCachedParameter(portNumber, SpeedToleranceParameterTextBox.ParameterNumber).pi.nMaxValue
                PositionToleranceParameterTextBox.Enabled = False
                PositionToleranceParameterDescUnits.Enabled = False
                PositionToleranceParameterTextBox.Text = 0
                PositionToleranceParameterTextBox.OverrideParameterBounds = False
            ElseIf FeedbackModeValue = 3 Then
                PositionToleranceParameterTextBox.Enabled = True
                PositionToleranceParameterDescUnits.Enabled = True
                If PositionToleranceParameterTextBox.Text.Trim(TrimZero).Length = 0 Then PositionToleranceParameterTextBox.Text = "1"
                PositionToleranceParameterTextBox.OverrideParameterBounds = True
                PositionToleranceParameterTextBox.UserInternalMinValue = 1
                PositionToleranceParameterTextBox.UserInternalMaxValue = Wizard.GetCachedParameter(portNumber, PositionToleranceParameterTextBox.ParameterNumber).pi.nMaxValue
                SpeedToleranceParameterTextBox.Enabled = False
                SpeedToleranceParameterDescUnits.Enabled = False
                SpeedToleranceParameterTextBox.Text = 0
                SpeedToleranceParameterTextBox.OverrideParameterBounds = False
            End If

        End If
    End Sub

End Class
