' Welcome page of the wizard that, at run time, shows the product version of the assembly
' containing the wizard's type.
Imports SylaTec
Imports System.Reflection
Imports System.Diagnostics

Public Class MSR57_Welcome_Page
    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' In the designer the version lookup is skipped and only the base load runs.
        If Me.DesignMode Then
            MyBase.OnLoad(e)
            Exit Sub
        End If

        Dim asm As Assembly = Assembly.GetAssembly(Wizard.GetType)
        Dim ver As Version
        ver = New Version(Diagnostics.FileVersionInfo.GetVersionInfo(asm.Location).ProductVersion)
        Me.revLabel.Text = ver.Major.ToString + "." + ver.Minor.ToString + "." + ver.Build.ToString
        MyBase.OnLoad(e)
    End Sub
    Public Overrides Sub InitializePageParameters()
        MyBase.InitializePageParameters()

    End Sub
End Class
