using System.Reflection;

[assembly: AssemblyTitle("Interop.i2ChartReader")]
[assembly: AssemblyVersion("7.0.0.1")]
