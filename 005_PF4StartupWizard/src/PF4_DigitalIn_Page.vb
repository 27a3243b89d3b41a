' A wizard page for the drive's digital inputs. The parameterized constructor binds each input,
' preset and start/stop control to the wizard's port, and OnLoad gives the labels tooltips named
' from cached parameters 36, 37, 51, 52 and 70–73. While the page is shown, a background thread
' reads parameter 14 in a loop and colours two indicators from it. OnPageShow starts that thread
' and OnPageUnshow stops it through CloseThread. The thread changes colours only through
' SetBackColorPicBox, which passes the change to the UI thread.
Imports System.Threading

Partial Public Class PF4_DigitalIn_Page

    Protected settingValues As Boolean = False
    ''' <summary>
    ''' The polling loop reads this flag before each pass, so clearing it ends the loop after the
    ''' current pass.
    ''' </summary>
    Protected IndicatorUpdate As Boolean = False
    Protected IndicatorThread As Thread = Nothing

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' CType throws InvalidCastException unless parent is a PF4StartupWizard.
        Dim wizard As PF4StartupWizard = CType(parent, PF4StartupWizard)

        Me.portNumber = wizard.m_Port

        Me.digin1ComboBox.PortNumber = Me.portNumber
        Me.digin2ComboBox.PortNumber = Me.portNumber

        Me.preset0TextBox.PortNumber = Me.portNumber
        Me.preset1TextBox.PortNumber = Me.portNumber
        Me.preset2TextBox.PortNumber = Me.portNumber
        Me.preset3TextBox.PortNumber = Me.portNumber

        Me.stopComboBox.PortNumber = Me.portNumber
        Me.startComboBox.PortNumber = Me.portNumber
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In the designer, skip wizard and device access and run only the base load.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Return
        End If

        ' Set the line heights to 2
        line1.Height = 2
        line2.Height = 2
        line3.Height = 2
        line4.Height = 2
        line5.Height = 2
        line6.Height = 2


        'THE PORPERTIES OF STOP AND START COMBOBOX MUST BE EQUALS!
        Wizard.WizardToolTip.SetToolTip(startLabel, "[P36 - " + Wizard.GetCachedParameter(Me.portNumber, 36).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(stopLabel, "[P37 - " + Wizard.GetCachedParameter(Me.portNumber, 37).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(digin1Label, "[P51 - " + Wizard.GetCachedParameter(Me.portNumber, 51).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(digin2Label, "[P52 - " + Wizard.GetCachedParameter(Me.portNumber, 52).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(preset0Label, "[P70 - " + Wizard.GetCachedParameter(Me.portNumber, 70).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(preset1Label, "[P71 - " + Wizard.GetCachedParameter(Me.portNumber, 71).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(preset2Label, "[P72 - " + Wizard.GetCachedParameter(Me.portNumber, 72).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(preset3Label, "[P73 - " + Wizard.GetCachedParameter(Me.portNumber, 73).pi.strName + "]")
        Dirty = False
        MyBase.OnLoad(e)

    End Sub

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()
    End Sub

    Protected Sub IndicatorUpdater()
        Dim value As String = ""
        Do While IndicatorUpdate
            'status read'
            If (DeviceAccessObj.GetParameterEngineerValueString(portNumber, 14, value) = 0) Then
                ' The last character reflects input 1 and the one before it input 2. "0" paints
                ' silver and anything else lime green, so "10" turns input 1 silver and input 2
                ' green.
                If value(value.Length() - 1) = "0" Then
                    SetBackColorPicBox(DigIn1Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigIn1Indicator, Color.LimeGreen)
                End If
                If value(value.Length() - 2) = "0" Then
                    SetBackColorPicBox(DigIn2Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigIn2Indicator, Color.LimeGreen)
                End If
                ' The thread sleeps only after a good read, so updates repeat about every half
                ' second.
                Thread.Sleep(500)
            Else
                ' A failed read ends polling for good, and the indicators keep their last colours.
                ' Any error is shown from this worker thread.
                IndicatorUpdate = False
                If DeviceAccessObj.LastError.Length > 0 Then
                    MsgBox(DeviceAccessObj.LastError)
                End If
            End If
        Loop
    End Sub

    Protected Delegate Sub SetBackColorPicBox_Del(ByRef pic As PictureBox, ByVal ToColor As System.Drawing.Color)
    Protected Sub SetBackColorPicBox(ByRef pic As PictureBox, ByVal ToColor As System.Drawing.Color)
        ' Called from the worker, the method runs itself again on the UI thread through Invoke,
        ' which waits for it. If the page has no handle yet, the colour change is dropped.
        If pic.InvokeRequired() Then
            If Me.IsHandleCreated Then
                Me.Invoke(New SetBackColorPicBox_Del(AddressOf SetBackColorPicBox), New Object() {pic, ToColor})
            End If
        Else
            pic.BackColor = ToColor
        End If
    End Sub
    Public Sub CloseThread()
        IndicatorUpdate = False
        If IndicatorThread Is Nothing Then Return
        ' Clearing the flag first lets the loop exit. The one-second wait is longer than the 500
        ' ms sleep.
        If Not IndicatorThread.Join(1000) Then
            Try
                'Wait up to 1 sec for thread to terminate If still not return) then kill it
                IndicatorThread.Abort()
            Catch ex As Exception
                'It Is Not a  problem, because It can Not already exist
            End Try
        End If
        ' With the reference cleared, the next OnPageShow builds a new thread.
        IndicatorThread = Nothing
    End Sub


    Public Overrides Sub OnPageShow()
        IndicatorUpdate = True
        ' If a thread already exists, even one that stopped after a read error, setting the flag
        ' alone does not restart polling.
        If (IndicatorThread Is Nothing) Then
            IndicatorThread = New System.Threading.Thread(AddressOf IndicatorUpdater)
            ' The worker takes the UI culture of the thread that shows the page.
            IndicatorThread.CurrentUICulture = System.Globalization.CultureInfo.CurrentUICulture
            IndicatorThread.Start()
        End If
    End Sub

    Public Overrides Sub OnPageUnshow()
        CloseThread()
    End Sub

End Class
