using System;
using System.Reflection;

[assembly: AssemblyConfiguration("")]
[assembly: AssemblyCompany("LorlaRel Ltd.")]
[assembly: AssemblyProduct("LorlaRel Developer Kernel for .NET")]
[assembly: AssemblyCopyright("Copyright © LorlaRel Ltd. 1998-2014")]
[assembly: AssemblyTrademark("LorlaRel Ltd.")]
[assembly: AssemblyCulture("")]
[assembly: System.CLSCompliant(false)]

[assembly: AssemblyDelaySign(false)]
[assembly: AssemblyKeyFile("")]
[assembly: AssemblyKeyName("")]
