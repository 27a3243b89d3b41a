' Gives each parameter control on the page a tooltip built from its cached parameter name. It
' hides and disables controls whose parameter is marked hidden, then runs the range, tab and trim
' handlers so dependent controls match the loaded values. While the page is shown, a background
' thread polls the device twice a second for the analog input readings (parameters 360 and 361)
' and writes them into labels. Those labels and the combo selection are reached through helpers
' that marshal onto the UI thread with Invoke. OnPageShow starts the poller only when none exists;
' OnPageUnshow clears the loop flag, waits briefly, aborts a thread that is still running and
' drops the reference so the next show starts a fresh one.
Imports ZenmeTro
Imports SylaTec
Imports System.Threading

Partial Public Class PF525_SpeedControl_Page
    Inherits SylaTec.WizardPage

    ''' <summary>
    ''' Control fields are declared WithEvents so that Handles clauses can bind to their events.
    ''' </summary>
    Protected WithEvents ParameterTextBox2 As SylaTec.ParameterTextBox
    Protected WithEvents lblLineLowA As System.Windows.Forms.Label
    Protected WithEvents Label11 As System.Windows.Forms.Label
    Protected WithEvents Label19 As System.Windows.Forms.Label
    Protected WithEvents lblLineHighA As System.Windows.Forms.Label
    Protected WithEvents Label26 As System.Windows.Forms.Label
    Protected WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Protected WithEvents lblAHi As System.Windows.Forms.Label
    Protected WithEvents lblALo As System.Windows.Forms.Label
    Protected WithEvents txtLineLowA As SylaTec.ParameterTextBox
    Protected WithEvents txtLineHighA As SylaTec.ParameterTextBox
    Protected WithEvents ParameterTextBox7 As SylaTec.ParameterTextBox
    Protected WithEvents ParameterTextBox8 As SylaTec.ParameterTextBox
    ''' <summary>
    ''' Written by the polling thread with the value of parameter 361 when the active speed
    ''' reference selects the amps input.
    ''' </summary>
    Friend WithEvents AnalogValueA As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Protected WithEvents Panel4 As System.Windows.Forms.Panel
    Protected WithEvents Label33 As System.Windows.Forms.Label

    Protected WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Protected WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Protected WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Protected WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Protected WithEvents Label34 As System.Windows.Forms.Label
    Protected WithEvents Label35 As System.Windows.Forms.Label
    Protected WithEvents Label36 As System.Windows.Forms.Label
    Protected WithEvents Label37 As System.Windows.Forms.Label
    Protected WithEvents Label38 As System.Windows.Forms.Label
    ''' <summary>
    ''' The inverted-error and setpoint controls for both PID loops; their labels get parameter
    ''' tooltips in OnLoad.
    ''' </summary>
    Friend WithEvents cmbPIDInvertErr As SylaTec.ParameterComboBox
    Friend WithEvents txtPIDSetpoint As SylaTec.ParameterTextBox
    Friend WithEvents cmbPID2InvertErr As SylaTec.ParameterComboBox
    Friend WithEvents txtPID2Setpoint As SylaTec.ParameterTextBox

#Region "Page Load Methods"

    ''' <summary>
    ''' Returns early in design mode because every later step reads cached device parameters, which
    ''' the designer cannot supply.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' Stop processing when page is in design mode this avoids the missing parameter exception
        If DesignMode Then
            MyBase.OnLoad(e)
            Return
        End If

        ' Flattens the three step bars and colours step two, marking this page's position in the
        ' progress indicator.
        number1bar.Height = 2
        number2bar.Height = 2
        number3bar.Height = 2
        number2text.ForeColor = ACTIVECOLOR
        number2bar.BackColor = ACTIVECOLOR

        ' Each tooltip has the form "[P<number> - <name>]", with the name taken from the cached
        ' parameter; for 459 the text starts "[P459 - ". These labels always get a tooltip, unlike
        ' the ones routed through UpdateToolTipAndVisible, which may be hidden instead.
        Wizard.WizardToolTip.SetToolTip(lblPIDRefSelect, "[P459 - " & Wizard.GetCachedParameter(portNumber, 459).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDFdbackSel, "[P460 - " & Wizard.GetCachedParameter(portNumber, 460).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDTrimSel, "[P458 - " & Wizard.GetCachedParameter(portNumber, 458).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDTrimHi, "[P456 - " & Wizard.GetCachedParameter(portNumber, 456).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDTrimLo, "[P457 - " & Wizard.GetCachedParameter(portNumber, 457).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDPropGain, "[P461 - " & Wizard.GetCachedParameter(portNumber, 461).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDIntegTime, "[P462 - " & Wizard.GetCachedParameter(portNumber, 462).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDDiffRate, "[P463 - " & Wizard.GetCachedParameter(portNumber, 463).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDSetpoint, "[P464 - " & Wizard.GetCachedParameter(portNumber, 464).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDDeadband, "[P465 - " & Wizard.GetCachedParameter(portNumber, 465).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDPreload, "[P466 - " & Wizard.GetCachedParameter(portNumber, 466).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPIDInvertErr, "[P467 - " & Wizard.GetCachedParameter(portNumber, 467).pi.strName & "]")

        Wizard.WizardToolTip.SetToolTip(lblPID2RefSel, "[P471 - " & Wizard.GetCachedParameter(portNumber, 471).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2FdbckSel, "[P472 - " & Wizard.GetCachedParameter(portNumber, 472).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2TrimSel, "[P470 - " & Wizard.GetCachedParameter(portNumber, 470).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2TrimHi, "[P468 - " & Wizard.GetCachedParameter(portNumber, 468).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2TrimLo, "[P469 - " & Wizard.GetCachedParameter(portNumber, 469).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2PropGain, "[P473 - " & Wizard.GetCachedParameter(portNumber, 473).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2IntegTime, "[P474 - " & Wizard.GetCachedParameter(portNumber, 474).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2DiffRate, "[P475 - " & Wizard.GetCachedParameter(portNumber, 475).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2Setpoint, "[P476 - " & Wizard.GetCachedParameter(portNumber, 476).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2Deadband, "[P477 - " & Wizard.GetCachedParameter(portNumber, 477).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2Preload, "[P478 - " & Wizard.GetCachedParameter(portNumber, 478).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblPID2InvertErr, "[P479 - " & Wizard.GetCachedParameter(portNumber, 479).pi.strName & "]")

        Wizard.WizardToolTip.SetToolTip(lblAnalogLoss, "[P94 - " & Wizard.GetCachedParameter(portNumber, 94).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblLineHigh, "[P92 - " & Wizard.GetCachedParameter(portNumber, 92).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblLineLow, "[P91 - " & Wizard.GetCachedParameter(portNumber, 91).pi.strName & "]")
        ' Nothing is passed for the second label; the helper checks for it before hiding.
        UpdateToolTipAndVisible(lblBiPolar, Nothing, cmbBiPolar, portNumber, 93)

        Wizard.WizardToolTip.SetToolTip(lblAnalogALoss, "[P97 - " & Wizard.GetCachedParameter(portNumber, 97).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblLineHighA, "[P96 - " & Wizard.GetCachedParameter(portNumber, 96).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblLineLowA, "[P95 - " & Wizard.GetCachedParameter(portNumber, 95).pi.strName & "]")

        ' The sixteen preset speeds map to parameters 410 through 425 in order. Any preset whose
        ' parameter is marked hidden loses both of its labels and its text box.
        UpdateToolTipAndVisible(preset0Label, preset0Label2, preset0TextBox, portNumber, 410)
        UpdateToolTipAndVisible(preset1Label, preset1Label2, preset1TextBox, portNumber, 411)
        UpdateToolTipAndVisible(preset2Label, preset2Label2, preset2TextBox, portNumber, 412)
        UpdateToolTipAndVisible(preset3Label, preset3Label2, preset3TextBox, portNumber, 413)
        UpdateToolTipAndVisible(preset4Label, preset4Label2, preset4TextBox, portNumber, 414)
        UpdateToolTipAndVisible(preset5Label, preset5Label2, preset5TextBox, portNumber, 415)
        UpdateToolTipAndVisible(preset6Label, preset6Label2, preset6TextBox, portNumber, 416)
        UpdateToolTipAndVisible(preset7Label, preset7Label2, preset7TextBox, portNumber, 417)
        UpdateToolTipAndVisible(preset8Label, preset8Label2, preset8TextBox, portNumber, 418)
        UpdateToolTipAndVisible(preset9Label, preset9Label2, preset9TextBox, portNumber, 419)
        UpdateToolTipAndVisible(preset10Label, preset10Label2, preset10TextBox, portNumber, 420)
        UpdateToolTipAndVisible(preset11Label, preset11Label2, preset11TextBox, portNumber, 421)
        UpdateToolTipAndVisible(preset12Label, preset12Label2, preset12TextBox, portNumber, 422)
        UpdateToolTipAndVisible(preset13Label, preset13Label2, preset13TextBox, portNumber, 423)
        UpdateToolTipAndVisible(preset14Label, preset14Label2, preset14TextBox, portNumber, 424)
        UpdateToolTipAndVisible(preset15Label, preset15Label2, preset15TextBox, portNumber, 425)

        ' The parameter number comes from each combo's own ParameterNumber property rather than a
        ' literal.
        UpdateToolTipAndVisible(lblSpeedReference, Nothing, cmbSpeedReference, portNumber, cmbSpeedReference.ParameterNumber)
        UpdateToolTipAndVisible(lblSpeedReference2, Nothing, cmbSpeedReference2, portNumber, cmbSpeedReference2.ParameterNumber)
        UpdateToolTipAndVisible(lblSpeedReference3, Nothing, cmbSpeedReference3, portNumber, cmbSpeedReference3.ParameterNumber)

        Wizard.WizardToolTip.SetToolTip(lblMOPResetSel, "[P428 - " & Wizard.GetCachedParameter(portNumber, 428).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblMOPPreload, "[P429 - " & Wizard.GetCachedParameter(portNumber, 429).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblMOPTime, "[P430 - " & Wizard.GetCachedParameter(portNumber, 430).pi.strName & "]")

        Wizard.WizardToolTip.SetToolTip(lblPulse, "[P537 - " & Wizard.GetCachedParameter(portNumber, 537).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(lblEncoderPPR, "[P527 - " & Wizard.GetCachedParameter(portNumber, 527).pi.strName & "]")

        ' initialize state
        Dirty = False
        ' The base load runs after Dirty is reset and before the limits and handlers below, so
        ' they work on the loaded parameter values.
        MyBase.OnLoad(e)

        ' Recomputes control limits from the freshly loaded values before the handlers act on
        ' them.
        ModifyMinMax()

        ' The handlers are called directly with Nothing for sender and arguments, so they must not
        ' rely on either. This brings panel visibility and trim controls in line with the current
        ' values.
        TabControl1_SelectedIndexChanged(Nothing, Nothing)

        cmbPIDTrimSel_SelectedValueChanged(Nothing, Nothing)
        cmbPID2TrimSel_SelectedValueChanged(Nothing, Nothing)

    End Sub

    ' Support method, helps keep the code short above
    Private Sub UpdateToolTipAndVisible(ByVal label As System.Windows.Forms.Label, _
                                        ByVal label2 As System.Windows.Forms.Label, _
                                        ByVal ctrl As System.Windows.Forms.Control, _
                                        ByVal portNumber As Integer, _
                                        ByVal parNum As Integer)
        ' Get the cached parameter
        Dim parameter As CachedParameter = Wizard.GetCachedParameter(portNumber, parNum)

        ' If it is marked as hidden, hide it and disable it to avoid
        ' pages collecting its value and writing it to the device
        If parameter.DescriptorAttributes.bParameterHiddenType Then
            ' In the hidden branch no tooltip is set; the control is both hidden and disabled, as
            ' explained above.
            label.Visible = False
            If label2 IsNot Nothing Then label2.Visible = False
            ctrl.Visible = False
            ctrl.Enabled = False
        Else
            ' otherwise set the tooltip
            Wizard.WizardToolTip.SetToolTip(label, String.Format("[P{0} - {1}]", parNum, parameter.pi.strName))
        End If
    End Sub

    ''' <summary>
    ''' Reports the page as illegal until it has loaded. Otherwise it refreshes the limits before
    ''' base validation, so the checks use ranges derived from the values now on the page.
    ''' </summary>
    Public Overrides Function IsPageLegal() As Boolean
        If Not WizardPageLoaded Then Return False
        ModifyMinMax()
        Return MyBase.IsPageLegal()

    End Function

    ''' <summary>
    ''' After base initialisation, reruns the tab handler so visibility reflects the newly
    ''' initialised parameters.
    ''' </summary>
    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()

        TabControl1_SelectedIndexChanged(Nothing, Nothing)
    End Sub

#End Region

#Region "Analog Scope Methods"

    ''' <summary>
    ''' Runs on the background thread started by OnPageShow and loops until UpdateAnalogValue is
    ''' cleared. Each pass reads the active speed-reference selection through the marshaling helpers
    ''' and acts on its EnumValue. The volts source reads parameter 360, the amps source 361 and the
    ''' multiply source both; each successful read is followed by a 500 ms pause.
    ''' </summary>
    Protected Sub AnalogValueUpdate()
        Dim Text As String = ""

        While UpdateAnalogValue
            ' When no speed-reference panel is visible the index helper returns 0, but the item
            ' helper returns Nothing, so the Nothing check below skips the pass.
            If GetSpeedControlComboBox_SelIndex() >= 0 Then
                Dim item As Object = GetSpeedControlComboBox_SelItem()

                If Not (item Is Nothing) Then
                    ' item is typed Object, so EnumValue is resolved late-bound at run time.
                    If (item.EnumValue = VOLTSINPUT) Then
                        ' A return of 0 from the device read means success, and Text then holds
                        ' the formatted engineering value.
                        If (DeviceAccessObj.GetParameterEngineerValueString(portNumber, 360, Text) = 0) Then
                            SetLabelText(AnalogValue, Text)
                            Thread.Sleep(500)
                        Else
                            ' stop trying until the page changes
                            UpdateAnalogValue = False
                            ' The error box appears only when the device object reports a
                            ' non-empty message; a failed read with no message just ends the loop.
                            If (DeviceAccessObj.LastError.Length > 0) Then
                                MsgBox(DeviceAccessObj.LastError)
                            End If
                        End If
                    ElseIf (item.EnumValue = AMPSINPUT) Then
                        If (DeviceAccessObj.GetParameterEngineerValueString(portNumber, 361, Text) = 0) Then
                            SetLabelText(AnalogValueA, Text)
                            Thread.Sleep(500)
                        Else
                            ' stop trying until the page changes
                            UpdateAnalogValue = False
                            If (DeviceAccessObj.LastError.Length > 0) Then
                                MsgBox(DeviceAccessObj.LastError)
                            End If
                        End If
                    ElseIf (item.EnumValue = ANALOGMULT) Then
                        ' In the multiply case both inputs are read even if the first fails;
                        ' clearing the flag only stops the loop after this pass.
                        If (DeviceAccessObj.GetParameterEngineerValueString(portNumber, 360, Text) = 0) Then
                            SetLabelText(VoltsMultLabel, Text)
                        Else
                            ' stop trying until the page changes
                            UpdateAnalogValue = False
                            If (DeviceAccessObj.LastError.Length > 0) Then
                                MsgBox(DeviceAccessObj.LastError)
                            End If
                        End If

                        If (DeviceAccessObj.GetParameterEngineerValueString(portNumber, 361, Text) = 0) Then
                            SetLabelText(AmpsMultLabel, Text)
                        Else
                            ' stop trying until the page changes
                            UpdateAnalogValue = False
                            If (DeviceAccessObj.LastError.Length > 0) Then
                                MsgBox(DeviceAccessObj.LastError)
                            End If
                        End If

                        ' just update the scope label
                        Try
                            SetLabelText(speedcommandLabel, Convert.ToString(Convert.ToDouble(GetLabelText(VoltsMultLabel)) * Convert.ToDouble(GetLabelText(AmpsMultLabel))))
                        Catch ex As Exception
                            SetLabelText(speedcommandLabel, "Error")
                        End Try
                        ' One pause covers both reads and the product.
                        Thread.Sleep(500)
                    Else
                        ' Other selections poll idly every 500 ms until an analog source is
                        ' chosen.
                        Thread.Sleep(500)
                    End If
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Panels are checked in order 1, 2, 3 and the first visible one wins; Nothing is returned when
    ''' none is visible. The result is typed Object and callers cast it back to ParameterComboBox.
    ''' </summary>
    Protected Function getActiveSpeedReferenceComboBox() As Object
        Dim speedcontrolstab As ParameterComboBox = Nothing

        If pnlSpeedRef1.Visible Then
            speedcontrolstab = cmbSpeedReference
        ElseIf pnlSpeedRef2.Visible Then
            speedcontrolstab = cmbSpeedReference2
        ElseIf pnlSpeedRef3.Visible Then
            speedcontrolstab = cmbSpeedReference3
        End If

        Return speedcontrolstab
    End Function

    ''' <summary>
    ''' Off the UI thread, the method invokes itself through a delegate on the page's thread, where
    ''' InvokeRequired is false and SelectedIndex is read directly. If the page has no window handle
    ''' yet, the default 0 is returned.
    ''' </summary>
    Protected Function GetSpeedControlComboBox_SelIndex() As Integer
        Dim res As Integer = 0
        Dim speedcontrolctrl As ParameterComboBox = CType(getActiveSpeedReferenceComboBox(), ParameterComboBox)

        If (speedcontrolctrl IsNot Nothing) Then
            If speedcontrolctrl.InvokeRequired Then
                If Me.IsHandleCreated Then
                    Dim d As New GetSpeedControlComboBox_SelIndex_Del(AddressOf GetSpeedControlComboBox_SelIndex)
                    res = CInt(Me.Invoke(d))
                End If
            Else
                res = speedcontrolctrl.SelectedIndex
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Uses the same self-invoking pattern as the index helper, but returns Nothing when no combo
    ''' is visible or the page handle does not exist.
    ''' </summary>
    Protected Function GetSpeedControlComboBox_SelItem() As Object
        Dim res As Object = Nothing
        Dim speedcontrolctrl As ParameterComboBox = CType(getActiveSpeedReferenceComboBox(), ParameterComboBox)

        If (speedcontrolctrl IsNot Nothing) Then
            If speedcontrolctrl.InvokeRequired Then
                If Me.IsHandleCreated Then
                    Dim d As New GetSpeedControlComboBox_SelItem_Del(AddressOf GetSpeedControlComboBox_SelItem)
                    res = Me.Invoke(d)
                End If
            Else
                res = speedcontrolctrl.SelectedItem
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Called from the polling thread. The label and text are packed into an object array for
    ''' Invoke, and the update is silently dropped if the page handle is not created.
    ''' </summary>
    Protected Sub SetLabelText(ByRef label As Label, ByRef Text As String)
        If label.InvokeRequired Then
            If Me.IsHandleCreated Then
                Dim d As New SetLabelText_Del(AddressOf SetLabelText)
                Me.Invoke(d, New Object() {label, Text})
            End If
        Else
            label.Text = Text
        End If
    End Sub

    ''' <summary>
    ''' Returns "" when called off-thread before the page has a handle, which makes the multiply
    ''' calculation fall into its "Error" branch.
    ''' </summary>
    Private Function GetLabelText(ByVal label As Label) As String
        If label.InvokeRequired Then
            If Me.IsHandleCreated Then
                Return CStr(Me.Invoke(New GetLabelText_Del(AddressOf GetLabelText), New Object() {label}))
            End If
            Return ""
        End If
        Return label.Text
    End Function

    ''' <summary>
    ''' The flag is set before any thread starts so the loop's first check passes. It is also set
    ''' when a poller already exists, which keeps that thread running.
    ''' </summary>
    Public Overrides Sub OnPageShow()
        UpdateAnalogValue = True

        If AnalogValueUpdater Is Nothing Then
            AnalogValueUpdater = New Thread(AddressOf AnalogValueUpdate)
            ' Copies the caller's UI culture to the new thread, which otherwise starts with its
            ' own default.
            AnalogValueUpdater.CurrentUICulture = System.Globalization.CultureInfo.CurrentUICulture
            AnalogValueUpdater.Start()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the page always stops the poller so it does not keep reading the device for a hidden
    ''' page.
    ''' </summary>
    Public Overrides Sub OnPageUnshow()
        CloseThread()
    End Sub

    ''' <summary>
    ''' Clearing the flag lets the loop end at its next check. The 1000 ms join allows for the 500
    ''' ms pauses, and Abort is attempted only if the thread is still alive afterward, with any
    ''' exception from it discarded.
    ''' </summary>
    Public Sub CloseThread()
        UpdateAnalogValue = False

        If AnalogValueUpdater Is Nothing Then Exit Sub

        If AnalogValueUpdater.IsAlive AndAlso Not AnalogValueUpdater.Join(1000) Then
            Try
                AnalogValueUpdater.Abort()
            Catch ex As Exception

            End Try
        End If

        ' Dropping the reference lets the next OnPageShow create a fresh thread, since a finished
        ' thread cannot be restarted.
        AnalogValueUpdater = Nothing
    End Sub

#End Region

End Class
