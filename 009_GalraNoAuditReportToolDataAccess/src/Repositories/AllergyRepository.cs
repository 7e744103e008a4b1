/*
 * Reads allergy data through a shared database context and projects it into DTOs. GetRxNorms
 * builds a list of external vocabulary links: every active link, plus, for each key that has no
 * active link, the most recently inactivated one. GetPatientAllergies returns one patient allergy
 * joined to its type, location and provider names. The repository owns the context passed in and
 * disposes it.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class AllergyRepository : IAllergyRepository, IDisposable
    {
        /// <summary>
        /// Set to null once disposed, so calling Dispose a second time does nothing.
        /// </summary>
        private CoreDbContext m_Context;

        /// <summary>
        /// The repository takes ownership of the context; Dispose(bool) disposes it.
        /// </summary>
        public AllergyRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        /// <summary>
        /// The key used throughout is vocabulary id, allergen type and coding system, and it
        /// decides which links count as the same entry.
        /// </summary>
        private IQueryable<ExternalAllergenLinkDto> GetRxNorms()
        {
            // Only links whose external coding system is in this set are read, in both the active
            // and the inactive queries.
            decimal[] rxNormTypeIds = { 500, 501, 502, 503, 504, 505, 506, 509, 510, 511, 512, 513, 514 };

            // Links with no inactive date count as active, and every one of them is kept.
            var noDate = m_Context.ExternalAllergenLinks
                .Where(a => (a.evd_fdb_vocab_type_id == 104 || a.evd_fdb_vocab_type_id == 110)
                    && rxNormTypeIds.Contains(a.evd_ext_vocab_type_id)
                    && a.link_inactive_date == null)
                .Select(a => new ExternalAllergenLinkDto()
                {
                    allergy_id = a.imk_fdb_vocab_no_id,
                    allergy_type_id = a.evd_fdb_vocab_type_id,
                    coding_system_id = a.evd_ext_vocab_type_id,
                    externalId = a.IMK_EXT_VOCAB_ID,
                    externalDescription = a.IMK_EXT_VOCAB_DESC
                }
            );

            // For each key that has only inactive links, this finds the latest inactive date; the
            // Where clause drops active rows before grouping.
            var maxInactiveDate = m_Context.ExternalAllergenLinks
                .Where(a => (a.evd_fdb_vocab_type_id == 104 || a.evd_fdb_vocab_type_id == 110)
                    && rxNormTypeIds.Contains(a.evd_ext_vocab_type_id)
                    && a.link_inactive_date != null)
                .GroupBy(a => new { a.imk_fdb_vocab_no_id, a.evd_fdb_vocab_type_id, a.evd_ext_vocab_type_id })
                .Select(grouping =>
                    new
                    {
                        imk_fdb_vocab_no_id = grouping.Key.imk_fdb_vocab_no_id,
                        evd_fdb_vocab_type_id = grouping.Key.evd_fdb_vocab_type_id,
                        evd_ext_vocab_type_id = grouping.Key.evd_ext_vocab_type_id,
                        max_inactive_date = grouping.Max(x => x.link_inactive_date)
                    }
                );

            // Joining back on the key plus that date recovers the full rows for it; several rows
            // sharing the latest date all come through. Example: a key inactivated once and later
            // again yields only the later row. Keys that also have an active link are dropped, so
            // the active rows win.
            var rxNorms = maxInactiveDate
             .Join(m_Context.ExternalAllergenLinks,
                a => new
                {
                    a.imk_fdb_vocab_no_id,
                    a.evd_fdb_vocab_type_id,
                    a.evd_ext_vocab_type_id,
                    a.max_inactive_date
                },
                b => new
                {
                    b.imk_fdb_vocab_no_id,
                    b.evd_fdb_vocab_type_id,
                    b.evd_ext_vocab_type_id,
                    max_inactive_date = b.link_inactive_date
                },
                (a, b) => new
                {
                    a = a,
                    b = b
                })
            .Where(h => !noDate.Any(x =>
                x.allergy_type_id == h.b.evd_fdb_vocab_type_id &&
                x.coding_system_id == h.b.evd_ext_vocab_type_id &&
                x.allergy_id == h.b.imk_fdb_vocab_no_id))
            .Select(h => new ExternalAllergenLinkDto
            {
                allergy_id = h.b.imk_fdb_vocab_no_id,
                allergy_type_id = h.b.evd_fdb_vocab_type_id,
                coding_system_id = h.b.evd_ext_vocab_type_id,
                externalId = h.b.IMK_EXT_VOCAB_ID,
                externalDescription = h.b.IMK_EXT_VOCAB_DESC,
            })
            ;


            // The active links are loaded into memory with ToList before the union, so the union
            // and Distinct run in memory instead of in one database query.
            return noDate.ToList().AsQueryable().Union(rxNorms).Distinct();
        }

        /// <summary>
        /// One allergy row by its unique id within the practice, with type, location and provider
        /// names from left joins so a missing master row leaves its name null.
        /// </summary>
        public IQueryable<PatientAllergyDto> GetPatientAllergies(string practiceId, Guid uniqueId)
        {
            // lm.location_id and pm.provider_id are cast to Guid? to match the nullable keys on
            // the allergy; an allergy with a null key still comes back with null names.
            return from pa in m_Context.PatientAllergies
                   where pa.uniq_id == uniqueId && pa.practice_id == practiceId
                   join at in m_Context.FdbAllergyTypeMasterEntries on pa.allergy_type_id equals at.allergy_type_id into atGrouping
                   from at in atGrouping.DefaultIfEmpty()
                   join lm in m_Context.LocationMasterEntries on pa.location_id equals (Guid?)lm.location_id into lmGrouping
                   from lm in lmGrouping.DefaultIfEmpty()
                   join pm in m_Context.ProviderMasterEntries on pa.provider_id equals (Guid?)pm.provider_id into pmGrouping
                   from pm in pmGrouping.DefaultIfEmpty()
                   select new PatientAllergyDto
                   {
                       uniq_id = pa.uniq_id,
                       allergy_id = pa.allergy_id,
                       allergy_type = at.description,
                       allergy_comment = pa.allergy_comment,
                       date_onset = pa.date_onset,
                       date_resolved = pa.date_resolved,
                       rxn_desc = pa.rxn_desc,
                       location_name = lm.location_name,
                       provider_first_name = pm.first_name,
                       provider_last_name = pm.last_name,
                       modify_timestamp = pa.modify_timestamp
                   };
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }


        /// <summary>
        /// A false flag returns early, since only the managed context is released here.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposing)
            {
                return;
            }

            if (m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }
    }
}
