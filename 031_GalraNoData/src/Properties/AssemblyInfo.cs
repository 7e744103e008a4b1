using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("GalraNoData.Tests")]
[assembly: InternalsVisibleTo("GalraNoAuditReportToolModel.Tests")]
[assembly: InternalsVisibleTo("GalraNoDataAccessEPMMISC.Tests")]
