' Provides the wizard page that configures two opto outputs. Choosing an output's function in its
' combo box sets a unit label and a level range through EnumValues, and enables or disables that
' output's level box. SetMinMax then pulls any cached level outside the new range back to the
' nearest bound and flags the change. All parameter reads and writes go through the wizard's cache
' for the port taken from the parent wizard, so the port must be set before the page loads.
Imports SylaTec
Imports SylaTec.RADrvAPIForm
Imports SylaTec.ParameterComboBox
Imports SylaTec.ListBoxEx

Public Class PF40P_OptoOut_Page
    Inherits SylaTec.WizardPage

#Region "Constructors"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' The parent must be a PF40PStartupWizard, or the CType cast throws; its port becomes this
    ''' page's port.
    ''' </summary>
    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()

        Me.portNumber = CType(parent, PF40PStartupWizard).m_Port

        'Pass the port number to each parameter so that it can set the cached values when changed.
        optoout1levelTextBox.PortNumber = portNumber
        optoout1ComboBox.PortNumber = portNumber
        optoout2ComboBox.PortNumber = portNumber
        optoout2levelTextBox.PortNumber = portNumber
        optooutLogicComboBox.PortNumber = portNumber

    End Sub

#End Region

#Region "Form Events"
    ''' <summary>
    ''' In the designer there is no live wizard or parameter cache, so the base load runs without
    ''' building tooltips.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Return
        End If

        ' Each tooltip pairs a parameter number with the name read from the cache for this port.
        Me.Wizard.WizardToolTip.SetToolTip(optooutLogicLabel, "[P64 - " & Wizard.GetCachedParameter(portNumber, 64).pi.strName & "]")
        Me.Wizard.WizardToolTip.SetToolTip(optoout1Label, "[P58 - " & Wizard.GetCachedParameter(portNumber, 58).pi.strName & "]")
        Me.Wizard.WizardToolTip.SetToolTip(optoout1levelLabel, "[P59 - " & Wizard.GetCachedParameter(portNumber, 59).pi.strName & "]")
        Me.Wizard.WizardToolTip.SetToolTip(optoout2Label, "[P61 - " & Wizard.GetCachedParameter(portNumber, 61).pi.strName & "]")
        Me.Wizard.WizardToolTip.SetToolTip(optoout2levelLabel, "[P62 - " & Wizard.GetCachedParameter(portNumber, 62).pi.strName & "]")


        Me.Dirty = False
        ' Both level boxes are set to override their parameter bounds, so the UserEngMax/MinValue
        ' limits written later by SetMinMax apply.
        Me.optoout1levelTextBox.OverrideParameterBounds = True
        Me.optoout2levelTextBox.OverrideParameterBounds = True

        MyBase.OnLoad(e)
    End Sub

    Public Overrides Sub InitializePageParameters()

        ' Recomputes output 1's unit, enabled state and range from its current selection before
        ' the base class initializes the page.
        Me.optoout1ComboBox_SelectedIndexChanged(Me, Nothing)

        MyBase.InitializePageParameters()
    End Sub

#End Region

#Region "Helper Functions"

    ''' <summary>
    ''' The bounds arrive as Strings, so the Integer callers rely on implicit conversion. For
    ''' example, with selection 6 (range 0 to 240) and a cached value of "250", 250 &gt; 240, so an
    ''' error is shown and both the text and the cache become "240". A value in range is left alone,
    ''' and the new bounds are applied either way.
    ''' </summary>
    Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
        ' A box with no parameter number (zero or less) is skipped entirely.
        If myTextBox.ParameterNumber > 0 Then
            If Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF40P_OptoOut_Page2.NewMaxChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
                myTextBox.Text = newMax
                Me.Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)

            ElseIf Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
                Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF40P_OptoOut_Page2.NewMinChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
                myTextBox.Text = newMin
                Me.Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
            End If

            myTextBox.UserEngMaxValue = newMax
            myTextBox.UserEngMinValue = newMin
        End If

    End Sub
#End Region

#Region "Events"

    ''' <summary>
    ''' Protected so InitializePageParameters can run it directly with Nothing as the event
    ''' arguments.
    ''' </summary>
    Protected Sub optoout1ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optoout1ComboBox.SelectedIndexChanged
        Dim optoout1Min As Integer = 0
        Dim optoout1Max As Integer = 0
        ' The label's Text is passed ByRef, so Visual Basic copies EnumValues' unit string back
        ' into the label.
        EnumValues(optoout1ComboBox.SelectedEnum, optooutlevel1Label.Text, optoout1Min, optoout1Max)
        ' An empty unit means the selection has no level, so the level box is disabled and its
        ' bounds are left untouched.
        If optooutlevel1Label.Text = "" Then
            optoout1levelTextBox.Enabled = False
            optoout1levelLabel.Enabled = False
        Else
            optoout1levelTextBox.Enabled = True
            optoout1levelLabel.Enabled = True
            SetMinMax(optoout1levelTextBox, optoout1Max, optoout1Min)
        End If
    End Sub

    Private Sub optoout2ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optoout2ComboBox.SelectedIndexChanged
        Dim optoout2Min As Integer = 0
        Dim optoout2Max As Integer = 0
        ' Same flow as output 1, using output 2's label, level box and parameter.
        EnumValues(optoout2ComboBox.SelectedEnum, optooutlevel2Label.Text, optoout2Min, optoout2Max)
        If optooutlevel2Label.Text = "" Then
            optoout2levelTextBox.Enabled = False
            optoout2levelLabel.Enabled = False
        Else
            optoout2levelTextBox.Enabled = True
            optoout2levelLabel.Enabled = True
            SetMinMax(optoout2levelTextBox, optoout2Max, optoout2Min)
        End If
    End Sub

    ''' <summary>
    ''' Maps a selection value to a unit string and an inclusive min/max level range. Any value not
    ''' listed yields an empty unit and 0 to 0.
    ''' </summary>
    Protected Sub EnumValues(ByVal enumval As Integer, ByRef sEnum As String, ByRef nMinValue As Integer, ByRef nMaxValue As Integer)
        Dim strHz As String = My.Resources.PF40P_OptoOut_Page2.Hz
        Dim strPercent1 As String = My.Resources.PF40P_OptoOut_Page2.Percent
        Dim strVolts As String = My.Resources.PF40P_OptoOut_Page2.Volts
        Dim strPercent As String = My.Resources.PF40P_OptoOut_Page2.Percent
        Dim strSeconds As String = My.Resources.PF40P_OptoOut_Page2.Sec
        Dim strCount As String = My.Resources.PF40P_OptoOut_Page2.Counts
        Dim strDegrees As String = My.Resources.PF40P_OptoOut_Page2.Degrees
        Dim strBlank As String = " "
        Dim strSpeed As String = My.Resources.PF40P_OptoOut_Page2.Hz

        If enumval = 6 Then
            sEnum = strHz
            nMinValue = 0
            nMaxValue = 240
        ElseIf enumval = 7 Then
            sEnum = strPercent1
            nMinValue = 0
            nMaxValue = 180
        ElseIf enumval = 8 Then
            sEnum = strVolts
            nMinValue = 0
            nMaxValue = 815
        ElseIf enumval = 10 Then
            sEnum = strPercent
            nMinValue = 0
            nMaxValue = 100
        ElseIf enumval = 16 Then
            sEnum = strSeconds
            nMinValue = 0
            nMaxValue = 9999
        ElseIf enumval = 17 Then
            sEnum = strCount
            nMinValue = 1
            nMaxValue = 9999
        ElseIf enumval = 18 Then
            sEnum = strDegrees
            nMinValue = 1
            nMaxValue = 180
        ElseIf enumval = 20 Then
            ' A single space is not empty, so selection 20 keeps the level box enabled with a
            ' range of 0 to 1.
            sEnum = strBlank
            nMinValue = 0
            nMaxValue = 1
        ElseIf enumval = 23 Then
            sEnum = strSpeed
            nMinValue = 0
            nMaxValue = 400
        Else
            sEnum = ""
            nMinValue = 0
            nMaxValue = 0
        End If
    End Sub
#End Region

End Class
