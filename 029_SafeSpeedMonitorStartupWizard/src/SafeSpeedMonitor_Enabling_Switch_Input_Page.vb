' Presents one drive parameter (number 54) as seven radio buttons, each standing for an internal
' value from 0 to 6, and keeps the offered choices consistent with the drive's safety mode
' parameter. On load, and again whenever the cached safety mode value changes, SetupESM enables or
' disables buttons, forces the cached value into the allowed range and checks the matching button.
' The CheckedChanged handlers copy the user's choice into the wizard's cached parameter and set
' Dirty. ApplyChanges later writes that cached value to the drive, and GetPendingChanges reports
' it. The cached parameter object held by Wizard is the state that all of these methods share.
Imports ZenmeTro
Imports SylaTec

Public Class SafeSpeedMonitor_Enabling_Switch_Input_Page
    ''' <summary>
    ''' Parameter number used for every cache lookup and write on this page, and shown in the
    ''' tooltips.
    ''' </summary>
    Const Param_ESM As Integer = 54

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In the designer there is no wizard or parameter cache to read from, so all setup is
        ' skipped and only the base load runs.
        If DesignMode Then MyBase.OnLoad(e) : Exit Sub

        With Wizard
            'Give the radio buttons a tool tip with the parameter name and number.
            .WizardToolTip.SetToolTip(ESMRadioButton_1, "[" & Param_ESM.ToString & " - " & .GetCachedParameter(portNumber, Param_ESM).pi.strName & "]")
            .WizardToolTip.SetToolTip(ESMRadioButton_2, "[" & Param_ESM.ToString & " - " & .GetCachedParameter(portNumber, Param_ESM).pi.strName & "]")
            .WizardToolTip.SetToolTip(ESMRadioButton_3, "[" & Param_ESM.ToString & " - " & .GetCachedParameter(portNumber, Param_ESM).pi.strName & "]")
            .WizardToolTip.SetToolTip(ESMRadioButton_4, "[" & Param_ESM.ToString & " - " & .GetCachedParameter(portNumber, Param_ESM).pi.strName & "]")
            .WizardToolTip.SetToolTip(ESMRadioButton_5, "[" & Param_ESM.ToString & " - " & .GetCachedParameter(portNumber, Param_ESM).pi.strName & "]")
            .WizardToolTip.SetToolTip(ESMRadioButton_6, "[" & Param_ESM.ToString & " - " & .GetCachedParameter(portNumber, Param_ESM).pi.strName & "]")
            .WizardToolTip.SetToolTip(ESMRadioButton_7, "[" & Param_ESM.ToString & " - " & .GetCachedParameter(portNumber, Param_ESM).pi.strName & "]")

            ' The subscription makes SetupESM run again whenever the cached safety mode value
            ' changes after this page has loaded.
            AddHandler .GetCachedParameter(portNumber, Param_SafetyMode).ParameterValueChangeEvent, AddressOf ChangeEventSafetyMode

            ' The initial layout comes from the safety mode value already cached, which may coerce
            ' the ESM value and set Dirty before the base load runs.
            Dim SafetyModeValue As Integer = .GetCachedParameter(portNumber, Param_SafetyMode).InternalValue
            SetupESM(SafetyModeValue)
        End With

        MyBase.OnLoad(e)

    End Sub
    Public Overrides Function ApplyChanges() As SylaTec.WriteResult
        Dim WriteResultTotal As WriteResult
        Dim bDuplexMessage As Boolean = False

        ' A page that never loaded has not set up its controls or values, so an empty result is
        ' returned and nothing is written.
        If Not WizardPageLoaded Then Return New WriteResult

        ' The base class writes the page's own parameter list first, and a major error there stops
        ' the ESM write from being attempted.
        WriteResultTotal = MyBase.ApplyChanges()
        If WriteResultTotal.HasMajorErrors Then Return WriteResultTotal

        'Write changes to drive

        WriteResultTotal = WriteResultTotal + Wizard.WriteInternalValueToParameter(Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue, Param_ESM)
        ' Results are combined with +, so errors from the base write and from the ESM write
        ' accumulate in one result.
        If WriteResultTotal.HasMajorErrors Then Return WriteResultTotal


        ' Dirty is cleared only when the combined result has no errors of any kind, so a minor
        ' error leaves the page marked as changed.
        If Not WriteResultTotal.HasAnyErrors Then Dirty = False

        Return WriteResultTotal

    End Function
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        Dim arr As System.Collections.ArrayList = New System.Collections.ArrayList

        'Take pending changes from the base class
        ' (this will look in the "ParameterList" arraylist property of this WizardPage)
        arr.AddRange(MyBase.GetPendingChanges())
        ' The ESM entry is appended after the base list and is described by the parameter's
        ' engineering-unit string, not its internal number.
        arr.AddRange(Wizard.GetPendingChangesForParameter(Param_ESM, Wizard.GetCachedParameter(portNumber, Param_ESM).piEng.strEngValue))

        Return arr

    End Function

    ''' <summary>
    ''' The new safety mode comes from the event arguments, so the layout follows the value that has
    ''' just been set.
    ''' </summary>
    Private Sub ChangeEventSafetyMode(ByVal sender As Object, ByVal e As SylaTec.ParameterValueEventArgs)
        SetupESM(e.InternalValue)
    End Sub

    ''' <summary>
    ''' Mode 0 enables every button and leaves the value alone. Modes 5 and 6 disable button 1 and
    ''' raise a value of 0 to 1. Any other mode allows only button 1 and forces a nonzero value to
    ''' 0. For example, mode 3 with ESM 4 sets ESM to 0, sets Dirty and checks button 1.
    ''' </summary>
    Private Sub SetupESM(ByVal SafetyModeValue As Integer)
        If SafetyModeValue = 0 Then
            'cPowerOffSTOID = 0, cSafeTorqueOFF= 1
            ESMRadioButton_1.Enabled = True
            ESMRadioButton_2.Enabled = True

            ESMRadioButton_3.Enabled = True
            ESMRadioButton_4.Enabled = True
            ESMRadioButton_5.Enabled = True
            ESMRadioButton_6.Enabled = True
            ESMRadioButton_7.Enabled = True

        ElseIf SafetyModeValue = 5 Or SafetyModeValue = 6 Then
            'cForcedSLS,
            ' cSTO_with_SLS = 6, cSTO_with_SSM=7
            If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue = 0 Then
                'must do STOID before other option
                Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(1)
                ' Dirty makes ApplyChanges write the coerced value, even though the user made no
                ' choice on this page.
                Dirty = True
            End If
            'Modify ESM screen
            ESMRadioButton_1.Enabled = False
            ESMRadioButton_2.Enabled = True

            ESMRadioButton_3.Enabled = True
            ESMRadioButton_4.Enabled = True
            ESMRadioButton_5.Enabled = True
            ESMRadioButton_6.Enabled = True
            ESMRadioButton_7.Enabled = True
        Else
            'all other modes before cForcedSLS, cToggleSS2SOS = 4
            If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue <> 0 Then
                'must do STOID before other option
                Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(0)
                ' The reset to 0 is a change to the cache, so it must also be flagged for writing.
                Dirty = True
            End If
            'Modify ESM screen
            ESMRadioButton_1.Enabled = True
            ESMRadioButton_2.Enabled = False
            ESMRadioButton_3.Enabled = False
            ESMRadioButton_4.Enabled = False
            ESMRadioButton_5.Enabled = False
            ESMRadioButton_6.Enabled = False
            ESMRadioButton_7.Enabled = False
        End If

        'Now update the esm page
        Select Case Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue
            ' Checking a button raises its CheckedChanged handler, which finds the cached value
            ' already equal and therefore does not set Dirty a second time.
            Case 0 : ESMRadioButton_1.Checked = True
            Case 1 : ESMRadioButton_2.Checked = True
            Case 2 : ESMRadioButton_3.Checked = True
            Case 3 : ESMRadioButton_4.Checked = True
            Case 4 : ESMRadioButton_5.Checked = True
            Case 5 : ESMRadioButton_6.Checked = True
            Case 6 : ESMRadioButton_7.Checked = True
            ' A value outside 0 to 6 falls back to 0 when button 1 is allowed and to 1 otherwise.
            ' For example, a value of 9 under mode 5 becomes 1, and button 2 is checked.
            Case Else
                If ESMRadioButton_1.Enabled = True Then
                    If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue <> 0 Then
                        'set to 0 (cPowerOffSTOID) if it isn't already
                        Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(0)
                        Dirty = True
                    End If
                    ESMRadioButton_1.Checked = True
                Else
                    If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue <> 1 Then
                        'set to 1 in case enabled from a teach after a previously disabled attempt (and page was re-visited, so PropertyManagerObject>0)
                        Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(1)
                        Dirty = True
                    End If
                    ESMRadioButton_2.Checked = True
                End If
        End Select


    End Sub


    ' radio buttons
    Private Sub ESMRadioButton_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ESMRadioButton_1.CheckedChanged
        ' The guard skips the cache update whenever no Wizard is attached to the page.
        If Not Wizard Is Nothing Then
            ' Checking one button raises this event on both the newly checked and the unchecked
            ' button, and only the checked one acts.
            If ESMRadioButton_1.Checked Then
                'cPowerOffSTOID = 0
                If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue <> 0 Then _
                    Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(0) : Dirty = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as button 1, with this button standing for internal value 1, the lowest choice
    ''' allowed under modes 5 and 6.
    ''' </summary>
    Private Sub ESMRadioButton_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ESMRadioButton_2.CheckedChanged
        If Not Wizard Is Nothing Then
            If ESMRadioButton_2.Checked Then
                'cSafeTorqueOFF = 1
                If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue <> 1 Then _
                    Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(1) : Dirty = True
            End If
        End If
    End Sub
    Private Sub ESMRadioButton_3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ESMRadioButton_3.CheckedChanged
        If Not Wizard Is Nothing Then
            If ESMRadioButton_3.Checked Then
                'cSS2_with_Delay = 2
                If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue <> 2 Then _
                    Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(2) : Dirty = True
            End If
        End If
    End Sub
    Private Sub ESMRadioButton_4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ESMRadioButton_4.CheckedChanged
        If Not Wizard Is Nothing Then
            If ESMRadioButton_4.Checked Then
                'cSS2_then_STO = 3
                If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue <> 3 Then _
                    Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(3) : Dirty = True
            End If
        End If
    End Sub
    Private Sub ESMRadioButton_5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ESMRadioButton_5.CheckedChanged
        If Not Wizard Is Nothing Then
            If ESMRadioButton_5.Checked Then
                'cToggleSS2SOS = 4
                If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue <> 4 Then _
                    Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(4) : Dirty = True
            End If
        End If
    End Sub
    Private Sub ESMRadioButton_6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ESMRadioButton_6.CheckedChanged
        If Not Wizard Is Nothing Then
            If ESMRadioButton_6.Checked Then
                'cSTO_with_SLS = 5
                If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue <> 5 Then _
                    Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(5) : Dirty = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' This button stands for value 6, the highest value that SetupESM checks directly; any larger
    ''' value is handled by its fallback branch.
    ''' </summary>
    Private Sub ESMRadioButton_7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ESMRadioButton_7.CheckedChanged
        If Not Wizard Is Nothing Then
            If ESMRadioButton_7.Checked Then
                'cSTO_with_SSM = 6
                If Wizard.GetCachedParameter(portNumber, Param_ESM).InternalValue <> 6 Then _
                    Wizard.GetCachedParameter(portNumber, Param_ESM).SetInternalValue(6) : Dirty = True
            End If
        End If
    End Sub

End Class
