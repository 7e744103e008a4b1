using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("GalraNoCore.Tests")]
