' A wizard page for a relay output on one port. Tooltips on its labels are filled from cached
' parameters 55 and 56. The selection in relay out 1's combo box decides whether the level text
' box is enabled. EnumValues maps each selection to a unit text and a range, and SetMinMax applies
' that range to the text box, clamping the cached value into it. The same handler runs from
' InitializePageParameters, so the bounds match the current selection before the base class
' initializes.
Imports SylaTec
Imports ZenmeTro
Partial Public Class PF40P_RelayOut_Page
  Inherits WizardPage

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub
  ''' <summary>
  ''' CType throws InvalidCastException unless parent is a PF40PStartupWizard. Both controls get the
  ''' same port, so they work on the same cached parameter set.
  ''' </summary>
  Public Sub New(ByVal parent As TreeWizardForm)
    Me.New()

    portNumber = (CType(parent, PF40PStartupWizard)).m_Port
    relayout1levelTextBox.PortNumber = portNumber
    relayout1ComboBox.PortNumber = portNumber
  End Sub

  Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
    ' In design mode only the base load runs, so no Wizard calls are made.
    If Me.DesignMode Then
      MyBase.OnLoad(e)
      Exit Sub
    End If

    line1.Height = 2
    line2.Height = 2
    line3.Height = 2

    ' Each tooltip shows the parameter number and its name as read from the parameter cache for
    ' this port.
    Wizard.WizardToolTip.SetToolTip(relayout1Label, "[P55 - " & Wizard.GetCachedParameter(portNumber, 55).pi.strName & "]")
    Wizard.WizardToolTip.SetToolTip(relayout1levelLabel, "[P56 - " & Wizard.GetCachedParameter(portNumber, 56).pi.strName & "]")


    Me.Dirty = False
    relayout1levelTextBox.OverrideParameterBounds = True


    MyBase.OnLoad(e)
  End Sub

  Public Overrides Sub InitializePageParameters()
    ' Call this function for any combo box event handlers to set the combination
    ' textbox max/min values    
    relayout1ComboBox_SelectedIndexChanged(Me, Nothing)
    MyBase.InitializePageParameters()
  End Sub
  'set min and max values
  Protected Sub SetMinMax(ByRef myTextBox As ParameterTextBox, ByVal newMax As String, ByVal newMin As String)
    ' A ParameterNumber of zero or less means nothing is bound, so the value and bounds stay
    ' unchanged.
    If (myTextBox.ParameterNumber > 0) Then

      ' The cached engineering value is parsed as Double, and a non-numeric value throws
      ' FormatException. For example, with selection 7 (range 0 to 180) and a cached value of 200,
      ' the error shows 200 and 180, and both the text and the cache become "180".
      If Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) > Convert.ToDouble(newMax) Then
        Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF40P_RelayOut_Page2.NewMaxChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMax))
        myTextBox.Text = newMax
        Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMax)
      ElseIf Convert.ToDouble(Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue) < Convert.ToDouble(newMin) Then
        Wizard.WizardInfoProvider.SetError(myTextBox, String.Format(My.Resources.PF40P_RelayOut_Page2.NewMinChange, Wizard.GetCachedParameter(portNumber, myTextBox.ParameterNumber).piEng.strEngValue, newMin))
        myTextBox.Text = newMin
        Wizard.SetCachedParameter(portNumber, myTextBox.ParameterNumber, newMin)
      End If

      ' The bounds are stored whether or not clamping happened.
      myTextBox.UserEngMaxValue = newMax
      myTextBox.UserEngMinValue = newMin
    End If
  End Sub

  'event handler for combo changes
  Protected Sub relayout1ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles relayout1ComboBox.SelectedIndexChanged

    Dim minVal As Int32
    Dim maxVal As Int32

    minVal = 0
    maxVal = 0
    EnumValues(relayout1ComboBox.SelectedEnum, relayoutlevel1Label.Text, minVal, maxVal)
    ' Unlisted selections return an empty unit text and disable the level controls. Selection 20
    ' returns a single space, so it stays enabled with a range of 0 to 1.
    If relayoutlevel1Label.Text = "" Then
      relayout1levelTextBox.Enabled = (False)
      relayout1levelLabel.Enabled = (False)
    Else
      relayout1levelTextBox.Enabled = (True)
      relayout1levelLabel.Enabled = (True)
      ' The Int32 bounds convert implicitly to the String parameters, so 240 becomes "240".
      SetMinMax(relayout1levelTextBox, maxVal, minVal)
    End If
  End Sub
  'set strings for min and max
  Protected Sub EnumValues(ByVal enumval As Integer, ByRef sEnum As String, ByRef nMinValue As Int32, ByRef nMaxValue As Int32)
    Dim Hz As String
    Dim Percent As String
    Dim Volts As String
    Dim nocommand As String
    Dim none As String

    Hz = My.Resources.PF40P_RelayOut_Page2.Hz
    Percent = My.Resources.PF40P_RelayOut_Page2.Percent
    Volts = My.Resources.PF40P_RelayOut_Page2.Volts
    nocommand = My.Resources.PF40P_RelayOut_Page2.Percent
    none = " "

    ' Selection 6 gives 0 to 240 with Hz, 7 gives 0 to 180 with percent, 8 gives 0 to 815 with
    ' volts, and 10 gives 0 to 100.
    If enumval = 6 Then
      sEnum = Hz
      nMinValue = 0
      nMaxValue = 240

    ElseIf enumval = 7 Then
      sEnum = Percent
      nMinValue = 0
      nMaxValue = 180
    ElseIf enumval = 8 Then
      sEnum = Volts
      nMinValue = 0
      nMaxValue = 815

    ElseIf enumval = 10 Then
      sEnum = nocommand
      nMinValue = 0
      nMaxValue = 100
      ElseIf enumval = 20 Then
        sEnum = none
        nMinValue = 0
        nMaxValue = 1
    Else
      sEnum = ""
      nMinValue = 0
      nMaxValue = 0

    End If

  End Sub
End Class
