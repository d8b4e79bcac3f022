using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

// General Information about an assembly is controlled through the following
// set of attributes. Change these attribute values to modify the information
// associated with an assembly.
[assembly: AssemblyTitle("UnigineApp")]
[assembly: AssemblyDescription("UnigineApp assembly")]
[assembly: AssemblyConfiguration("")]
[assembly: AssemblyCompany("Brightfield Tooling Ltd")]
[assembly: AssemblyProduct("SITE FILE EXERCISER")]
[assembly: AssemblyCopyright("Copyright © Brightfield Tooling Ltd 2013")]
[assembly: AssemblyTrademark("")]
[assembly: AssemblyCulture("")]

// This sets the default COM visibility of types in the assembly to invisible.
// If you need to expose a type to COM, use [ComVisible(true)] on that type.
[assembly: ComVisible(false)]
