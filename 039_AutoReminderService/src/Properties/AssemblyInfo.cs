using System.Reflection;

// The auto-updater at start compares the update service's latest version with this file version.
[assembly: AssemblyVersion("1.0.0.0")]
[assembly: AssemblyFileVersion("1.0.0.0")]
