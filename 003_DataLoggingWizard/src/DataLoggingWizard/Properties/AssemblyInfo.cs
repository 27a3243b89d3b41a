using System.Reflection;

[assembly: AssemblyTitle("Data Logging Wizard")]
[assembly: AssemblyVersion("1.0.0.0")]
