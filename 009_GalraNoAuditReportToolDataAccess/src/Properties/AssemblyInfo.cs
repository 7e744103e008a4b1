using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("GalraNoAuditReportToolDataAccess.Tests")]
