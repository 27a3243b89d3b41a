' Builds a wizard page for motor control settings. It ties its parameter-bound controls to the
' parent wizard's port and puts parameter names into label tooltips when the page loads. It
' enables or hides the boost, break-point, feedback and encoder fields according to the torque
' performance mode and feedback choices. ToggleControls is the central routine: it runs when page
' parameters are initialized and when the torque mode changes, and it ends with IsPageLegal. The
' feedback and boost combo handlers repeat parts of its logic for their own controls.
Imports SylaTec

Public Class PF525_MotorControl_Page
    Inherits SylaTec.WizardPage
#Region " Constructors "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The listed controls are moved from the designer's port 0 to the parent's port.
    ''' </summary>
    Public Sub New(ByVal parent As TreeWizardForm)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        portNumber = parent.PortNumber
        ' portNumber is also used later by OnLoad, ToggleControls and MultInternaltoEng, so it has
        ' to be set here before the page loads.
        torqperfmodeComboBox.PortNumber = portNumber
        startboostTextBox.PortNumber = portNumber
        breakvoltageTextBox.PortNumber = portNumber
        breakfrequencyTextBox.PortNumber = portNumber
        maxvoltageTextBox.PortNumber = portNumber
        boostselectComboBox.PortNumber = portNumber
        motorFeedbackComboBox.PortNumber = portNumber
        encoderPulseBox.PortNumber = portNumber
    End Sub

#End Region

    ''' <summary>
    ''' Each single-value enum is compared against one combo box's SelectedEnum. The numbers overlap
    ''' across enums (PMmotor and Quadrature are both 4, VHz and CustomVHZ both 0), so only compare
    ''' each enum with the combo box it is used with below.
    ''' </summary>
    Private Enum EconEnum
        Econ = 2
    End Enum
    Private Enum PMMotorEnum
        PMmotor = 4
    End Enum
    Private Enum QuadratureEnum
        Quadrature = 4
    End Enum
    Private Enum QuadCheckEnum
        QuadCheck = 5
    End Enum
    Private Enum SingleChanEnum
        SingleChan = 2
    End Enum
    Private Enum SingleCheckEnum
        SingleCheck = 3
    End Enum
    Private Enum VectorEnum
        Vector = 3
    End Enum
    Private Enum SVCEnum
        SVC = 1
    End Enum
    Private Enum VHzEnum
        VHz = 0
    End Enum
    Private Enum CustomVHZEnum
        CustomVHZ = 0
    End Enum

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' Tooltips read cached device parameters through Wizard, so this step is skipped when the
        ' designer hosts the page.
        If Me.DesignMode Then Exit Sub

        ' Set up Tooltip text
        Wizard.WizardToolTip.SetToolTip(Me.torqperfmodeLabel, "[P39 - " + Wizard.GetCachedParameter(portNumber, 39).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.boostselectLabel, "[P530 - " + Wizard.GetCachedParameter(portNumber, 530).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.startboostLabel, "[P531 - " + Wizard.GetCachedParameter(portNumber, 531).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.breakvoltageLabel, "[P532 - " + Wizard.GetCachedParameter(portNumber, 532).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.breakfrequencyLabel, "[P533 - " + Wizard.GetCachedParameter(portNumber, 533).pi.strName + "]")
        Wizard.WizardToolTip.SetToolTip(Me.maxvoltageLabel, "[P534 - " + Wizard.GetCachedParameter(portNumber, 534).pi.strName + "]")

    End Sub

    Public Overrides Sub InitializePageParameters()

        ' always call the base's Init from your overridden InitializePageParameters
        MyBase.InitializePageParameters()
        ToggleControls()

    End Sub

    Private Sub UnsetInfoDueToTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles startboostTextBox.TextChanged, breakvoltageTextBox.TextChanged, breakfrequencyTextBox.TextChanged, maxvoltageTextBox.TextChanged
        ' An empty message is set on the box that raised TextChanged, so any indicator left from
        ' an earlier check is removed as soon as the user edits the value.
        Wizard.WizardInfoProvider.SetError(CType(sender, Control), "")
    End Sub

    ''' <summary>
    ''' Scales the cached internal value, rounds it with CInt, and lets DeviceAccessObj format it as
    ''' an engineering string. For example, nValue 25 with factor 0.5 gives 12.5, and CInt rounds
    ''' half to even, giving 12.
    ''' </summary>
    Protected Function MultInternaltoEng(ByVal Parameter As Integer, ByVal MultFactor As Double) As String
        Dim multipliedValue As Integer
        Dim retStr As String = ""

        multipliedValue = CInt(Wizard.GetCachedParameter(portNumber, Parameter).pi.nValue * MultFactor)

        DeviceAccessObj.ConvertParameterInternalValueToEngineer(portNumber, Parameter, multipliedValue, retStr)

        Return retStr
    End Function


    ''' <summary>
    ''' This method will perform the logic required to determine what fields/options 
    ''' to display based off of the device type and values found
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub torquePerfModeComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles torqperfmodeComboBox.SelectedIndexChanged
        Call ToggleControls()
    End Sub
    Protected Sub ToggleControls()

        ' The loop control label is shown only when the torque mode value is 4.
        If torqperfmodeComboBox.SelectedEnum = PMMotorEnum.PMmotor Then
            loopControlLabel.Visible = True
        Else
            loopControlLabel.Visible = False

        End If

        ' Boost selection is usable only in mode 0. Within that mode, boost choice 0 opens the
        ' start boost, break voltage and break frequency boxes. The max voltage box is never
        ' changed here.
        If torqperfmodeComboBox.SelectedEnum = VHzEnum.VHz Then
            boostselectComboBox.Enabled = True

            If boostselectComboBox.SelectedEnum = CustomVHZEnum.CustomVHZ Then
                startboostTextBox.Enabled = True
                breakfrequencyTextBox.Enabled = True
                breakvoltageTextBox.Enabled = True
            Else
                startboostTextBox.Enabled = False
                breakfrequencyTextBox.Enabled = False
                breakvoltageTextBox.Enabled = False

            End If
        Else
            boostselectComboBox.Enabled = False
            startboostTextBox.Enabled = False
            breakfrequencyTextBox.Enabled = False
            breakvoltageTextBox.Enabled = False

        End If


        Dim fc As Integer
        Dim port As Integer = Wizard.PortNumber
        Dim maj As Integer, min As Integer, fr As String = ""
        Call DeviceAccessObj.GetFamilyCode(portNumber, fc)
        Call DeviceAccessObj.GetProductRev(port, maj, min, fr)

        ' Family code 8 always hides the encoder pulse box. The feedback combo is hidden only when
        ' the major revision is below 3. Nothing in this method makes either control visible
        ' again.
        If fc = 8 Then                                         ' PF40 Operation Mode
            encoderPulseBox.Enabled = False
            encoderPulseBox.Visible = False
            encoderPulseLabel.Visible = False
            If maj < 3 Then                                   ' Earlier then version 3 of OCR
                motorFeedbackComboBox.Enabled = False
                motorFeedbackComboBox.Visible = False
                motorfeedbackLabel.Visible = False
            End If
        Else                                                   ' PowerFlex 525 Operation Mode
            ' Modes 1 through 4 allow motor feedback. Mode 0, or any other value, disables both
            ' the feedback combo and the encoder pulse box. For example, with mode 3 and feedback
            ' 4 both are enabled; with mode 3 and feedback 1 only the feedback combo is enabled.
            If (torqperfmodeComboBox.SelectedEnum = PMMotorEnum.PMmotor) Or (torqperfmodeComboBox.SelectedEnum = EconEnum.Econ) Or (torqperfmodeComboBox.SelectedEnum = VectorEnum.Vector) Or (torqperfmodeComboBox.SelectedEnum = SVCEnum.SVC) Then
                motorFeedbackComboBox.Enabled = True
                If (motorFeedbackComboBox.SelectedEnum = SingleChanEnum.SingleChan) Or (motorFeedbackComboBox.SelectedEnum = SingleCheckEnum.SingleCheck) Or (motorFeedbackComboBox.SelectedEnum = QuadratureEnum.Quadrature) Or (motorFeedbackComboBox.SelectedEnum = QuadCheckEnum.QuadCheck) Then
                    encoderPulseBox.Enabled = True
                Else
                    encoderPulseBox.Enabled = False
                End If
            Else
                motorFeedbackComboBox.Enabled = False
                encoderPulseBox.Enabled = False
            End If
        End If

        ' The page's legality check runs after every change to which fields are enabled.
        IsPageLegal()
    End Sub
    ''' <summary>
    ''' Disables the whole boost and voltage group, both labels and inputs, including the max
    ''' voltage controls that ToggleControls never touches.
    ''' </summary>
    Protected Sub disabledAll()
        boostselectLabel.Enabled = False
        startboostLabel.Enabled = False
        startboostLabel2.Enabled = False
        breakvoltageLabel.Enabled = False
        breakvoltageLabel2.Enabled = False
        breakfrequencyLabel.Enabled = False
        breakfrequencyLabel2.Enabled = False
        maxvoltageLabel.Enabled = False
        maxvoltageLabel2.Enabled = False

        boostselectComboBox.Enabled = False
        startboostTextBox.Enabled = False
        breakvoltageTextBox.Enabled = False
        breakfrequencyTextBox.Enabled = False
        maxvoltageTextBox.Enabled = False
    End Sub

    ''' <summary>
    ''' Applies the same four-value feedback test as ToggleControls (2, 3, 4, 5). It does not look
    ''' at the torque mode or the family code.
    ''' </summary>
    Private Sub motorFeedbackComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles motorFeedbackComboBox.SelectedIndexChanged
        If (motorFeedbackComboBox.SelectedEnum = SingleChanEnum.SingleChan) Or (motorFeedbackComboBox.SelectedEnum = SingleCheckEnum.SingleCheck) Or (motorFeedbackComboBox.SelectedEnum = QuadratureEnum.Quadrature) Or (motorFeedbackComboBox.SelectedEnum = QuadCheckEnum.QuadCheck) Then
            encoderPulseBox.Enabled = True
        Else
            encoderPulseBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the mode-0 rule from ToggleControls to the three curve text boxes only. The boost
    ''' combo's own Enabled state is left unchanged.
    ''' </summary>
    Private Sub boostselectComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles boostselectComboBox.SelectedIndexChanged
        If (boostselectComboBox.SelectedEnum = CustomVHZEnum.CustomVHZ) And (torqperfmodeComboBox.SelectedEnum = VHzEnum.VHz) Then
            startboostTextBox.Enabled = True
            breakfrequencyTextBox.Enabled = True
            breakvoltageTextBox.Enabled = True
        Else
            startboostTextBox.Enabled = False
            breakfrequencyTextBox.Enabled = False
            breakvoltageTextBox.Enabled = False
        End If
    End Sub

End Class
