using System.Reflection;
using System.Runtime.CompilerServices;

// Information about this assembly is defined by the following attributes.
// Change them to the values specific to your project.

[assembly: System.Reflection.AssemblyTitle("GalraNo.Controls")]
[assembly: System.Reflection.AssemblyDescription(
    "Class library that encompasses all GalraNo specialized controls.")]
[assembly: System.Reflection.AssemblyProduct("GalraNo.Controls")]

[assembly: System.Reflection.AssemblyVersion("8.4.0.304")]
[assembly: InternalsVisibleTo("Misc")]
