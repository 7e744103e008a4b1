/*
 * Exposes location data from CoreDbContext as three composable DTO queries. They cover all
 * locations with their default lab, radiology and registry ids, the locations a user reaches
 * through security groups, and the locations linked to each practice. Each query is a single
 * IQueryable that the caller filters and enumerates, and it must be enumerated before the
 * repository disposes its context.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class LocationRepository : ILocationRepository, IDisposable
    {
        #region Member variables

        private CoreDbContext m_Context;

        #endregion

        #region Constructors

        public LocationRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        #endregion

        #region ILocationRepository implementation

        public IQueryable<LocationMasterDto> GetLocations()
        {
            // Effectively performs a Left-Join since there may not be a row in the left-side or right-side tables (LocationMaser and LocationDefault)
            var result = m_Context.LocationMasterEntries.GroupJoin(m_Context.LocationDefaults,
                                                                   a => a.location_id,
                                                                   b => b.location_id,
                                                                   (a, c) => new { a, c })
                                                        .SelectMany(h => h.c.DefaultIfEmpty(), 
                                                                    (h, d) => new LocationMasterDto()
                                                                              {
                                                                                  location_id = h.a.location_id,
                                                                                  location_name = h.a.location_name,
                                                                                  address_line_1 = h.a.address_line_1,
                                                                                  address_line_2 = h.a.address_line_2,
                                                                                  city = h.a.city,
                                                                                  state = h.a.state,
                                                                                  zip = h.a.zip,
                                                                                  delete_ind = h.a.delete_ind,
                                                                                  def_lab_id = d.def_lab_id,
                                                                                  def_rad_id = d.def_rad_id,
                                                                                  def_registry_id = d.def_registry_id,
                                                                                  facility_location_ind = h.a.facility_location_ind,
                                                                                  hcfa_box32_ind = h.a.hcfa_box32_ind,
                                                                                  location_schedulable_ind = h.a.location_schedulable_ind
                                                                              });
            return result;
        }

        /// <summary>
        /// Locations of the practices a user reaches through the groups in user_group_xref.
        /// </summary>
        public IQueryable<UserLocationDto> GetUserLocations()
        {
            // All three joins are inner joins: user to group, group to practice via
            // security_groups.practice_id, and practice to its locations. A location reached
            // through two groups or two practices appears once per path, because no Distinct is
            // applied. Deleted locations are included, with delete_ind for the caller to filter.
            return from ugx in m_Context.UserGroupXrefs
                   join sg in m_Context.SecurityGroups on ugx.group_id equals sg.group_id
                   join plx in m_Context.PracticeLocationXrefs on sg.practice_id equals plx.practice_id
                   join lm in m_Context.LocationMasterEntries on plx.location_id equals lm.location_id
                   select new UserLocationDto
                   {
                       user_id = ugx.user_id,
                       practice_id = plx.practice_id,
                       location_id = lm.location_id,
                       location_name = lm.location_name,
                       address_line_1 = lm.address_line_1,
                       address_line_2 = lm.address_line_2,
                       city = lm.city,
                       state = lm.state,
                       zip = lm.zip,
                       phone = lm.phone,
                       delete_ind = lm.delete_ind,
                       location_schedulable_ind = lm.location_schedulable_ind
                   };
        }

        public IQueryable<PracticeLocationDto> GetPracticeLocations()
        {
            // Every practice-location link with an existing location is returned. The defaults
            // table is left-joined, so a location without defaults still appears, with null def_
            // ids.
            return from plx in m_Context.PracticeLocationXrefs
                   join lm in m_Context.LocationMasterEntries on plx.location_id equals lm.location_id
                   join ld in m_Context.LocationDefaults on lm.location_id equals ld.location_id into ldGrouping
                   from ld in ldGrouping.DefaultIfEmpty()
                   select new PracticeLocationDto
                   {
                       practice_id = plx.practice_id,
                       location_id = lm.location_id,
                       location_name = lm.location_name,
                       delete_ind = lm.delete_ind,
                       facility_location_ind = lm.facility_location_ind,
                       hcfa_box32_ind = lm.hcfa_box32_ind,
                       def_lab_id = ld.def_lab_id,
                       def_rad_id = ld.def_rad_id,
                       def_registry_id = ld.def_registry_id
                   };
        }
        #endregion

        #region IDisposable implementation

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            if (!disposing)
            {
                return;
            }

            // Clearing the field after disposal lets a second Dispose call pass without touching
            // the context.
            if (m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }

        #endregion
    }
}
