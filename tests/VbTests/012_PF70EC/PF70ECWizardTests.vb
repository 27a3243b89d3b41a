Imports SylaTec
Imports PF70ECStartupWizard

''' <summary>The PF70EC start-up wizard (012) on its stand-in drive.</summary>
Public Class PF70ECWizardTests
    Inherits WizardTests(Of PF70ECStartupWizard.PF70ECStartupWizard)

    ''' <summary>
    ''' Loads the "pf70ec" drive description as the only drive.
    ''' </summary>
    Public Sub New()
        MyBase.New("pf70ec")
    End Sub

    <Fact>
    Public Sub EncoderChosenInVectorModeIsWrittenOnFinish()
        Using w = Open()
            Dim mode As ParameterComboBox = WizardUi.Show(Of PF70_PF70EC_MotorControl_Page)(w, "motorcontrolComboBox")
            ' Enum 4 in the motor-control box, with encoder index 0, must write 4 to P53 and 3 to
            ' P80, so index 0 corresponds to the value 3.
            mode.SelectedEnum = 4
            CType(mode.Parent.Controls.Find("encoderComboBox", True)(0), ComboBox).SelectedIndex = 0
            WizardUi.Press(w, "Finish")
            Assert.Equal(4, Value(53))
            Assert.Equal(3, Value(80))
        End Using
    End Sub

    <Fact>
    Public Sub EncoderChoiceShowsP80AndAnEmptyModeIsTaken()
        ' Writing 3 to P80 before the wizard opens checks the reverse mapping: the value 3 must
        ' load as encoder index 0.
        m_Drive.Write(80, 3)
        Using w = Open()
            Dim mode As ParameterComboBox = WizardUi.Show(Of PF70_PF70EC_MotorControl_Page)(w, "motorcontrolComboBox")
            Assert.Equal(0, CType(mode.Parent.Controls.Find("encoderComboBox", True)(0), ComboBox).SelectedIndex)
            mode.SelectedEnum = 4
            ' Emptying the box with index -1 must not throw; the test has no other check after
            ' this.
            mode.SelectedIndex = -1
        End Using
    End Sub

    <Theory>
    <InlineData(2, True)>
    <InlineData(1, False)>
    Public Sub EncoderRowsShowOnlyFromRevisionTwo(ByVal revision As Integer, ByVal shown As Boolean)
        ' The revision is set before the wizard opens, so the page is built with it.
        m_Drive.MajorRev = revision
        Using w = Open()
            Dim regulation As Control = WizardUi.Show(Of PF70_PF70EC_MotorControl_Page)(w, "regulationComboBox")
            For Each name As String In {"regulationComboBox", "motorfeedbackComboBox", "encoderPPRTextBox", "encoderComboBox"}
                ' Find with False searches only the direct children of the regulation box's
                ' parent, so all four controls must sit in that container.
                Assert.Equal(shown, regulation.Parent.Controls.Find(name, False)(0).Visible)
            Next
        End Using
    End Sub
End Class
