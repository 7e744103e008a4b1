<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("GalraNoSharedUserSecurity.Tests")>
