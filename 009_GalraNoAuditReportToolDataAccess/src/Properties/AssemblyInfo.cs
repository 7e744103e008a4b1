using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("GalraNoAuditReportToolDataAccess.Tests")]
[assembly: InternalsVisibleTo("GalraNoAuditReportToolEngine.Tests")]
[assembly: InternalsVisibleTo("GalraNoAuditReportToolManager.Tests")]
[assembly: InternalsVisibleTo("GalraNoAuditReportToolBootStrapper.Tests")]
[assembly: InternalsVisibleTo("GalraNoAuditReportTool.Tests")]
