' Edits the maximum-speed and maximum-acceleration monitoring settings for one port as a wizard
' page. The enable flags are parameters 61 and 64 and the stop types are 63 and 66; the limit
' values sit in the parameter text box controls, which are bound here only to the port. Check box
' and radio button handlers write straight into the wizard's cached parameters and set Dirty.
' ApplyChanges later writes those cached values and GetPendingChanges lists them. Parameter 45
' decides whether a second stop-type choice exists, and 29 picks the units shown; the constructor
' must set portNumber first, because every cache lookup uses it.
Imports ZenmeTro
Imports SylaTec
Imports System.Windows.Forms

Public Class SafeSpeedMonitor_Speed_Acceleration_Page
    Inherits WizardPage

    ''' <summary>
    ''' Drive parameter numbers that this page reads and writes in the wizard cache; the handlers
    ''' below store only 0 or 1 in the enable and stop-type parameters.
    ''' </summary>
    Private Const Param_MaxSpeedEnabled As Integer = 61
    Private Const Param_SafeMaxSpeed As Integer = 62
    Private Const Param_MaxSpeedStopType As Integer = 63
    Private Const Param_MaxAccelEnabled As Integer = 64
    Private Const Param_SafeAccelLimit As Integer = 65
    Private Const Param_MaxAccelStopType As Integer = 66

    ''' <summary>
    ''' Parameters this page never writes but follows through change events: 45 shapes the stop-type
    ''' choices and 29 the units labels.
    ''' </summary>
    Private Const Param_SafeStopType As Integer = 45
    Private Const Param_FeedbackUnits As Integer = 29

    ' Constructor for Designer use only
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runtime constructor; the parent must be a SafeSpeedMonitorStartupWizard, or the CType cast
    ''' throws.
    ''' </summary>
    Public Sub New(ByVal parent As TreeWizardForm)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' portNumber must be set before the controls are rebound, because their new ParameterIDs
        ' copy it while keeping the designer's number and type.
        portNumber = CType(parent, SafeSpeedMonitorStartupWizard).PortNumber

        ' Set the Drive Param control to the current parameter number and type
        Me.SafeMaxSpeedParameterDescUnits.ParameterID = New ParameterID(portNumber, SafeMaxSpeedParameterDescUnits.ParameterID.Number, SafeMaxSpeedParameterDescUnits.ParameterID.Type)
        Me.SafeMaxSpeedParameterTextBox.PortNumber = portNumber
        Me.SafeAccelLimitParameterDescUnits.ParameterID = New ParameterID(portNumber, SafeAccelLimitParameterDescUnits.ParameterID.Number, SafeAccelLimitParameterDescUnits.ParameterID.Type)
        Me.SafeAccelLimitParameterTextBox.PortNumber = portNumber

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        ' In the designer the cache lookups and event wiring are skipped and only the base load
        ' runs.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Return
        End If

        ' Each tooltip reads "[number - name]", e.g. "[61 - " plus the cached parameter name plus
        ' "]". A stop-type label and both of its radio buttons share one tooltip.
        Wizard.WizardToolTip.SetToolTip(MaxSpeedCheckBox, "[" & Param_MaxSpeedEnabled.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_MaxSpeedEnabled).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(MaxSpeedStopTypeLabel, "[" & Param_MaxSpeedStopType.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(MaxSpeedStopTypeRadioButton1, "[" & Param_MaxSpeedStopType.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(MaxSpeedStopTypeRadioButton2, "[" & Param_MaxSpeedStopType.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).pi.strName & "]")

        Wizard.WizardToolTip.SetToolTip(MaxAccelerationCheckBox, "[" & Param_MaxAccelEnabled.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_MaxAccelEnabled).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(MaxAccelerationStopTypeLabel, "[" & Param_MaxAccelStopType.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(MaxAccelerationStopTypeRadioButton1, "[" & Param_MaxAccelStopType.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(MaxAccelerationStopTypeRadioButton2, "[" & Param_MaxAccelStopType.ToString & " - " & Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).pi.strName & "]")

        'add event handlers
        AddHandler Wizard.GetCachedParameter(portNumber, Param_SafeStopType).ParameterValueChangeEvent, AddressOf ChangeEventSafeStopType
        ' Subscribing before the values are read means any later change to 45 or 29 re-runs the
        ' same setup methods that are called just below.
        AddHandler Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).ParameterValueChangeEvent, AddressOf ChangeEventFeedbackUnits

        'get the original internal value
        Dim SafeStopTypeValue As Integer = Wizard.GetCachedParameter(portNumber, Param_SafeStopType).InternalValue
        Dim FeedbackUnitsValue As Integer = Wizard.GetCachedParameter(portNumber, Param_FeedbackUnits).InternalValue

        ' Stop-type setup runs first because it may reset 63 and 66 to 0; it then syncs every
        ' check box and radio button from the cache.
        SetupMaxSpeedAccelSafeStopType(SafeStopTypeValue)
        SetupFeedbackUnits(FeedbackUnitsValue)

        ' The base load runs last, after the controls already reflect the cached values.
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Writes the base page's values, then the two enable flags, then the two stop types. It stops
    ''' at the first step where the accumulated result has major errors.
    ''' </summary>
    Public Overrides Function ApplyChanges() As WriteResult
        Dim turnDriveOff As Boolean = False

        ' Used to avoid calling extra events before things are initialized.
        If WizardPageLoaded = False Then
            ' A page that was never loaded returns an empty result and writes nothing.
            Return New WriteResult()
        End If

        ' Base writes come first; a major error there skips all four parameter writes.
        Dim result As WriteResult = MyBase.ApplyChanges()
        If result.HasMajorErrors Then
            Return result
        End If

        ' Each write is added with +=, so minor errors from earlier writes stay in the returned
        ' result.
        result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_MaxSpeedEnabled).InternalValue, Param_MaxSpeedEnabled)
        If result.HasMajorErrors Then
            Return result
        End If

        result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_MaxAccelEnabled).InternalValue, Param_MaxAccelEnabled)
        If result.HasMajorErrors Then
            Return result
        End If

        result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).InternalValue, Param_MaxSpeedStopType)
        If result.HasMajorErrors Then
            Return result
        End If

        result += Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).InternalValue, Param_MaxAccelStopType)
        If result.HasMajorErrors Then
            Return result
        End If

        ' Only set the dirty flag to false if there was no error.
        If result.HasAnyErrors = False Then
            ' With minor errors the page stays dirty.
            Me.Dirty = False
        End If

        Return result
    End Function

    ''' <summary>
    ''' Lists the base page's pending changes, then entries for 61, 64, 63 and 66 in that order,
    ''' each built from the cached engineering-value string.
    ''' </summary>
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        Dim pendingChanges As New System.Collections.ArrayList

        pendingChanges.AddRange(MyBase.GetPendingChanges())
        pendingChanges.AddRange(Wizard.GetPendingChangesForParameter(Param_MaxSpeedEnabled, Wizard.GetCachedParameter(portNumber, Param_MaxSpeedEnabled).piEng.strEngValue))
        pendingChanges.AddRange(Wizard.GetPendingChangesForParameter(Param_MaxAccelEnabled, Wizard.GetCachedParameter(portNumber, Param_MaxAccelEnabled).piEng.strEngValue))
        pendingChanges.AddRange(Wizard.GetPendingChangesForParameter(Param_MaxSpeedStopType, Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).piEng.strEngValue))
        pendingChanges.AddRange(Wizard.GetPendingChangesForParameter(Param_MaxAccelStopType, Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).piEng.strEngValue))

        Return pendingChanges
    End Function

    ''' <summary>
    ''' Runs whenever cached parameter 45 changes and re-applies the stop-type rules with the new
    ''' internal value.
    ''' </summary>
    Private Sub ChangeEventSafeStopType(ByVal sender As Object, ByVal e As ParameterValueEventArgs)
        SetupMaxSpeedAccelSafeStopType(e.InternalValue)
    End Sub

    ''' <summary>
    ''' Runs whenever cached parameter 29 changes and relabels the units.
    ''' </summary>
    Private Sub ChangeEventFeedbackUnits(ByVal sender As Object, ByVal e As ParameterValueEventArgs)
        SetupFeedbackUnits(e.InternalValue)
    End Sub

    ''' <summary>
    ''' 0 selects the RPM labels; any other value, including negatives, selects the mm labels. For
    ''' example, 1 gives mm/s and mm/s^2.
    ''' </summary>
    Private Sub SetupFeedbackUnits(ByVal FeedbackUnitsValue As Integer)
        If FeedbackUnitsValue = 0 Then
            SafeMaxSpeedParameterDescUnits.Units = "RPM"
            SafeAccelLimitParameterDescUnits.Units = "R/S^2"
        Else
            SafeMaxSpeedParameterDescUnits.Units = "mm/s"
            SafeAccelLimitParameterDescUnits.Units = "mm/s^2"
        End If

    End Sub

    ''' <summary>
    ''' With safe stop type 0, only the first stop-type choice is offered, so both stop types are
    ''' forced to 0. Otherwise the second buttons are shown and take their caption from parameter
    ''' 45's engineering text.
    ''' </summary>
    Private Sub SetupMaxSpeedAccelSafeStopType(ByVal SafeStopTypeValue As Integer)

        If SafeStopTypeValue = 0 Then
            'safe stop type = 0
            MaxSpeedStopTypeRadioButton2.Visible = False
            MaxSpeedStopTypeRadioButton2.Enabled = False
            MaxAccelerationStopTypeRadioButton2.Visible = False
            MaxAccelerationStopTypeRadioButton2.Enabled = False

            ' Writing only on a difference keeps Dirty unchanged when the value is already 0.
            If Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).SetInternalValue(0)
                Dirty = True
            End If

            If Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).SetInternalValue(0)
                Dirty = True
            End If

        Else
            'safe stop type <> 0
            MaxSpeedStopTypeRadioButton2.Visible = True
            MaxSpeedStopTypeRadioButton2.Enabled = True
            MaxAccelerationStopTypeRadioButton2.Visible = True
            MaxAccelerationStopTypeRadioButton2.Enabled = True

            ' Both second buttons share parameter 45's current engineering text as their caption.
            Dim SafeStopTypeEngValue As String = Wizard.GetCachedParameter(portNumber, Param_SafeStopType).piEng.strEngValue
            MaxSpeedStopTypeRadioButton2.Text = SafeStopTypeEngValue
            MaxAccelerationStopTypeRadioButton2.Text = SafeStopTypeEngValue

        End If

        ' Called in both branches so the controls match the cache after any reset above.
        SetupMaxSpeedAccel()

    End Sub

    ''' <summary>
    ''' Pushes cached values into the controls. A nonzero enable flag checks its box and enables its
    ''' group, while zero clears both; stop type 0 checks the first radio button and any other value
    ''' the second. Setting Checked raises the handlers below when the state changes, and they write
    ''' only on a difference, so values 0 and 1 pass through unchanged.
    ''' </summary>
    Private Sub SetupMaxSpeedAccel()
        If Wizard.GetCachedParameter(portNumber, Param_MaxSpeedEnabled).InternalValue = 0 Then
            MaxSpeedGroupBox.Enabled = False
            MaxSpeedCheckBox.Checked = False
        Else
            MaxSpeedGroupBox.Enabled = True
            MaxSpeedCheckBox.Checked = True
        End If

        If Wizard.GetCachedParameter(portNumber, Param_MaxAccelEnabled).InternalValue = 0 Then
            MaxAccelerationGroupBox.Enabled = False
            MaxAccelerationCheckBox.Checked = False
        Else
            MaxAccelerationGroupBox.Enabled = True
            MaxAccelerationCheckBox.Checked = True
        End If


        If Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).InternalValue = 0 Then
            MaxSpeedStopTypeRadioButton1.Checked = True
        Else
            MaxSpeedStopTypeRadioButton2.Checked = True
        End If

        If Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).InternalValue = 0 Then
            MaxAccelerationStopTypeRadioButton1.Checked = True
        Else
            MaxAccelerationStopTypeRadioButton2.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Checking sets parameter 61 to 1 and enables the speed group; otherwise 61 becomes 0 and the
    ''' group is disabled. Dirty is set only when the cached value actually changes.
    ''' </summary>
    Private Sub MaxSpeedCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxSpeedCheckBox.CheckedChanged

        If ((Not (Wizard Is Nothing)) And (MaxSpeedCheckBox.Checked)) Then

            If Wizard.GetCachedParameter(portNumber, Param_MaxSpeedEnabled).InternalValue <> 1 Then
                Wizard.GetCachedParameter(portNumber, Param_MaxSpeedEnabled).SetInternalValue(1)
                Dirty = True
            End If

            MaxSpeedGroupBox.Enabled = True

        Else
            If Wizard.GetCachedParameter(portNumber, Param_MaxSpeedEnabled).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_MaxSpeedEnabled).SetInternalValue(0)
                Dirty = True
            End If

            MaxSpeedGroupBox.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Only the button that becomes checked acts, so its partner's unchecked event writes nothing.
    ''' Radio button 1 stands for stop type 0.
    ''' </summary>
    Private Sub MaxSpeedStopTypeRadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxSpeedStopTypeRadioButton1.CheckedChanged
        If ((Not (Wizard Is Nothing)) And (MaxSpeedStopTypeRadioButton1.Checked)) Then

            If Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).SetInternalValue(0)
                Dirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Radio button 2 stands for stop type 1; it is hidden and disabled while parameter 45 is 0.
    ''' </summary>
    Private Sub MaxSpeedStopTypeRadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxSpeedStopTypeRadioButton2.CheckedChanged
        If ((Not (Wizard Is Nothing)) And (MaxSpeedStopTypeRadioButton2.Checked)) Then

            If Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).InternalValue <> 1 Then
                Wizard.GetCachedParameter(portNumber, Param_MaxSpeedStopType).SetInternalValue(1)
                Dirty = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the speed check box, using parameter 64 and the acceleration group.
    ''' </summary>
    Private Sub MaxAccelerationCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxAccelerationCheckBox.CheckedChanged
        If ((Not (Wizard Is Nothing)) And (MaxAccelerationCheckBox.Checked)) Then

            If Wizard.GetCachedParameter(portNumber, Param_MaxAccelEnabled).InternalValue <> 1 Then
                Wizard.GetCachedParameter(portNumber, Param_MaxAccelEnabled).SetInternalValue(1)
                Dirty = True
            End If

            MaxAccelerationGroupBox.Enabled = True
        Else
            If Wizard.GetCachedParameter(portNumber, Param_MaxAccelEnabled).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_MaxAccelEnabled).SetInternalValue(0)
                Dirty = True
            End If

            MaxAccelerationGroupBox.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Acceleration stop type 66 becomes 0 when the first button becomes checked.
    ''' </summary>
    Private Sub MaxAccelerationStopTypeRadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxAccelerationStopTypeRadioButton1.CheckedChanged
        If ((Not (Wizard Is Nothing)) And (MaxAccelerationStopTypeRadioButton1.Checked)) Then

            If Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).InternalValue <> 0 Then
                Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).SetInternalValue(0)
                Dirty = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acceleration stop type 66 becomes 1 when the second button becomes checked; unchecking does
    ''' nothing here.
    ''' </summary>
    Private Sub MaxAccelerationStopTypeRadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxAccelerationStopTypeRadioButton2.CheckedChanged
        If ((Not (Wizard Is Nothing)) And (MaxAccelerationStopTypeRadioButton2.Checked)) Then

            If Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).InternalValue <> 1 Then
                Wizard.GetCachedParameter(portNumber, Param_MaxAccelStopType).SetInternalValue(1)
                Dirty = True
            End If
        End If
    End Sub
End Class
