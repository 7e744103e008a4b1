/*
 * Projects patient data from CoreDbContext into DTOs as composable queries. GetPatients
 * inner-joins persons with patients on person_id, and GetEnterpriseChartIndicators maps enterprise
 * chart rows one to one. Both return IQueryable, so the projection is translated into SQL together
 * with whatever the caller appends, and only the listed columns are read. The context is disposed
 * along with the repository.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.TimeZones;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class ChartRepository : IChartRepository, IDisposable
    {
        #region Member variables

        private CoreDbContext m_Context;
        private readonly IDateTimeProvider m_DateTimeProvider;

        #endregion

        #region Constructors

        public ChartRepository(CoreDbContext context, IDateTimeProvider dateTimeProvider)
        {
            m_Context = context;
            m_DateTimeProvider = dateTimeProvider;
        }

        #endregion

        #region IChartRepository implementation

        public IQueryable<PatientDto> GetPatients()
        {
            // This is an inner join, so a person without a patient row, or a patient without a
            // person row, is left out. A person matched by two patient rows yields two DTOs. Name,
            // birth date and sex come from the person side; enterprise, practice and privacy level
            // come from the patient side.
            return m_Context.Persons.Join(m_Context.Patients, 
                                          a => a.person_id, 
                                          b => b.person_id,
                                          (a, b) => new PatientDto()
                                          {
                                              person_id = a.person_id,
                                              enterprise_id = b.enterprise_id,
                                              practice_id = b.practice_id,
                                              privacy_level = b.privacy_level,
                                              last_name = a.last_name,
                                              middle_name = a.middle_name,
                                              first_name = a.first_name,
                                              date_of_birth = a.date_of_birth,
                                              sex = a.sex
                                          });
        }

        public IQueryable<PatientEnterpriseChartDto> GetEnterpriseChartIndicators()
        {
            // A plain projection with no join or filter: one DTO per PatientEnterpriseCharts row.
            return m_Context.PatientEnterpriseCharts.Select(a => new PatientEnterpriseChartDto()
            {
                enterprise_id = a.enterprise_id,
                person_id = a.person_id,
                enterprise_chart_ind = a.enterprise_chart_ind
            });
        }

        #endregion

        #region IDisposable implementation

        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        [ExcludeFromCodeCoverage]
        protected virtual void Dispose(bool disposing)
        {
            if (!disposing)
            {
                return;
            }

            if (m_Context != null)
            {
                // Nulling the field turns a repeated Dispose call into a no-op.
                m_Context.Dispose();
                m_Context = null;
            }
        }

        #endregion
    }
}
