Imports SylaTec
Imports ZenmeTro

Public Class PF700H_ResetParameters_Page
    Inherits WizardPage

#Region "Form Controls"
#Region "Constructor"
    Public Sub New()
        InitializeComponent()
        m_bResetComplete = False
    End Sub
    Protected myparent As TreeWizardForm
#End Region

#End Region

#Region "Methods"

#Region "Base Class"

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        'Don't do load operations of there were no parameters selected
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        Me.OnLoadAddition()

        'Set up comboboxes based on voltage level
        descriptionLabel.Rtf = My.Resources.PF700H_ResetParameters_Page2.ResetDescription
        explanationLabel.Rtf = My.Resources.PF700H_ResetParameters_Page2.ResetExplanation

        Dim param27_value As Integer = Me.Wizard.GetCachedParameter(PortNumber, 27).InternalValue

        ' Either branch adds exactly two entries, so SelectedIndex can only be 0, 1 or -1. A value
        ' of exactly 3000 gets the lower pair.
        If (param27_value > 3000) Then
            Me.voltageclassComboBox.Items.AddRange(New Object() {My.Resources.PF700H_ResetParameters_Page2.GreaterThan3000Volts1, My.Resources.PF700H_ResetParameters_Page2.GreaterThan3000Volts2})
        Else
            Me.voltageclassComboBox.Items.AddRange(New Object() {My.Resources.PF700H_ResetParameters_Page2.LessThan3000Volts1, My.Resources.PF700H_ResetParameters_Page2.LessThan3000Volts2})
        End If

        'now complete the processing
        Dirty = False
        MyBase.OnLoad(e)
        'Do stuff here
        Setup()
    End Sub
    Public Overrides Function IsPageLegal() As Boolean
        ' A page that has not loaded is never legal.
        If Not Me.WizardPageLoaded() Then
            Return False
        End If

        Dim legal As Boolean = True

        ' The selected index is checked as the value of 202, and -1 is passed through when nothing
        ' is chosen.
        If Not (Me.Wizard.IsParameterInternalValueLegal(Me.voltageclassComboBox.SelectedIndex, 202, Me.portNumber)) Then
            legal = False
        End If

        Return legal

    End Function

    Private m_bResetComplete As Boolean
    Public Overrides Function GetAppliedChanges() As System.Collections.ArrayList
        Dim al As New ArrayList

        If (m_bResetComplete = True) Then
            al.Add(My.Resources.PF700H_ResetParameters_Page2.ParametersReset)
        End If

        Dim NewValue As String = ""

        DeviceAccessObj.GetEnumText(Me.portNumber, 202, voltageclassComboBox.SelectedIndex, NewValue)

        Return al
    End Function

    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()

        'Mark the combo box choice.
        Dim ExistingValue As Integer = Me.Wizard.GetCachedParameter(Me.portNumber, 202).InternalValue
        ' The cached value of 202 is used directly as the index, so it must be -1 or within the
        ' two entries added in OnLoad, or ComboBox throws.
        voltageclassComboBox.SelectedIndex = ExistingValue

    End Sub

    'This set the parent so the form can refresh the tree.
    'The form is huge. Part of the form is put in the back ground
    'so the front is on top to the user.
    Public Sub SetParent(ByRef mywizard As TreeWizardForm)
        If Not Me.DesignMode Then
            ' In design mode the parent stays Nothing.
            Me.myparent = mywizard
        End If

    End Sub

#End Region

#Region "Derived Class"
    'This is done so the derived class can be inserted in between anything.
    'It appears here just before onload.
    Public Overridable Sub OnLoadAddition()

    End Sub

#Region "Reset Related"
    'Clicked on RESET
    Protected Sub defaultsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles defaultsButton.Click
        Dim result As MsgBoxResult
        ' Only Yes starts the reset, and any other answer leaves the page unchanged.
        result = MsgBox(My.Resources.PF700H_ResetParameters_Page2.ResetParametersQuestion, vbYesNo, My.Resources.PF700H_ResetParameters_Page2.ResetParametersTitle)
        If (result = MsgBoxResult.Yes) Then
            Me.completedPicture.Visible = False

            ' This is cleared before the attempt so that a failed retry does not still report an
            ' earlier reset.
            Me.m_bResetComplete = False

            'Clear fault history screen. Reset this value to zero.
            DeviceAccessObj.ClearDeviceFaultOrEvent(Me.portNumber)

            Dim dataparam197 As Integer
            'Get data before resetting the value
            DeviceAccessObj.GetParameterValue(Me.portNumber, 197, dataparam197)
            Dim parentWizard As TreeWizardForm

            ' SetParent must have been called outside design mode, because RefreshPages is called
            ' on this after a confirmed reset.
            parentWizard = myparent

            'Cannot change voltage from 6N-C to 6N-B without User/Defaults/Ready to be ready.
            'The only way to change is to see the bit "On".
            If (Me.DeviceAccessObj.SetParameterValue(Me.portNumber, 197, Me.voltageclassComboBox.SelectedIndex + 2) = 0) Then
                ' This runs only when writing SelectedIndex + 2 to 197 returned 0, so index 0
                ' writes 2 and index 1 writes 3.
                System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                'Here the problem was that the reset had too much time to complete. All parameters need to wait
                'around 1000 ms for the soft reset to complete. However they do not need that same amount of time to
                'to discover a reset if it has been confirmed.
                'To solve this problem. Wait for "User/Defaults/Reset" to be on (meaning drive can read 207)
                'and then clear faults/event. Then and only then disable the reset screen.
                Dim accessResult, loops As Integer
                Dim data As Integer
                ' The loop reads 209 at most 10 times and pauses 1000 ms only after a failed read,
                ' so the UI thread can block for about 10 s.
                Dim resetConfirmBit As Integer = 128
                loops = 0
                ' Starting at -1 makes the loop read 209 at least once.
                accessResult = -1
                'Looking for the reset confirm flag (128).
                While (((accessResult <> 0) And ((data And resetConfirmBit) <> resetConfirmBit)) And (loops < 10))
                    'Get the status control bit
                    accessResult = DeviceAccessObj.GetParameterValue(Me.portNumber, 209, data)
                    'Increment loop count
                    loops = loops + 1
                    'Wait for 1000 ms for another try
                    If (accessResult <> 0) Then
                        ' A successful read ends the wait without a pause.
                        System.Threading.Thread.Sleep(1000)
                    End If
                End While
                'Only clear out the faults and then re-render the screen for the user to set values IF the reset is confirmed.
                If (accessResult = 0) Then
                    'Clear fault history screen. Reset this value to zero.
                    accessResult = DeviceAccessObj.ClearDeviceFaultOrEvent(Me.portNumber)
                    'Refresh drive directory with the reset changes.
                    parentWizard.RefreshPages()
                    ' The wait cursor is set back to the default in both outcomes.
                    System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                    Me.completedLabel.Text = My.Resources.PF700H_ResetParameters_Page2.StatusResetYes
                    Me.completedPicture.Visible = True
                    ' GetAppliedChanges lists the reset only while this is True.
                    Me.m_bResetComplete = True
                Else
                    System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                    MsgBox(My.Resources.PF700H_ResetParameters_Page2.CannotReset)
                    Me.completedLabel.Text = ""
                End If
            Else
                MsgBox(My.Resources.PF700H_ResetParameters_Page2.ErrorOnReset)
                Me.completedLabel.Text = ""
            End If
        End If
    End Sub

#End Region

    'This decides what is visible on the page and what is not.
    'It also checks to make sure that the drive can be changed.
    Protected Sub Setup()
        ' Read-only wins over offline: when both are true, the read-only notice is shown and the
        ' reset panel stays hidden.
        Dim bOnline As Boolean
        DeviceAccessObj.IsDeviceOnline(bOnline)

        Dim bReadOnly As Boolean
        bReadOnly = DeviceAccessObj.ReadOnlyMode

        'Check to see if the drive is communicated with and it is not "Read Only"
        If bOnline And Not bReadOnly Then
            'Turn off/on as needed
            Me.offlinePanel.Visible = False
            Me.resetPanel.Visible = True

        ElseIf Not bReadOnly Then
            'Turn off/on as needed
            Me.offlineLabel.Rtf = My.Resources.PF700H_ResetParameters_Page2.OfflineLabel
            Me.offlinePanel.Visible = True
            Me.resetPanel.Visible = False
        Else
            'Drive is in READ ONLY
            'Turn off/on as needed
            Me.offlineLabel.Rtf = My.Resources.PF700H_ResetParameters_Page2.ReadOnlyLabel
            Me.offlinePanel.Visible = True
            Me.resetPanel.Visible = False

        End If
    End Sub
#End Region
#End Region
#Region "Voltage"
    Protected Sub voltageclassComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles voltageclassComboBox.SelectedIndexChanged
        'if in offline mode, don't try to set controls on finishing of load
        If Me.WizardPageLoaded() = False Then
            Exit Sub
        End If

        Dim param As SylaTec.CachedParameter
        param = Me.Wizard.GetCachedParameter(Me.portNumber, 202)
        ' This changes only the cached parameter and does not write to the drive.
        param.SetInternalValue(Me.voltageclassComboBox.SelectedIndex)
    End Sub
#End Region
End Class
