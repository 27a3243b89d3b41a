' A wizard page that configures where the drive gets its speed reference and edits the settings
' for the chosen source. The source combo box decides which panel is shown. Two analog inputs, MOP
' and seven presets can also be edited; four DPI port choices only show a panel. Most text boxes
' bind to parameters through the base page, while parameters 320, 321 and 194 are bitfields packed
' from combo boxes by the ReturnParam functions. These are written into the parameter cache on
' each edit, then checked in IsPageLegal, written in ApplyChanges and listed in GetPendingChanges.
' While the page is shown, a background thread polls the selected analog input's live value into a
' label until CloseThread stops it.
Imports System.Threading
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Collections
Imports System.Threading.Thread

Public Class PF700H_SpeedTorqueControl_Page
    Inherits SylaTec.WizardPage

    ''' <summary>
    ''' Source codes compared with SelectedItem.EnumValue of speedcontrolComboBox to decide which
    ''' panel ModifyVisible shows and which bits the ReturnParam functions touch.
    ''' </summary>
    Protected ANALOG1INDEX As Integer = 1
    Protected ANALOG2INDEX As Integer = 2
    Protected MOPINDEX As Integer = 9
    Protected PRESETSPEED1INDEX As Integer = 11
    Protected PRESETSPEED2INDEX As Integer = 12
    Protected PRESETSPEED3INDEX As Integer = 13
    Protected PRESETSPEED4INDEX As Integer = 14
    Protected PRESETSPEED5INDEX As Integer = 15
    Protected PRESETSPEED6INDEX As Integer = 16
    Protected PRESETSPEED7INDEX As Integer = 17

    ''' <summary>
    ''' The DPI port choices only make their panel visible; ModifyVisible never enables them and no
    ''' parameter is built from them here.
    ''' </summary>
    Protected DPIPORT1INDEX As Integer = 18
    Protected DPIPORT2INDEX As Integer = 19
    Protected DPIPORT3INDEX As Integer = 20
    Protected DPIPORT5INDEX As Integer = 22
    ''' <summary>
    ''' UpdateGraphicBox uses the active colour for the selected analog input's labels and bars and
    ''' the inactive colour for the other input.
    ''' </summary>
    Protected ACTIVECOLOR As Color = Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
    Protected INACTIVECOLOR As Color = Color.FromKnownColor(System.Drawing.KnownColor.ActiveBorder)

    ''' <summary>
    ''' Run flag for the polling loop in AnalogValueUpdate, read on the worker thread. OnPageShow
    ''' sets it, and both CloseThread and the worker's error path clear it.
    ''' </summary>
    Protected IndicatorUpdate As Boolean = False
    ''' <summary>
    ''' Worker running AnalogValueUpdate. Nothing means no poller is running, so OnPageShow starts a
    ''' new one and CloseThread has nothing to stop.
    ''' </summary>
    Protected AnalogValueUpdater As Thread = Nothing

    ''' <summary>
    ''' Width of the strings made by IntToBinaryString; every Substring(Bits - n, 1) lookup counts
    ''' back from the right, so Bits - 1 is bit 0 and Bits - 2 is bit 1. OnLoad raises it to 32 at
    ''' run time.
    ''' </summary>
    Protected Bits As Integer = 16

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' In the designer it only calls the base OnLoad, leaving Bits at 16 and skipping the parameter
    ''' lookups, which need a live Wizard.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If
        ' Must be set before any IntToBinaryString call that uses it, so the bit lookups in
        ' InitializePageParameters and ToggleAnalog index a 32 character string.
        Bits = 32

        ' ******************* load strings from resources just to speed up page refresh *******************
        number1text.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.Number1TextValue
        number2text.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.Number2TextValue
        number5text.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.Number5TextValue
        number6text.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.Number6TextValue
        ' Each bar is kept 2 pixels high, so it reads as a line in the analog picture whose colour
        ' UpdateGraphicBox changes.
        number1bar.Height = 2
        number2bar.Height = 2
        number5bar.Height = 2
        number6bar.Height = 2

        ' ******************* Handles Tooltips *******************
        Wizard.WizardToolTip.SetToolTip(Me.speedcontrolLabel, "[P90 - " & Wizard.GetCachedParameter(portNumber, 90).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.signaltypeLabel, "[P320 - " & Wizard.GetCachedParameter(portNumber, 320).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.squarerootLabel, "[P321 - " & Wizard.GetCachedParameter(portNumber, 321).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.lossLabel, "[P324 - " & Wizard.GetCachedParameter(portNumber, 324).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.lnhiLabel, "[P322 - " & Wizard.GetCachedParameter(portNumber, 322).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.analoglnhiLabel2, "[P91 - " & Wizard.GetCachedParameter(portNumber, 91).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.lnloLabel, "[P323 - " & Wizard.GetCachedParameter(portNumber, 323).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.analoglnloLabel2, "[P92 - " & Wizard.GetCachedParameter(portNumber, 92).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.savepowerdownLabel, "[P194 - " & Wizard.GetCachedParameter(portNumber, 194).pi.strName & "]")
        ' Both MOP save options are packed into the same parameter 194 (bit 1 for stop, bit 0 for
        ' power down), so they share one tooltip.
        Wizard.WizardToolTip.SetToolTip(Me.savestopLabel, "[P194 - " & Wizard.GetCachedParameter(portNumber, 194).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.moprateLabel, "[P195 - " & Wizard.GetCachedParameter(portNumber, 195).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.presetspeed1Label, "[P101 - " & Wizard.GetCachedParameter(portNumber, 101).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.presetspeed2Label, "[P102 - " & Wizard.GetCachedParameter(portNumber, 102).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.presetspeed3Label, "[P103 - " & Wizard.GetCachedParameter(portNumber, 103).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.presetspeed4Label, "[P104 - " & Wizard.GetCachedParameter(portNumber, 104).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.presetspeed5Label, "[P105 - " & Wizard.GetCachedParameter(portNumber, 105).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.presetspeed6Label, "[P106 - " & Wizard.GetCachedParameter(portNumber, 106).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(Me.presetspeed7Label, "[P107 - " & Wizard.GetCachedParameter(portNumber, 107).pi.strName & "]")

        ' Clears the dirty flag so that setup work done before this point does not count as a user
        ' edit.
        Me.Dirty = False

        ' These are the boxes whose UserEngMaxValue and UserEngMinValue SetMinMax assigns, from
        ' ModifyMinMax right after the base load.
        analogln1hiTextBox.OverrideParameterBounds = True
        analogln2hiTextBox.OverrideParameterBounds = True
        analogln1loTextBox.OverrideParameterBounds = True
        analogln2loTextBox.OverrideParameterBounds = True
        speedrefahiTextBox.OverrideParameterBounds = True
        speedrefaloTextBox.OverrideParameterBounds = True
        moprateTextBox.OverrideParameterBounds = True
        presetspeed1TextBox.OverrideParameterBounds = True
        presetspeed2TextBox.OverrideParameterBounds = True
        presetspeed3TextBox.OverrideParameterBounds = True
        presetspeed4TextBox.OverrideParameterBounds = True
        presetspeed5TextBox.OverrideParameterBounds = True
        presetspeed6TextBox.OverrideParameterBounds = True
        presetspeed7TextBox.OverrideParameterBounds = True
        ' Runs the base load before ModifyMinMax and ModifyVisible, which read the signal type and
        ' source combo boxes and the cached parameters.
        MyBase.OnLoad(e)

        ModifyMinMax()
        ModifyVisible()

    End Sub
    ''' <summary>
    ''' Returns False until the page has loaded, so no legality icons are shown for a half-built
    ''' page. Otherwise it combines the base check with a check on each packed bitfield.
    ''' </summary>
    Public Overrides Function IsPageLegal() As Boolean
        ' this code prevents icons from being generated prematurely
        If Not WizardPageLoaded Then
            Return False
        End If

        Dim success As Boolean = True
        ' Re-clamps bounds first, so a signal type change is reflected in the limits before the
        ' base check tests the text boxes.
        ModifyMinMax()

        ' Each check below can only set success to False, so all three bitfields are tested even
        ' after one fails.
        success = MyBase.IsPageLegal

        ' Tests the value the combo boxes would produce, not the cached value alone, against the
        ' limits of parameter 320 on this port.
        If Not Wizard.IsParameterInternalValueLegal(ReturnParam320, 320, portNumber) Then
            success = False
        End If
        If Not Wizard.IsParameterInternalValueLegal(ReturnParam321, 321, portNumber) Then
            success = False
        End If
        If Not Wizard.IsParameterInternalValueLegal(ReturnParam194, 194, portNumber) Then
            success = False
        End If

        Return success
    End Function

    ''' <summary>
    ''' Before the page has loaded it returns an empty WriteResult and writes nothing. Otherwise it
    ''' writes the base page's parameters, then 320, 321 and 194 in that order, and stops at the
    ''' first result with major errors.
    ''' </summary>
    Public Overrides Function ApplyChanges() As SylaTec.WriteResult
        ' this code prevents settings from being updated prematurely
        If Not WizardPageLoaded Then
            Return New SylaTec.WriteResult
        End If

        ' Results are added together with +, so the returned value holds what every write
        ' attempted so far reported.
        Dim result As SylaTec.WriteResult = MyBase.ApplyChanges

        If result.HasMajorErrors Then Return result

        ' The last argument is False for each of the three bitfield writes; its meaning is defined
        ' by WriteInternalValueToParameter.
        result += Wizard.WriteInternalValueToParameter(ReturnParam320, 320, portNumber, False)
        If result.HasMajorErrors Then Return result

        result += Wizard.WriteInternalValueToParameter(ReturnParam321, 321, portNumber, False)
        If result.HasMajorErrors Then Return result

        result += Wizard.WriteInternalValueToParameter(ReturnParam194, 194, portNumber, False)
        If result.HasMajorErrors Then Return result

        Return result
    End Function

    ''' <summary>
    ''' Lists the base page's changes followed by the three packed bitfields. The bitfields are
    ''' passed as binary strings of Bits characters, for example 32 characters after OnLoad.
    ''' </summary>
    Public Overrides Function GetPendingChanges() As ArrayList
        Dim pendingChanges As New ArrayList
        pendingChanges.AddRange(MyBase.GetPendingChanges)
        pendingChanges.AddRange(Wizard.GetPendingChangesForParameter(320, IntToBinaryString(ReturnParam320), portNumber))
        pendingChanges.AddRange(Wizard.GetPendingChangesForParameter(194, IntToBinaryString(ReturnParam194), portNumber))
        pendingChanges.AddRange(Wizard.GetPendingChangesForParameter(321, IntToBinaryString(ReturnParam321), portNumber))

        Return pendingChanges

    End Function

    ''' <summary>
    ''' Fills the combo boxes from the cached bitfields after the base page has loaded its own
    ''' parameters. Their SelectedIndexChanged handlers only mark the page dirty once
    ''' WizardPageLoaded is True.
    ''' </summary>
    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()

        ' Shows the panel for the current source before the bitfields are decoded.
        ModifyVisible()

        ' Get parameter and then convert into binarystring
        Dim basevalue As Integer
        Dim adder As String

        ' Parameter 194 maps a set bit to index 0 and a clear bit to index 1. For example, value 2
        ' has bit 1 set and bit 0 clear, which gives savestop index 0 and savepowerdown index 1.
        ' ReturnParam194 uses the same mapping.
        basevalue = Wizard.GetCachedParameter(portNumber, 194).InternalValue
        adder = IntToBinaryString(basevalue)
        ' With Bits at 32 the string has 32 characters, so index 30 is bit 1.
        If adder.Substring(Bits - 2, 1) = "1" Then
            savestopComboBox.SelectedIndex = 0
        Else
            savestopComboBox.SelectedIndex = 1
        End If

        ' Index Bits - 1 is the last character, the least significant bit 0.
        If adder.Substring(Bits - 1, 1) = "1" Then
            savepowerdownComboBox.SelectedIndex = 0
        Else
            savepowerdownComboBox.SelectedIndex = 1
        End If

        ' Parameter 320 is the other way round: a clear bit selects index 0, as ReturnParam320
        ' expects when it clears the bit for index 0. Bit 0 drives input 1 and bit 1 drives input
        ' 2; value 1 gives signaltype1 index 1 and signaltype2 index 0.
        basevalue = Wizard.GetCachedParameter(portNumber, 320).InternalValue
        adder = IntToBinaryString(basevalue)
        If adder.Substring(Bits - 1, 1) = "0" Then
            signaltype1ComboBox.SelectedIndex = 0
        Else
            signaltype1ComboBox.SelectedIndex = 1
        End If
        If adder.Substring(Bits - 2, 1) = "0" Then
            signaltype2ComboBox.SelectedIndex = 0
        Else
            signaltype2ComboBox.SelectedIndex = 1
        End If


    End Sub


    ''' <summary>
    ''' Body of the AnalogValueUpdater thread. Every 500 ms it reads parameter 16 (analog input 1)
    ''' or parameter 17 (analog input 2) as engineering text and shows it in AnalogValue, depending
    ''' on the selected source. All control access goes through the Invoke-based helpers below,
    ''' because this runs off the UI thread.
    ''' </summary>
    Protected Sub AnalogValueUpdate()
        Dim value As String = ""
        ' Checked once per pass, so once IndicatorUpdate is False the loop ends after the current
        ' read and sleep.
        While IndicatorUpdate
            ' When called from this thread before the form handle exists, the helper returns 0, so
            ' this test passes.
            If (GetSpeedControlComboBox_SelIndex() >= 0) Then
                If GetSpeedControlComboBox_SelItem.EnumValue = ANALOG1INDEX Then
                    ' value is filled through the out argument and is only shown when the call
                    ' returns Okay.
                    If DeviceAccessObj.GetParameterEngineerValueString(Me.PortNumber, 16, value) = ZenmeTro.DpiErrors.Okay Then
                        Me.SetLabelText(AnalogValue, value)
                        System.Threading.Thread.Sleep(500)
                    Else
                        ' error out of the loop
                        IndicatorUpdate = False
                        ' A failed read ends polling for good until OnPageShow starts a new
                        ' thread. The message box only appears when the device object has error
                        ' text.
                        If DeviceAccessObj.LastError.Length > 0 Then
                            MsgBox(DeviceAccessObj.LastError)
                        End If
                    End If
                ElseIf GetSpeedControlComboBox_SelItem.EnumValue = ANALOG2INDEX Then
                    If DeviceAccessObj.GetParameterEngineerValueString(Me.PortNumber, 17, value) = ZenmeTro.DpiErrors.Okay Then
                        Me.SetLabelText(AnalogValue, value)
                        System.Threading.Thread.Sleep(500)
                    Else
                        ' error out of the loop
                        IndicatorUpdate = False
                        If DeviceAccessObj.LastError.Length > 0 Then
                            MsgBox(DeviceAccessObj.LastError)
                        End If
                    End If
                Else
                    ' Any other source still sleeps 500 ms, so polling resumes as soon as an
                    ' analog source is selected.
                    System.Threading.Thread.Sleep(500)
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Delegate type that lets GetSpeedControlComboBox_SelIndex call itself again on the UI thread
    ''' through Invoke.
    ''' </summary>
    Protected Delegate Function GetSpeedControlComboBox_SelIndex_Del() As Integer
    ''' <summary>
    ''' Gives the combo box's SelectedIndex to any thread. Off the UI thread it marshals a call to
    ''' itself through Invoke. If the handle does not exist yet, it returns 0 and does not read the
    ''' box.
    ''' </summary>
    Protected Function GetSpeedControlComboBox_SelIndex() As Integer
        Dim retval As Integer = 0

        If (Me.speedcontrolComboBox.InvokeRequired) Then
            If Me.IsHandleCreated = True Then
                ' Invoke blocks the worker until the UI thread has run the call; it returns an
                ' Object, which becomes Integer here.
                retval = Invoke(New GetSpeedControlComboBox_SelIndex_Del(AddressOf GetSpeedControlComboBox_SelIndex))
            End If
        Else
            retval = Me.speedcontrolComboBox.SelectedIndex
        End If

        Return retval
    End Function

    Protected Delegate Function GetSpeedControlComboBox_SelItem_Del() As Object
    ''' <summary>
    ''' Same marshalling as GetSpeedControlComboBox_SelIndex, but for SelectedItem. Without a handle
    ''' it returns Nothing, and then the caller's EnumValue lookup fails.
    ''' </summary>
    Protected Function GetSpeedControlComboBox_SelItem() As Object
        Dim retval As Object = Nothing

        If (Me.speedcontrolComboBox.InvokeRequired) Then
            If Me.IsHandleCreated = True Then
                retval = Invoke(New GetSpeedControlComboBox_SelItem_Del(AddressOf GetSpeedControlComboBox_SelItem))
            End If
        Else
            retval = Me.speedcontrolComboBox.SelectedItem
        End If

        Return retval
    End Function


    Protected Delegate Sub SetLabelText_Del(ByRef label As Label, ByRef Text As String)
    ''' <summary>
    ''' Sets a label's text from any thread by calling itself again through Invoke. When the page
    ''' handle has not been created, the text is dropped.
    ''' </summary>
    Protected Sub SetLabelText(ByRef label As Label, ByRef Text As String)
        If (label.InvokeRequired) Then
            If Me.IsHandleCreated = True Then
                ' The label and text are passed as Invoke arguments and run again through this
                ' method on the UI thread, where InvokeRequired is False.
                Invoke(New SetLabelText_Del(AddressOf SetLabelText), label, Text)
            End If
        Else
            label.Text = Text
        End If
    End Sub

    ''' <summary>
    ''' Starts polling and sets the speed unit labels each time the page is shown. The flag is set
    ''' before the thread is made, so the new loop's first check passes.
    ''' </summary>
    Public Overrides Sub OnPageShow()
        IndicatorUpdate = True

        ' A thread is only created when none is held. CloseThread sets the field back to Nothing,
        ' so each show after a hide starts a fresh thread.
        If AnalogValueUpdater Is Nothing Then
            AnalogValueUpdater = New System.Threading.Thread(AddressOf AnalogValueUpdate)
            ' Copies the UI culture, so any culture-dependent work on the worker thread uses the
            ' same culture as the page.
            AnalogValueUpdater.CurrentUICulture = System.Globalization.CultureInfo.CurrentUICulture
            AnalogValueUpdater.Start()
        End If

        Dim testbit As Boolean = False

        ' Checks parameter 79 on port 0 first, and the unit labels keep their current text when
        ' that parameter does not exist.
        Wizard.DeviceAccessObj.GetDoesParameterExists(New ParameterID(0, 79, ParameterType.RealParameter), testbit)
        If testbit Then
            Dim value As Integer = (Wizard.GetCachedParameter(portNumber, 79).InternalValue)
            ' Folds 2 to 4 down by 2, so 3 becomes 1 and 4 becomes 2, while 0 and 1 stay as they
            ' are. For example, 3 becomes 1 and gives RPM, and 2 becomes 0 and gives Hz.
            If value > 1 And value <= 4 Then
                value = value - 2
            End If

            ' Only a folded value of 1 selects the RPM text; every other value selects Hz.
            If value = 1 Then
                speedrefahiLabel2.Text = My.Resources.PF700H_DirectionTest_Page2.RPM
                speedrefaloLabel2.Text = My.Resources.PF700H_DirectionTest_Page2.RPM
                moprateLabel2.Text = My.Resources.PF700H_DirectionTest_Page2.RPM
                presetspeedLabel2.Text = My.Resources.PF700H_DirectionTest_Page2.RPM
            Else
                speedrefahiLabel2.Text = My.Resources.PF700H_DirectionTest_Page2.Hz
                speedrefaloLabel2.Text = My.Resources.PF700H_DirectionTest_Page2.Hz
                moprateLabel2.Text = My.Resources.PF700H_DirectionTest_Page2.Hz
                presetspeedLabel2.Text = My.Resources.PF700H_DirectionTest_Page2.Hz
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stops the poller when the user leaves the page, so it does not keep reading the device while
    ''' the page is hidden.
    ''' </summary>
    Public Overrides Sub OnPageUnshow()
        CloseThread()
    End Sub
    ''' <summary>
    ''' Clears the run flag and waits up to one second for the loop to finish its current read and
    ''' 500 ms sleep, then calls Abort if the thread has not ended. Exceptions from Abort are caught
    ''' and ignored. The field is then cleared, so OnPageShow will start a new thread.
    ''' </summary>
    Public Sub CloseThread()
        IndicatorUpdate = False
        If AnalogValueUpdater Is Nothing Then
            Exit Sub
        End If
        If AnalogValueUpdater.Join(1000) = False Then
            'timeout - then kill
            Try
                AnalogValueUpdater.Abort()
            Catch ex As Exception
            End Try
        End If
        ' Also reached after a timed-out Abort, so a thread that ignores the abort is no longer
        ' tracked.
        AnalogValueUpdater = Nothing
    End Sub

    Protected Sub SetMinMax(ByRef myTextBox As SylaTec.ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        ' Boxes with no parameter bound (number 0 or less) are skipped completely, including the
        ' bound update.
        If myTextBox.ParameterNumber <= 0 Then
            Exit Sub
        End If
        ' A value above the new maximum is replaced in the text box and the cache. The message
        ' shows the old value next to the new maximum; the minimum branch below works the same
        ' way.
        If Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
            ' Text is set before SetError on purpose. Setting it raises TextChanged, and
            ' UnsetInfoDueToTextChanged then clears the box's message. If SetError came first,
            ' that message would be wiped at once.
            myTextBox.Text = newMax
            Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_SpeedTorqueControl_Page2.NewMaxChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
            Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
        ElseIf Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
            myTextBox.Text = newMin
            Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_SpeedTorqueControl_Page2.NewMinChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
            Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
        End If
        ' Bounds are stored whether or not clamping happened, so later user input is checked
        ' against them.
        myTextBox.UserEngMaxValue = newMax
        myTextBox.UserEngMinValue = newMin
    End Sub

    ''' <summary>
    ''' Sets the limits for every bound text box from the current signal types and the cached
    ''' parameters. IsPageLegal calls it on every check, so limits follow changes at once.
    ''' </summary>
    Protected Sub ModifyMinMax()
        If signaltype1ComboBox.SelectedIndex = 0 Then
            ' Signal type index 0 limits input 1 to 0 to 10 and index 1 to 4 to 20. The decimal
            ' separator comes from the current culture, so the text is "10.000" under a culture
            ' that uses "." and "10,000" under one that uses ",".
            SetMinMax(analogln1loTextBox, "10" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000", "0" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000")
            SetMinMax(analogln1hiTextBox, "10" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000", "0" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000")
        Else
            SetMinMax(analogln1loTextBox, "20" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000", "4" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000")
            SetMinMax(analogln1hiTextBox, "20" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000", "4" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000")
        End If
        If signaltype2ComboBox.SelectedIndex = 0 Then
            ' Input 2 at index 0 runs from -10 to 10, unlike input 1, which starts at 0; index 1
            ' gives 4 to 20 as for input 1.
            SetMinMax(analogln2loTextBox, "10" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000", "-10" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000")
            SetMinMax(analogln2hiTextBox, "10" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000", "-10" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000")
        Else
            SetMinMax(analogln2loTextBox, "20" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000", "4" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000")
            SetMinMax(analogln2hiTextBox, "20" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000", "4" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "000")
        End If

        ' Speed reference limits and all seven preset limits are symmetric around the engineering
        ' text of parameter 82. For example, "60.0" gives a range of "-60.0" to "60.0".
        SetMinMax(speedrefahiTextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" + Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(speedrefaloTextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" + Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        ' The MOP rate runs from 0.2 up to the engineering value of parameter 55.
        SetMinMax(moprateTextBox, Wizard.GetCachedParameter(portNumber, 55).piEng.strEngValue, "0" + System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator + "2")
        SetMinMax(presetspeed1TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" + Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(presetspeed2TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" + Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(presetspeed3TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" + Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(presetspeed4TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" + Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(presetspeed5TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" + Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(presetspeed6TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" + Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
        SetMinMax(presetspeed7TextBox, Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue, "-" + Wizard.GetCachedParameter(portNumber, 82).piEng.strEngValue)
    End Sub

    ''' <summary>
    ''' Clears the message that SetMinMax showed on a box once that box's text changes.
    ''' </summary>
    Private Sub UnsetInfoDueToTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles analogln1hiTextBox.TextChanged, analogln1loTextBox.TextChanged, analogln2hiTextBox.TextChanged, analogln2loTextBox.TextChanged, speedrefahiTextBox.TextChanged, speedrefaloTextBox.TextChanged _
    , moprateTextBox.TextChanged, presetspeed1TextBox.TextChanged, presetspeed2TextBox.TextChanged, presetspeed3TextBox.TextChanged, presetspeed4TextBox.TextChanged, presetspeed5TextBox.TextChanged, presetspeed6TextBox.TextChanged, presetspeed7TextBox.TextChanged

        Wizard.WizardInfoProvider.SetError(CType(sender, Control), "")
    End Sub


    ''' <summary>
    ''' Writes the value as exactly Bits characters of "0" and "1", most significant bit first.
    ''' bitValue starts at 2^Bits and halves before each test. For example, with Bits 32 and input
    ''' 5, the result is 29 zeros followed by "101". A negative input never reaches any bitValue and
    ''' gives all zeros.
    ''' </summary>
    Protected Function IntToBinaryString(ByVal initialInt As Long) As String
        Dim count As Integer
        ' Math.Pow returns a Double, and the result is converted to Long. Powers of two up to 2^32
        ' are exact, so halving stays exact.
        Dim bitValue As Long = Math.Pow(2, Bits)
        Dim scratch As String = ""

        ' Runs Bits times, once for each character, from the highest bit down to bit 0.
        For count = Bits - 1 To 0 Step -1
            bitValue = bitValue / 2
            If initialInt >= bitValue Then
                scratch = scratch + "1"
                initialInt = initialInt - bitValue
            Else
                scratch = scratch + "0"
            End If
        Next

        Return scratch
    End Function

    ''' <summary>
    ''' Starts from the cached parameter 320 and writes each signal type box's bit only while that
    ''' box is Enabled. Bit 0 belongs to input 1 and bit 1 to input 2. Index 0 clears the bit and
    ''' any other index sets it.
    ''' </summary>
    Protected Function ReturnParam320() As Integer
        Dim theValue As Integer = Wizard.GetCachedParameter(portNumber, 320).InternalValue
        If signaltype1ComboBox.Enabled = True Then
            If signaltype1ComboBox.SelectedIndex = 0 Then
                ' And 254 keeps only bits 1 to 7, so bit 0 is cleared: 3 And 254 = 2. Or 1 sets
                ' bit 0.
                theValue = theValue And 254
            Else
                theValue = theValue Or 1
            End If
        End If
        If signaltype2ComboBox.Enabled = True Then
            If signaltype2ComboBox.SelectedIndex = 0 Then
                ' And 253 keeps bits 0 and 2 to 7, which clears bit 1: 3 And 253 = 1. Or 2 sets
                ' bit 1.
                theValue = theValue And 253
            Else
                theValue = theValue Or 2
            End If
        End If
        Return theValue
    End Function

    ''' <summary>
    ''' Changes parameter 194 only when MOP is the selected source; otherwise the cached value is
    ''' returned unchanged. Index 1 clears a bit and index 0 sets it, matching
    ''' InitializePageParameters. Savestop controls bit 1 and savepowerdown controls bit 0.
    ''' </summary>
    Protected Function ReturnParam194() As Integer
        Dim theValue As Integer = Wizard.GetCachedParameter(portNumber, 194).InternalValue
        If speedcontrolComboBox.SelectedIndex >= 0 Then
            ' With no selection, SelectedIndex is -1 and the outer test skips the SelectedItem
            ' lookup.
            If speedcontrolComboBox.SelectedItem.EnumValue = Me.MOPINDEX Then
                If savestopComboBox.SelectedIndex = 1 Then
                    ' And 253 clears bit 1 and keeps bits 0 and 2 to 7. For example, cached 3 with
                    ' both boxes at index 1 gives 3 And 253 = 1, then 1 And 254 = 0.
                    theValue = theValue And 253 'AND
                Else
                    theValue = theValue Or 2 'OR
                End If
                If savepowerdownComboBox.SelectedIndex = 1 Then
                    theValue = theValue And 254 'AND
                Else
                    theValue = theValue Or 1 'OR
                End If
            End If
        End If

        Return theValue
    End Function

    ''' <summary>
    ''' One square root combo box serves both analog inputs. It writes bit 0 of parameter 321 when
    ''' input 1 is the source and bit 1 when input 2 is, using the same And/Or masks as
    ''' ReturnParam320. Any other source leaves the cached value unchanged.
    ''' </summary>
    Protected Function ReturnParam321() As Integer
        Dim theValue As Integer = Wizard.GetCachedParameter(portNumber, 321).InternalValue
        If speedcontrolComboBox.SelectedIndex >= 0 Then
            ' Index 0 clears the bit and index 1 sets it, the reverse of the 194 mapping.
            ' ToggleAnalog reads the bit back straight into SelectedIndex.
            If speedcontrolComboBox.SelectedItem.EnumValue = Me.ANALOG1INDEX Then
                If squarerootComboBox.SelectedIndex = 0 Then
                    theValue = theValue And 254 'AND
                Else
                    theValue = theValue Or 1 'OR
                End If
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = Me.ANALOG2INDEX Then
                If squarerootComboBox.SelectedIndex = 0 Then
                    theValue = theValue And 253 'AND
                Else
                    theValue = theValue Or 2 'OR
                End If
            End If
        End If

        Return theValue
    End Function


    ''' <summary>
    ''' A new source selection rebuilds which panels and fields are shown.
    ''' </summary>
    Protected Sub speedcontrolComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles speedcontrolComboBox.SelectedIndexChanged
        ModifyVisible()
    End Sub
    ''' <summary>
    ''' Hides and disables everything first, then shows and enables only the panel and fields for
    ''' the selected source. Anything not made visible again here stays hidden. A subclass hook runs
    ''' last, followed by a legality check.
    ''' </summary>
    Protected Sub ModifyVisible()
        ' Because everything is reset first, each branch below only has to turn things on.
        ClearVisible()

        If speedcontrolComboBox.SelectedIndex >= 0 Then
            If speedcontrolComboBox.SelectedItem.EnumValue = ANALOG1INDEX Then
                analogPanel.Visible = True
                picturePanel.Visible = True
                analogPanel.Enabled = True
                picturePanel.Enabled = True
                analogValueLabel.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.Analog1Value
                ToggleAnalog(1)
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = ANALOG2INDEX Then
                analogPanel.Visible = True
                picturePanel.Visible = True
                analogPanel.Enabled = True
                picturePanel.Enabled = True
                analogValueLabel.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.Analog2Value
                ToggleAnalog(2)
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = MOPINDEX Then
                mopPanel.Visible = True
                mopPanel.Enabled = True
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = PRESETSPEED1INDEX Then
                presetPanel.Visible = True
                presetPanel.Enabled = True
                TogglePreset(1)
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = PRESETSPEED2INDEX Then
                presetPanel.Visible = True
                presetPanel.Enabled = True
                TogglePreset(2)
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = PRESETSPEED3INDEX Then
                presetPanel.Visible = True
                presetPanel.Enabled = True
                TogglePreset(3)
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = PRESETSPEED4INDEX Then
                presetPanel.Visible = True
                presetPanel.Enabled = True
                TogglePreset(4)
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = PRESETSPEED5INDEX Then
                presetPanel.Visible = True
                presetPanel.Enabled = True
                TogglePreset(5)
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = PRESETSPEED6INDEX Then
                presetPanel.Visible = True
                presetPanel.Enabled = True
                TogglePreset(6)
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = PRESETSPEED7INDEX Then
                presetPanel.Visible = True
                presetPanel.Enabled = True
                TogglePreset(7)
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = DPIPORT1INDEX Then
                ' The DPI port panels are only made visible and stay disabled after ClearVisible.
                DPIPort1Panel.Visible = True
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = DPIPORT2INDEX Then
                DPIPort2Panel.Visible = True
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = DPIPORT3INDEX Then
                DPIPort3Panel.Visible = True
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = DPIPORT5INDEX Then
                DPIPort5Panel.Visible = True
            End If
        End If
        ' Runs after this page's own visibility is settled, so an override sees it and can change
        ' it.
        Me.AdditionalVisibleModify()

        ' Called for its side effects on the page's legality display; the return value is not
        ' used.
        Me.IsPageLegal()
    End Sub

    ''' <summary>
    ''' Empty hook, called at the end of ModifyVisible before the legality check, for subclasses to
    ''' adjust visibility.
    ''' </summary>
    Public Overridable Sub AdditionalVisibleModify()
    End Sub
    ''' <summary>
    ''' Hides every source-specific control and disables most of them. The signal type boxes, the
    ''' picture labels and the unit labels of the MOP panel are only hidden. ReturnParam320 tests
    ''' Enabled, so its signal type bits can still follow the boxes while they are hidden.
    ''' </summary>
    Public Sub ClearVisible()
        presetspeed1Label.Visible = False
        presetspeed1TextBox.Visible = False
        presetspeed1TextBox.Enabled = False
        presetspeed2Label.Visible = False
        presetspeed2TextBox.Visible = False
        presetspeed2TextBox.Enabled = False
        presetspeed3Label.Visible = False
        presetspeed3TextBox.Visible = False
        presetspeed3TextBox.Enabled = False
        presetspeed4Label.Visible = False
        presetspeed4TextBox.Visible = False
        presetspeed4TextBox.Enabled = False
        presetspeed5Label.Visible = False
        presetspeed5TextBox.Visible = False
        presetspeed5TextBox.Enabled = False
        presetspeed6Label.Visible = False
        presetspeed6TextBox.Visible = False
        presetspeed6TextBox.Enabled = False
        presetspeed7Label.Visible = False
        presetspeed7TextBox.Visible = False
        presetspeed7TextBox.Enabled = False
        presetspeedLabel2.Visible = False
        loss1ComboBox.Enabled = False
        loss1ComboBox.Visible = False
        loss2ComboBox.Enabled = False
        loss2ComboBox.Visible = False
        lossLabel.Visible = False
        signaltype1ComboBox.Visible = False
        signaltype2ComboBox.Visible = False
        squarerootComboBox.Visible = False
        squarerootComboBox.Enabled = False
        squarerootLabel.Visible = False
        analogln1hiTextBox.Visible = False
        analogln1hiTextBox.Enabled = False
        analogln1loTextBox.Visible = False
        analogln1loTextBox.Enabled = False
        analogln2hiTextBox.Visible = False
        analogln2hiTextBox.Enabled = False
        analogln2loTextBox.Visible = False
        analogln2loTextBox.Enabled = False
        speedrefahiLabel2.Visible = False
        speedrefahiTextBox.Visible = False
        speedrefahiTextBox.Enabled = False
        speedrefaloLabel2.Visible = False
        speedrefaloTextBox.Visible = False
        speedrefaloTextBox.Enabled = False
        analoglnhiLabel2.Visible = False
        analoglnloLabel2.Visible = False

        presetPanel.Visible = False
        analogPanel.Visible = False
        mopPanel.Visible = False
        picturePanel.Visible = False

        presetPanel.Enabled = False
        analogPanel.Enabled = False
        mopPanel.Enabled = False
        picturePanel.Enabled = False

        DPIPort1Panel.Visible = False
        DPIPort2Panel.Visible = False
        DPIPort3Panel.Visible = False
        DPIPort5Panel.Visible = False
    End Sub

    ''' <summary>
    ''' Shows the fields for analog input 1 or 2, sets the square root box from the cached bit of
    ''' parameter 321 for that input, and sets tooltips and unit labels for that input's parameters.
    ''' Any other toggle value only refreshes the picture.
    ''' </summary>
    Protected Overridable Sub ToggleAnalog(ByVal toggle As Integer)
        Dim value As Integer
        Dim adder As String

        ' The decoded bit string is shared by both branches, which read different positions in it.
        value = Wizard.GetCachedParameter(portNumber, 321).InternalValue
        adder = IntToBinaryString(value)

        If toggle = 1 Then
            signaltype1ComboBox.Visible = True
            squarerootComboBox.Visible = True
            squarerootComboBox.Enabled = True
            squarerootLabel.Visible = True

            analoglnhiLabel2.Visible = True
            analogln1hiTextBox.Visible = True
            analogln1hiTextBox.Enabled = True
            analoglnloLabel2.Visible = True
            analogln1loTextBox.Visible = True
            analogln1loTextBox.Enabled = True
            speedrefahiLabel2.Visible = True
            speedrefahiTextBox.Visible = True
            speedrefahiTextBox.Enabled = True
            speedrefaloLabel2.Visible = True
            speedrefaloTextBox.Visible = True
            speedrefaloTextBox.Enabled = True
            loss1ComboBox.Enabled = True
            loss1ComboBox.Visible = True
            lossLabel.Visible = True
            ' The one-character string "0" or "1" is converted to an Integer index. So bit 0 of
            ' 321 selects index 0 when clear and index 1 when set, the reverse of what
            ' ReturnParam321 writes.
            squarerootComboBox.SelectedIndex = adder.Substring(Bits - 1, 1)

            ' The loss, high and low labels are shared by both inputs, so their tooltips are
            ' pointed at parameters 324, 322 and 323 here and at 327, 325 and 326 for input 2.
            Wizard.WizardToolTip.SetToolTip(Me.lossLabel, "[P324 - " & Wizard.GetCachedParameter(portNumber, 324).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(Me.lnhiLabel, "[P322 - " & Wizard.GetCachedParameter(portNumber, 322).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(Me.lnloLabel, "[P323 - " & Wizard.GetCachedParameter(portNumber, 323).pi.strName & "]")
            If signaltype1ComboBox.SelectedIndex = 0 Then
                analoglnhiLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.VoltsEquals
                analoglnloLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.VoltsEquals
            Else
                analoglnhiLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.AmpsEquals
                analoglnloLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.AmpsEquals
            End If
        ElseIf toggle = 2 Then
            signaltype2ComboBox.Visible = True
            squarerootComboBox.Visible = True
            squarerootComboBox.Enabled = True
            squarerootLabel.Visible = True

            analoglnhiLabel2.Visible = True
            analogln2hiTextBox.Visible = True
            analogln2hiTextBox.Enabled = True
            analoglnloLabel2.Visible = True
            analogln2loTextBox.Visible = True
            analogln2loTextBox.Enabled = True
            speedrefahiLabel2.Visible = True
            speedrefahiTextBox.Visible = True
            speedrefahiTextBox.Enabled = True
            speedrefaloLabel2.Visible = True
            speedrefaloTextBox.Visible = True
            speedrefaloTextBox.Enabled = True
            loss2ComboBox.Visible = True
            loss2ComboBox.Enabled = True
            lossLabel.Visible = True
            ' Input 2 reads bit 1 of parameter 321, the same bit ReturnParam321 writes when analog
            ' 2 is the source.
            squarerootComboBox.SelectedIndex = adder.Substring(Bits - 2, 1)
            Wizard.WizardToolTip.SetToolTip(Me.lossLabel, "[P327 - " & Wizard.GetCachedParameter(portNumber, 327).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(Me.lnhiLabel, "[P325 - " & Wizard.GetCachedParameter(portNumber, 325).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(Me.lnloLabel, "[P326 - " & Wizard.GetCachedParameter(portNumber, 326).pi.strName & "]")
            If signaltype2ComboBox.SelectedIndex = 0 Then
                analoglnhiLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.VoltsEquals2
                analoglnloLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.VoltsEquals2
            Else
                analoglnhiLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.AmpsEquals2
                analoglnloLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.AmpsEquals2
            End If
        End If

        UpdateGraphicBox()
    End Sub

    ''' <summary>
    ''' Shows only the label and text box for the preset chosen by toggle (1 to 7), together with
    ''' the shared unit label. Any other value shows nothing.
    ''' </summary>
    Public Sub TogglePreset(ByVal toggle As Integer)
        If toggle = 1 Then
            presetspeed1Label.Visible = True
            presetspeedLabel2.Visible = True
            presetspeed1TextBox.Visible = True
            presetspeed1TextBox.Enabled = True
        ElseIf toggle = 2 Then
            presetspeed2Label.Visible = True
            presetspeedLabel2.Visible = True
            presetspeed2TextBox.Visible = True
            presetspeed2TextBox.Enabled = True
        ElseIf toggle = 3 Then
            presetspeed3Label.Visible = True
            presetspeedLabel2.Visible = True
            presetspeed3TextBox.Visible = True
            presetspeed3TextBox.Enabled = True
        ElseIf toggle = 4 Then
            presetspeed4Label.Visible = True
            presetspeedLabel2.Visible = True
            presetspeed4TextBox.Visible = True
            presetspeed4TextBox.Enabled = True
        ElseIf toggle = 5 Then
            presetspeed5Label.Visible = True
            presetspeedLabel2.Visible = True
            presetspeed5TextBox.Visible = True
            presetspeed5TextBox.Enabled = True
        ElseIf toggle = 6 Then
            presetspeed6Label.Visible = True
            presetspeedLabel2.Visible = True
            presetspeed6TextBox.Visible = True
            presetspeed6TextBox.Enabled = True
        ElseIf toggle = 7 Then
            presetspeed7Label.Visible = True
            presetspeedLabel2.Visible = True
            presetspeed7TextBox.Visible = True
            presetspeed7TextBox.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shared by both signal type boxes. It redraws the picture and, once the page has loaded,
    ''' marks it dirty and stores the repacked 320 in the cache. Then it sets the volts or amps unit
    ''' text for the selected analog source.
    ''' </summary>
    Protected Sub signaltypeComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles signaltype1ComboBox.SelectedIndexChanged, signaltype2ComboBox.SelectedIndexChanged
        UpdateGraphicBox()
        ' The WizardPageLoaded test keeps the index changes made in InitializePageParameters from
        ' counting as edits or rewriting the cache.
        If Me.WizardPageLoaded Then
            Me.Dirty = True
            Wizard.GetCachedParameter(portNumber, 320).SetInternalValue(ReturnParam320)
        End If
        ' Only the selected source's box decides the label text. Changing the other input's type
        ' updates the cache but leaves the labels as they are.
        If speedcontrolComboBox.SelectedIndex >= 0 Then
            If speedcontrolComboBox.SelectedItem.EnumValue = ANALOG1INDEX Then
                If signaltype1ComboBox.SelectedIndex = 0 Then
                    analoglnhiLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.VoltsEquals
                    analoglnloLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.VoltsEquals
                Else
                    analoglnhiLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.AmpsEquals
                    analoglnloLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.AmpsEquals
                End If
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = ANALOG2INDEX Then
                If signaltype2ComboBox.SelectedIndex = 0 Then
                    analoglnhiLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.VoltsEquals2
                    analoglnloLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.VoltsEquals2
                Else
                    analoglnhiLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.AmpsEquals2
                    analoglnloLabel2.Text = My.Resources.PF700H_SpeedTorqueControl_Page2.AmpsEquals2
                End If
            End If
        End If
        ' Re-runs the checks, which also re-clamps the analog input limits for the new signal type
        ' through ModifyMinMax.
        Me.IsPageLegal()
    End Sub

    ''' <summary>
    ''' Shows the selected analog input's labels and bars in the active colour and the other input's
    ''' in the inactive colour. For any other source the colours stay as they were.
    ''' </summary>
    Protected Sub UpdateGraphicBox()
        If speedcontrolComboBox.SelectedIndex >= 0 Then
            If speedcontrolComboBox.SelectedItem.EnumValue = ANALOG1INDEX Then
                analog2textvoltsminus.ForeColor = INACTIVECOLOR
                analog2textvoltsplus.ForeColor = INACTIVECOLOR
                number5text.ForeColor = INACTIVECOLOR
                number5bar.BackColor = INACTIVECOLOR
                number6text.ForeColor = INACTIVECOLOR
                number6bar.BackColor = INACTIVECOLOR

                analog1textvoltsminus.ForeColor = ACTIVECOLOR
                analog1textvoltsplus.ForeColor = ACTIVECOLOR
                number1text.ForeColor = ACTIVECOLOR
                number1bar.BackColor = ACTIVECOLOR
                number2text.ForeColor = ACTIVECOLOR
                number2bar.BackColor = ACTIVECOLOR
            ElseIf speedcontrolComboBox.SelectedItem.EnumValue = ANALOG2INDEX Then
                analog1textvoltsminus.ForeColor = INACTIVECOLOR
                analog1textvoltsplus.ForeColor = INACTIVECOLOR
                number1text.ForeColor = INACTIVECOLOR
                number1bar.BackColor = INACTIVECOLOR
                number2text.ForeColor = INACTIVECOLOR
                number2bar.BackColor = INACTIVECOLOR

                analog2textvoltsminus.ForeColor = ACTIVECOLOR
                analog2textvoltsplus.ForeColor = ACTIVECOLOR
                number5text.ForeColor = ACTIVECOLOR
                number5bar.BackColor = ACTIVECOLOR
                number6text.ForeColor = ACTIVECOLOR
                number6bar.BackColor = ACTIVECOLOR
            End If
        End If

    End Sub
    ''' <summary>
    ''' Shared by both MOP save boxes; after load it marks the page dirty and stores the repacked
    ''' 194 in the cache, then re-checks legality.
    ''' </summary>
    Protected Sub savepowerdownComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles savepowerdownComboBox.SelectedIndexChanged, savestopComboBox.SelectedIndexChanged
        If Me.WizardPageLoaded Then
            Me.Dirty = True
            Wizard.GetCachedParameter(portNumber, 194).SetInternalValue(ReturnParam194)
        End If
        Me.IsPageLegal()
    End Sub

    ''' <summary>
    ''' After load, stores the repacked 321 in the cache, which only changes bits when an analog
    ''' source is selected, then re-checks legality.
    ''' </summary>
    Protected Sub squarerootComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles squarerootComboBox.SelectedIndexChanged
        If Me.WizardPageLoaded Then
            Me.Dirty = True
            Wizard.GetCachedParameter(portNumber, 321).SetInternalValue(ReturnParam321)
        End If
        Me.IsPageLegal()
    End Sub

End Class
