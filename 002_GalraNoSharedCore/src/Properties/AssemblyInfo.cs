using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("GalraNoSharedCore.Tests")]
