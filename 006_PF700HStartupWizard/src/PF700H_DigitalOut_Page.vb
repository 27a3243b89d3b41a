' Runs a wizard page for three digital outputs. On load it fills the terminal labels and sets
' tooltips from cached parameter names. Each output's level field is enabled or disabled from its
' cached function value. When the first output's panel is disabled, an extra write to parameter
' 380 is added. While the page is shown, a background thread polls parameter 217 every half second
' and colours three indicators from its last three characters, passing each colour change to the
' UI thread; hiding the page stops that thread.
Imports SylaTec

Public Class PF700H_DigitalOut_Page

    ''' <summary>
    ''' Polling thread, or Nothing when none is running; OnPageShow creates one only when this is
    ''' Nothing, and CloseThread resets it so the next show starts a new thread.
    ''' </summary>
    Protected IndicatorThread As System.Threading.Thread = Nothing
    ''' <summary>
    ''' Loop flag read by the polling thread; OnPageShow sets it, and CloseThread or a failed read
    ''' clears it, which ends the loop.
    ''' </summary>
    Protected IndicatorUpdate As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In the designer the base load still runs, but the cached-parameter lookups below are
        ' skipped.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Return
        End If

        dig1no.Text = "23"
        dig1nc.Text = "21"
        dig1com.Text = "22"

        ' Each tooltip has the form "[P388 - name]", where the name is the parameter's cached name
        ' for this port.
        Wizard.WizardToolTip.SetToolTip(digout3Label, "[P" & 388 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 388).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digout3levelLabel, "[P" & 389 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 389).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(ontime3Label, "[P" & 390 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 390).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(offtime3Label, "[P" & 391 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 391).pi.strName & "]")
        dig2no.Text = "25"
        dig2com.Text = "24"

        line1.Height = 2
        line2.Height = 2
        line3.Height = 2
        line4.Height = 2
        line5.Height = 2

        Wizard.WizardToolTip.SetToolTip(digout1Label, "[P" & 380 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 380).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digout1levelLabel, "[P" & 381 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 381).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digout2Label, "[P" & 384 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 384).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(digout2levelLabel, "[P" & 385 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 385).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(ontimeLabel, "[P" & 382 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 382).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(offtimeLabel, "[P" & 383 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 383).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(ontime2Label, "[P" & 386 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 386).pi.strName & "]")
        Wizard.WizardToolTip.SetToolTip(offtime2Label, "[P" & 387 & " - " & Wizard.GetCachedParameter(Me.PortNumber, 387).pi.strName & "]")

        ' Cleared after all label and tooltip setup, so the page starts unmodified before the base
        ' load runs.
        Me.Dirty = False

        MyBase.OnLoad(e)

    End Sub

    Public Overloads Overrides Function ApplyChanges() As SylaTec.WriteResult
        Dim success As Boolean = False

        ' If the page wasn't loaded, don't try to write it.
        If Not Me.WizardPageLoaded Then Return New SylaTec.WriteResult()

        ' The base page writes its bound parameters first; on major errors the extra write below
        ' is skipped and that result is returned.
        Dim res As WriteResult = MyBase.ApplyChanges()
        If (res.HasMajorErrors) Then
            Return res
        End If

        ' Turn off dio1 if disabled.
        If Not dig1Panel.Enabled Then
            ' Writes internal value 4 to parameter 380 and merges its result into the base result
            ' with +=.
            res += Wizard.WriteInternalValueToParameter(4, 380, Me.PortNumber, False)
        End If

        Return res
    End Function

    Public Overloads Overrides Function GetPendingChanges() As ArrayList
        Dim res As New ArrayList

        ' Mirrors ApplyChanges: the parameter 380 entry, built with "Run", is listed ahead of the
        ' base page's changes only when the first panel is disabled.
        If Not dig1Panel.Enabled Then
            res.AddRange(Wizard.GetPendingChangesForParameter(380, "Run", Me.PortNumber))
        End If

        res.AddRange(MyBase.GetPendingChanges)

        Return res
    End Function

    Public Overrides Sub InitializePageParameters()
        ' Calls the three handlers directly, with Nothing for the event args, so the level fields
        ' and unit labels match the cached values before base initialization.
        digout1ComboBox_SelectedIndexChanged(Me, Nothing)
        digout2ComboBox_SelectedIndexChanged(Me, Nothing)
        digout3ComboBox_SelectedIndexChanged(Me, Nothing)
        MyBase.InitializePageParameters()
    End Sub

    Protected Sub IndicatorUpdater()
        Dim Outputs$ = ""
        Do While IndicatorUpdate = True
            ' A return of 0 means the read worked; Outputs then holds the parameter as text, and
            ' its rightmost three characters are read as outputs 1, 2 and 3.
            If DeviceAccessObj.GetParameterEngineerValueString(Me.PortNumber, 217, Outputs$) = 0 Then
                ' The digital outputs parameter contains the states of three bit.
                ' each highlights one of our Check Boxes
                If Outputs.Chars(Outputs.Length - 1) = "0" Then
                    SetBackColorPicBox(DigOut1Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigOut1Indicator, Color.LimeGreen)
                End If

                If Outputs.Chars(Outputs.Length - 2) = "0" Then
                    SetBackColorPicBox(DigOut2Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigOut2Indicator, Color.LimeGreen)
                End If

                If Outputs.Chars(Outputs.Length - 3) = "0" Then
                    SetBackColorPicBox(DigOut3Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(DigOut3Indicator, Color.LimeGreen)
                End If

                ' The pause comes only after a good read; a failed read ends the loop at once
                ' instead.
                System.Threading.Thread.Sleep(500)
            Else
                IndicatorUpdate = False
                ' The error box is shown on the polling thread, and only when the device object
                ' reports a message.
                If (DeviceAccessObj.LastError.Length > 0) Then
                    MsgBox(DeviceAccessObj.LastError)
                End If
            End If
        Loop
    End Sub

    Protected Delegate Sub SetBackColorPicBox_Del(ByRef pic As PictureBox, ByVal ToColor As Color)
    ''' <summary>
    ''' Called from the polling thread; when the call comes from another thread, it runs itself
    ''' again on the page's thread through a blocking Invoke. If the page has no handle yet, the
    ''' colour change is dropped.
    ''' </summary>
    Protected Sub SetBackColorPicBox(ByRef pic As PictureBox, ByVal ToColor As Color)
        ' Do we need to invoke?
        If pic.InvokeRequired Then
            If Me.IsHandleCreated Then
                Me.Invoke(New SetBackColorPicBox_Del(AddressOf SetBackColorPicBox), New Object() {pic, ToColor})
            End If
        Else
            pic.BackColor = ToColor
        End If
    End Sub

    Public Overrides Sub OnPageShow()
        ' The flag is set before the check, so a thread that already exists keeps running and no
        ' second thread is started.
        IndicatorUpdate = True
        If IndicatorThread Is Nothing Then
            IndicatorThread = New System.Threading.Thread(AddressOf Me.IndicatorUpdater)
            IndicatorThread.CurrentUICulture = System.Globalization.CultureInfo.CurrentUICulture
            IndicatorThread.Start()
        End If
    End Sub

    Public Overrides Sub OnPageUnshow()
        CloseThread()
    End Sub

    ''' <summary>
    ''' Stops polling: it clears the flag, waits up to one second for the loop to finish, and then
    ''' aborts the thread, ignoring any exception from the abort. It is safe to call when no thread
    ''' exists.
    ''' </summary>
    Public Sub CloseThread()
        IndicatorUpdate = False
        If IndicatorThread Is Nothing Then
            Return
        End If
        If Not IndicatorThread.Join(1000) Then
            Try
                IndicatorThread.Abort()
            Catch ex As Exception
            End Try
        End If
        IndicatorThread = Nothing
    End Sub

    Protected Sub digout1ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles digout1ComboBox.SelectedIndexChanged
        ' Enable/Disable Levels
        Select Case Wizard.GetCachedParameter(Me.PortNumber, 380).InternalValue - 1
            Case 9 To 14
                digout1levelTextBox.Enabled = True
                digout1levelLabel.Enabled = True
            Case Else
                digout1levelTextBox.Enabled = False
                digout1levelLabel.Enabled = False
        End Select

        ' The units come from the combo box index, not from the cached value used just above;
        ' index 9 gives the Hz resource.
        Units1Label.Text = UnitsofIndex(digout1ComboBox.SelectedIndex)
    End Sub

    Protected Sub digout2ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles digout2ComboBox.SelectedIndexChanged
        ' Enable/Disable Levels
        Select Case Wizard.GetCachedParameter(Me.PortNumber, 384).InternalValue - 1
            Case 9 To 14
                digout2levelTextBox.Enabled = True
                digout2levelLabel.Enabled = True
            Case Else
                digout2levelTextBox.Enabled = False
                digout2levelLabel.Enabled = False
        End Select

        Units2Label.Text = UnitsofIndex(digout2ComboBox.SelectedIndex)
    End Sub

    Private Sub digout3ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles digout3ComboBox.SelectedIndexChanged
        ' Enable/Disable Levels
        Select Case Wizard.GetCachedParameter(Me.PortNumber, 388).InternalValue - 1
            Case 9 To 14
                digout3levelTextBox.Enabled = True
                digout3levelLabel.Enabled = True
            Case Else
                digout3levelTextBox.Enabled = False
                digout3levelLabel.Enabled = False
        End Select

        Units3Label.Text = UnitsofIndex(digout3ComboBox.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Maps function indexes 9 to 14 to unit strings from resources; index 11 uses the same Amps
    ''' resource as index 10, and any other index gives an empty string.
    ''' </summary>
    Protected Function UnitsofIndex(ByVal index As Integer) As String
        Dim strUnitsHz$ = My.Resources.PF700H_DigitalOut_Page2.Hz
        Dim strUnitsAmps$ = My.Resources.PF700H_DigitalOut_Page2.Amps
        Dim strUnitsAMag$ = My.Resources.PF700H_DigitalOut_Page2.Amps
        Dim strUnitsTemp$ = My.Resources.PF700H_DigitalOut_Page2.DegC
        Dim strUnitsVolts$ = My.Resources.PF700H_DigitalOut_Page2.Volts
        Dim strUnitsPercent$ = My.Resources.PF700H_DigitalOut_Page2.Percent

        Select Case index
            Case 9 ' hz
                Return strUnitsHz
            Case 10 ' amps
                Return strUnitsAmps
            Case 11 ' a*amps
                Return strUnitsAMag
            Case 12 ' temp
                Return strUnitsTemp
            Case 13 ' volts
                Return strUnitsVolts
            Case 14 ' percent
                Return strUnitsPercent
            Case Else
                Return ""
        End Select
    End Function

End Class
