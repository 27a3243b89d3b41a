' Builds a plain-text support report about connected drive devices and the host PC by appending
' lines to the main form through ThreadSafeAppendText. Init must be called first to supply the
' device-access object and the form. DPIUpload or SPUpload then walks every port returned by
' GetPortsInUse: it prints basic identity for all ports, then for each port prints identity,
' parameter, queue and, in DPIUpload, diagnostic sections. It finishes with
' ThreadSafeGetSystemInfo, which adds host details and the versions of installed files. The form's
' StopThread flag is polled after nearly every device call, so a cancel takes effect between
' steps. The per-port option masks and myDeviceFamily are shared state written by earlier steps
' and read by later ones, so the call order inside each upload matters.
Imports Microsoft.Win32
Imports System.IO
Imports System.Reflection

Public Class UploadThread

    ''' <summary>
    ''' Set by Init. Every port query and SendGeneric request goes through it, and its LastError
    ''' text is printed whenever a call returns non-zero. The name of the assembly that defines its
    ''' type also selects the started-by line in GetSystemInfo.
    ''' </summary>
    Private myDeviceAccess As ZenmeTro.DeviceAccess
    ''' <summary>
    ''' Receives all report text and owns the StopThread cancel flag that every step polls. It is
    ''' also the Invoke target that runs GetSystemInfo on the UI thread.
    ''' </summary>
    Private myMainForm As MainForm
    ''' <summary>
    ''' Option bit masks for the real side of each port, indexed by port number and filled only by
    ''' DPIUpload. Each slot holds a boxed Long, so the And tests against it are resolved at run
    ''' time. Port numbers must stay below the list count (16 after one seeding pass), or the
    ''' indexer throws ArgumentOutOfRangeException.
    ''' </summary>
    Private myRealDeviceOptions As New ArrayList(16)
    ''' <summary>
    ''' Same layout as the real list, but for the virtual (host) side of each port; only DPIUpload
    ''' fills and reads it.
    ''' </summary>
    Private myVirtualDeviceOptions As New ArrayList(16)
    ''' <summary>
    ''' Family code of the most recently identified port, written by each identity routine only when
    ''' GetFamilyCode succeeds, so a failed read keeps the previous port's value. The queue routines
    ''' use it to pick the queue's name, and SPUpload uses it to decide whether to read a warning
    ''' queue.
    ''' </summary>
    Private myDeviceFamily As Integer
    ''' <summary>
    ''' Bound once to this instance, so ThreadSafeGetSystemInfo can hand the same delegate to Invoke
    ''' on every call.
    ''' </summary>
    Dim GetSystemInfoDelegate As New VoidHelperDelegate(AddressOf Me.GetSystemInfo)

#Region " Implementation "

    ''' <summary>
    ''' Stores the two collaborators that every other method dereferences, so Init must run before
    ''' any upload or GetSystemInfo call. The fields keep the references passed in; ByRef only lets
    ''' this method reassign the caller's variables, which it never does.
    ''' </summary>
    Public Sub Init(ByRef deviceAccess As ZenmeTro.DeviceAccess, ByRef mainForm As MainForm)
        myDeviceAccess = deviceAccess
        myMainForm = mainForm
    End Sub

    ''' <summary>
    ''' Appends a host section (OS and runtime versions, this assembly's name, start time with zone,
    ''' working folder), then one section per installed product, each located through a registry
    ''' value and listed by GetFolderContentsVersionInfo. Products whose key or value is missing are
    ''' skipped entirely, or left as a bare header for the sections whose banner is written before
    ''' the lookup. FixRegistry can open a file dialog from here, which is why
    ''' ThreadSafeGetSystemInfo puts this method on the UI thread.
    ''' </summary>
    Public Sub GetSystemInfo()
        ' This routine gets the system information (e.g. Windows version, Framework version, etc)

        Dim regKey As RegistryKey
        ' Folder paths read from the registry; any of them stays Nothing when its value is absent,
        ' and GetFolderContentsVersionInfo returns at once for Nothing.
        Dim executiveDir, rockBaseDir, commonComponentsDir, commonWizardsDir, rsLinxDir, rsNetWorxDir As String

        ' Every section banner has the same shape: a rule line, the localized title, and another
        ' rule line.
        myMainForm.ThreadSafeAppendText(System.Environment.NewLine & "=======================================" & System.Environment.NewLine & My.Resources.UploadThread.ComponentInformation & System.Environment.NewLine & "=======================================" & System.Environment.NewLine)
        myMainForm.ThreadSafeAppendText(Environment.OSVersion.ToString() & Environment.NewLine)
        myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.NETVersion & Environment.Version.ToString & Environment.NewLine)
        myMainForm.ThreadSafeAppendText(System.Environment.NewLine & "=======================================" & System.Environment.NewLine & "TechWizardInformation" & System.Environment.NewLine & "=======================================" & System.Environment.NewLine)

        ' FullName carries name, version, culture and public-key token, which pins the exact build
        ' of the running wizard in the report.
        myMainForm.ThreadSafeAppendText(Assembly.GetExecutingAssembly().FullName & Environment.NewLine)

        Dim currentTimeZone As String
        ' Chooses the zone name that matches today's date, so a date inside the local daylight
        ' period gets the daylight name and any other date gets the standard name; that name
        ' labels the start time printed below.
        If (System.TimeZone.CurrentTimeZone.IsDaylightSavingTime(DateTime.Now().Date())) Then
            currentTimeZone = System.TimeZone.CurrentTimeZone.DaylightName
        Else
            currentTimeZone = System.TimeZone.CurrentTimeZone.StandardName
        End If

        ' Cancellation is checked between each group of registry lookups, so a stop request ends
        ' the section after the current product at most.
        If myMainForm.StopThread Then
            Exit Sub
        End If

        ' The started-by wording depends on which assembly defines the device-access object's
        ' type. Its full name is tested against two literal prefixes, and any other name falls to
        ' the unknown wording. All three formats receive the current time, the zone name and that
        ' full assembly name.
        If (System.Reflection.Assembly.GetAssembly(myDeviceAccess.GetType()).FullName.StartsWith("RADrvAPIDE")) Then
            myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.StartedByExplorer, DateTime.Now().ToString(), currentTimeZone, System.Reflection.Assembly.GetAssembly(myDeviceAccess.GetType()).FullName) & Environment.NewLine)
        ElseIf (System.Reflection.Assembly.GetAssembly(myDeviceAccess.GetType()).FullName.StartsWith("RADrvAPIDT")) Then
            myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.StartedByExecutive, DateTime.Now().ToString(), currentTimeZone, System.Reflection.Assembly.GetAssembly(myDeviceAccess.GetType()).FullName) & Environment.NewLine)
        Else
            myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.StartedByUnknown, DateTime.Now().ToString(), currentTimeZone, System.Reflection.Assembly.GetAssembly(myDeviceAccess.GetType()).FullName) & Environment.NewLine)
        End If

        If myMainForm.StopThread Then
            Exit Sub
        End If
        ' Environment.CurrentDirectory is the process's working folder at this moment, which need
        ' not be the folder the executable was loaded from.
        myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.ProcessStartedIn, Environment.CurrentDirectory) & Environment.NewLine)

        ' Find and report the versions of all of the Drive Executive components
        ' Start by opening the registry key that hold the current Drive executive base path.
        regKey = Registry.LocalMachine.OpenSubKey("Software\\Fenlevio Automation\\DriveExplorer")
        ' A missing key skips this whole product, banner included.
        If (regKey Is Nothing) Then
        Else

            'Get the installation path from the registry. 
            executiveDir = CType(regKey.GetValue("InstallPath"), String)
            ' When the install-path value is absent, the folder is recovered from the open command
            ' registered for the document type under HKEY_CLASSES_ROOT instead.
            If executiveDir Is Nothing Then

                myMainForm.ThreadSafeAppendText(System.Environment.NewLine & "=======================================" & System.Environment.NewLine & My.Resources.UploadThread.ExplorerComponentInformation & System.Environment.NewLine & "=======================================" & System.Environment.NewLine)
                ' await Drive Explorer 2.02 and addresss the situation where there are two installations of DriveExplorer 1.07 on one machine 
                regKey.Close()
                ' The default value of this command key is a command line ending in the
                ' executable's file name and a %1 argument, which the steps below trim down to a
                ' folder.
                regKey = Registry.ClassesRoot.OpenSubKey("dxpfile\\Shell\\Open\\Command")
                If (Not regKey Is Nothing) Then
                    executiveDir = CType(regKey.GetValue(""), String)
                    If Not executiveDir Is Nothing Then
                        ' A value still beginning with the unexpanded placeholder has no usable
                        ' path. FixRegistry rewrites the association and returns a real executable
                        ' path, and " %1" is appended so the trimming below sees the same shape as
                        ' a normal value.
                        If (executiveDir.StartsWith("<TARGETDIR>")) Then

                            executiveDir = FixRegistry() & " %1"
                        End If

                        ' Removing the executable name together with its " %1" argument leaves the
                        ' folder with its trailing backslash. The match is exact and
                        ' case-sensitive, so any other spelling leaves the whole command text in
                        ' place, and that text then fails the Directory.Exists test in the listing
                        ' call.
                        executiveDir = executiveDir.Replace("DriveExplorer.exe %1", "")
                        GetFolderContentsVersionInfo(executiveDir)

                    End If
                End If

            Else

                ' The install-path value exists, so it is listed directly without touching the
                ' file association.
                myMainForm.ThreadSafeAppendText(System.Environment.NewLine & "=======================================" & System.Environment.NewLine & My.Resources.UploadThread.ExplorerComponentInformation & System.Environment.NewLine & "=======================================" & System.Environment.NewLine)
                GetFolderContentsVersionInfo(executiveDir)

            End If
        End If

        If myMainForm.StopThread Then
            Exit Sub
        End If


        ' Find and report the versionns of all of the Drive Explorer Lite components.
        If Not regKey Is Nothing Then regKey.Close()
        ' The second product is looked up the same way, but only through its install-path value,
        ' with no file-association fallback.
        regKey = Registry.LocalMachine.OpenSubKey("Software\\Fenlevio Automation\\DriveExplorer Lite")
        If Not regKey Is Nothing Then
            'Get the installation path from the registry. 
            executiveDir = CType(regKey.GetValue("InstallPath"), String)
            ' In VB, comparing Nothing with "" gives equality, so this test skips the section both
            ' when the value is missing and when it is empty.
            If executiveDir <> "" Then

                myMainForm.ThreadSafeAppendText(System.Environment.NewLine & "=======================================" & System.Environment.NewLine & My.Resources.UploadThread.ExplorerLiteComponentInformation & System.Environment.NewLine & "=======================================" & System.Environment.NewLine)
                GetFolderContentsVersionInfo(executiveDir)
            End If

        End If

        If myMainForm.StopThread Then
            Exit Sub
        End If


        ' Find and report the versions of all of the Drive Tools components.
        If Not regKey Is Nothing Then regKey.Close()
        ' The third product keeps its folder under a value named Path rather than an install-path
        ' value.
        regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Fenlevio Automation\DriveTools")
        If Not regKey Is Nothing Then

            'Get the installation path from the registry. 
            rockBaseDir = CType(regKey.GetValue("Path"), String)
            ' The banner is written only when the value exists, so an absent value leaves no trace
            ' of this product in the report.
            If (Not rockBaseDir Is Nothing) Then

                myMainForm.ThreadSafeAppendText(System.Environment.NewLine & "=======================================" & System.Environment.NewLine & My.Resources.UploadThread.ToolsComponentInformation & System.Environment.NewLine & "=======================================" & System.Environment.NewLine)
                GetFolderContentsVersionInfo(rockBaseDir)
            End If

        End If

        If myMainForm.StopThread Then
            Exit Sub
        End If

        ' Find and report the versions of the wizards.
        myMainForm.ThreadSafeAppendText(System.Environment.NewLine & "=======================================" & System.Environment.NewLine & My.Resources.UploadThread.WizardsComponentInformation & System.Environment.NewLine & "=======================================" & System.Environment.NewLine)

        ' From this section on, each banner is printed before its lookup, so a missing key leaves
        ' an empty titled section in the report.
        If Not regKey Is Nothing Then regKey.Close()
        regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Fenlevio Automation\Common")
        If Not regKey Is Nothing Then
            ' If the value is absent, commonWizardsDir is Nothing and the listing call returns
            ' without output.
            commonWizardsDir = CType(regKey.GetValue("Wizards Path"), String)
            GetFolderContentsVersionInfo(commonWizardsDir)
        End If

        ' The key opened for the wizards section stays open past this check, because the next
        ' section reads another value from it.
        If myMainForm.StopThread Then
            Exit Sub
        End If

        myMainForm.ThreadSafeAppendText(System.Environment.NewLine & "=======================================" & System.Environment.NewLine & My.Resources.UploadThread.CommonComponentInformation & System.Environment.NewLine & "=======================================" & System.Environment.NewLine)
        ' Reuses the shared key opened above: its Path value with "\Components" appended names the
        ' folder of shared components.
        If Not regKey Is Nothing Then
            commonComponentsDir = CType(regKey.GetValue("Path") + "\Components", String)
            GetFolderContentsVersionInfo(commonComponentsDir)
        End If

        If myMainForm.StopThread Then
            Exit Sub
        End If

        myMainForm.ThreadSafeAppendText(System.Environment.NewLine & "=======================================" & System.Environment.NewLine & My.Resources.UploadThread.RSLinxComponentInformation & System.Environment.NewLine & "=======================================" & System.Environment.NewLine)
        If Not regKey Is Nothing Then regKey.Close()
        ' App Paths registrations hold the application's folder in their Path value, which is
        ' listed as is.
        regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\RSLinx.exe")
        If Not regKey Is Nothing Then
            rsLinxDir = CType(regKey.GetValue("Path"), String)
            GetFolderContentsVersionInfo(rsLinxDir)
        End If

        If myMainForm.StopThread Then
            Exit Sub
        End If
        myMainForm.ThreadSafeAppendText(System.Environment.NewLine & "=======================================" & System.Environment.NewLine & My.Resources.UploadThread.RSNetWorxComponentInformation & System.Environment.NewLine & "=======================================" & System.Environment.NewLine)
        If Not regKey Is Nothing Then regKey.Close()
        ' For this executable the App Paths entry is read differently: the default value, which
        ' holds the executable's full path, is used instead of Path.
        regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\RSNetWrx.exe")
        If Not regKey Is Nothing Then
            ' The full path is taken, and the executable file name is removed below to leave its
            ' folder.
            rsNetWorxDir = CType(regKey.GetValue(""), String)
            rsNetWorxDir = rsNetWorxDir.Replace("RSNetWrx.exe", "")
            GetFolderContentsVersionInfo(rsNetWorxDir)
        End If
        ' Releases the last key opened on the normal path through the method.
        If Not regKey Is Nothing Then regKey.Close()

        ' A trailing blank line separates the system section from the completion banner written by
        ' the upload routines.
        myMainForm.ThreadSafeAppendText(System.Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Invoke blocks the calling worker until GetSystemInfo has finished on the form's UI thread.
    ''' The upload's closing lines are therefore written only after the system section, and any
    ''' dialog raised by FixRegistry runs on the UI thread. When already on that thread, the method
    ''' is simply called directly. A cancel already requested skips the whole section.
    ''' </summary>
    Public Sub ThreadSafeGetSystemInfo()
        If myMainForm.StopThread Then
            Exit Sub
        End If
        If myMainForm.InvokeRequired Then
            myMainForm.Invoke(GetSystemInfoDelegate)
        Else
            GetSystemInfo()
        End If
    End Sub

    ''' <summary>
    ''' Lists the full path and file version of each .dll, .exe and .ocx file directly inside the
    ''' given folder; subfolders are not searched. Nothing or a nonexistent folder produces no
    ''' output. The extension test is case-sensitive, so a name such as "A.DLL" is skipped.
    ''' </summary>
    Public Sub GetFolderContentsVersionInfo(ByVal path As String)

        If myMainForm.StopThread Then
            Exit Sub
        End If

        If path Is Nothing Then
            Exit Sub
        End If


        If Not Directory.Exists(path) Then
            Exit Sub
        End If

        ' Directory.GetFiles returns full paths, which is why each output line begins with the
        ' whole path rather than a bare file name.
        Dim fileEntries() As String = Directory.GetFiles(path)
        For Each fileName As String In fileEntries
            ' Or evaluates all three EndsWith tests without short-circuiting, which only costs
            ' time because they have no side effects.
            If (fileName.EndsWith(".dll") Or fileName.EndsWith(".exe") Or fileName.EndsWith(".ocx")) Then
                ' A file without a version resource still yields an object, whose FileVersion is
                ' Nothing and prints as an empty version.
                Dim fileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(fileName)
                If Not fileVersionInfo Is Nothing Then
                    myMainForm.ThreadSafeAppendText(fileVersionInfo.FileName & " " & fileVersionInfo.FileVersion & System.Environment.NewLine)
                End If
                ' Polled after every matching file, so a long listing can be cancelled partway
                ' through.
                If myMainForm.StopThread Then
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Points the document type's icon and open command at a real executable and returns that path,
    ''' or "" when none is chosen. It first tries the standard location under Program Files. If that
    ''' file is missing, the user picks a file in a dialog. The registry is written only when the
    ''' picked name ends with the expected executable name, but the picked path is returned either
    ''' way and becomes the folder GetSystemInfo lists.
    ''' </summary>
    Public Function FixRegistry() As String
        Dim regKey As RegistryKey

        ' SpecialFolder.ProgramFiles follows the process bitness, so a 32-bit process on 64-bit
        ' Windows receives the x86 Program Files folder.
        Dim exePath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Fenlevio Automation\DriveExplorer\DriveExplorer.exe"
        If (File.Exists(exePath)) Then
            ' Opened writable (the True argument) because a value is set. If the icon key is
            ' absent, nothing is written at all, not even the command key.
            regKey = Registry.ClassesRoot.OpenSubKey("dxpfile\defaulticon", True)
            If Not (regKey Is Nothing) Then
                ' The ",0" suffix selects the first icon resource inside the executable.
                regKey.SetValue("", exePath & ",0")
                regKey.Close()
                regKey = Registry.ClassesRoot.OpenSubKey("dxpfile\Shell\Open\Command", True)
                If (Not regKey Is Nothing) Then
                    ' Written in the same "path %1" shape that GetSystemInfo later trims back to a
                    ' folder.
                    regKey.SetValue("", exePath & " %1")
                    regKey.Close()
                End If
            End If
            ' Returned even when the keys were missing and nothing was written.
            Return exePath
        Else
            ' A cancel already requested returns "" without showing the dialog.
            If myMainForm.StopThread Then
                Return ""
            End If
            Dim dlg As OpenFileDialog = New OpenFileDialog()

            dlg.InitialDirectory = "c:\"
            dlg.Filter = "executable files (*.exe)|*.exe"
            ' RestoreDirectory puts the working directory back when the dialog closes, so browsing
            ' does not change the working folder reported elsewhere.
            dlg.RestoreDirectory = True
            If (dlg.ShowDialog = DialogResult.OK) Then
                exePath = dlg.FileName

                ' Only a file with the expected executable name updates the association; any other
                ' chosen file is returned without a registry change.
                If (exePath.EndsWith("DriveExplorer.exe")) Then

                    regKey = Registry.ClassesRoot.OpenSubKey("dxpfile\defaulticon", True)
                    If Not (regKey Is Nothing) Then
                        regKey.SetValue("", exePath & ",0")
                        regKey.Close()
                        regKey = Registry.ClassesRoot.OpenSubKey("dxpfile\Shell\Open\Command", True)
                        If (Not regKey Is Nothing) Then
                            regKey.SetValue("", exePath & " %1")
                            regKey.Close()
                        End If
                    End If
                End If
            Else

                ' A cancelled dialog yields "", and GetSystemInfo then lists nothing for this
                ' product.
                exePath = ""
            End If
            Return exePath
        End If
    End Function

#Region " DPI upload "

    ''' <summary>
    ''' Runs the full report for devices described by 64-bit option masks. It lists the ports,
    ''' prints basic identity for each, then for each port reads the real and virtual option masks
    ''' and uses them to choose the sections to fetch. The sections are identity, non-default
    ''' parameters, process display (port 0 only), fault/event queue, alarm queue and diagnostics.
    ''' The report closes with the system section, the support contacts and ThreadSafeFinishEnable.
    ''' A failed port listing writes an abort banner, a failed option-mask read stops the whole
    ''' upload, and a cancel exits without further output.
    ''' </summary>
    Public Sub DPIUpload()
        ' Other variables
        Dim iTempNumOfInstances As Integer
        Dim blnUSBHostPresent, blnUSBVirtualHostPresent As Boolean
        Dim portNum As Integer
        Dim arrPortNums() As Integer = Nothing
        Dim arrData() As Byte
        Dim iReturnCode As Integer

        ' Used only as the counter of the seeding loop below.
        Dim intPortInUseErrorStatus As Short

        ' Initialize device-specific device options values
        For intPortInUseErrorStatus = 0 To 15
            ' Appends 16 zero Long slots to each list so that ports 0 through 15 can be assigned
            ' by index; each DPIUpload call appends another 16, and reads use the port number as
            ' the index.
            myRealDeviceOptions.Add(0L)
            myVirtualDeviceOptions.Add(0L)
        Next intPortInUseErrorStatus

        ' Begin the upload process
        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & My.Resources.UploadThread.BeginningUpload & System.Environment.NewLine & "==================================================" & System.Environment.NewLine)

        ' Check if GetPortsInUse() is supported
        iReturnCode = myDeviceAccess.GetPortsInUse(arrPortNums)

        ' A non-zero return means no port list is available. The abort banner is written and
        ' ThreadSafeFinishEnable is called on this path, as on normal completion.
        If (iReturnCode <> 0) Then
            myMainForm.ThreadSafeAppendText(System.Environment.NewLine & String.Format(My.Resources.UploadThread.PortsInUseError, myDeviceAccess.LastError))
            myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & My.Resources.UploadThread.UploadAborted & System.Environment.NewLine & "==================================================" & System.Environment.NewLine)
            myMainForm.ThreadSafeFinishEnable()
            Exit Sub
        End If

        If myMainForm.StopThread Then
            Exit Sub
        End If
        ' Get basic identity data for all ports
        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & My.Resources.UploadThread.ReadingPortInfo & System.Environment.NewLine & "==================================================" & System.Environment.NewLine)
        ' The first pass prints basic identity for every port before any detailed section, so the
        ' report opens with a summary of all ports.
        For Each portNum In arrPortNums
            GetBasicIdentityData(portNum)

            If myMainForm.StopThread Then

                Exit Sub
            End If


        Next

        ' A 129-byte reply buffer (indices 0 to 128) shared by every mask request in this loop;
        ' each reply overwrites the previous one.
        ReDim arrData(128)

        ' Get port type, number of device instances and device options values
        For Each portNum In arrPortNums

            ' Check if Real GenericDevice() is present
            iReturnCode = myDeviceAccess.GetPortDeviceType(portNum, False, blnUSBHostPresent, blnUSBVirtualHostPresent)

            ' Get Real device options bits
            If blnUSBHostPresent Then


                ' Reset before each request because SendGeneric reports the reply length through
                ' this argument.
                iTempNumOfInstances = 0
                ' Requests the real side's option mask. The first 8 reply bytes become an Int64
                ' below, in the machine's byte order, which is little-endian on x86 and x64.
                iReturnCode = myDeviceAccess.SendGeneric(portNum, False, 0, 1, 0, 14, arrData, iTempNumOfInstances)
                ' Failure here ends DPIUpload for this and all remaining ports, because the Exit
                ' Sub leaves the whole upload, not just this port.
                If (iReturnCode <> 0) Then
                    Dim strError = String.Format("CantGetProductOptions", portNum.ToString()) & vbTab & "CannotContinue" & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(strError)
                    myRealDeviceOptions(portNum) = 0
                    Exit Sub
                End If

                ' Get device options bits
                myRealDeviceOptions(portNum) = BitConverter.ToInt64(arrData, 0)
            End If

            ' Get Virtual device options bits
            If blnUSBVirtualHostPresent Then
                ' Same request as for the real side, but with the virtual flag set to True so it
                ' targets the host side.
                iTempNumOfInstances = 0
                iReturnCode = myDeviceAccess.SendGeneric(portNum, True, 0, 1, 0, 14, arrData, iTempNumOfInstances)
                If (iReturnCode <> 0) Then
                    Dim strError = String.Format("CantGetProductOptions", portNum.ToString()) & vbTab & "CannotContinue" & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(strError)
                    myVirtualDeviceOptions(portNum) = 0
                    Exit Sub
                End If

                ' Get device options bits
                myVirtualDeviceOptions(portNum) = BitConverter.ToInt64(arrData, 0)
            End If


            ' Get identity data for this port
            GetDPIIdentityData(portNum)
            If myMainForm.StopThread Then
                Exit Sub
            End If


            ' Retrieve non-default parameter data and values
            If blnUSBHostPresent Then
                ' Parameter listings are produced separately for each side that is present, real
                ' side first.
                GetDPIParameterData(portNum, False)
            End If
            If blnUSBVirtualHostPresent Then
                GetDPIParameterData(portNum, True)
            End If
            If myMainForm.StopThread Then
                Exit Sub
            End If




            ' Obtain the process display data
            If portNum = 0 Then
                ' Process display data is requested only while handling port 0, and the routine
                ' always addresses port 0 itself.
                GetDPIProcessDisplayData()
            End If
            If myMainForm.StopThread Then
                Exit Sub
            End If

            ' Get fault/event device queue data
            ' If the device is configured for fault data, then there will be a fault queue
            If blnUSBHostPresent Then
                ' The fault/event queue is read for each present side regardless of option bits;
                ' GetDPIQueueData decides whether it is titled fault or event.
                GetDPIQueueData(portNum, False, False)
            End If

            If blnUSBVirtualHostPresent Then
                GetDPIQueueData(portNum, True, False)
            End If
            If myMainForm.StopThread Then
                Exit Sub
            End If


            ' Obtain the alarm queue data
            If blnUSBHostPresent Then

                ' The alarm queue is read only when bit 7 (value 128) of that side's mask is set;
                ' for example, a mask of 0x80 qualifies and 0x40 does not.
                If (myRealDeviceOptions(portNum) And 128) <> 0 Then
                    GetDPIQueueData(portNum, False, True)
                End If

            End If
            If blnUSBVirtualHostPresent Then

                ' The virtual side tests the same bit in its own mask, independently of the real
                ' side.
                If (myVirtualDeviceOptions(portNum) And 128) <> 0 Then
                    GetDPIQueueData(portNum, True, True)
                End If

            End If
            If myMainForm.StopThread Then
                Exit Sub
            End If


            ' Obtain diagnostic parameter data
            If blnUSBHostPresent Then
                ' Diagnostics are read only when bit 18 (262144 = 2^18) of that side's mask is
                ' set.
                If (myRealDeviceOptions(portNum) And 262144) <> 0 Then
                    GetDPIDiagnosticData(portNum, False)
                End If

            End If

            If blnUSBVirtualHostPresent Then
                ' As above, but the test uses the virtual side's own mask.
                If (myVirtualDeviceOptions(portNum) And 262144) <> 0 Then
                    GetDPIDiagnosticData(portNum, True)
                End If
            End If
            If myMainForm.StopThread Then

                Exit Sub
            End If
        Next


        ' Now obtain the system information before completing.
        ThreadSafeGetSystemInfo()
        ' A cancel requested during the system section suppresses the completion banner and the
        ' contact lines.
        If myMainForm.StopThread Then
            Exit Sub
        End If
        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & My.Resources.UploadThread.UploadComplete & System.Environment.NewLine & "==================================================" & System.Environment.NewLine & System.Environment.NewLine)
        ' The support contact lines come entirely from localized resources.
        myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.USTechSupport & System.Environment.NewLine & My.Resources.UploadThread.USEmail & System.Environment.NewLine & System.Environment.NewLine & My.Resources.UploadThread.UKTechSupport & System.Environment.NewLine & My.Resources.UploadThread.UKEmail & System.Environment.NewLine & System.Environment.NewLine & My.Resources.UploadThread.GermanyTechSupport & System.Environment.NewLine & My.Resources.UploadThread.GermanyEmail)

        ' Re-enables the form's finish control only after every section has been written.
        myMainForm.ThreadSafeFinishEnable()


    End Sub

    ''' <summary>
    ''' Prints the compact identity block for one port using the device-access getters: brand,
    ''' family and config codes, then family, config, user and status texts, product series and
    ''' revision. Most fields fall back to LastError text when their call returns non-zero. Config
    ''' and user text print a not-available line instead. A successful family read also updates
    ''' myDeviceFamily.
    ''' </summary>
    Private Sub GetBasicIdentityData(ByVal port As Integer)
        ' Used to obtain identifying information about the specific port.  Most importantly,
        ' the SPI is called to find out what device type is connected to the port.


        Dim myMessage, textVal As String
        Dim retval, tempNum As Integer
        myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.PortNumber, port.ToString) & System.Environment.NewLine)
        ' The codes printed here must not be confused with those in GetSPIdentityData, which
        ' prints brand and config codes without the prefix and padding used below.
        retval = myDeviceAccess.GetBrandCode(port, tempNum)

        ' Codes are shown as hex with at least two digits, so 5 becomes "0x05" and 300 becomes
        ' "0x12C". The text is formatted before the return check and then replaced by LastError if
        ' the call failed.
        textVal = "0x" & tempNum.ToString("X2")
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.BrandCode, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)

        If myMainForm.StopThread Then
            Exit Sub
        End If
        retval = myDeviceAccess.GetFamilyCode(port, tempNum)

        textVal = "0x" & tempNum.ToString("X2")
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        Else
            ' Recorded only on success, so that the later queue-name choices see this port's
            ' family.
            myDeviceFamily = tempNum
        End If
        myMessage = String.Format(My.Resources.UploadThread.FamilyCode, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)

        If myMainForm.StopThread Then
            Exit Sub
        End If
        retval = myDeviceAccess.GetConfigCode(port, tempNum)

        textVal = "0x" & tempNum.ToString("X2")
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.ConfigCode, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)

        If myMainForm.StopThread Then
            Exit Sub
        End If
        ' From here on, the getters fill textVal directly with device text rather than a number.
        retval = myDeviceAccess.GetDeviceFamilyText(port, textVal)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.FamilyText, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)


        If myMainForm.StopThread Then
            Exit Sub
        End If
        ' A failed config-text read prints a not-available line instead of the LastError text that
        ' the other fields use.
        retval = myDeviceAccess.GetDeviceConfigurationText(port, textVal)
        If retval <> 0 Then
            myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.ConfigTextNotAvail & System.Environment.NewLine)
        Else
            myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.ConfigText, textVal) & System.Environment.NewLine)
        End If

        If myMainForm.StopThread Then
            Exit Sub
        End If
        retval = myDeviceAccess.GetDeviceUserText(port, textVal)
        If retval <> 0 Then
            myMessage = My.Resources.UploadThread.UserTextNotAvail & System.Environment.NewLine
        Else
            myMessage = String.Format(My.Resources.UploadThread.UserText, textVal) & System.Environment.NewLine
        End If
        myMainForm.ThreadSafeAppendText(myMessage)

        If myMainForm.StopThread Then
            Exit Sub
        End If
        ' The status text falls back to LastError like the codes above.
        retval = myDeviceAccess.GetDeviceStatusText(port, textVal)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.StatusText, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then
            Exit Sub
        End If

        ' Cleared first so that an out-of-range series prints an empty field, not the status text
        ' left in textVal.
        textVal = String.Empty
        retval = myDeviceAccess.GetProductSeries(port, tempNum)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        Else

            ' The series number maps to a letter by adding 64, so 1 gives 65, which is "A", and 3
            ' gives "C". Values that put the code outside 1 to 255 leave the field empty.
            If (tempNum + 64 > 0) And (tempNum + 64 <= 255) Then
                textVal = Chr(tempNum + 64)
            End If
        End If

        ' The message is built before the cancel check but appended only when no cancel was
        ' requested.
        myMessage = String.Format(My.Resources.UploadThread.ProductSeries, textVal) & System.Environment.NewLine
        If myMainForm.StopThread Then
            Exit Sub
        End If
        myMainForm.ThreadSafeAppendText(myMessage)

        ' Only the text output is used; the same variable receives both numeric outputs.
        retval = myDeviceAccess.GetProductRev(port, tempNum, tempNum, textVal)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        ' The extra blank line separates one port's block from the next in the summary.
        myMessage = String.Format(My.Resources.UploadThread.ProductRev, textVal) & System.Environment.NewLine & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)

    End Sub

    ''' <summary>
    ''' Prints the detailed identity section for one port. It uses the same getters as the basic
    ''' block, except that config text falls back to LastError here. It then prints the date of
    ''' manufacture and, when bit 57 of the real mask is set, serial numbers. Each component follows
    ''' with its name, firmware revision, hardware change number and flash range, and each flash
    ''' instance with its details. It depends on myRealDeviceOptions(port) having been filled first.
    ''' A failed component-count read ends the section early.
    ''' </summary>
    Private Sub GetDPIIdentityData(ByVal port As Integer)
        ' Used to obtain identifying information about the specific port.  Most importantly,
        ' the SPI is called to find out what device type is connected to the port.

        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & String.Format(My.Resources.UploadThread.IdentityInformation, port.ToString()) & System.Environment.NewLine & System.Environment.NewLine)

        Dim myMessage, textVal As String
        Dim retval, tempNum As Integer

        ' The identity getters repeat those of GetBasicIdentityData so that this section stands on
        ' its own in the detailed part of the report.
        retval = myDeviceAccess.GetBrandCode(port, tempNum)
        textVal = "0x" & tempNum.ToString("X2")
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.BrandCode, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then
            Exit Sub
        End If
        retval = myDeviceAccess.GetFamilyCode(port, tempNum)
        textVal = "0x" & tempNum.ToString("X2")

        If retval <> 0 Then
            textVal = myDeviceAccess.LastError

        Else
            myDeviceFamily = tempNum
        End If
        myMessage = String.Format(My.Resources.UploadThread.FamilyCode, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then
            Exit Sub
        End If

        retval = myDeviceAccess.GetConfigCode(port, tempNum)
        textVal = "0x" & tempNum.ToString("X2")
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.ConfigCode, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then
            Exit Sub
        End If
        retval = myDeviceAccess.GetDeviceFamilyText(port, textVal)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.FamilyText, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then

            Exit Sub
        End If
        ' Unlike the basic block, a failed config-text read shows the LastError text here.
        retval = myDeviceAccess.GetDeviceConfigurationText(port, textVal)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.ConfigText, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)

        If myMainForm.StopThread Then
            Exit Sub
        End If
        retval = myDeviceAccess.GetDeviceUserText(port, textVal)
        If retval <> 0 Then
            myMessage = My.Resources.UploadThread.UserTextNotAvail & System.Environment.NewLine

        Else
            myMessage = String.Format(My.Resources.UploadThread.UserText, textVal) & System.Environment.NewLine
        End If
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then
            Exit Sub
        End If

        retval = myDeviceAccess.GetDeviceStatusText(port, textVal)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.StatusText, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then
            Exit Sub
        End If

        textVal = String.Empty
        retval = myDeviceAccess.GetProductSeries(port, tempNum)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        Else

            If (tempNum + 64 > 0) And (tempNum + 64 <= 255) Then
                textVal = Chr(tempNum + 64)
            End If

        End If

        If myMainForm.StopThread Then
            Exit Sub
        End If

        myMessage = String.Format(My.Resources.UploadThread.ProductSeries, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        retval = myDeviceAccess.GetProductRev(port, tempNum, tempNum, textVal)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.ProductRev, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)

        If myMainForm.StopThread Then
            Exit Sub
        End If

        Dim arrData() As Byte
        ' A fresh 129-byte buffer used by every generic request in this section.
        ReDim arrData(128)

        If myMainForm.StopThread Then
            Exit Sub
        End If
        Dim tempNumofInstances As Integer
        tempNumofInstances = 0
        ' Reply layout used below: bytes 0 and 1 hold a little-endian year, byte 2 the month and
        ' byte 3 the day.
        retval = myDeviceAccess.SendGeneric(port, 0, 1, 0, 16, arrData, tempNumofInstances)
        If retval <> 0 Then
            myMessage = My.Resources.UploadThread.DOMNotAvail & System.Environment.NewLine
        Else
            Dim year As Integer
            ' Low byte plus 256 times the high byte; for example, bytes 0x34 and 0x12 give 52 +
            ' 4608 = 4660.
            year = arrData.GetValue(0) + (256 * arrData.GetValue(1))
            Dim domDate As Date
            Dim dateError As Boolean = False
            ' Date's constructor throws ArgumentOutOfRangeException for an impossible year, month
            ' or day, such as month 0 or day 31 in a 30-day month. That exception becomes the
            ' bad-date line instead of stopping the upload.
            Try
                domDate = New Date(year, CType(arrData.GetValue(2), Integer), CType(arrData.GetValue(3), Integer))
            Catch ex As Exception
                dateError = True
            End Try

            If dateError Then
                myMessage = My.Resources.UploadThread.DOMBadDate & System.Environment.NewLine
            Else
                myMessage = String.Format(My.Resources.UploadThread.DOMValue, domDate.ToLongDateString()) & System.Environment.NewLine
            End If
        End If
        myMainForm.ThreadSafeAppendText(myMessage)

        If myMainForm.StopThread Then
            Exit Sub
        End If

        ' If the real device options bitfield indicates that serial numbers are
        ' allowed, then read the serial number from the device
        If (myRealDeviceOptions.Item(port) And 144115188075855872L) <> 0 Then
            ' Bit 57 (2^57) of the real mask gates this read; the virtual mask is not consulted.
            tempNumofInstances = 0
            retval = myDeviceAccess.SendGeneric(port, 0, 1, 0, 18, arrData, tempNumofInstances)
            If retval <> 0 Then
                myMessage = My.Resources.UploadThread.DSNNotAvail & System.Environment.NewLine & System.Environment.NewLine
            Else
                Dim deviceSerNum As Integer

                ' Four reply bytes are read as an Int32 and shown as eight hex digits, so 255
                ' becomes "0x000000FF". A value with the top bit set prints as its
                ' two's-complement hex.
                deviceSerNum = BitConverter.ToInt32(arrData, 0)
                myMessage = String.Format(My.Resources.UploadThread.DSNValue, "0x" & deviceSerNum.ToString("X8")) & System.Environment.NewLine & System.Environment.NewLine
            End If
            myMainForm.ThreadSafeAppendText(myMessage)
        End If


        If myMainForm.StopThread Then
            Exit Sub
        End If

        'Get number of components in device
        tempNumofInstances = 0
        ' The component count arrives in the first two reply bytes. Failure ends the section here
        ' and skips all component details.
        retval = myDeviceAccess.SendGeneric(port, 0, 1, 0, 4, arrData, tempNumofInstances)
        If retval <> 0 Then
            myMessage = String.Format(My.Resources.UploadThread.CantGetNumOfComponents, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
            myMainForm.ThreadSafeAppendText(myMessage)

            Exit Sub
        Else
            Dim numComponents As Integer
            ' ToInt16 is signed, so a count of zero or one that reads as negative runs the
            ' component loop zero times.
            numComponents = BitConverter.ToInt16(arrData, 0)
            If myMainForm.StopThread Then
                Exit Sub
            End If

            Dim idx As Integer
            Dim numFlashInstances, firstFlashInstance As Integer
            ' Components are addressed as instances 1 through the count.
            For idx = 1 To numComponents

                tempNumofInstances = 0
                retval = myDeviceAccess.SendGeneric(port, 0, 1, idx, 3, arrData, tempNumofInstances)
                If retval <> 0 Then
                    myMessage = String.Format(My.Resources.UploadThread.CantGetComponentName, idx.ToString(), port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(myMessage)
                Else
                    ' tempNumofInstances now holds the reply length, so only that many bytes are
                    ' decoded as ASCII.
                    myMessage = String.Format(My.Resources.UploadThread.ComponentAndName, idx.ToString(), System.Text.Encoding.ASCII.GetString(arrData, 0, tempNumofInstances)) & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(myMessage)
                End If
                If myMainForm.StopThread Then
                    Exit Sub
                End If
                tempNumofInstances = 0
                retval = myDeviceAccess.SendGeneric(port, 0, 1, idx, 4, arrData, tempNumofInstances)
                If retval <> 0 Then
                    myMessage = String.Format(My.Resources.UploadThread.CantGetComponentFirmwareRev, idx.ToString(), port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(myMessage)
                Else
                    ' Firmware is shown as major.minor with the minor padded to three digits; for
                    ' example, bytes 3 and 7 give "3.007".
                    myMessage = String.Format(My.Resources.UploadThread.ComponentFirmwareRev, idx.ToString(), CType(arrData.GetValue(0), Byte).ToString() & "." & CType(arrData.GetValue(1), Byte).ToString("000")) & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(myMessage)
                End If
                If myMainForm.StopThread Then

                    Exit Sub
                End If
                tempNumofInstances = 0
                retval = myDeviceAccess.SendGeneric(port, 0, 1, idx, 5, arrData, tempNumofInstances)
                If retval <> 0 Then

                    myMessage = String.Format(My.Resources.UploadThread.CantGetComponentHardware, idx.ToString, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(myMessage)
                Else
                    Dim componentChangeNum As Integer

                    ' A little-endian 16-bit value, the same as the year above.
                    componentChangeNum = arrData.GetValue(0) + (256 * arrData.GetValue(1))
                    myMessage = String.Format(My.Resources.UploadThread.ComponentHardwareChangeNum, idx.ToString(), componentChangeNum.ToString()) & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(myMessage)
                End If
                If myMainForm.StopThread Then
                    Exit Sub
                End If

                tempNumofInstances = 0
                ' Both flash values are reset before their reads, so a failed read leaves 0. With
                ' a count of 0 the flash loop below does not run.
                firstFlashInstance = 0

                retval = myDeviceAccess.SendGeneric(port, 0, 1, idx, 6, arrData, tempNumofInstances)
                If retval <> 0 Then
                    myMessage = String.Format(My.Resources.UploadThread.CantGetFirstFlash, idx.ToString, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(myMessage)
                Else
                    ' Bytes 5 and 0 give 5 + 0 = 5, the first flash instance number.
                    firstFlashInstance = arrData.GetValue(0) + (256 * arrData.GetValue(1))
                    myMessage = String.Format(My.Resources.UploadThread.ComponentFirstFlash, idx.ToString(), firstFlashInstance.ToString()) & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(myMessage)
                End If
                If myMainForm.StopThread Then
                    Exit Sub
                End If
                tempNumofInstances = 0
                numFlashInstances = 0

                retval = myDeviceAccess.SendGeneric(port, 0, 1, idx, 7, arrData, tempNumofInstances)
                If retval <> 0 Then
                    myMessage = String.Format(My.Resources.UploadThread.CantGetFlashInstances, idx.ToString, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(myMessage)
                Else
                    numFlashInstances = arrData.GetValue(0) + (256 * arrData.GetValue(1))
                    myMessage = String.Format(My.Resources.UploadThread.ComponentFlashInstances, idx.ToString(), numFlashInstances.ToString()) & System.Environment.NewLine
                    myMainForm.ThreadSafeAppendText(myMessage)
                End If
                If myMainForm.StopThread Then

                    Exit Sub
                End If

                ' The same serial-number bit gates the per-component serial read.
                If (myRealDeviceOptions.Item(port) And 144115188075855872L) <> 0 Then
                    tempNumofInstances = 0
                    retval = myDeviceAccess.SendGeneric(port, 0, 1, idx, 8, arrData, tempNumofInstances)
                    If retval <> 0 Then
                        myMessage = My.Resources.UploadThread.SerialNumberNotAvail & System.Environment.NewLine
                    Else
                        Dim componentSerNum As Integer

                        componentSerNum = BitConverter.ToInt32(arrData, 0)
                        myMessage = String.Format(My.Resources.UploadThread.SerialNumberValue, "0x" & componentSerNum.ToString("X8")) & System.Environment.NewLine

                    End If
                    myMainForm.ThreadSafeAppendText(myMessage)
                End If

                If myMainForm.StopThread Then
                    Exit Sub
                End If
                Dim flashInstance As Integer

                ' Walks a contiguous range of flash instances; a first instance of 5 with a count
                ' of 3 visits 5, 6 and 7. A count of 0 makes the upper bound first minus 1, so the
                ' loop runs zero times.
                For flashInstance = firstFlashInstance To firstFlashInstance + numFlashInstances - 1



                    tempNumofInstances = 0
                    ' These requests pass 21 where the component requests passed 1, with the flash
                    ' instance number in the next argument. Values 1 through 4 in the following
                    ' argument select name, revision, checksum and build number in turn.
                    retval = myDeviceAccess.SendGeneric(port, 0, 21, flashInstance, 1, arrData, tempNumofInstances)
                    If retval <> 0 Then
                        myMessage = vbTab & String.Format(My.Resources.UploadThread.CantGetFlashInstance, flashInstance.ToString(), port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                        myMainForm.ThreadSafeAppendText(myMessage)
                    Else
                        myMessage = vbTab & String.Format(My.Resources.UploadThread.FlashInstanceName, flashInstance.ToString(), System.Text.Encoding.ASCII.GetString(arrData, 0, tempNumofInstances)) & System.Environment.NewLine
                        myMainForm.ThreadSafeAppendText(myMessage)
                    End If
                    If myMainForm.StopThread Then

                        Exit Sub
                    End If


                    tempNumofInstances = 0
                    retval = myDeviceAccess.SendGeneric(port, 0, 21, flashInstance, 2, arrData, tempNumofInstances)
                    If retval <> 0 Then
                        myMessage = vbTab & String.Format(My.Resources.UploadThread.CantGetFlashRevision, flashInstance.ToString(), port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                        myMainForm.ThreadSafeAppendText(myMessage)
                    Else
                        ' The revision uses the same major.minor format as the component firmware.
                        myMessage = vbTab & String.Format(My.Resources.UploadThread.FlashInstanceRevision, flashInstance.ToString(), CType(arrData.GetValue(0), Byte).ToString() & "." & CType(arrData.GetValue(1), Byte).ToString("000")) & System.Environment.NewLine
                        myMainForm.ThreadSafeAppendText(myMessage)
                    End If


                    If myMainForm.StopThread Then

                        Exit Sub
                    End If

                    tempNumofInstances = 0
                    retval = myDeviceAccess.SendGeneric(port, 0, 21, flashInstance, 3, arrData, tempNumofInstances)
                    If retval <> 0 Then
                        myMessage = vbTab & String.Format(My.Resources.UploadThread.CantGetFlashChecksum, flashInstance.ToString(), port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                        myMainForm.ThreadSafeAppendText(myMessage)
                    Else
                        Dim flashInstanceChecksum As Integer
                        ' The checksum is shown as unpadded hex; 4660 becomes "0x1234".
                        flashInstanceChecksum = arrData.GetValue(0) + 256 * arrData.GetValue(1)
                        myMessage = vbTab & String.Format(My.Resources.UploadThread.FlashInstanceChecksum, flashInstance.ToString(), "0x" & flashInstanceChecksum.ToString("X")) & System.Environment.NewLine
                        myMainForm.ThreadSafeAppendText(myMessage)
                    End If
                    If myMainForm.StopThread Then
                        Exit Sub
                    End If

                    tempNumofInstances = 0
                    retval = myDeviceAccess.SendGeneric(port, 0, 21, flashInstance, 4, arrData, tempNumofInstances)
                    If retval <> 0 Then
                        myMessage = vbTab & String.Format(My.Resources.UploadThread.CantGetFlashBuild, flashInstance.ToString(), port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                        myMainForm.ThreadSafeAppendText(myMessage)
                    Else
                        Dim flashInstanceBuildNum As Integer
                        ' The build number is a little-endian 16-bit value printed in decimal.
                        flashInstanceBuildNum = arrData.GetValue(0) + 256 * arrData.GetValue(1)
                        myMessage = vbTab & String.Format(My.Resources.UploadThread.FlashBuildNumber, flashInstance.ToString(), flashInstanceBuildNum.ToString()) & System.Environment.NewLine
                        myMainForm.ThreadSafeAppendText(myMessage)
                    End If
                    If myMainForm.StopThread Then
                        Exit Sub
                    End If
                    ' A blank line separates one flash instance block from the next.
                    myMainForm.ThreadSafeAppendText(System.Environment.NewLine)

                    If myMainForm.StopThread Then
                        Exit Sub
                    End If
                Next

                If myMainForm.StopThread Then
                    Exit Sub
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Lists the parameters of one side of a port whose value differs from the default or that
    ''' carry a link. SPUpload also uses it. The parameter count comes from the first two bytes of a
    ''' generic reply. Each parameter from 1 to that count is described with
    ''' GetFullParameterDescription, and its value is converted to display units. A failed count
    ''' read writes an error and returns; a failed description writes an error line and the loop
    ''' moves on.
    ''' </summary>
    Private Sub GetDPIParameterData(ByVal port As Integer, isVirtual As Boolean)
        'This subroutine gets the non-default parameter data and values for a SingleParamServer drive.
        'we write data to the EE before we can get information on it.  'MainForm.GetEELimitedGetData' and 
        ' 'MainForm.GetEELimitedSetData' needs to be called before this sub



        ' Declare local variables
        Dim paramInfo As New structFullParameterInfo
        Dim displayInfo, myMessage As String
        Dim pIdParameterId As ParameterID
        Dim pIdParameterType As ParameterType
        Dim paramNum, retval, i As Integer
        Dim arrData() As Byte

        myMessage = ""
        displayInfo = ""

        ' Start building the listing for this port
        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & String.Format(My.Resources.UploadThread.NonDefaultParamValue, port.ToString()) & System.Environment.NewLine)
        ' The header marks whether the following values came from the host (virtual) side or from
        ' the device itself.
        If isVirtual Then
            myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.HostData & System.Environment.NewLine & System.Environment.NewLine)
        Else
            myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.DeviceData & System.Environment.NewLine & System.Environment.NewLine)
        End If
        ' A 129-byte buffer, of which only the first two bytes of the count reply are used.
        ReDim arrData(128)
        i = 0
        ' The virtual flag passed through selects which side's parameter count is returned.
        retval = myDeviceAccess.SendGeneric(port, isVirtual, 0, 3, 0, 0, arrData, i)
        If retval <> 0 Then
            myMessage = String.Format(My.Resources.UploadThread.CantGetNumOfParam, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
            myMainForm.ThreadSafeAppendText(myMessage)

            Exit Sub
        End If

        ' Get the number of parameters or parameter instances for drive
        Dim numOfComponents As Short
        ' The count is a signed Short, so a reply of 0x8000 or above reads as negative and no
        ' parameters are listed.
        numOfComponents = BitConverter.ToInt16(arrData, 0)

        If myMainForm.StopThread Then
            Exit Sub
        End If


        'Get general information for each parameter
        pIdParameterType = (ParameterType.RealParameter)
        ' The parameter type decides whether each ParameterID built below addresses the real or
        ' the virtual side.
        If isVirtual Then
            pIdParameterType = (ParameterType.VirtualParameter)
        End If

        For paramNum = 1 To numOfComponents

            ' Parameters are numbered from 1 up to the count, within the chosen side.
            pIdParameterId = New ParameterID(port, paramNum, pIdParameterType)
            retval = myDeviceAccess.GetFullParameterDescription(pIdParameterId, paramInfo)

            If retval <> 0 Then
                myMessage = String.Format(My.Resources.UploadThread.ParameterError, paramNum.ToString(), myDeviceAccess.LastError) & System.Environment.NewLine
                myMainForm.ThreadSafeAppendText(myMessage)
            Else

                ' A line is printed when the value differs from its default, or when a link is set
                ' even if the value equals the default. Or evaluates both comparisons.
                If (paramInfo.nValue <> paramInfo.nDefaultValue) Or (paramInfo.nLinkValue <> 0) Then

                    ' The value is converted to display text; on failure the LastError text takes
                    ' its place in the line.
                    retval = myDeviceAccess.ConvertParameterInternalValueToEngineer(pIdParameterId, paramInfo.nValue, displayInfo)
                    If retval <> 0 Then
                        displayInfo = myDeviceAccess.LastError
                    End If
                    myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.ParameterInfo, paramNum.ToString(), paramInfo.strName.Trim(), displayInfo, paramInfo.strUnit.Trim()) & System.Environment.NewLine)
                End If

                ' A tab-indented link line follows the parameter line and shows the link value's
                ' number.
                If paramInfo.nLinkValue <> 0 Then

                    myMainForm.ThreadSafeAppendText(vbTab & String.Format(My.Resources.UploadThread.LinkedParameter, paramInfo.nLinkValue.ToString()) & System.Environment.NewLine)
                End If
            End If
            If myMainForm.StopThread Then
                Exit Sub
            End If

        Next
        ' A trailing blank line closes this port's parameter section.
        myMessage = System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)

    End Sub

    ''' <summary>
    ''' Lists the process display entries of port 0. The first generic request returns the entry
    ''' count. Each entry then supplies a parameter number (bytes 0 and 1), a scale factor (bytes 2
    ''' and 3) and a text label of up to 8 characters (bytes 4 to 11). A failed count request prints
    ''' a not-supported line and returns.
    ''' </summary>
    Private Sub GetDPIProcessDisplayData()
        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & String.Format(My.Resources.UploadThread.ProcessDisplayData, 0.ToString()) & System.Environment.NewLine & System.Environment.NewLine)
        Dim numOfInstances As Integer
        Dim arrData() As Byte
        Dim tempValue As Integer
        ReDim arrData(128)
        numOfInstances = 0

        Dim retval As Integer
        ' All requests here address port 0 directly, matching the port-0-only call in DPIUpload.
        retval = myDeviceAccess.SendGeneric(0, 0, 6, 0, 1, arrData, numOfInstances)
        If retval <> 0 Then
            Dim myMessage As String
            myMessage = String.Format(My.Resources.UploadThread.ProcessDisplayNotSupported, 0.ToString()) & System.Environment.NewLine
            myMainForm.ThreadSafeAppendText(myMessage)
            Exit Sub
        End If
        ' Get the number of parameters or parameter instances for this drive
        Dim numberOfElements As Short
        ' A signed 16-bit count, so zero or a negative reading lists no entries.
        numberOfElements = BitConverter.ToInt16(arrData, 0)

        If myMainForm.StopThread Then
            Exit Sub
        End If
        Dim displayVal As String
        Dim component As Integer
        ' Get information for each device variable
        For component = 1 To numberOfElements

            ' Get the process display entry at this index
            numOfInstances = 0
            ' The entry index goes in the instance argument; each reply overwrites the shared
            ' buffer.
            retval = myDeviceAccess.SendGeneric(0, 0, 6, component, 0, arrData, numOfInstances)

            If retval <> 0 Then
                ' A failed entry still produces a line, containing the error and LastError, and
                ' the loop continues with the next index.
                displayVal = String.Format(My.Resources.UploadThread.CantGetProcessDisplay, component.ToString(), 0.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
            Else
                displayVal = ""
                ' Bytes 4 through 11 form the label, and control characters, including zero
                ' padding, are dropped; "RPM" followed by five zero bytes gives "RPM".
                For tempValue = 4 To 11
                    If Not Char.IsControl(Chr(CType(arrData.GetValue(tempValue), Integer))) Then
                        displayVal += CType(Chr(CType(arrData.GetValue(tempValue), Integer)), String)
                    End If
                Next

                ' Parameter number and scale factor are both signed 16-bit values in the machine's
                ' byte order.
                displayVal = String.Format(My.Resources.UploadThread.ProcessDisplayNumber, component.ToString()) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.ParameterNumber, BitConverter.ToInt16(arrData, 0).ToString()) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.ScaleFactor, BitConverter.ToInt16(arrData, 2).ToString()) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.Text, displayVal)
                displayVal = displayVal & System.Environment.NewLine & System.Environment.NewLine
            End If
            myMainForm.ThreadSafeAppendText(displayVal)
            If myMainForm.StopThread Then
                Exit Sub
            End If
        Next


    End Sub

    ''' <summary>
    ''' Prints one device queue for one side of a port: queue 20 for alarms, otherwise queue 19,
    ''' titled fault or event. It may fetch time-zone data for the entry timestamps and a list of
    ''' parameter numbers whose captured values accompany each entry. It then reads the entry count,
    ''' the trip index (skipped for alarms) and each entry from 1 to the count, decoded by
    ''' QueueEntry. A failed count or trip-index read ends the queue; a failed entry prints an error
    ''' and the loop continues.
    ''' </summary>
    Private Sub GetDPIQueueData(ByVal port As Integer, ByVal bIsVirtual As Boolean, ByVal alarm As Boolean)
        ' Obtains and uploads device queue information (trip, fault, alarm, event, etc.)

        Dim queueName As String
        Dim queueId As Int32

        If alarm Then
            queueName = My.Resources.UploadThread.AlarmQueue
            queueId = 20
        Else
            ' The fault title applies only to the real side when bit 28 (268435456) of its mask is
            ' clear and the family code is neither 0 nor 255. For example, real side, mask 0 and
            ' family 0x10 give fault, while the virtual side always gives event.
            If (Not bIsVirtual And (myRealDeviceOptions(port) And 268435456) = 0 And myDeviceFamily <> 0 And myDeviceFamily <> 255) Then
                queueName = My.Resources.UploadThread.FaultQueue
            Else
                queueName = My.Resources.UploadThread.EventQueue
            End If
            queueId = 19
        End If

        Dim myMessage As String
        Dim numInstances As Integer

        Dim arrData() As Byte
        ReDim arrData(128)

        Dim iReturnCode As Integer
        'Get the daylight saving time
        'Get current timeZone data
        Dim Data As New SylaTec.RA_TIME_ZONE_DATA

        ' The mask 17592186048512 is 2^44 + 4096, so this test is true only when bit 12 of port
        ' 0's real mask is set and bit 44 is clear. For example, 0x1000 passes and 0x100000001000
        ' does not. Port 0's mask is used whichever port is being read.
        If (myRealDeviceOptions(0) And 17592186048512L) = 4096 Then
            numInstances = 0
            'send the generic device command to return Time Zone data
            'The port is the first value to look at in table
            iReturnCode = myDeviceAccess.SendGeneric(0, False, 0, 24, 0, 8, arrData, numInstances)
            ' Reply bytes map as follows: 0 and 1 hold the standard bias, 2 to 7 the standard
            ' month, day of week, week, hour, minute and second, 8 and 9 the daylight bias, and 10
            ' to 15 the same six daylight fields. When the request fails or is skipped, Data keeps
            ' its default values, and GetTimeStamp still receives it.
            If (iReturnCode = 0) Then
                ' Put the array to the RA_TIME_ZONE_DATA structure
                Data.StandardBias = BitConverter.ToInt16(arrData, 0)
                Data.StandardMonth = arrData(2)
                Data.StandardDayOfWeek = arrData(3)
                Data.StandardWeek = arrData(4)
                Data.StandardHour = arrData(5)
                Data.StandardMinute = arrData(6)
                Data.StandardSecond = arrData(7)
                Data.DaylightBias = BitConverter.ToInt16(arrData, 8)
                Data.DaylightMonth = arrData(10)
                Data.DaylightDayOfWeek = arrData(11)
                Data.DaylightWeek = arrData(12)
                Data.DaylightHour = arrData(13)
                Data.DaylightMinute = arrData(14)
                Data.DaylightSecond = arrData(15)
            End If
        End If

        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & String.Format(My.Resources.UploadThread.QueueData, queueName, port.ToString()) & System.Environment.NewLine)
        If bIsVirtual Then
            myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.HostData & System.Environment.NewLine & System.Environment.NewLine)
        Else
            myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.DeviceData & System.Environment.NewLine & System.Environment.NewLine)
        End If
        myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.QueueEntriesExplanationText, queueName) & System.Environment.NewLine & System.Environment.NewLine)
        myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.MostRecentQueueEntry, queueName, queueName))

        ' Compares with the resource string, so the fault/trip explanation is added only when the
        ' fault title was chosen above.
        If queueName = My.Resources.UploadThread.FaultQueue Then

            myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.FaultTripText & System.Environment.NewLine & System.Environment.NewLine)
        End If

        myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.TimeStampText & System.Environment.NewLine & System.Environment.NewLine)

        numInstances = 0

        Dim dataList As ArrayList = New ArrayList
        Dim iDataCount, Index As Integer
        Dim historyDataIndex As Integer
        Dim historyDataValue As String
        Dim parameterInfo As structFullParameterInfo

        ' Check that the GetDataList generic command is supported.

        If ((queueId = 19 And ((myRealDeviceOptions(port) And 4503599627370496L) <> 0)) Or (queueId = 20 And ((myRealDeviceOptions(port) And 9007199254740992L) <> 0))) Then
            ' The data list is requested only when the queue's own bit is set in the real mask:
            ' bit 52 (2^52) for queue 19, bit 53 (2^53) for queue 20. The real mask is tested even
            ' when reading the virtual side.
            iReturnCode = myDeviceAccess.SendGeneric(port, bIsVirtual, 0, queueId, 0, 5, arrData, numInstances)


            If iReturnCode <> 0 Then

                myMessage = String.Format(My.Resources.UploadThread.CannotGetDataList, queueName, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                myMainForm.ThreadSafeAppendText(myMessage)

            Else

                ' The reply holds a count followed by that many 16-bit parameter numbers at
                ' offsets 2, 4, 6 and so on; a count of 3 reads offsets 2, 4 and 6. With the
                ' 129-byte buffer, a count above 63 would read past its end.
                iDataCount = BitConverter.ToInt16(arrData, 0)

                For Index = 1 To iDataCount

                    dataList.Add(BitConverter.ToInt16(arrData, (2 * Index)))

                Next

            End If
        End If


        If myMainForm.StopThread Then
            Exit Sub

        End If
        ' Get the queue entry counter
        numInstances = 0
        ' The first two reply bytes give the number of entries the queue currently holds. A
        ' failure ends the queue here, before any entries are read.
        iReturnCode = myDeviceAccess.SendGeneric(port, bIsVirtual, 0, queueId, 0, 2, arrData, numInstances)


        If iReturnCode <> 0 Then
            myMessage = String.Format(My.Resources.UploadThread.CannotGetNumOfQueueEntries, queueName, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
            myMainForm.ThreadSafeAppendText(myMessage)
            Exit Sub
        End If
        Dim queueNumInstances As Short
        queueNumInstances = BitConverter.ToInt16(arrData, 0)
        myMessage = String.Format(My.Resources.UploadThread.NumOfQueueEntries, queueName, queueNumInstances.ToString()) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)

        If myMainForm.StopThread Then

            Exit Sub
        End If


        ' Get the Trip Index
        numInstances = 0
        If Not alarm Then

            ' The trip index is always requested from queue 19, and only for non-alarm queues,
            ' which use queue 19 anyway.
            iReturnCode = myDeviceAccess.SendGeneric(port, bIsVirtual, 0, 19, 0, 4, arrData, numInstances)

            If iReturnCode <> 0 Then

                myMessage = String.Format(My.Resources.UploadThread.CannotGetTripIndex, queueName, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                myMainForm.ThreadSafeAppendText(myMessage)

                Exit Sub
            End If

            Dim i16TripIndex As Short
            i16TripIndex = BitConverter.ToInt16(arrData, 0)
            myMessage = String.Format(My.Resources.UploadThread.TripIndex, queueName, i16TripIndex.ToString()) & System.Environment.NewLine
            myMainForm.ThreadSafeAppendText(myMessage)

        End If


        If myMainForm.StopThread Then
            Exit Sub

        End If
        ' Entries are read from index 1 to the count; a count of zero or a negative one reads
        ' none.
        For Index = 1 To queueNumInstances

            numInstances = 0

            iReturnCode = myDeviceAccess.SendGeneric(port, bIsVirtual, 0, queueId, Index, 0, arrData, numInstances)


            If iReturnCode <> 0 Then

                myMessage = String.Format(My.Resources.UploadThread.CannotGetQueueEntry, Index.ToString(), port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine

            Else
                ' QueueEntry decodes the reply using the returned length, and supplies code,
                ' source port and instance, text, timestamp and captured data values.
                Dim faultEntry As New QueueEntry(arrData, numInstances)


                historyDataValue = ""
                parameterInfo = New structFullParameterInfo

                'QueueEntry, PortNumber, EntryNumber, EntryCode, SourcePort, SourceInstance, Text
                myMessage = String.Format(My.Resources.UploadThread.QueueEntry, queueName, Index.ToString()) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.Code, queueName, faultEntry.Code.ToString()) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.SourcePort, queueName, faultEntry.SourcePort.ToString()) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.SourceInstance, queueName, faultEntry.SourceInstance.ToString()) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.TextWithPrefix, queueName, faultEntry.Text) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.TimeStamp, queueName, faultEntry.GetTimeStamp(Data)) & System.Environment.NewLine
                ' If there is data coming along with the fault
                If dataList.Count > 0 Then

                    'loop to go through the all the parameter entry for a fault
                    For historyDataIndex = 0 To faultEntry.Data.Count - 1


                        ' get the parameter force status as datalist(historyDataIndex) -1 indicates
                        ' the normal operation, positive value specifies drive parameter number
                        If dataList(historyDataIndex) > 0 Then

                            'Parameter Number [Parameter Name Value Units]
                            myMessage = myMessage & vbTab & String.Format(My.Resources.UploadThread.DataParameterNumber, queueName, DirectCast(dataList(historyDataIndex), Short).ToString())

                            ' The name and unit are looked up, then the captured raw value is
                            ' converted to display text. The parameter number comes from the
                            ' data-list position that matches the captured value's position.
                            myDeviceAccess.GetFullParameterDescription(New ParameterID(port, CType(dataList(historyDataIndex), Integer), False, bIsVirtual), parameterInfo)

                            myDeviceAccess.ConvertParameterInternalValueToEngineer(New ParameterID(port, CType(dataList(historyDataIndex), Integer), False, bIsVirtual), CType(faultEntry.Data(historyDataIndex), Integer), historyDataValue)

                            'format the data recieved into value which can be displayed in the fault log file.
                            myMessage = myMessage & " " & "[" & parameterInfo.strName.Trim() & "]" & " " & "=" & " " & "0x" & DirectCast(faultEntry.Data(historyDataIndex), Integer).ToString("X") & " " & "=" & " " & historyDataValue.Trim() & " " & parameterInfo.strUnit & System.Environment.NewLine
                        End If
                    Next
                End If

                ' A blank line separates one entry block from the next.
                myMessage = myMessage & System.Environment.NewLine
            End If

            ' Written whether or not the read succeeded; on failure, myMessage holds the error
            ' text.
            myMainForm.ThreadSafeAppendText(myMessage)

            If myMainForm.StopThread Then
                Exit Sub

            End If

        Next


    End Sub

    ''' <summary>
    ''' Lists the diagnostic items of one side of a port whose value differs from the default. It
    ''' works like GetDPIParameterData, but uses diagnostic parameter types and a count from a
    ''' request with 0x21, and it has no link check.
    ''' </summary>
    Private Sub GetDPIDiagnosticData(ByVal port As Integer, isVirtual As Boolean)
        'This subroutine gets the diagnostic data for a GenericDevice.

        ' Declare local variables
        Dim paramInfo As New structFullParameterInfo
        Dim displayInfo As String = ""
        Dim pIdParameterId As ParameterID
        Dim pIdParameterType As ParameterType
        Dim paramNum As Integer
        Dim arrData() As Byte

        ' Start building the listing for this port
        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & String.Format(My.Resources.UploadThread.NonDefaultDiagnosticValues, port.ToString()) & System.Environment.NewLine)
        If isVirtual Then
            myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.HostData & System.Environment.NewLine & System.Environment.NewLine)
        Else
            myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.DeviceData & System.Environment.NewLine & System.Environment.NewLine)
        End If
        ReDim arrData(128)
        Dim numOfParams As Short
        Dim retval, numReturned As Integer
        numReturned = 0
        ' The item count arrives in the first two reply bytes; a failure writes the error with
        ' LastError and returns.
        retval = myDeviceAccess.SendGeneric(port, isVirtual, 0, &H21, &H0, 2, arrData, numReturned)
        If retval <> 0 Then
            Dim myMessage As String

            myMessage = String.Format(My.Resources.UploadThread.CannotGetNumDiagItems, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
            myMainForm.ThreadSafeAppendText(myMessage)

            Exit Sub
        End If

        ' A signed 16-bit count, so zero or a negative reading lists no items.
        numOfParams = BitConverter.ToInt16(arrData, 0)
        If myMainForm.StopThread Then
            Exit Sub

        End If


        'Get general information for each parameter
        pIdParameterType = (ParameterType.RealDiagnostic)
        If isVirtual Then
            pIdParameterType = (ParameterType.VirtualDiagnostic)
        End If
        ' A single structure is reused for every item's description.
        paramInfo = New structFullParameterInfo

        For paramNum = 1 To numOfParams

            pIdParameterId = New ParameterID(port, paramNum, pIdParameterType)
            retval = myDeviceAccess.GetFullParameterDescription(pIdParameterId, paramInfo)

            If retval <> 0 Then
                Dim myMessage As String
                myMessage = String.Format(My.Resources.UploadThread.ParameterError, paramNum.ToString(), myDeviceAccess.LastError) & System.Environment.NewLine
                myMainForm.ThreadSafeAppendText(myMessage)
            Else

                ' Only the value-versus-default test decides whether a line is printed; links are
                ' not considered here.
                If (paramInfo.nValue <> paramInfo.nDefaultValue) Then

                    ' On a conversion failure, the LastError text stands in for the value, as in
                    ' the parameter listing.
                    retval = myDeviceAccess.ConvertParameterInternalValueToEngineer(pIdParameterId, paramInfo.nValue, displayInfo)
                    If retval <> 0 Then
                        displayInfo = myDeviceAccess.LastError
                    End If
                    myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.ParameterInfo, paramNum.ToString(), paramInfo.strName.Trim(), displayInfo, paramInfo.strUnit.Trim()) & System.Environment.NewLine)

                End If


            End If
            If myMainForm.StopThread Then

                Exit Sub
            End If

        Next
        myMainForm.ThreadSafeAppendText(System.Environment.NewLine)

    End Sub

#End Region

#Region " SP upload "

    ''' <summary>
    ''' Produces the report for devices without option masks. Port listing, abort handling and the
    ''' basic identity pass are the same as in DPIUpload. Each port then gets the identity section,
    ''' the non-default parameters (real side only), the fault or event queue, and the warning queue
    ''' when the family code is non-zero. No option masks are read here, and none of the routines it
    ''' calls use them.
    ''' </summary>
    Public Sub SPUpload()

        ' Other variables
        Dim arrPortNums() As Integer = Nothing
        Dim iReturnCode As Integer

        ' Begin the upload process
        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & My.Resources.UploadThread.BeginningUpload & System.Environment.NewLine & "==================================================" & System.Environment.NewLine)


        ' Check if GetPortsInUse() is supported
        iReturnCode = myDeviceAccess.GetPortsInUse(arrPortNums)


        ' Same abort path as DPIUpload: banner, then ThreadSafeFinishEnable.
        If (iReturnCode <> 0) Then
            myMainForm.ThreadSafeAppendText(System.Environment.NewLine & String.Format(My.Resources.UploadThread.PortsInUseError, myDeviceAccess.LastError))
            myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & My.Resources.UploadThread.UploadAborted & System.Environment.NewLine & "==================================================" & System.Environment.NewLine)
            myMainForm.ThreadSafeFinishEnable()

            Exit Sub
        End If

        If myMainForm.StopThread Then
            Exit Sub

        End If
        Dim portNumber As Integer
        ' Get basic identity data for all ports
        For Each portNumber In arrPortNums
            ' A first pass over all ports gives the same summary block as in DPIUpload.
            GetBasicIdentityData(portNumber)

            If myMainForm.StopThread Then

                Exit Sub
            End If

        Next

        'Get more information about each specfic port
        Dim tempPort As Integer
        For Each tempPort In arrPortNums
            ' Get Identity information for this port
            GetSPIdentityData(tempPort)
            If myMainForm.StopThread Then
                Exit Sub
            End If

            ' Only the real side's parameters are listed for these devices.
            GetDPIParameterData(tempPort, False)
            If myMainForm.StopThread Then
                Exit Sub
            End If

            ' Get the fault history queue
            GetSPQueueData(tempPort, False)
            If myMainForm.StopThread Then
                Exit Sub
            End If

            ' Get the warning history queue
            If myDeviceFamily <> 0 Then
                ' myDeviceFamily was just set by GetSPIdentityData for this port, unless that
                ' port's family read failed, in which case the previous value applies.
                GetSPQueueData(tempPort, True)
            End If
            If myMainForm.StopThread Then
                Exit Sub
            End If

        Next


        ' Now obtain the system information before completing.
        ThreadSafeGetSystemInfo()
        If myMainForm.StopThread Then
            Exit Sub
        End If
        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & My.Resources.UploadThread.UploadComplete & System.Environment.NewLine & "==================================================" & System.Environment.NewLine & System.Environment.NewLine)
        myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.USTechSupport & System.Environment.NewLine & My.Resources.UploadThread.USEmail & System.Environment.NewLine & System.Environment.NewLine & My.Resources.UploadThread.UKTechSupport & System.Environment.NewLine & My.Resources.UploadThread.UKEmail & System.Environment.NewLine & System.Environment.NewLine & My.Resources.UploadThread.GermanyTechSupport & System.Environment.NewLine & My.Resources.UploadThread.GermanyEmail)

        ' Re-enables the finish control once the report is complete.
        myMainForm.ThreadSafeFinishEnable()


    End Sub


    ''' <summary>
    ''' Prints the identity section of one port for SPUpload. It uses the same getters as the basic
    ''' block, but shows brand and config codes through Hex without prefix or padding, so 5 prints
    ''' as "5". It then lists each component's name, firmware version and language version. A failed
    ''' component-count read ends the section.
    ''' </summary>
    Private Sub GetSPIdentityData(ByVal port As Integer)
        ' Used to obtain identifying information about the specific port.  Most importantly,
        ' the SPI is called to find out what device type is connected to the port.

        ' Declare local variables
        Dim myMessage As String
        Dim tempNumOfComp As Integer
        Dim retval, tempNum As Integer
        Dim arrData() As Byte
        Dim textVal As String
        Dim microProcessorVersion, microProcessorLanguage As Single

        ' Get all form and status data

        myMessage = "==================================================" & System.Environment.NewLine & String.Format(My.Resources.UploadThread.ReadingSpecificPortInfo, port.ToString()) & System.Environment.NewLine & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        retval = myDeviceAccess.GetBrandCode(port, tempNum)

        textVal = Hex(tempNum)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.BrandCode, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then

            Exit Sub
        End If

        retval = myDeviceAccess.GetFamilyCode(port, tempNum)
        textVal = "0x" & tempNum.ToString("X2")

        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        Else

            ' Stored for the queue-name choice in GetSPQueueData and the warning-queue test in
            ' SPUpload.
            myDeviceFamily = tempNum
        End If
        myMessage = String.Format(My.Resources.UploadThread.FamilyCode, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)


        If myMainForm.StopThread Then
            Exit Sub
        End If


        retval = myDeviceAccess.GetConfigCode(port, tempNum)

        ' Hex gives uppercase digits with no padding, so 300 prints as "12C".
        textVal = Hex(tempNum)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.ConfigCode, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then
            Exit Sub
        End If
        retval = myDeviceAccess.GetDeviceFamilyText(port, textVal)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.FamilyText, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then
            Exit Sub
        End If
        retval = myDeviceAccess.GetDeviceConfigurationText(port, textVal)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.ConfigText, textVal) & System.Environment.NewLine)

        retval = myDeviceAccess.GetDeviceUserText(port, textVal)
        If retval <> 0 Then
            myMainForm.ThreadSafeAppendText(My.Resources.UploadThread.UserTextNotAvail & System.Environment.NewLine)
        Else
            myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.UserText, textVal) & System.Environment.NewLine)
        End If


        If myMainForm.StopThread Then
            Exit Sub
        End If

        retval = myDeviceAccess.GetDeviceStatusText(port, textVal)
        If retval <> 0 Then
            textVal = myDeviceAccess.LastError
        End If
        myMessage = String.Format(My.Resources.UploadThread.StatusText, textVal) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)

        If myMainForm.StopThread Then
            Exit Sub
        End If

        ' Get all microprocessor data
        ReDim arrData(128)
        tempNumOfComp = 0
        ' The component count arrives in the first two reply bytes, as in the detailed identity
        ' routine.
        retval = myDeviceAccess.SendGeneric(port, 0, 1, 0, 4, arrData, tempNumOfComp)


        If retval <> 0 Then
            myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.CantGetNumOfComponents, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine)

            Exit Sub
        Else
            Dim numComponents As Integer
            ' A signed 16-bit count, so zero or a negative reading skips the component loop.
            numComponents = BitConverter.ToInt16(arrData, 0)
            If myMainForm.StopThread Then

                Exit Sub
            End If

            Dim componentID As Integer
            For componentID = 1 To numComponents

                tempNumOfComp = 0
                ' For each component, the values 0, 1 and 2 in this argument select name text,
                ' firmware version and language version.
                retval = myDeviceAccess.SendGeneric(port, 0, 1, componentID, 0, arrData, tempNumOfComp)
                If retval <> 0 Then
                    myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.MicroprocessorNameNotAvail, componentID.ToString()) & System.Environment.NewLine)
                Else
                    ' Only the returned number of bytes is decoded as ASCII.
                    myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.MicroprocessorName, componentID.ToString(), System.Text.Encoding.ASCII.GetString(arrData, 0, tempNumOfComp)) & System.Environment.NewLine)
                End If

                If myMainForm.StopThread Then

                    Exit Sub
                End If

                tempNumOfComp = 0
                retval = myDeviceAccess.SendGeneric(port, 0, 1, componentID, 1, arrData, tempNumOfComp)
                If retval <> 0 Then
                    myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.CannotGetMicroprocessorFirmware, componentID.ToString(), port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine)
                Else
                    ' A 16-bit value in hundredths; bytes 0xF4 and 0x01 give 244 + 256 = 500, and
                    ' 500 / 100 is shown as "5.00".
                    microProcessorVersion = (arrData.GetValue(0) + (arrData.GetValue(1) * 256)) / 100

                    myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.MicroprocessorFirmwareVersion, componentID.ToString(), microProcessorVersion.ToString("0.00")) & System.Environment.NewLine)
                End If


                If myMainForm.StopThread Then

                    Exit Sub
                End If


                tempNumOfComp = 0
                retval = myDeviceAccess.SendGeneric(port, 0, 1, componentID, 2, arrData, tempNumOfComp)
                If retval <> 0 Then
                    myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.CannotGetMicroprocessorLanguage, componentID.ToString(), port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine)
                Else
                    ' The same hundredths encoding as the firmware version.
                    microProcessorLanguage = (arrData.GetValue(0) + (arrData.GetValue(1) * 256)) / 100

                    myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.MicroprocessorLanguage, componentID.ToString(), microProcessorLanguage.ToString("0.00")) & System.Environment.NewLine)
                End If
                If myMainForm.StopThread Then

                    Exit Sub
                End If
            Next
        End If


    End Sub


    ''' <summary>
    ''' Prints one queue for SPUpload: queue 8 for warnings, otherwise queue 7, titled fault when
    ''' myDeviceFamily is non-zero and event when it is zero. It reads the entry count, the trip
    ''' index for non-warning queues, then entries 1 to the count, decoded by SPQueueEntry into
    ''' text, code and timestamp. A failed count or trip-index read ends the queue; a failed entry
    ''' prints an error and the loop continues.
    ''' </summary>
    Private Sub GetSPQueueData(ByVal port As Integer, ByVal warning As Boolean)
        ' Obtains and uploads device queue information (warning, fault, etc.)

        Dim queueName As String
        Dim queueId As Short

        If warning Then
            queueName = My.Resources.UploadThread.WarningQueue
            queueId = 8
        Else
            If (myDeviceFamily <> 0) Then
                queueName = My.Resources.UploadThread.FaultQueue
            Else
                queueName = My.Resources.UploadThread.EventQueue
            End If
            queueId = 7
        End If

        Dim arrData() As Byte
        Dim myMessage As String
        Dim numInstances As Integer


        myMainForm.ThreadSafeAppendText("==================================================" & System.Environment.NewLine & String.Format(My.Resources.UploadThread.QueueData, queueName, port.ToString()) & System.Environment.NewLine)


        myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.QueueEntriesExplanationText, queueName) & System.Environment.NewLine & System.Environment.NewLine)

        ReDim arrData(128)

        ' Get the queue entry counter

        numInstances = 0
        Dim iReturnCode As Integer
        ' The count comes from the first two reply bytes. Its failure line, unlike the others,
        ' omits the LastError text.
        iReturnCode = myDeviceAccess.SendGeneric(port, 0, queueId, 0, 1, arrData, numInstances)
        If iReturnCode <> 0 Then
            myMainForm.ThreadSafeAppendText(String.Format(My.Resources.UploadThread.CannotGetNumOfQueueEntries, queueName, port.ToString()) & System.Environment.NewLine)

            Exit Sub
        End If

        Dim numOfQueueEntries As Short
        ' A signed 16-bit count, so zero or a negative reading lists no entries.
        numOfQueueEntries = BitConverter.ToInt16(arrData, 0)

        myMessage = String.Format(My.Resources.UploadThread.NumOfQueueEntries, queueName, numOfQueueEntries.ToString()) & System.Environment.NewLine
        myMainForm.ThreadSafeAppendText(myMessage)
        If myMainForm.StopThread Then

            Exit Sub
        End If

        ' Get the Trip Index
        numInstances = 0
        If Not warning Then


            ' The trip index always comes from queue 7, which is the queue being read whenever
            ' this branch runs.
            iReturnCode = myDeviceAccess.SendGeneric(port, 0, 7, 0, 1, arrData, numInstances)

            If iReturnCode <> 0 Then

                myMessage = String.Format(My.Resources.UploadThread.CannotGetTripIndex, queueName, port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine
                myMainForm.ThreadSafeAppendText(myMessage)

                Exit Sub
            End If
            Dim tripIndex As Short
            tripIndex = BitConverter.ToInt16(arrData, 0)
            myMessage = String.Format(My.Resources.UploadThread.TripIndex, queueName, tripIndex.ToString()) & System.Environment.NewLine
            myMainForm.ThreadSafeAppendText(myMessage)


        End If

        ' Now get the actual queue data
        Dim index As Integer
        If myMainForm.StopThread Then
            Exit Sub
        End If
        For index = 1 To numOfQueueEntries

            'Get queue entity # index
            numInstances = 0

            ' The entry index goes in the instance argument; each reply overwrites the shared
            ' buffer.
            iReturnCode = myDeviceAccess.SendGeneric(port, 0, queueId, index, 0, arrData, numInstances)


            If iReturnCode <> 0 Then
                myMessage = String.Format(My.Resources.UploadThread.CannotGetQueueEntryNumber, queueName, index.ToString(), port.ToString()) & System.Environment.NewLine & myDeviceAccess.LastError & System.Environment.NewLine

            Else
                ' SPQueueEntry decodes the reply using the returned length. Unlike QueueEntry, it
                ' needs no time-zone data for its timestamp.
                Dim queueEntry As New SPQueueEntry(arrData, numInstances)

                myMessage = String.Format(My.Resources.UploadThread.QueueEntry, queueName, index.ToString()) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.TextWithPrefix, queueName, queueEntry.Text) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.Code, queueName, queueEntry.Code.ToString()) & System.Environment.NewLine & vbTab & String.Format(My.Resources.UploadThread.TimeStamp, queueName, queueEntry.GetTimeStamp) & System.Environment.NewLine

                myMessage = myMessage & System.Environment.NewLine
            End If

            ' Written whether the read succeeded or failed; on failure, myMessage holds the error
            ' text.
            myMainForm.ThreadSafeAppendText(myMessage)


            If myMainForm.StopThread Then

                Exit Sub
            End If

        Next


    End Sub

#End Region

    ''' <summary>
    ''' A parameterless signature matching GetSystemInfo, so the method can be passed to
    ''' Control.Invoke.
    ''' </summary>
    Public Delegate Sub VoidHelperDelegate()

#End Region

End Class
