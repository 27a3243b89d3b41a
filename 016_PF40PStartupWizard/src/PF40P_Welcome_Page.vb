Imports System.Reflection

''' <summary>
''' First page of the wizard. It will not load while the drive is running.
''' </summary>
Public Class PF40P_Welcome_Page
   ' The drive is considered running when bit 0 of parameter 6 is set.
   Private Const disableBit As Integer = 1

   ''' <summary>
   ''' The parent must be a PF40PStartupWizard; any other TreeWizardForm makes the cast throw
   ''' InvalidCastException.
   ''' </summary>
   Public Sub New(ByVal parent As SylaTec.TreeWizardForm)
      MyBase.New()

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call
      Me.portNumber = CType(parent, PF40PStartupWizard).m_Port

   End Sub

   ''' <summary>
   ''' This constructor does not set portNumber, so it keeps its default.
   ''' </summary>
   Public Sub New()
      MyBase.New()

      ' This call is required by the Windows Form Designer.
      InitializeComponent()
   End Sub

#Region " OnLoad "
   Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

      ' In design mode there is no device to read, so the version and run checks are skipped.
      If Me.DesignMode Then
         MyBase.OnLoad(e)
         Exit Sub
      End If

      ' get the assembly from the type of one of the classes in the assembly
      Dim assem As Assembly = Assembly.GetAssembly(Me.Wizard.GetType())
      ' load fileversion info of assembly
      Dim myFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(assem.Location)
      ' extract version info from fileversion
      Dim myVersion As Version = New Version(myFVI.ProductVersion)
      ' Assign fileversion to label
      Me.revLabel.Text = myVersion.Major.ToString() & "." & myVersion.Minor.ToString() & "." & myVersion.Build.ToString()

      ' Make sure that the drive is not running, because many of the parameters cannot be changed while running.
      Dim Disable As Integer = 0
      ' Disable starts at 0, so the page loads unless this read sets bit 0.
      Me.DeviceAccessObj.GetParameterValue(Me.PortNumber, 6, Disable)

      If (Disable And disableBit) <> 0 Then
         ' Throwing here skips the text assignments and MyBase.OnLoad. HelpLink carries a second
         ' resource string.
         Dim DriveRunningException As New Exception(My.Resources.PF40P_Welcome_Page2.DriveIsRunning)
         DriveRunningException.HelpLink = My.Resources.PF40P_Welcome_Page2.DriveRunning
         Throw DriveRunningException

      End If

      ' Populate the label and informational pages with the appropriate text.
      descriptionLabel.Rtf = My.Resources.PF40P_Welcome_Page2.DescriptionRTF
      explanationLabel.Rtf = My.Resources.PF40P_Welcome_Page2.ExplanationRTF

      ' Cleared after the text assignments, so those assignments leave the page not dirty.
      Me.Dirty = False

      MyBase.OnLoad(e)
   End Sub
#End Region
#Region " InitializePageParameters "
   Public Overrides Sub InitializePageParameters()
      MyBase.InitializePageParameters()
   End Sub
#End Region
End Class
