using System.Reflection;
using System.Runtime.CompilerServices;

[assembly: AssemblyTitle("VisitorManagement")]
[assembly: AssemblyVersion("6.10.0.0")]
[assembly: InternalsVisibleTo("VisitorManagement.Tests")]
