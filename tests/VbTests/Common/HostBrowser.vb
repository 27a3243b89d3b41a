Imports System.IO
Imports Microsoft.Win32

' The test assembly stands in for the host executable that the wizard browser checks (version 6.0 or later).
<Assembly: System.Reflection.AssemblyFileVersion("6.0.0.0")>

''' <summary>The wizard browser as the host calls it for the drive on port 0.</summary>
Public Module HostBrowser
    ''' <summary>The browser lists the wizard class and launches it on the drive's DeviceAccess (a ModalCloser in use answers the trust
    ''' prompt and the wizard's dialogs); the wizard's return.</summary>
    Public Function Launch(ByVal wizard As Type) As Integer
        ' What the host's installer leaves: its executable in the install folder the registry names.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "host") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        File.Copy(GetType(HostBrowser).Assembly.Location, dir & "DriveExplorer Lite.exe", True)
        Registry.LocalMachine.CreateSubKey("Software\Fenlevio Automation\DriveExplorer Lite").SetValue("InstallPath", dir)

        Dim browser As New GalroLia.CoWizardBrowseDriveExplorer()
        Dim list As String = Nothing, ret As Integer
        Assert.Equal(0, browser.GetListOfWizards(0, 3, False, list))
        Assert.Contains(wizard.FullName, list)
        Assert.Equal(0, browser.LaunchWizard(0, wizard.Assembly.Location, wizard.FullName, False, ret))
        Return ret
    End Function

    ''' <summary>Checks that the browser lists the wizard class and launches it, past the trust prompt, on the drive's DeviceAccess.</summary>
    Public Sub AssertListsAndLaunches(ByVal wizard As Type)
        Using closer As New ModalCloser("Run")
            Launch(wizard)
            Dim port As Integer
            Dim da As ZenmeTro.DeviceAccess = DirectCast(Assert.Single(closer.Forms, Function(f) f.GetType() Is wizard), SylaTec.RADrvAPIForm).DeviceAccessObj
            Assert.IsType(Of RADrvAPIDE.DeviceAccessDE)(da)
            da.GetPortValue(port)
            Assert.Equal(0, port)
        End Using
    End Sub
End Module
