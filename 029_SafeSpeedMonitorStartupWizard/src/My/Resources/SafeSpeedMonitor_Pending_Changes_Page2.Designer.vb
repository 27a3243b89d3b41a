Option Strict On
Option Explicit On

Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class SafeSpeedMonitor_Pending_Changes_Page2
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New
        End Sub
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SafeSpeedMonitorStartupWizard.SafeSpeedMonitor_Pending_Changes_Page2", GetType(SafeSpeedMonitor_Pending_Changes_Page2).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property ChangingModesTitle() As String
            Get
                Return ResourceManager.GetString("ChangingModesTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorTitle() As String
            Get
                Return ResourceManager.GetString("ErrorTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ErrorWhileApplying() As String
            Get
                Return ResourceManager.GetString("ErrorWhileApplying", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property IllegalValuePassword() As String
            Get
                Return ResourceManager.GetString("IllegalValuePassword", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property InvalidVendorPassword() As String
            Get
                Return ResourceManager.GetString("InvalidVendorPassword", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized bitmap resource.
        '</summary>
        Friend Shared ReadOnly Property Locked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Locked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property NoPendingChanges() As String
            Get
                Return ResourceManager.GetString("NoPendingChanges", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordReset() As String
            Get
                Return ResourceManager.GetString("PasswordReset", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property PasswordResetTitle() As String
            Get
                Return ResourceManager.GetString("PasswordResetTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ProgramModePrompt() As String
            Get
                Return ResourceManager.GetString("ProgramModePrompt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property RunModePrompt() As String
            Get
                Return ResourceManager.GetString("RunModePrompt", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SigIDQuestion() As String
            Get
                Return ResourceManager.GetString("SigIDQuestion", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SigIDTitle() As String
            Get
                Return ResourceManager.GetString("SigIDTitle", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UnknownSerialNumber() As String
            Get
                Return ResourceManager.GetString("UnknownSerialNumber", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized bitmap resource.
        '</summary>
        Friend Shared ReadOnly Property Unlocked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Unlocked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WizardError() As String
            Get
                Return ResourceManager.GetString("WizardError", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property WrongPassword() As String
            Get
                Return ResourceManager.GetString("WrongPassword", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
