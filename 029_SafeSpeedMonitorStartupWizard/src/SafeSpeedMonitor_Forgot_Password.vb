''' <summary>
''' Shows the serial numbers the vendor needs to issue a vendor password, takes that password in
''' hex and hands it to the pending changes page, which writes it to the device.
''' </summary>
Public Class SafeSpeedMonitor_Forgot_Password
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The pending changes page that receives the entered password.
    ''' </summary>
    Private m_Page As SafeSpeedMonitor_Pending_Changes_Page
    Friend WithEvents VendorPasswordTextBox As New TextBox
    Friend WithEvents OKBtn As New Button
    Friend WithEvents CancelBtn As New Button

    ''' <summary>
    ''' The whole dialog is built in code with fixed pixel positions: labels at x 12, and values and
    ''' the password box at x 162.
    ''' </summary>
    Public Sub New(ByVal parentSerial As String, ByVal serial As String, ByVal page As SafeSpeedMonitor_Pending_Changes_Page)
        m_Page = page
        Text = "Forgot Password"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(440, 200)
        AddLabel("Give these numbers to your vendor to get a vendor password:", 12, 12, 416)
        AddLabel("Serial number:", 12, 44, 148)
        ' The serial numbers are shown in read-only text boxes, so they can be selected and copied
        ' but not edited.
        AddValue(serial, 44)
        AddLabel("Parent serial number:", 12, 74, 148)
        AddValue(parentSerial, 74)
        AddLabel("Vendor password (hex):", 12, 110, 148)
        VendorPasswordTextBox.SetBounds(162, 107, 150, 20)
        OKBtn.Text = "OK"
        OKBtn.SetBounds(254, 160, 80, 26)
        CancelBtn.Text = "Cancel"
        CancelBtn.SetBounds(348, 160, 80, 26)
        ' Cancel closes the dialog through its DialogResult without calling the page.
        CancelBtn.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {VendorPasswordTextBox, OKBtn, CancelBtn})
        ' Enter presses OK and Esc presses Cancel.
        AcceptButton = OKBtn
        CancelButton = CancelBtn
    End Sub

    Private Sub AddLabel(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer)
        Dim l As New Label
        l.Text = text
        l.SetBounds(x, y, width, 20)
        Controls.Add(l)
    End Sub

    Private Sub AddValue(ByVal text As String, ByVal y As Integer)
        Dim t As New TextBox
        t.Text = text
        t.ReadOnly = True
        ' Moved up 3 pixels so the box lines up with the label placed at the same y.
        t.SetBounds(162, y - 3, 266, 20)
        Controls.Add(t)
    End Sub

    Private Sub OKBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKBtn.Click
        ' The text is passed to the page exactly as typed. Setting DialogResult then closes the
        ' dialog when it is shown modally.
        m_Page.SetVendorPassword(VendorPasswordTextBox.Text)
        DialogResult = DialogResult.OK
    End Sub
End Class
