Imports System.Threading

''' <summary>
''' Start source, the four digital input functions and preset frequencies 0-3. While shown, a thread
''' reads P14 (digital input status) every 500 ms and lights each input's lamp from its bit.
''' </summary>
Public Class PF40P_DigitalIn_Page
    ''' <summary>
    ''' The worker loop runs while this is True. OnPageUnshow clears it, and so does a failed read.
    ''' </summary>
    Protected IndicatorUpdate As Boolean = False
    ''' <summary>
    ''' When this is Nothing, no worker exists. OnPageShow starts one only then.
    ''' </summary>
    Protected IndicatorThread As Thread = Nothing

    Public Sub New(ByVal parent As TreeWizardForm)
        InitializeComponent()
        portNumber = CType(parent, PF40PStartupWizard).m_Port
        startComboBox.PortNumber = portNumber
        digin1ComboBox.PortNumber = portNumber
        digin2ComboBox.PortNumber = portNumber
        digin3ComboBox.PortNumber = portNumber
        digin4ComboBox.PortNumber = portNumber
        preset0TextBox.PortNumber = portNumber
        preset1TextBox.PortNumber = portNumber
        preset2TextBox.PortNumber = portNumber
        preset3TextBox.PortNumber = portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Return
        End If

        Wizard.WizardToolTip.SetToolTip(startLabel, "[P36 - " & Wizard.GetCachedParameter(portNumber, 36).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digin1Label, "[P51 - " & Wizard.GetCachedParameter(portNumber, 51).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digin2Label, "[P52 - " & Wizard.GetCachedParameter(portNumber, 52).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digin3Label, "[P53 - " & Wizard.GetCachedParameter(portNumber, 53).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digin4Label, "[P54 - " & Wizard.GetCachedParameter(portNumber, 54).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(preset0Label, "[P70 - " & Wizard.GetCachedParameter(portNumber, 70).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(preset1Label, "[P71 - " & Wizard.GetCachedParameter(portNumber, 71).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(preset2Label, "[P72 - " & Wizard.GetCachedParameter(portNumber, 72).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(preset3Label, "[P73 - " & Wizard.GetCachedParameter(portNumber, 73).pi.strName & "]")
        ' Dirty is cleared after setup, so loading does not count as a change.
        Dirty = False
        MyBase.OnLoad(e)
    End Sub

    Protected Sub IndicatorUpdater()
        Dim value As Integer
        Dim lamps() As PictureBox = {DigIn1Indicator, DigIn2Indicator, DigIn3Indicator, DigIn4Indicator}
        Do While IndicatorUpdate
            ' A return of 0 counts as a good read. Any other return ends the loop and the thread.
            ' For example, value 5 (binary 0101) lights inputs 1 and 3 and leaves 2 and 4 silver.
            If DeviceAccessObj.GetParameterValue(portNumber, 14, value) = 0 Then
                For i As Integer = 0 To 3
                    SetBackColorPicBox(lamps(i), If((value And (1 << i)) = 0, Color.Silver, Color.LimeGreen))
                Next
                ' The thread sleeps only after a good read. A failure leaves the loop at once.
                Thread.Sleep(500)
            Else
                IndicatorUpdate = False
            End If
        Loop
    End Sub

    Protected Sub SetBackColorPicBox(ByVal pic As PictureBox, ByVal ToColor As System.Drawing.Color)
        ' The worker thread calls this, so the change is posted to the UI thread with BeginInvoke,
        ' which does not wait. There the call takes the Else branch. It is skipped when the page
        ' has no handle yet.
        If pic.InvokeRequired() Then
            If Me.IsHandleCreated Then Me.BeginInvoke(New Action(Of PictureBox, Color)(AddressOf SetBackColorPicBox), pic, ToColor)
        Else
            pic.BackColor = ToColor
        End If
    End Sub

    Public Overrides Sub OnPageShow()
        IndicatorUpdate = True
        If IndicatorThread Is Nothing Then
            IndicatorThread = New Thread(AddressOf IndicatorUpdater)
            ' As a background thread, it does not keep the process alive on exit.
            IndicatorThread.IsBackground = True
            IndicatorThread.Start()
        End If
    End Sub

    Public Overrides Sub OnPageUnshow()
        IndicatorUpdate = False
        ' Join waits up to one second, longer than the 500 ms sleep. The field is then cleared, so
        ' the next show starts a fresh thread.
        If IndicatorThread IsNot Nothing Then IndicatorThread.Join(1000)
        IndicatorThread = Nothing
    End Sub
End Class
