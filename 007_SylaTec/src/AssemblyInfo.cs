using System;
using System.Reflection;
using System.Runtime.InteropServices;

[assembly: AssemblyVersion("3.1.3.0")]

[assembly: AssemblyFileVersion("3.1.3.0")]

// Visibility & Security
[assembly: ComVisible(false)]
[assembly: CLSCompliant(true)]
[assembly: System.Security.Permissions.PermissionSetAttribute(System.Security.Permissions.SecurityAction.RequestMinimum, Name = "Nothing")]
