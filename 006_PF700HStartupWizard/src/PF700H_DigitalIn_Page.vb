' Configures the six digital inputs and the seven preset values on a wizard page, and checks the
' inputs as a set. On load it builds tooltips from cached parameter names and hooks a change
' handler on parameter 190. It also limits each preset box to the range from minus to plus the
' engineering value of parameter 82. Combo changes, the four quick-set buttons and parameter 190
' changes all lead to SetType2Error, which uses NumSelected to count assignments and puts one
' combined message on TerminalBlock. While the page is shown, a worker thread polls parameter 216
' every 500 ms and colours six indicators through SetBackColorPicBox. OnPageUnshow stops that
' thread through CloseThread.
Imports SylaTec
Imports ZenmeTro

Public Class PF700H_DigitalIn_Page
    Inherits WizardPage
    ''' <summary>
    ''' True only while a quick-set handler assigns the six combos. IsPageLegal then returns True at
    ''' once, but SetType2Error still runs for each combo change through
    ''' diginComboBox_SelectedIndexChanged.
    ''' </summary>
    Protected settingValues As Boolean = False
    ''' <summary>
    ''' Loop condition of IndicatorUpdater. OnPageShow sets it True; CloseThread clears it, and so
    ''' does the worker itself when a device read fails.
    ''' </summary>
    Protected IndicatorUpdate As Boolean = False
    ''' <summary>
    ''' Nothing when no poller has been started. OnPageShow creates a thread only while this is
    ''' Nothing, and CloseThread sets it back.
    ''' </summary>
    Protected IndicatorThread As Threading.Thread = Nothing
    'Page containing parameter 190
    Protected PageWithParam190 As WizardPage = Nothing

    ''' <summary>
    ''' With this constructor PageWithParam190 stays Nothing, so the direction-mode messages in
    ''' SetType2Error carry no extra line naming another page.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal p190Page As WizardPage)

        ' Stored before InitializeComponent. SetType2Error reads its TreeItemText to tell the user
        ' where parameter 190 is set.
        PageWithParam190 = p190Page
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'OnLoad - Initialize Controls
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In design mode only the base load runs, and none of the wizard cache lookups below are
        ' made.
        If Me.DesignMode() Then MyBase.OnLoad(e) : Return
        ' Terminal numbers 11 to 16 are shown beside inputs 1 to 6, in that order.
        diginnum1.Text = "11"
        diginnum2.Text = "12"
        diginnum3.Text = "13"
        diginnum4.Text = "14"
        diginnum5.Text = "15"
        diginnum6.Text = "16"
        line1.Height = 2
        line2.Height = 2
        line3.Height = 2
        line4.Height = 2
        line5.Height = 2
        line6.Height = 2
        ' Each input label gets "[P" plus its parameter number plus " - " plus the name from the
        ' wizard's parameter cache, then "]". Inputs 1 to 6 map to parameters 361 to 366.
        Wizard.WizardToolTip.SetToolTip(digin1Label, "[P361 - " & Wizard.GetCachedParameter(portNumber, 361).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digin2Label, "[P362 - " & Wizard.GetCachedParameter(portNumber, 362).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digin3Label, "[P363 - " & Wizard.GetCachedParameter(portNumber, 363).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digin4Label, "[P364 - " & Wizard.GetCachedParameter(portNumber, 364).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digin5Label, "[P365 - " & Wizard.GetCachedParameter(portNumber, 365).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digin6Label, "[P366 - " & Wizard.GetCachedParameter(portNumber, 366).pi.strName & "]")
        ' The four quick-set buttons take their tooltips from the page's resource strings, not
        ' from parameter names.
        Wizard.WizardToolTip.SetToolTip(rev2wire, My.Resources.PF700H_DigitalIn_Page2.ReverseEnabled2)
        Wizard.WizardToolTip.SetToolTip(rev3wire, My.Resources.PF700H_DigitalIn_Page2.ReverseEnabled3)
        Wizard.WizardToolTip.SetToolTip(nonrev2wire, My.Resources.PF700H_DigitalIn_Page2.ReverseDisabled2)
        Wizard.WizardToolTip.SetToolTip(nonrev3wire, My.Resources.PF700H_DigitalIn_Page2.ReverseDisabled3)

        ' Preset labels 1 to 7 map to parameters 101 to 107, in the same tooltip format as the
        ' inputs.
        Wizard.WizardToolTip.SetToolTip(preset1Label, "[P101 - " & Wizard.GetCachedParameter(portNumber, 101).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(preset2Label, "[P102 - " & Wizard.GetCachedParameter(portNumber, 102).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(preset3Label, "[P103 - " & Wizard.GetCachedParameter(portNumber, 103).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(preset4Label, "[P104 - " & Wizard.GetCachedParameter(portNumber, 104).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(preset5Label, "[P105 - " & Wizard.GetCachedParameter(portNumber, 105).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(preset6Label, "[P106 - " & Wizard.GetCachedParameter(portNumber, 106).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(preset7Label, "[P107 - " & Wizard.GetCachedParameter(portNumber, 107).pi.strName & "]")

        'Add callback for change to user mode on parameter 190
        AddHandler Wizard.GetCachedParameter(portNumber, 190).ParameterValueChangeEvent, AddressOf cp_ParameterValueChangeEvent

        ' Clears the page's changed flag after setup and before the base load.
        Dirty = False
        ' Set before MyBase.OnLoad, and before SetMinMax assigns UserEngMaxValue and
        ' UserEngMinValue to these boxes.
        preset1TextBox.OverrideParameterBounds = True
        preset2TextBox.OverrideParameterBounds = True
        preset3TextBox.OverrideParameterBounds = True
        preset4TextBox.OverrideParameterBounds = True
        preset5TextBox.OverrideParameterBounds = True
        preset6TextBox.OverrideParameterBounds = True
        preset7TextBox.OverrideParameterBounds = True

        MyBase.OnLoad(e)
        ' The inputs were checked as each loaded (In6 first), before In1 held its value: check them again.
        SetType2Error()
        ' Limits every preset to the range from minus to plus the engineering string of parameter
        ' 82. The minimum is built by putting "-" in front, so a value of "60.0" gives a range of
        ' -60.0 to 60.0.
        SetMinMax(preset1TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset2TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset3TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset4TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset5TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset6TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset7TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
    End Sub

    ''' <summary>
    ''' Returns False until the page has loaded, and True while a quick-set runs. Otherwise it
    ''' refreshes the preset unit labels, limits the presets again and combines the base result with
    ''' the input rules.
    ''' </summary>
    Public Overrides Function IsPageLegal() As Boolean
        If Not WizardPageLoaded Then Return False
        If settingValues Then Return True
        Dim success As Boolean = True
        Dim ctrlmode As Integer
        ' Reads the control mode from the cache: 0 and 2 select the Hz unit label for all seven
        ' presets, and any other value selects RPM.
        ctrlmode = Wizard.GetCachedParameter(portNumber, 79).pi.nValue
        If ctrlmode = 0 Or ctrlmode = 2 Then 'Speed or flux vector mode
            preset1Label2.Text = My.Resources.PF700H_DigitalIn_Page2.Hz
            preset2Label2.Text = My.Resources.PF700H_DigitalIn_Page2.Hz
            preset3Label2.Text = My.Resources.PF700H_DigitalIn_Page2.Hz
            preset4Label2.Text = My.Resources.PF700H_DigitalIn_Page2.Hz
            preset5Label2.Text = My.Resources.PF700H_DigitalIn_Page2.Hz
            preset6Label2.Text = My.Resources.PF700H_DigitalIn_Page2.Hz
            preset7Label2.Text = My.Resources.PF700H_DigitalIn_Page2.Hz

        Else 'Torque control
            preset1Label2.Text = My.Resources.PF700H_DigitalIn_Page2.RPM
            preset2Label2.Text = My.Resources.PF700H_DigitalIn_Page2.RPM
            preset3Label2.Text = My.Resources.PF700H_DigitalIn_Page2.RPM
            preset4Label2.Text = My.Resources.PF700H_DigitalIn_Page2.RPM
            preset5Label2.Text = My.Resources.PF700H_DigitalIn_Page2.RPM
            preset6Label2.Text = My.Resources.PF700H_DigitalIn_Page2.RPM
            preset7Label2.Text = My.Resources.PF700H_DigitalIn_Page2.RPM
        End If
        ' Limits are applied again on every check, so a new value of parameter 82 reaches the
        ' presets. A preset outside the new range is overwritten, and an error appears on its box.
        SetMinMax(preset1TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset1TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset2TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset3TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset4TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset5TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset6TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(preset7TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" & Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)

        ' MyBase.IsPageLegal runs here for its own checks, and the value returned combines its
        ' result with SetType2Error.
        success = MyBase.IsPageLegal
        ' SetType2Error is on the left of AndAlso, so it always runs and refreshes the
        ' TerminalBlock error, even when the base check already failed.
        success = SetType2Error() AndAlso success
        Return success
    End Function

    ''' <summary>
    ''' Hands over to the base class with no page-specific setup.
    ''' </summary>
    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
    End Sub
    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        If myTextBox.ParameterNumber > 0 Then
            ' Example: a cached value of 75 with newMax "60" takes this branch. The message names
            ' 75 and 60, and both the box text and the cache become "60".
            If Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
                'display error and change preset
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_SpeedTorqueControl_Page2.NewMaxChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
                myTextBox.Text = newMax
                ' The clamped value goes to the wizard cache as well as the box, so later reads of
                ' the parameter see the limited value.
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
            ElseIf Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
                ' Mirror case: with newMin "-60" and a cached -80, the box and the cache become
                ' "-60".
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_SpeedTorqueControl_Page2.NewMinChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
                myTextBox.Text = newMin
                Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
            End If
            ' Assigned whether or not clamping took place, so the box limits always follow the
            ' latest bounds passed in.
            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If
    End Sub
    'Parameter 216 is the discrete input monitor
    Protected Sub IndicatorUpdater()
        ' Runs on the worker thread started by OnPageShow. It reads parameter 216 from
        ' DeviceAccessObj, not from the wizard cache, every 500 ms while IndicatorUpdate stays
        ' True.
        Dim sEng As String = ""
        Do While IndicatorUpdate
            ' The engineering string is taken as a row of bits with input 1 as its last character.
            ' The string must hold at least six characters for the six lookups below.
            If DeviceAccessObj.GetParameterEngineerValueString(portNumber, 216, sEng) = ZenmeTro.DpiErrors.Okay Then
                ' Any character other than "0" lights the indicator, so "000101" lights inputs 1
                ' and 3 and leaves the others silver.
                If sEng(sEng.Length - 1) = "0" Then
                    SetBackColorPicBox(DigIn1Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigIn1Indicator, Color.LimeGreen)
                End If
                If sEng(sEng.Length - 2) = "0" Then
                    SetBackColorPicBox(DigIn2Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigIn2Indicator, Color.LimeGreen)
                End If
                If sEng(sEng.Length - 3) = "0" Then
                    SetBackColorPicBox(DigIn3Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigIn3Indicator, Color.LimeGreen)
                End If
                If sEng(sEng.Length - 4) = "0" Then
                    SetBackColorPicBox(DigIn4Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigIn4Indicator, Color.LimeGreen)
                End If
                If sEng(sEng.Length - 5) = "0" Then
                    SetBackColorPicBox(DigIn5Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigIn5Indicator, Color.LimeGreen)
                End If
                If sEng(sEng.Length - 6) = "0" Then
                    SetBackColorPicBox(DigIn6Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigIn6Indicator, Color.LimeGreen)
                End If
                ' Sleeps only after a good read. A failed read ends the loop instead of retrying.
                Threading.Thread.Sleep(500)
            Else
                ' After a failed read the worker exits, but IndicatorThread stays set. Polling
                ' resumes only after OnPageUnshow clears it and the page is shown again. The
                ' device's last error text is shown only when it is not empty.
                IndicatorUpdate = False
                If DeviceAccessObj.LastError.Length > 0 Then
                    MsgBox(DeviceAccessObj.LastError)
                End If
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Signature that matches SetBackColorPicBox, so the method can pass itself to Control.Invoke.
    ''' </summary>
    Protected Delegate Sub SetBackColorPicBox_Del(ByRef pic As PictureBox, ByVal ToColor As Color)
    Protected Sub SetBackColorPicBox(ByRef pic As PictureBox, ByVal ToColor As Color)
        ' Called from the polling thread. Control properties must be changed on the thread that
        ' owns them, so the call runs itself again there through Invoke, which blocks the worker
        ' until the UI thread has done it.
        If pic.InvokeRequired Then
            ' Invoke needs a window handle. Without one, the colour update is simply dropped for
            ' that cycle.
            If Me.IsHandleCreated Then
                Me.Invoke(New SetBackColorPicBox_Del(AddressOf SetBackColorPicBox), New Object() {pic, ToColor})
            End If
        Else
            pic.BackColor = ToColor
        End If
    End Sub
    ''' <summary>
    ''' Sets the loop flag before checking the thread. The new thread takes the current UI culture,
    ''' so culture-dependent work on it matches the page.
    ''' </summary>
    Public Overrides Sub OnPageShow()
        IndicatorUpdate = True
        If IndicatorThread Is Nothing Then
            IndicatorThread = New Threading.Thread(AddressOf IndicatorUpdater)
            IndicatorThread.CurrentUICulture = System.Globalization.CultureInfo.CurrentUICulture
            IndicatorThread.Start()
        End If
    End Sub
    ''' <summary>
    ''' Clears the loop flag, then waits up to one second for the worker to leave the loop. That is
    ''' longer than one 500 ms sleep plus a read. Only then does it call Abort, and any exception
    ''' from Abort is ignored.
    ''' </summary>
    Public Sub CloseThread()
        IndicatorUpdate = False
        If IndicatorThread Is Nothing Then Exit Sub
        If Not IndicatorThread.Join(1000) Then
            Try
                IndicatorThread.Abort()
            Catch ex As Exception
                'Do nothing
            End Try
        End If
        ' Reset so the next OnPageShow starts a new poller.
        IndicatorThread = Nothing
    End Sub

    ''' <summary>
    ''' Polling runs only while the page is shown, so leaving the page stops the device reads.
    ''' </summary>
    Public Overrides Sub OnPageUnshow()
        CloseThread()
    End Sub


    ''' <summary>
    ''' Counts how many of the six input combos hold the item whose EnumValue equals index. A combo
    ''' with no selection (SelectedIndex -1) is skipped. Example: inputs 4 and 5 both set to enum 15
    ''' give 2. The index here is an enum value, not a list position. The function name serves as
    ''' the running total.
    ''' </summary>
    Protected Function NumSelected(ByVal index As Integer) As Integer
        NumSelected = 0
        If digin1ComboBox.SelectedIndex >= 0 Then
            If digin1ComboBox.SelectedItem.EnumValue = index Then
                NumSelected = NumSelected + 1
            End If
        End If

        If digin2ComboBox.SelectedIndex >= 0 Then
            If digin2ComboBox.SelectedItem.EnumValue = index Then
                NumSelected = NumSelected + 1
            End If
        End If

        If digin3ComboBox.SelectedIndex >= 0 Then
            If digin3ComboBox.SelectedItem.EnumValue = index Then
                NumSelected = NumSelected + 1
            End If
        End If

        If digin4ComboBox.SelectedIndex >= 0 Then
            If digin4ComboBox.SelectedItem.EnumValue = index Then
                NumSelected = NumSelected + 1
            End If
        End If


        If digin5ComboBox.SelectedIndex >= 0 Then
            If digin5ComboBox.SelectedItem.EnumValue = index Then
                NumSelected = NumSelected + 1
            End If
        End If


        If digin6ComboBox.SelectedIndex >= 0 Then
            If digin6ComboBox.SelectedItem.EnumValue = index Then
                NumSelected = NumSelected + 1
            End If
        End If

        Return NumSelected
    End Function

    'Quick set to reverse enabled in 2 wire mode
    Protected Sub rev2wire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rev2wire.Click
        ' The quick-set handlers assign list positions (SelectedIndex), not enum values; the
        ' quoted comments give the intended items. An IsPageLegal call made while the six are
        ' being set returns True, and the call at the end checks the finished set.
        settingValues = True
        digin1ComboBox.SelectedIndex = 8 '"Bi-Polar Analog +kw/-kw or 1-10V dig in 1"
        digin2ComboBox.SelectedIndex = 9 '"Forward Lgc Cmd"
        digin3ComboBox.SelectedIndex = 18 '"Bi-Polar Lgc Cmd"
        digin4ComboBox.SelectedIndex = 15 '"Preset Bit 1 Lsb"
        digin5ComboBox.SelectedIndex = 16 '"Preset Bit 2"
        digin6ComboBox.SelectedIndex = 17 '"Preset Bit 2"
        settingValues = False
        'Call page valid:
        IsPageLegal()
    End Sub

    'Quick set to reverse enabled 3 wire
    Protected Sub rev3wire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rev3wire.Click
        ' Same pattern as rev2wire_Click. Inputs 1 to 3 get the positions quoted as Start, Stop CF
        ' and Direction Select, and inputs 4 to 6 get the same preset positions.
        settingValues = True
        digin1ComboBox.SelectedIndex = 4 '"Start"
        digin2ComboBox.SelectedIndex = 5 'Stop CF
        digin3ComboBox.SelectedIndex = 6 '"Direction Select"
        digin4ComboBox.SelectedIndex = 15 '"Preset Bit 1 Lsb"
        digin5ComboBox.SelectedIndex = 16 '"Preset Bit 2"
        digin6ComboBox.SelectedIndex = 17 '"Preset Bit 2"
        settingValues = False
        'Call page valid:
        IsPageLegal()
    End Sub
    'Quick set to reverse disabled 2 wire
    Protected Sub nonrev2wire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nonrev2wire.Click
        ' List position 0 leaves input 1 unassigned, while inputs 2 to 6 receive the positions
        ' quoted beside them.
        settingValues = True
        digin1ComboBox.SelectedIndex = 0    '"Unassigned"
        digin2ComboBox.SelectedIndex = 7  '"Reverse Lgc Cmd"
        digin3ComboBox.SelectedIndex = 18 '"Bi-Polar Lgc Cmd"
        digin4ComboBox.SelectedIndex = 15 '"Preset Bit 1 Lsb"
        digin5ComboBox.SelectedIndex = 16 '"Preset Bit 2"
        digin6ComboBox.SelectedIndex = 17 '"Preset Bit 2"
        settingValues = False
        'Call page valid:
        IsPageLegal()
    End Sub

    'Quick set to reverse disabled 3 wire
    Protected Sub nonrev3wire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nonrev3wire.Click
        ' Same as rev3wire_Click except for input 3, which gets position 18 instead of 6.
        settingValues = True
        digin1ComboBox.SelectedIndex = 4 '"Start"
        digin2ComboBox.SelectedIndex = 5 '"Stop CF"
        digin3ComboBox.SelectedIndex = 18 '"Bi-Polar Lgc Cmd"
        digin4ComboBox.SelectedIndex = 15 '"Preset Bit 1 Lsb"
        digin5ComboBox.SelectedIndex = 16 '"Preset Bit 2"
        digin6ComboBox.SelectedIndex = 17 '"Preset Bit 2"
        settingValues = False
        'Call page valid:
        IsPageLegal()
    End Sub

    ''' <summary>
    ''' Builds one message from every rule the six assignments break and returns True only when no
    ''' rule fired. Rules are keyed by enum value, and each item's text comes from digin1ComboBox
    ''' through FindEnum. So that combo's list must hold every enum value named here.
    ''' </summary>
    Protected Function SetType2Error() As Boolean
        ' The icon sits at the top right of TerminalBlock. Because the message is set on that
        ' control, all input errors share one icon.
        Wizard.WizardErrorProvider.SetIconAlignment(TerminalBlock, ErrorIconAlignment.TopRight)

        'These conditions generate errors
        'Start inputs
        'Forward/Reverse
        'Run Inputs
        'preset 1 and 2
        'Stop

        Dim ErrMsg As String = ""
        'Now the conditions for type 2 errors:
        'Mutually exclusive
        If NumSelected(20) > 0 And NumSelected(21) > 0 Then
            'Old: controlled start (speed down) + controlled stop (speed down)
            'New: Run Forward 2-Wire + Run Reverse 2-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(20)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(21))) & System.Environment.NewLine
        End If
        ' A pair rule fires once when both enum values are assigned, whatever input each is on and
        ' however many inputs hold them. The plain And evaluates both counts every time.
        If NumSelected(20) > 0 And NumSelected(22) > 0 Then
            'new: Run Forward 2-Wire + Run/Jog Forward 3-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(20)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(22))) & System.Environment.NewLine
        End If
        ' Enum 10 with 11, and enum 10 with 12, are each a separate pair, so one layout can add
        ' two messages.
        If NumSelected(10) > 0 And NumSelected(11) > 0 Then
            'Old: Start FWD/REV + Direction Select
            'New: Run Forward 3-Wire + Run Reverse 3-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(10)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(11))) & System.Environment.NewLine
        End If
        If NumSelected(10) > 0 And NumSelected(12) > 0 Then
            'new: Run Forward 3-Wire + Run/Jog Forward 3-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(10)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(12))) & System.Environment.NewLine
        End If
        ' Enum 6 is used in pair rules with 11, 12, 8 and 9, in the unique rules and in the
        ' direction-mode rules.
        If NumSelected(11) > 0 And NumSelected(6) > 0 Then
            'New: Run Reverse 3-Wire + Stop CF
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(11)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(6))) & System.Environment.NewLine
        End If
        If NumSelected(12) > 0 And NumSelected(6) > 0 Then
            'new: Run Forward 3-Wire + Stop CF
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(12)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(6))) & System.Environment.NewLine
        End If
        ' Enum 5 is paired here with 7, 8, 9, 11 and 12. Each pair that is present adds its own
        ' line.
        If NumSelected(5) > 0 And NumSelected(7) > 0 Then
            'Old: Forward/Rev + Jog
            'New: +/- Cmd + Jog FWD
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(5)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(7))) & System.Environment.NewLine
        End If
        If NumSelected(5) > 0 And NumSelected(8) > 0 Then
            'Old: Forward/Rev + Jog
            'new: +/- Cmd + Jog REV
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(5)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(8))) & System.Environment.NewLine
        End If
        If NumSelected(5) > 0 And NumSelected(9) > 0 Then
            'Old: Forward/Rev + Jog
            'new: +/- Cmd + Jog dig in
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(5)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(9))) & System.Environment.NewLine
        End If
        If NumSelected(5) > 0 And NumSelected(11) > 0 Then
            'New: Unipolar+/- + Reverse  3-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(5)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(11))) & System.Environment.NewLine
        End If
        If NumSelected(5) > 0 And NumSelected(12) > 0 Then
            'New: Unipolar+/- + Forward3-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(5)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(12))) & System.Environment.NewLine
        End If
        ' Enum 7 is paired with 8, 9, 11 and 12 in turn.
        If NumSelected(7) > 0 And NumSelected(8) > 0 Then
            'Jog FWD + Jog REV
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(7)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(8))) & System.Environment.NewLine
        End If
        If NumSelected(7) > 0 And NumSelected(9) > 0 Then
            'Jog Fwd + Jog Dig In
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(7)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(9))) & System.Environment.NewLine
        End If
        If NumSelected(7) > 0 And NumSelected(11) > 0 Then
            'New: Jog Fwd + Reverse 3-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(7)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(11))) & System.Environment.NewLine
        End If
        If NumSelected(7) > 0 And NumSelected(12) > 0 Then
            'New: Jog Fwd + Forward 3-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(7)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(12))) & System.Environment.NewLine
        End If
        If NumSelected(8) > 0 And NumSelected(6) > 0 Then
            'Jog reverse + stop CF
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(8)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(6))) & System.Environment.NewLine
        End If
        If NumSelected(9) > 0 And NumSelected(6) > 0 Then
            'jog dig in + stop CF
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.NotValidCombo, digin1ComboBox.Items(digin1ComboBox.FindEnum(9)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(6))) & System.Environment.NewLine
        End If
        'Unique
        If NumSelected(6) > 1 Then
            'Stop CF
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(6))) & System.Environment.NewLine
        End If
        ' A unique rule fires when one enum value sits on two or more inputs. For example, the
        ' quick-sets put enums 15, 16 and 17 on inputs 4, 5 and 6, and moving input 6 to 15 as
        ' well gives NumSelected(15) = 2 and one message.
        If NumSelected(15) > 1 Then
            'Preset reference bit 1 (LSB)
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(15))) & System.Environment.NewLine
        End If
        If NumSelected(16) > 1 Then
            'Preset reference bit 2
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(16))) & System.Environment.NewLine
        End If
        If NumSelected(17) > 1 Then
            'Preset reference bit 3 (MSB)
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(17))) & System.Environment.NewLine
        End If
        If NumSelected(8) > 1 Then
            'Jog reverse
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(8))) & System.Environment.NewLine
        End If
        If NumSelected(9) > 1 Then
            'Jog dig in
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(9))) & System.Environment.NewLine
        End If
        If NumSelected(11) > 1 Then
            'Run Reverse 3-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(11))) & System.Environment.NewLine
        End If
        If NumSelected(12) > 1 Then
            'Run Forward (Run/Jog Forward) 3-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(12))) & System.Environment.NewLine
        End If
        If NumSelected(7) > 1 Then
            'Jog Fwd
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(7))) & System.Environment.NewLine
        End If
        If NumSelected(13) > 1 Then
            'stop fwd 3 wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(13))) & System.Environment.NewLine
        End If
        If NumSelected(14) > 1 Then
            'stop rev 3 wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(14))) & System.Environment.NewLine
        End If
        If NumSelected(20) > 1 Then
            'Run FWD 2-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(20))) & System.Environment.NewLine
        End If
        If NumSelected(21) > 1 Then
            'Run REV 2-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(21))) & System.Environment.NewLine
        End If
        If NumSelected(22) > 1 Then
            'Run FWD 3-Wire
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.TooManyInputs, digin1ComboBox.Items(digin1ComboBox.FindEnum(22))) & System.Environment.NewLine
        End If
        ' Dependency rule: enum 5 on any input needs enum 4 on some input. The message names both
        ' items.
        If NumSelected(5) > 0 And NumSelected(4) <= 0 Then
            'The start stop drive inputs have to match: forward/reverse maps to start/stop, and higher functions require start stop
            ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.StartStopInput, digin1ComboBox.Items(digin1ComboBox.FindEnum(5)).EnumText, digin1ComboBox.Items(digin1ComboBox.FindEnum(4)).EnumText) & System.Environment.NewLine
        End If
        'Check if direction selected if parameter 190 set to direction mode:
        Dim SelectCheck As Integer = Wizard.GetCachedParameter(portNumber, 190).InternalValue
        ' Only internal values 1 and 2 of parameter 190 turn on the direction-mode checks; any
        ' other value skips them.
        If SelectCheck = 1 Or SelectCheck = 2 Then
            Dim missing As String = ""
            ' When the constructor received the page that holds parameter 190, each direction-mode
            ' message gets an extra line naming that page's tree text. Otherwise missing stays
            ' empty.
            If PageWithParam190 IsNot Nothing Then
                missing = System.Environment.NewLine & String.Format(My.Resources.PF700H_DigitalIn_Page2.P190SetOnPage, PageWithParam190.TreeItemText)
            End If
            ' Each of enums 6, 8, 9, 11 and 12, when assigned anywhere, adds one message built
            ' from the same resource text and that item's name.
            If NumSelected(6) > 0 Then
                'Bipolar
                ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.DirectionModeBiPolar, digin1ComboBox.Items(digin1ComboBox.FindEnum(6)).EnumText) & missing & System.Environment.NewLine
            End If
            If NumSelected(8) > 0 Then
                'Jog REV
                ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.DirectionModeBiPolar, digin1ComboBox.Items(digin1ComboBox.FindEnum(8)).EnumText) & missing & System.Environment.NewLine
            End If
            If NumSelected(9) > 0 Then
                'Jog DIG IN
                ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.DirectionModeBiPolar, digin1ComboBox.Items(digin1ComboBox.FindEnum(9)).EnumText) & missing & System.Environment.NewLine
            End If
            If NumSelected(11) > 0 Then
                'Reverse
                ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.DirectionModeBiPolar, digin1ComboBox.Items(digin1ComboBox.FindEnum(11)).EnumText) & missing & System.Environment.NewLine
            End If
            If NumSelected(12) > 0 Then
                'Forward
                ErrMsg = ErrMsg & String.Format(My.Resources.PF700H_DigitalIn_Page2.DirectionModeBiPolar, digin1ComboBox.Items(digin1ComboBox.FindEnum(12)).EnumText) & missing & System.Environment.NewLine
            End If
        End If

        Dim success As Boolean = True
        ' Every message ends in Environment.NewLine. On Windows that is two characters, so the
        ' Substring removes only the final line break.
        If ErrMsg.Length > 0 Then
            success = False
            ErrMsg = ErrMsg.Substring(0, ErrMsg.Length - 2)
        End If
        ' Always called, so an empty ErrMsg clears an error left on TerminalBlock by an earlier
        ' check.
        Wizard.WizardErrorProvider.SetError(TerminalBlock, ErrMsg)
        Return success
    End Function

    ''' <summary>
    ''' Hooked in OnLoad to cached parameter 190. Running IsPageLegal again refreshes the unit
    ''' labels, the preset limits and the direction-mode errors that depend on that parameter.
    ''' </summary>
    Protected Sub cp_ParameterValueChangeEvent(ByVal sender As Object, ByVal e As ParameterValueEventArgs)
        Dim success As Boolean = IsPageLegal()
    End Sub
    ''' <summary>
    ''' Shared by all six input combos. A change here checks only the input rules, not the preset
    ''' limits or the base checks.
    ''' </summary>
    Protected Sub diginComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles digin2ComboBox.SelectedIndexChanged, digin1ComboBox.SelectedIndexChanged, digin6ComboBox.SelectedIndexChanged, digin5ComboBox.SelectedIndexChanged, digin4ComboBox.SelectedIndexChanged, digin3ComboBox.SelectedIndexChanged
        Dim success As Boolean = SetType2Error()
    End Sub
End Class
