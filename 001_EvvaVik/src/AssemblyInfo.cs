using System.Reflection;

[assembly: AssemblyVersion("8.4.0.0")]
