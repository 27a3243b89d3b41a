' A wizard page that binds stop mode, start source, four digital input and eight preset controls
' to the parent's port and labels each one with a tooltip built from the cached parameter name.
' While the page is visible, a worker thread polls two parameters and colours indicator boxes for
' inputs 2, 3, 5 and 6, passing each colour change to the UI thread. OnPageShow starts that poller
' and OnPageUnshow stops it through CloseThread. The IndicatorUpdate flag is the state the two
' threads share. Committing a choice on any digital input combo rechecks all four for duplicate
' assignments and marks the matching labels through the form's error provider.
Imports SylaTec
Imports ZenmeTro
Imports PF525StartupWizard

Public Class PF523_DigitalIn_Page

    ''' <summary>
    ''' Maps each digital input combo to the label that shows its error icon. checkDuplicates looks
    ''' combos up here, so a combo that is not added in the constructor would fail on lookup.
    ''' </summary>
    Public CBToLabelDictionary = New Dictionary(Of ParameterComboBox, Label)
    
    Protected settingValues As Boolean = False

    ''' <summary>
    ''' Controls the polling loop. It is set True on show, and set False either by CloseThread or by
    ''' the loop itself when both reads fail.
    ''' </summary>
    Protected IndicatorUpdate As Boolean = False
    
    Protected IndicatorThread As Threading.Thread = Nothing

    Public Sub New(ByVal parent As TreeWizardForm) 'rather it is parentForm as object or ProductForm specific one)
        InitializeComponent()
        ' Every control gets the same port so it reads and writes the same device. OnLoad also
        ' relies on portNumber for its cached parameter lookups.
        Me.portNumber = parent.PortNumber
        stopModeComboBox.PortNumber = portNumber
        startSourceComboBox.PortNumber = portNumber
        startSource2ComboBox.PortNumber = portNumber
        startSource3ComboBox.PortNumber = portNumber
        digin2ComboBox.PortNumber = portNumber
        digin3ComboBox.PortNumber = portNumber
        digin5ComboBox.PortNumber = portNumber
        digin6ComboBox.PortNumber = portNumber
        preset0TextBox.PortNumber = portNumber
        preset1TextBox.PortNumber = portNumber
        preset2TextBox.PortNumber = portNumber
        preset3TextBox.PortNumber = portNumber
        preset4TextBox.PortNumber = portNumber
        preset5TextBox.PortNumber = portNumber
        preset6TextBox.PortNumber = portNumber
        preset7TextBox.PortNumber = portNumber

        ' Only the four combos that checkDuplicates compares are registered here.
        CBToLabelDictionary.Add(Me.digin2ComboBox, Me.diginnum2)
        CBToLabelDictionary.Add(Me.digin3ComboBox, Me.diginnum3)
        CBToLabelDictionary.Add(Me.digin5ComboBox, Me.diginnum5)
        CBToLabelDictionary.Add(Me.digin6ComboBox, Me.diginnum6)

    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If (Me.DesignMode) Then
            MyBase.OnLoad(e)
            Return
        End If
        Me.line1.Height = 2
        Me.line2.Height = 2
        Me.line3.Height = 2
        line4.Height = 2
        line5.Height = 2
        line6.Height = 2

        ' Each tooltip has the form "[P45 - " plus the cached parameter's name plus "]", so the
        ' user can see which parameter number a label edits.
        Wizard.WizardToolTip.SetToolTip(Me.stopModeLabel, "[P45 - " + wizard.GetCachedParameter(portNumber, 45).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.StartSourceLabel, "[P46 - " + wizard.GetCachedParameter(portNumber, 46).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.StartSource2Label, "[P48 - " + wizard.GetCachedParameter(portNumber, 48).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.startSource3Label, "[P50 - " + wizard.GetCachedParameter(portNumber, 50).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.digin2Label, "[P62 - " + wizard.GetCachedParameter(portNumber, 62).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.digin3Label, "[P63 - " + wizard.GetCachedParameter(portNumber, 63).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.digin5Label, "[P65 - " + wizard.GetCachedParameter(portNumber, 65).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.digin6Label, "[P66 - " + wizard.GetCachedParameter(portNumber, 66).pi.strName + "]")


        Wizard.WizardToolTip.SetToolTip(Me.preset0Label, "[P410 - " + wizard.GetCachedParameter(portNumber, 410).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.preset1Label, "[P411 - " + wizard.GetCachedParameter(portNumber, 411).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.preset2Label, "[P412 - " + wizard.GetCachedParameter(portNumber, 412).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.preset3Label, "[P413 - " + wizard.GetCachedParameter(portNumber, 413).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.preset4Label, "[P414 - " + wizard.GetCachedParameter(portNumber, 414).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.preset5Label, "[P415 - " + wizard.GetCachedParameter(portNumber, 415).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.preset6Label, "[P416 - " + wizard.GetCachedParameter(portNumber, 416).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.preset7Label, "[P417 - " + wizard.GetCachedParameter(portNumber, 417).pi.strName + "]")

        Me.Dirty = False ' to avoid showing changes!
        MyBase.OnLoad(e)
    End Sub

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()

    End Sub

    Protected Sub IndicatorUpdater()
        Dim isIn2Active As String = ""
        Dim isIn3Active As String = ""
        While IndicatorUpdate

            ' The two reads are joined with Or rather than OrElse, so both always run. The block
            ' is entered if either read succeeds, and a string whose read failed keeps its
            ' previous value; it starts as "", which the length checks skip. The loop ends only
            ' when both reads fail.
            If DeviceAccessObj.GetParameterEngineerValueString(Me.PortNumber, 13, isIn2Active) = DpiErrors.Okay Or DeviceAccessObj.GetParameterEngineerValueString(Me.PortNumber, 14, isIn3Active) = DpiErrors.Okay Then
                ' The string is read as characters counted from the right. The second-to-last
                ' character drives input 2 and the third-to-last drives input 3. For example,
                ' "0110" has length 4: index 2 is "1", so input 2 turns LimeGreen, and index 1 is
                ' "1", so input 3 turns LimeGreen.
                If isIn2Active.Length >= 3 Then
                ' digital in 2
                If isIn2Active(isIn2Active.Length - 2) = "0" Then 'PA12 index 13
                    SetBackColorPicBox(Me.DigIn2Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(Me.DigIn2Indicator, Color.LimeGreen)
                End If
                ' digital in 3
                If isIn2Active(isIn2Active.Length - 3) = "0" Then 'PA12 index 14
                    SetBackColorPicBox(Me.DigIn3Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(Me.DigIn3Indicator, Color.LimeGreen)
                End If
                End If

                ' The last character drives input 5 and the second-to-last drives input 6. For
                ' example, "01" gives index 1 = "1", so input 5 turns LimeGreen, and index 0 =
                ' "0", so input 6 turns Silver.
                If isIn3Active.Length >= 2 Then
                ' digital in 5
                If isIn3Active(isIn3Active.Length - 1) = "0" Then 'PA13 index 32
                    SetBackColorPicBox(Me.DigIn5Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(Me.DigIn5Indicator, Color.LimeGreen)
                End If
                ' digital in 6
                If isIn3Active(isIn3Active.Length - 2) = "0" Then 'PA13 index 31
                    SetBackColorPicBox(Me.DigIn6Indicator, Color.Silver)
                Else
                    SetBackColorPicBox(Me.DigIn6Indicator, Color.LimeGreen)
                End If
                End If


                ' The half-second pause happens only on success. A failed poll exits through the
                ' Else branch instead of retrying.
                Threading.Thread.Sleep(500)
            Else
                IndicatorUpdate = False
                If DeviceAccessObj.LastError.Length > 0 Then
                    MsgBox(DeviceAccessObj.LastError)
                End If
            End If
        End While
 
    End Sub
    Protected Delegate Sub SetBackColorPicBox_Del(ByRef pic As PictureBox, ByVal ToColor As Color)

    ''' <summary>
    ''' When called from the poller, the method calls itself again on the page's UI thread through a
    ''' synchronous Invoke. If the page handle does not exist yet, the colour change is dropped.
    ''' </summary>
    Protected Sub SetBackColorPicBox(ByRef pic As PictureBox, ByVal ToColor As Color)
        If (pic.InvokeRequired) Then
            If (Me.IsHandleCreated) Then
                Me.Invoke(New SetBackColorPicBox_Del(AddressOf SetBackColorPicBox), pic, ToColor) ' If pic.InvokeRequired = True
            End If
        Else 'if pic.InvokeRequired = False
            pic.BackColor = ToColor
        End If
    End Sub

    Public Sub CloseThread()
        'Public Procedure used to properly close the threads when the app closes

        'Set the Polling flag to False
        IndicatorUpdate = False
        ' There is nothing to stop if the poller was never started or has already been closed.
        If (IndicatorThread Is Nothing) Then Return

        ' If the polling thread hasn't ended then kill it
        If (IndicatorThread.Join(1000) = False) Then
            Try
                ' This runs only if the loop did not see the cleared flag and exit within one
                ' second. Any exception from Abort is swallowed.
                IndicatorThread.Abort()
            Catch ex As Exception

            End Try

        End If

        ' Clearing the reference lets the next OnPageShow create a fresh thread.
        IndicatorThread = Nothing
    End Sub

    Public Overrides Sub OnPageShow()
        IndicatorUpdate = True
        ' The flag is set before this check, so a thread that is still referenced keeps looping
        ' and no second poller is started.
        If IndicatorThread Is Nothing Then
            IndicatorThread = New Threading.Thread(AddressOf IndicatorUpdater)
            ' The poller takes the UI culture, so the MsgBox it may show uses the same culture as
            ' the page.
            IndicatorThread.CurrentUICulture = System.Globalization.CultureInfo.CurrentUICulture
            IndicatorThread.Start() 'run display updater as background task' alternatively use begininvoke
        End If
    End Sub

    Public Overrides Sub OnPageUnshow()
        CloseThread()
    End Sub

 ''' <summary>
 ''' Returns True only for two different combos with the same SelectedEnum. Comparing a combo with
 ''' itself gives False, which lets checkDuplicates pass theCB alongside the full list that includes
 ''' it.
 ''' </summary>
 Public Function isSameValue(ByRef box1 As SylaTec.ParameterComboBox, ByRef box2 As SylaTec.ParameterComboBox)
    Dim same As Boolean
    same = False
    If Not box1.Equals(box2) Then
    If box1.SelectedEnum = box2.SelectedEnum Then same = True
    
    End If
    Return same
End Function 

Private Sub checkDuplicates(ByRef theCB As ParameterComboBox)
'DisableProgSlot1 = 11
'DisableProgSlot2 = 19
'DisableProgSlot3 = 20
'VoltProgSlot1 = 24
'VoltProgSlot2 = 25
 Dim foundDup As Boolean = False
   ' Duplicates are flagged only for the five enum values listed above. Any other selection clears
   ' the error even if another input shares it.
   If theCB.SelectedEnum = 11 Or theCB.SelectedEnum = 19 Or theCB.SelectedEnum = 20 Or theCB.SelectedEnum = 24 Or theCB.SelectedEnum = 25 Then
    foundDup = isSameValue(theCB, digin2ComboBox)
    If Not foundDup Then
     foundDup = isSameValue(theCB, digin3ComboBox)
    End If
    If Not foundDup Then
     foundDup = isSameValue(theCB, digin5ComboBox)
    End If
    If Not foundDup Then
     foundDup = isSameValue(theCB, digin6ComboBox)
    End If
   End If
   ' The error is placed on the combo's mapped label, and an empty string removes it.
   If foundDup Then
     theCB.SDKForm.WizardErrorProvider.SetError(CBToLabelDictionary(theCB), My.Resources.Duplicate)
   Else
    theCB.SDKForm.WizardErrorProvider.SetError(CBToLabelDictionary(theCB), "")
   End If
End Sub

    ''' <summary>
    ''' All four combos are rechecked, not just the sender, so changing one combo also clears or
    ''' sets the flag on the combo it used to match or now matches. Nothing runs while the error
    ''' provider is Nothing.
    ''' </summary>
    Private Sub ComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
   digin5ComboBox.SelectionChangeCommitted, digin6ComboBox.SelectionChangeCommitted, digin2ComboBox.SelectionChangeCommitted, digin3ComboBox.SelectionChangeCommitted
        If Not digin2ComboBox.SDKForm.WizardErrorProvider Is Nothing Then
            checkDuplicates(digin2ComboBox)
            checkDuplicates(digin3ComboBox)
            checkDuplicates(digin5ComboBox)
            checkDuplicates(digin6ComboBox)
        End If
    End Sub


End Class
