' A speed control page for the startup wizard. The constructor builds the designer controls and
' copies the parent form's port number onto every parameter combo box and text box, however deeply
' nested. It then pairs each of the three speed reference combo boxes with its error label.
' Integer constants number the speed reference choices, and two system colors mark parameters as
' active or inactive. Disposal calls CloseThread before releasing the designer components.
Partial Public Class PF525_SpeedControl_Page
    Inherits SylaTec.WizardPage

    ''' <summary>
    ''' Filled only in the constructor, with three combo box to error label pairs.
    ''' </summary>
    Public CBToLabelDictionary As New Dictionary(Of SylaTec.ParameterComboBox, Label)
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    ' CloseThread runs only when disposing and components exists, and always
                    ' before components is released.
                    Me.CloseThread()
                    components.Dispose()
                End If
            End If
        Finally
            ' Sits in Finally so the base class is disposed even if CloseThread or
            ' components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Public Sub New(ByVal parent As SylaTec.TreeWizardForm)

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add the port number
        portNumber = parent.PortNumber
        ' Must come after InitializeComponent and the portNumber assignment, or the child controls
        ' would not exist yet or would get a stale port.
        Me.recursiveSetPortNumber(Me)
        'Add any initialization after the InitializeComponent() call
        CBToLabelDictionary.Add(cmbSpeedReference, lblSpeedReferenceErrorLabel)
        CBToLabelDictionary.Add(cmbSpeedReference2, lblSpeedReference2ErrorLabel)
        CBToLabelDictionary.Add(cmbSpeedReference3, lblSpeedReference3ErrorLabel)

    End Sub
    Protected Sub recursiveSetPortNumber(ByRef control As Control)
        Dim controlItem As Control

        For Each controlItem In control.Controls
            ' Recursion reaches controls inside containers such as group boxes at any depth.
            If controlItem.Controls.Count > 0 Then
                recursiveSetPortNumber(controlItem)
            End If
            ' Any control that is neither type is left untouched.
            If TypeOf (controlItem) Is SylaTec.ParameterComboBox Then
                CType(controlItem, SylaTec.ParameterComboBox).PortNumber = portNumber
            End If
            If TypeOf (controlItem) Is SylaTec.ParameterTextBox Then
                CType(controlItem, SylaTec.ParameterTextBox).PortNumber = portNumber
            End If
        Next
    End Sub


#Region "Control Loop enums for EEPROM 272, Speed Reference 1 "

    'Constant integers associated with the items in the drop box
    Protected DRIVEPOT As Integer = 1
    Protected INTERNALFREQ As Integer = 2
    Protected SERIALDSI As Integer = 3
    Protected NETWORKOPTION As Integer = 4
    Protected VOLTSINPUT As Integer = 5
    Protected AMPSINPUT As Integer = 6
    Protected PRESETFREQ As Integer = 7
    Protected ANALOGMULT As Integer = 8
    Protected MOP As Integer = 9
    Protected PULSE As Integer = 10
    Protected PID1 As Integer = 11
    Protected PID2 As Integer = 12
    Protected EXTERNALFREQ As Integer = 13
    Protected ENCODER As Integer = 14
    Protected ETHERNETIP As Integer = 15
    Protected POSITION As Integer = 16

#End Region

#Region "Color coding to highlight active/inactive parameters"
    ''' <summary>
    ''' Both colors come from system colors, so they follow the current Windows color scheme.
    ''' </summary>
    Protected ACTIVECOLOR As Color = Color.FromKnownColor(System.Drawing.KnownColor.ControlText)
    Protected INACTIVECOLOR As Color = Color.FromKnownColor(System.Drawing.KnownColor.ActiveBorder)
#End Region

#Region "Thread to handle updating analog input values"
    Private AnalogValueUpdater As System.Threading.Thread = Nothing
    Protected UpdateAnalogValue As Boolean = False

#End Region

End Class
