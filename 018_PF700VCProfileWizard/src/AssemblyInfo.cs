using System.Reflection;

// The welcome page shows the wizard's product version.
[assembly: AssemblyTitle("PowerFlex 700VC Profile Wizard")]
[assembly: AssemblyVersion("1.0.0.0")]
[assembly: AssemblyFileVersion("1.0.0.0")]
