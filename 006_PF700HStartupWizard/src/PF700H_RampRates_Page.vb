' A wizard page that edits a device's speed limits, acceleration and deceleration times, S-curve
' percent and reverse setting through the Wizard's parameter cache. OnLoad sets tooltips and speed
' and ramp limits, and InitializePageParameters maps the cached parameter 190 onto the reverse
' checkbox and direction combobox. ModifyMinMax picks Hz or RPM limits from parameter 79 and
' clamps the cached values into them. The four time handlers keep each set time and its actual
' time (scaled by the S-curve percent) in step, using the shared Modify flag. IsPageLegal,
' ApplyChanges and GetPendingChanges each derive the parameter 190 value the same way before
' checking, writing or listing it.
Imports SylaTec
Imports ZenmeTro
Imports System.Globalization
Public Class PF700H_RampRates_Page
    ''' <summary>
    ''' Re-entry guard shared by the four time TextChanged handlers. A handler clears it before
    ''' writing the paired box, so that box's handler sees False and does nothing. Without it the
    ''' set and actual boxes would keep rewriting each other.
    ''' </summary>
    Dim Modify As Boolean = True
    ''' <summary>
    ''' Result of the one-time existence query for parameter 79 on port 0, read by the max speed
    ''' handler.
    ''' </summary>
    Dim UnitsParamExists As Boolean = False
    ''' <summary>
    ''' Makes that existence query run only once per page instance.
    ''' </summary>
    Dim CheckedUnitsParam As Boolean = False


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Design mode only runs the base load and never touches the Wizard cache.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If Me.DesignMode Then
            MyBase.OnLoad(e)
        Else
            Dim rParameter As CachedParameter

            ' These are exactly the five boxes whose limits ModifyMinMax later replaces through
            ' SetMinMax.
            Me.acceltime1TextBox.OverrideParameterBounds = True
            Me.deceltime1TextBox.OverrideParameterBounds = True
            Me.maxspeedTextBox.OverrideParameterBounds = True
            Me.minspeedTextBox.OverrideParameterBounds = True
            Me.revspeedTextBox.OverrideParameterBounds = True

            ' setup tooltips
            Wizard.WizardToolTip.SetToolTip(maxspeedLabel, "[P82 - " & Wizard.GetCachedParameter(Me.portnumber, 82).pi.strName & "]")
            ' Each tooltip shows the parameter number and its cached name, for example "[P81 -
            ' name]".
            Wizard.WizardToolTip.SetToolTip(minspeedLabel, "[P81 - " & Wizard.GetCachedParameter(Me.portnumber, 81).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(acceltime1Label, "[P140 - " & Wizard.GetCachedParameter(Me.portnumber, 140).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(Me.acceltime2Label, My.Resources.PF700H_RampRates_Page2.ActualAccelTime)
            Wizard.WizardToolTip.SetToolTip(Me.deceltime1Label, "[P142 - " & Wizard.GetCachedParameter(Me.portnumber, 142).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(Me.deceltime2Label, My.Resources.PF700H_RampRates_Page2.ActualDecelTime)
            Wizard.WizardToolTip.SetToolTip(Me.scurveLabel, "[P146 - " & Wizard.GetCachedParameter(Me.portnumber, 146).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(Me.revoperationCheckBox, "[P190 - " & Wizard.GetCachedParameter(Me.portnumber, 190).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(Me.directionmethodLabel, "[P190 - " & Wizard.GetCachedParameter(Me.portnumber, 190).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(Me.revspeedLabel, "[P454 - " & Wizard.GetCachedParameter(Me.portnumber, 454).pi.strName & "]")
            Wizard.WizardToolTip.SetToolTip(Me.directionmethodcomboBox, My.Resources.PF700H_RampRates_Page2.Param190 + System.Environment.NewLine + My.Resources.PF700H_RampRates_Page2.ClickForChoices)
            ' The legal-values text is formatted with the current culture's decimal separator.
            Wizard.WizardToolTip.SetToolTip(Me.acceltime2TextBox, String.Format(My.Resources.PF700H_RampRates_Page2.LegalValues, NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
            Wizard.WizardToolTip.SetToolTip(Me.deceltime2TextBox, String.Format(My.Resources.PF700H_RampRates_Page2.LegalValues, NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))


            ' The page starts clean, and only user edits made after loading set Dirty again.
            Me.Dirty = False
            ' This gets the value of parameter 190...it will get the cached value if it has already been set
            rParameter = Wizard.RefreshAndGetCachedParameter(Me.portnumber, 190)

            Me.minspeedTextBox.OverrideParameterBounds = True

            ' Limits are applied from the cached values before the base load runs.
            Call ModifyMinMax()
            ' Max speed was checked as it loaded, before these limits: check it again against them.
            Me.maxspeedTextBox.IsValid()

            ' The base load runs last, after the tooltips and limits are in place.
            MyBase.OnLoad(e)
        End If

    End Sub

    ''' <summary>
    ''' Returns False until the page is loaded. Otherwise it checks the base page's boxes plus the
    ''' parameter 190 value implied by the reverse controls.
    ''' </summary>
    Public Overrides Function IsPageLegal() As Boolean
        Dim isLegal As Boolean

        If Not Me.WizardPageLoaded Then
            Return False
        End If

        isLegal = True
        ' Recomputes the limits first, so the base check sees ranges based on the current
        ' parameter 79 and 82 values.
        ModifyMinMax()
        isLegal = MyBase.IsPageLegal()

        Dim directionMethodChoice As Integer
        'If pf700v, always use fwd menu, the rev menu has acceltime2 and deceltime2
        'PF700H Checking if the rev radio button was selected, PF700V doesn't have any rev radio button, directionMethod 0 or 1 is only for PF700H...
        'Unlike in PF700V the rev acceltime2 and decceltime2 are not using directionMethod 0 or 1.
        If (revoperationCheckBox.Checked = False) Then
            ' With reverse operation cleared, the value 2 is used. InitializePageParameters reads
            ' the same 2 as "reverse off".
            directionMethodChoice = 2

        Else
            directionMethodChoice = directionmethodComboBox.SelectedIndex

        End If

        ' The page is legal only if the derived value is also a legal internal value for parameter
        ' 190.
        If Not Wizard.IsParameterInternalValueLegal(directionMethodChoice, 190, Me.portnumber) Then
            isLegal = False
        End If

        Return isLegal
    End Function

    ''' <summary>
    ''' Writes the base page's parameters, then forces the parameter 190 value derived from the
    ''' reverse controls.
    ''' </summary>
    Public Overrides Function ApplyChanges() As WriteResult
        Dim rParameterInfo As structFullParameterInfo
        Dim ecrWritten As Boolean = False

        Dim result As WriteResult

        If Not Me.WizardPageLoaded Then
            ' Nothing is written before the page has loaded.
            Return New WriteResult
        End If

        Dim directionMethodChoice As Integer

        result = MyBase.ApplyChanges()

        'If pf700v always use fwd menu, the rev menu has acceltime2 and deceltime2
        If result.HasMajorErrors Then
            ' On major errors parameter 190 is not written.
            Return result
        End If
        ' The direction value is 2 when reverse is off, otherwise the combobox index. Its write
        ' result is added to the base result with the + operator.
        If (revoperationCheckBox.Checked = False) Then
            directionMethodChoice = 2
        Else
            directionMethodChoice = directionmethodComboBox.SelectedIndex
        End If


        ' Force the value of parameter 190 to be written to the device
        result = result + Me.Wizard.WriteInternalValueToParameter(directionMethodChoice, 190, Me.portnumber, False)

        Return result
    End Function

    ''' <summary>
    ''' Lists the base page's pending changes followed by the change for parameter 190.
    ''' </summary>
    Public Overrides Function GetPendingChanges() As System.Collections.ArrayList
        Dim pendingChanges As New System.Collections.ArrayList
        Dim rParameter As CachedParameter
        Dim rParameterInfo As structFullParameterInfo
        Dim strValue As String
        Dim nValue As Integer

        Dim directionMethodChoice As Integer
        'If pf700v always use fwd menu, the rev menu has acceltime2 and deceltime2
        pendingChanges.AddRange(MyBase.GetPendingChanges())

        'PF700H
        If (revoperationCheckBox.Checked = False) Then
            directionMethodChoice = 2
        Else
            directionMethodChoice = directionmethodComboBox.SelectedIndex
        End If

        ' GetEnumText fills strValue through its argument, so it starts out empty.
        strValue = ""

        ' Turns the derived internal value into the enum text that the pending-change list shows.
        DeviceAccessObj.GetEnumText(Me.portnumber, 190, directionMethodChoice, strValue)

        pendingChanges.AddRange(Wizard.GetPendingChangesForParameter(190, strValue, Me.portnumber))

        Return pendingChanges
    End Function

    ''' <summary>
    ''' Loads the reverse controls from the cached parameter 190 so that nothing is written to the
    ''' device. It then recomputes the actual times.
    ''' </summary>
    Public Overrides Sub InitializePageParameters()
        Dim CommandSource As Integer

        MyBase.InitializePageParameters()

        ' The cached internal value of parameter 190 decides the control state.
        CommandSource = Me.Wizard.GetCachedParameter(Me.portnumber, 190).InternalValue

        ' A value of 2 is shown as reverse off. Any other value becomes the combobox index, so
        ' combobox items must line up with the internal values 0 and 1.
        If CommandSource = 2 Then 'If pf700v always use fwd menu, the rev menu has acceltime2 and deceltime2
            ' disable our checkbox and label and set it to its default value
            ' We need to access the cached parameter so that we do not write any new values to the drive.
            Me.directionmethodComboBox.Enabled = False
            Me.directionmethodLabel.Enabled = False
            revoperationCheckBox.Checked = False
            ' While disabled, the combobox shows index 0.
            Me.directionmethodComboBox.SelectedIndex = 0

        Else
            ' enable the checkbox and label and load the proper value
            ' We need to access the cached parameter so that we do not write any new values to the drive.
            Me.directionmethodComboBox.Enabled = True
            Me.directionmethodLabel.Enabled = True
            Me.directionmethodComboBox.SelectedIndex = CommandSource
            revoperationCheckBox.Checked = True
        End If
        ' With Modify True, these calls fill the actual-time boxes from the set times just loaded.
        Me.acceltime1TextBox_TextChanged(Me, Nothing)
        Me.deceltime1TextBox_TextChanged(Me, Nothing)


    End Sub
    ''' <summary>
    ''' Clamps a box's cached engineering value into [newMin, newMax], reports the change on the box
    ''' and stores the bounds as the box's user limits. Boxes with parameter number 0 or less are
    ''' left alone.
    ''' </summary>
    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)

        If myTextBox.ParameterNumber > 0 Then

            If (Convert.ToDouble(Wizard.GetCachedParameter(Me.portnumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax)) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_RampRates_Page2.NewMaxChange, Wizard.GetCachedParameter(Me.portnumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
                myTextBox.Text = newMax
                Wizard.SetCachedParameter(Me.portnumber, myTextBox.ParameterNumber, newMax)
            ElseIf (Convert.ToDouble(Wizard.GetCachedParameter(Me.portnumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin)) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF700H_RampRates_Page2.NewMinChange, Wizard.GetCachedParameter(Me.portnumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
                myTextBox.Text = newMin
                Wizard.SetCachedParameter(Me.portnumber, myTextBox.ParameterNumber, newMin)
            End If
            ' The limits are stored whether or not a clamp happened.
            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If
    End Sub

    'Did not create a new ModifyMinMax() for HP, reason - Same parameters and same values
    Public Overridable Sub ModifyMinMax()

        ' Units from parameter 79: 0 or 2 choose Hz limits, and every other value chooses RPM
        ' limits.
        Dim speedUnits As Integer = Wizard.GetCachedParameter(Me.portnumber, 79).pi.nValue

        If speedUnits = 0 Or speedUnits = 2 Then
            ' Max speed is clamped first. The min and reverse bounds below then read parameter 82
            ' after any clamp, so this order matters.
            SetMinMax(Me.maxspeedTextBox, "320" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "0", "5" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "0")
            ' Min speed runs from 0 up to the current max speed, and reverse speed from its
            ' negative up to 0. Example: P82 = 60.0 gives 0..60.0 and -60.0..0.
            SetMinMax(Me.minspeedTextBox, Wizard.GetCachedParameter(Me.portnumber, 82).piEng.strEngValue, "0")
            SetMinMax(Me.revspeedTextBox, "0", "-" & Wizard.GetCachedParameter(Me.portnumber, 82).piEng.strEngValue)

            Me.maxspeedLabel2.Text = My.Resources.PF700H_RampRates_Page2.Hz
            Me.minspeedLabel2.Text = My.Resources.PF700H_RampRates_Page2.Hz
            Me.revspeedLabel2.Text = My.Resources.PF700H_RampRates_Page2.Hz

        Else
            ' RPM limits are 75.0 to 19200.0, and the min and reverse speed bounds follow the same
            ' rules as for Hz.
            SetMinMax(Me.maxspeedTextBox, "19200" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "0", "75" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "0")
            SetMinMax(Me.minspeedTextBox, Wizard.GetCachedParameter(Me.portnumber, 82).piEng.strEngValue, "0")
            SetMinMax(Me.revspeedTextBox, "0", "-" & Wizard.GetCachedParameter(Me.portnumber, 82).piEng.strEngValue)
            Me.maxspeedLabel2.Text = My.Resources.PF700H_RampRates_Page2.RPM
            Me.minspeedLabel2.Text = My.Resources.PF700H_RampRates_Page2.RPM
            Me.revspeedLabel2.Text = My.Resources.PF700H_RampRates_Page2.RPM

        End If

        ' Both ramp times are limited to 0.1 through 3276.7 in either unit mode.
        SetMinMax(Me.acceltime1TextBox, "3276" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "7", "0" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "1")
        SetMinMax(Me.deceltime1TextBox, "3276" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "7", "0" & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "1")

    End Sub


    ''' <summary>
    ''' Picks the S-curve or linear ramp picture, stores the percent in the cache and recomputes
    ''' both actual times.
    ''' </summary>
    Public Overridable Sub scurveTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scurveTextBox.TextChanged
        Dim index As Integer
        If Me.scurveTextBox.Text <> String.Empty And Me.scurveTextBox.IsValid Then
            Dim scurveIsAllZeros As Boolean = True

            ' The text counts as zero when every character is "0" or the decimal separator. For
            ' example "0.0" gives the linear picture, but "0.5" does not.
            For index = 0 To Me.scurveTextBox.Text.Length - 1
                If Not (Me.scurveTextBox.Text.Chars(index) = "0" Or Me.scurveTextBox.Text.Chars(index) = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator) Then
                    scurveIsAllZeros = False
                End If
            Next

            If scurveIsAllZeros = True Then
                Me.srampPicture.Visible = False
                Me.rampPicture.Visible = True

            Else
                Me.srampPicture.Visible = True
                Me.rampPicture.Visible = False
            End If

            ' The time handlers read parameter 146 from the cache, so it must be updated before
            ' the calls below.
            Wizard.GetCachedParameter(Me.portnumber, 146).SetValue(Me.scurveTextBox.Text)

        End If

        ' These run even for empty or invalid text, using whatever percent parameter 146 already
        ' holds.
        Me.acceltime1TextBox_TextChanged(sender, e)
        Me.deceltime1TextBox_TextChanged(sender, e)

    End Sub


    ''' <summary>
    ''' The reverse speed controls are enabled only when reverse is checked and the control is also
    ''' visible.
    ''' </summary>
    Public Overridable Sub revoperationCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles revoperationCheckBox.CheckedChanged
        Me.directionmethodLabel.Enabled = Me.revoperationCheckBox.Checked
        Me.directionmethodComboBox.Enabled = Me.revoperationCheckBox.Checked
        Me.revspeedLabel.Enabled = Me.revoperationCheckBox.Checked And Me.revspeedLabel.Visible
        Me.revspeedTextBox.Enabled = Me.revoperationCheckBox.Checked And Me.revspeedTextBox.Visible
        Me.revspeedLabel2.Enabled = Me.revoperationCheckBox.Checked And Me.revspeedLabel2.Visible


        ' The cache and Dirty change only once WizardPageLoaded is True. Unchecking stores 2, and
        ' checking stores the combobox index.
        If (Me.WizardPageLoaded) Then
            ' the user has changed something on this page
            Me.Dirty = True
            If (Me.revoperationCheckBox.Checked = False) Then
                Wizard.GetCachedParameter(Me.portnumber, 190).SetInternalValue(2)
            Else
                Wizard.GetCachedParameter(Me.portnumber, 190).SetInternalValue(Me.directionmethodComboBox.SelectedIndex)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Stores the new index in the cache only after the page has loaded.
    ''' </summary>
    Public Overridable Sub directionmethodComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles directionmethodComboBox.SelectedIndexChanged
        If (Me.WizardPageLoaded) Then
            ' the user has changed something on this page.  
            ' Set our flag to indicate that we need to do accept changes
            Me.Dirty = True
            ' Write the new value to the cache. It will not be written until Accept Changes is pressed
            Wizard.GetCachedParameter(Me.portnumber, 190).SetInternalValue(Me.directionmethodComboBox.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Actual time = set time × (1 + S-curve% / 100), rounded to tenths. Example: 10.0 s at 25%
    ''' gives CInt(125) = 125, which shows as 12.5.
    ''' </summary>
    Protected Sub acceltime1TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles acceltime1TextBox.TextChanged
        If Modify Then
            Modify = False
            If acceltime1TextBox.IsValid Then


                Dim sCurvePercent As Double


                ' The actual time is refreshed from the set time whenever the set time holds text,
                ' whatever the actual box currently shows.
                If acceltime1TextBox.Text <> String.Empty Then

                    Dim i As Integer
                    sCurvePercent = Convert.ToDouble(Wizard.GetCachedParameter(portnumber, 146).piEng.strEngValue)
                    ' CInt rounds halves to even, so 5.5 s at 25% gives 68.75, then 69, then 6.9.
                    i = CInt((Convert.ToDouble(acceltime1TextBox.Text)) * (1 + (sCurvePercent / 100)) * 10)

                    ' Whole results such as 20 get the separator and "0" appended, becoming
                    ' "20.0".
                    acceltime2TextBox.Text = (Convert.ToDouble(i) / 10).ToString()

                    If (acceltime2TextBox.Text.IndexOf(NumberFormatInfo.CurrentInfo.NumberDecimalSeparator) < 0) Then
                        acceltime2TextBox.Text = acceltime2TextBox.Text & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "0"

                    End If


                End If


            Else
                ' An invalid set time clears the actual time.
                acceltime2TextBox.Text = ""
            End If

            Modify = True
        End If

    End Sub

    ''' <summary>
    ''' Same as the acceleration handler: actual = set × (1 + S-curve% / 100), rounded to tenths.
    ''' </summary>
    Protected Sub deceltime1TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deceltime1TextBox.TextChanged
        If Modify Then
            Modify = False
            If deceltime1TextBox.IsValid Then

                Dim sCurvePercent As Double


                If deceltime1TextBox.Text <> String.Empty Then

                    Dim i As Integer
                    sCurvePercent = Convert.ToDouble(Wizard.GetCachedParameter(Me.portnumber, 146).piEng.strEngValue)
                    i = CInt((Convert.ToDouble(deceltime1TextBox.Text)) * (1 + (sCurvePercent / 100)) * 10)

                    deceltime2TextBox.Text = (Convert.ToDouble(i) / 10).ToString()

                    If (deceltime2TextBox.Text.IndexOf(NumberFormatInfo.CurrentInfo.NumberDecimalSeparator) < 0) Then
                        deceltime2TextBox.Text = deceltime2TextBox.Text & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "0"
                    End If

                End If

            Else
                ' An invalid set time clears the actual time.
                deceltime2TextBox.Text = ""
            End If

            Modify = True
        End If


    End Sub


    ''' <summary>
    ''' Inverse of the set-time handler: set = actual / (1 + S-curve% / 100), rounded to tenths.
    ''' Example: 12.5 at 25% gives 100, which shows as 10.0.
    ''' </summary>
    Protected Sub acceltime2TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles acceltime2TextBox.TextChanged
        If Modify Then
            Modify = False
            ' Only numeric text under 8 characters is converted, so "12345.6" is accepted.
            ' Anything else clears the set time.
            If IsNumeric(acceltime2TextBox.Text) And acceltime2TextBox.Text.Length < 8 Then
                Dim i As Integer
                Dim sCurvePercent As Double
                sCurvePercent = Convert.ToDouble(Wizard.GetCachedParameter(Me.portnumber, 146).piEng.strEngValue)
                i = CInt((Convert.ToDouble(acceltime2TextBox.Text)) / (1 + (sCurvePercent / 100)) * 10)
                ' Modify is False here, so the actual box is not recomputed. For example 12.6 at
                ' 25% gives a set time of 10.1, while the actual box stays at 12.6.
                acceltime1TextBox.Text = (Convert.ToDouble(i) / 10).ToString()

                If (acceltime1TextBox.Text.IndexOf(NumberFormatInfo.CurrentInfo.NumberDecimalSeparator) < 0) Then
                    acceltime1TextBox.Text = acceltime1TextBox.Text & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "0"
                End If
            Else

                acceltime1TextBox.Text = ""
            End If
            Modify = True
        End If


    End Sub

    ''' <summary>
    ''' Inverse of the deceleration set-time handler: set = actual / (1 + S-curve% / 100), rounded
    ''' to tenths.
    ''' </summary>
    Protected Sub deceltime2TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deceltime2TextBox.TextChanged

        If Modify Then
            Modify = False
            ' Only numeric text under 8 characters is converted. Anything else clears the set
            ' time.
            If IsNumeric(deceltime2TextBox.Text) And deceltime2TextBox.Text.Length < 8 Then
                Dim i As Integer
                Dim sCurvePercent As Double
                sCurvePercent = Convert.ToDouble(Wizard.GetCachedParameter(Me.portnumber, 146).piEng.strEngValue)
                i = CInt((Convert.ToDouble(deceltime2TextBox.Text)) / (1 + (sCurvePercent / 100)) * 10)
                deceltime1TextBox.Text = (Convert.ToDouble(i) / 10).ToString()

                If (deceltime1TextBox.Text.IndexOf(NumberFormatInfo.CurrentInfo.NumberDecimalSeparator) < 0) Then
                    deceltime1TextBox.Text = deceltime1TextBox.Text & NumberFormatInfo.CurrentInfo.NumberDecimalSeparator & "0"
                End If
            Else

                deceltime1TextBox.Text = ""
            End If

            Modify = True
        End If

    End Sub

    'PF700H Max Frequency is limited by max Speed, P55
    Private Sub maxspeedTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles maxspeedTextBox.TextChanged

        ' Revalidates the box and the page, then reapplies the limits, which can clamp the min and
        ' reverse speeds to the new max.
        Me.maxspeedTextBox.IsValid()
        Me.maxspeedTextBox.WizardPage.ValidateChildren()

        ' adjust the ranges as per PF700H
        ModifyMinMax()

        ' Check if speed is > max frequency, and set error
        If Not CheckedUnitsParam Then

            ' The existence of parameter 79 on port 0 is asked for only once, and the flags keep
            ' the answer.
            Wizard.DeviceAccessObj.GetDoesParameterExists(New ParameterID(0, 79, ParameterType.RealParameter), UnitsParamExists)
            CheckedUnitsParam = True

        End If
        ' The limit starts as the raw value of parameter 55.
        Dim maxf As Integer = Wizard.GetCachedParameter(portnumber, 55).pi.nValue
        If UnitsParamExists Then
            ' When parameter 79 is 1 or 3, the limit is in RPM, for example 60 becomes 3600.
            If Wizard.GetCachedParameter(0, 79).pi.nValue = 1 Or Wizard.GetCachedParameter(0, 79).pi.nValue = 3 Then
                ' p79 = RPM (single slip and troll) then max freq limit = 60 * max freq
                maxf = maxf * 60
            End If

        End If

        ' Compares the raw value of parameter 82 with the limit, while the message shows both
        ' parameters' engineering strings. The error is cleared when the speed is within the
        ' limit.
        If Wizard.GetCachedParameter(portnumber, 82).pi.nValue > maxf Then
            Wizard.WizardInfoProvider.SetError(maxspeedTextBox, _
                            String.Format(My.Resources.PF700H_RampRates_Page2.MaxSpeedOverMaxFreq, _
                                       Wizard.GetCachedParameter(portnumber, 82).piEng.strEngValue, _
                                       Wizard.GetCachedParameter(portnumber, 55).piEng.strEngValue))
        Else
            Wizard.WizardInfoProvider.SetError(maxspeedTextBox, "")
        End If

    End Sub

    ''' <summary>
    ''' Limits are recomputed from the current cached parameters 79 and 82 whenever the page's
    ''' visibility changes.
    ''' </summary>
    Private Sub PF700H_RampRates_Page_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ModifyMinMax()
    End Sub
End Class
