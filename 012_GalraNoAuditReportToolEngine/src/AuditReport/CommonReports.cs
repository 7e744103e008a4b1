/*
 * Builds audit detail DTOs for allergy, diagnosis, procedure, lab order, medication and PAQ
 * events, reading each record from its own injected repository. Most getters return null, not an
 * error, when the id is empty or no row matches, so callers must handle a null detail. The allergy
 * and PAQ getters run synchronous LINQ queries inside Task.Factory.StartNew. The other getters
 * await Entity Framework Core's FirstOrDefaultAsync. Date columns stored as strings are turned
 * into nullable DateTime values by DatabaseValueResolver. Dispose releases all seven repositories.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Threading.Tasks;

using Microsoft.EntityFrameworkCore;

using GalraNo.AuditReportTool.DataAccess.Extensions;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Dto;

using GalraNo.Contract.Audit.Common;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    /// <summary>
    /// Each getter maps one record type independently, so the getters share no state beyond the
    /// repository fields and can be called in any order before Dispose.
    /// </summary>
    public class CommonReports
    {
        /// <summary>
        /// These repositories are injected through the constructor and stay held until Dispose
        /// disposes and clears each one.
        /// </summary>
        private IAllergyRepository m_AllergyRepository;
        private IDiagnosisRepository m_DiagnosisRepository;
        private IProcedureRepository m_ProceduresRepository;
        private ILabOrderRepository m_LabOrderRepository;
        private IMedicationRepository m_MedicationRepository;
        private IPaqRepository m_PaqRepository;
        private IProviderRepository m_ProviderRepository;

        #region Constructors

        public CommonReports(IAllergyRepository allergyRepository, IDiagnosisRepository diagnosisRepository,
            IProcedureRepository proceduresRepository, ILabOrderRepository labOrderRepository,
            IMedicationRepository medicationRepository, IPaqRepository paqRepository,
            IProviderRepository providerRepository)
        {
            m_AllergyRepository = allergyRepository;
            m_DiagnosisRepository = diagnosisRepository;
            m_ProceduresRepository = proceduresRepository;
            m_LabOrderRepository = labOrderRepository;
            m_MedicationRepository = medicationRepository;
            m_PaqRepository = paqRepository;
            m_ProviderRepository = providerRepository;
        }

        #endregion

        /// <summary>
        /// The task's result is null for an empty id or when the repository returns no allergy for
        /// the practice and id.
        /// </summary>
        public Task<AuditAllergyDetail> GetAllergyDetail(Guid uniqueId, string practiceId)
        {
            return Task.Factory.StartNew(() => // Task is required for timeout
            {
                if (uniqueId == Guid.Empty)
                {
                    return null;
                }

                // Only the first matching row is used; any further rows for the same id are
                // ignored.
                var allergy = m_AllergyRepository.GetPatientAllergies(practiceId, uniqueId).FirstOrDefault();

                if (allergy == null)
                {
                    return null;
                }

                // Onset and resolved dates are parsed from strings, the comment and reaction
                // description map to Comments and Reaction, and the modify timestamp is copied
                // unchanged.
                return new AuditAllergyDetail
                {
                    Id = allergy.uniq_id,
                    AllergyId = allergy.allergy_id,
                    AllergyType = allergy.allergy_type,
                    DateOnset = DatabaseValueResolver.StringToNullableDateTime(allergy.date_onset),
                    DateResolved = DatabaseValueResolver.StringToNullableDateTime(allergy.date_resolved),
                    LocationName = allergy.location_name,
                    ProviderFirstName = allergy.provider_first_name,
                    ProviderLastName = allergy.provider_last_name,
                    Comments = allergy.allergy_comment,
                    Reaction = allergy.rxn_desc,
                    Timestamp = allergy.modify_timestamp
                };

            });
        }

        public async Task<AuditDiagnosisDetail> GetDiagnosisDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
            {
                return null;
            }

            // The query is filtered by the unique id and awaited, so the calling thread is not
            // blocked while the database is read.
            var diagnosis = await m_DiagnosisRepository.GetDiagnosesForReportDetail()
                .WithUniqueId(uniqueId)
                .FirstOrDefaultAsync();

            if (diagnosis == null)
            {
                return null;
            }

            // The DTO takes the id as a string, so the record's uniq_id is converted with ToString
            // here.
            return new AuditDiagnosisDetail
            {
                Id = diagnosis.uniq_id.ToString(),
                LocationName = diagnosis.location_name,
                ProviderFirstName = diagnosis.provider_first_name,
                ProviderLastName = diagnosis.provider_last_name,
                DiagnosisCodeId = diagnosis.icd9cm_code_id,
                DateOnset = DatabaseValueResolver.StringToNullableDateTime(diagnosis.date_onset_sympt),
                DateResolved = DatabaseValueResolver.StringToNullableDateTime(diagnosis.date_resolved),
                DateDiagnosed = DatabaseValueResolver.StringToNullableDateTime(diagnosis.date_diagnosed),
                Severity = diagnosis.severity_desc,
                Status = diagnosis.status_desc,
                Notes = diagnosis.note,
                Timestamp = diagnosis.modify_timestamp
            };
        }

        public async Task<AuditProcedureDetail> GetProcedureDetail(Guid uniqueId)
        {
            Check.Argument.IsNotEmpty(uniqueId, "uniqueId");

            if (uniqueId == Guid.Empty)
            {
                return null;
            }

            // The procedure detail query is narrowed to the single unique id, and the first row is
            // taken.
            var procedure = await m_ProceduresRepository.GetProceduresForReportDetail()
                .WithUniqueId(uniqueId)
                .FirstOrDefaultAsync();

            if (procedure == null)
            {
                return null;
            }

            // All four modifier slots and twelve diagnosis code slots are copied one to one, with
            // only the service date parsed from its string form.
            return new AuditProcedureDetail
            {
                Id = procedure.uniq_id,
                ProviderFirstName = procedure.provider_first_name,
                ProviderLastName = procedure.provider_last_name,
                LocationName = procedure.location_name,
                ServiceItemDesc = procedure.service_item_desc,
                ServiceDate = DatabaseValueResolver.StringToNullableDateTime(procedure.service_date),
                ModifierId1 = procedure.modifier_id_1,
                ModifierId2 = procedure.modifier_id_2,
                ModifierId3 = procedure.modifier_id_3,
                ModifierId4 = procedure.modifier_id_4,
                DiagnosisCodeId1 = procedure.diagnosis_code_id_1,
                DiagnosisCodeId2 = procedure.diagnosis_code_id_2,
                DiagnosisCodeId3 = procedure.diagnosis_code_id_3,
                DiagnosisCodeId4 = procedure.diagnosis_code_id_4,
                DiagnosisCodeId5 = procedure.diagnosis_code_id_5,
                DiagnosisCodeId6 = procedure.diagnosis_code_id_6,
                DiagnosisCodeId7 = procedure.diagnosis_code_id_7,
                DiagnosisCodeId8 = procedure.diagnosis_code_id_8,
                DiagnosisCodeId9 = procedure.diagnosis_code_id_9,
                DiagnosisCodeId10 = procedure.diagnosis_code_id_10,
                DiagnosisCodeId11 = procedure.diagnosis_code_id_11,
                DiagnosisCodeId12 = procedure.diagnosis_code_id_12,
                PlaceOfService = procedure.place_of_service,
                Units = procedure.units,
                Amount = procedure.amount,
                Notes = procedure.note,
                Timestamp = procedure.modify_timestamp
            };
        }

        public async Task<AuditOrderDetail> GetOrderDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
            {
                return null;
            }

            // WithOrderIds takes a collection, so the single id is wrapped in a one-element array.
            var order = await m_LabOrderRepository.GetOrdersForReportDetail().WithOrderIds(new[] {uniqueId})
                .FirstOrDefaultAsync();

            if (order == null)
            {
                return null;
            }

            // The DTO id is the order number, not the unique id used to look the order up, and
            // Status comes from ngn_status.
            return new AuditOrderDetail
            {
                Id = order.order_num,
                OrderDescription = order.test_desc,
                PerformingEntity = order.external_system_name,
                LocationName = order.location_name,
                OrderingProviderFirstName = order.ordering_provider_first_name,
                OrderingProviderLastName = order.ordering_provider_last_name,
                UfoNumber = order.ufo_num,
                Status = order.ngn_status
            };
        }

        public async Task<AuditMedicationDetail> GetMedicationDetail(Guid uniqueId, AuditAction actionId)
        {
            if (uniqueId == Guid.Empty)
            {
                return null;
            }

            // Check if the passed action's event should have any details at all
            switch (actionId)
            {
                // For any of these actions, the result is null even when the medication record
                // exists, and no query is made; other actions go on to the lookup.
                case AuditAction.MedicationAppend:
                case AuditAction.MedicationFormularySet:
                case AuditAction.MedicationInactivate:
                case AuditAction.MedicationPcmDataSet:
                case AuditAction.MedicationStatusSet:
                case AuditAction.MedicationStatusMarkedClinicalIncorrect:
                case AuditAction.MedicationStatusMarkedClinicalCorrect:
                    return null;
            }

            var medication = await m_MedicationRepository.GetMedicationsForReportDetail()
                .WithUniqueId(uniqueId)
                .FirstOrDefaultAsync();

            if (medication == null)
            {
                return null;
            }

            // Start and stop dates are parsed from strings, and the prescription quantity,
            // refills, units and comment are copied as stored.
            return new AuditMedicationDetail
            {
                Id = medication.uniq_id,
                LocationName = medication.location_name,
                ProviderFirstName = medication.provider_first_name,
                ProviderLastName = medication.provider_last_name,
                ProviderDegree = medication.provider_degree,
                BrandName = medication.brand_name,
                GenericName = medication.generic_name,
                EncounterDescription = medication.encounter_description,
                StartDate = DatabaseValueResolver.StringToNullableDateTime(medication.start_date),
                DateStopped = DatabaseValueResolver.StringToNullableDateTime(medication.date_stopped),
                SigDescription = medication.sig_desc,
                RxQuantity = medication.rx_quantity,
                RxRefills = medication.rx_refills,
                RxUnits = medication.rx_units,
                RxComment = medication.rx_comment
            };
        }

        /// <summary>
        /// eventId is only validated; the record itself is found by the unique id in
        /// eventPaqDetail, and the provider id for the result also comes from there.
        /// </summary>
        public Task<AuditPaqDetail> GetPaqDetail(Guid eventId, EventPaqDetails eventPaqDetail)
        {
            return Task.Factory.StartNew(() => // Task is required for timeout
            {
                Check.Argument.IsNotEmpty(eventId, "eventId");

                // UniqueId is nullable, so this check also makes the later .Value reads valid.
                if (eventPaqDetail == null || eventPaqDetail.UniqueId == null)
                {
                    return null;
                }

                var paq = m_PaqRepository.GetPaqSignoffHistoriesForAudit()
                    .WithUniqueId(eventPaqDetail.UniqueId.Value)
                    .FirstOrDefault();

                // Legacy fallback because of an error when inserting events in the audit engine
                if (paq == null)
                {
                    // The placeholder carries only the unique id, so item type, name, signoff
                    // description and timestamp keep their default values in the result.
                    paq = new PaqSignoffHistoryDto {unique_id = eventPaqDetail.UniqueId.Value};

                    // Only the first and last name are projected, and if no provider matches, the
                    // names stay unset.
                    var provider = m_ProviderRepository.GetProviderDetails(eventPaqDetail.ProviderId)
                        .Select(x => new {x.first_name, x.last_name}).FirstOrDefault();

                    if (provider != null)
                    {
                        paq.provider_first_name = provider.first_name;
                        paq.provider_last_name = provider.last_name;
                    }
                }

                // ProviderId is always taken from the event detail, whether the PAQ row was found
                // or replaced by the placeholder.
                return new AuditPaqDetail
                {
                    Id = paq.unique_id,
                    Type = paq.item_type,
                    ItemName = paq.item_name,
                    ProviderFirstName = paq.provider_first_name,
                    ProviderLastName = paq.provider_last_name,
                    SignoffDescription = paq.signoff_desc,
                    Timestamp = paq.modify_timestamp,
                    ProviderId = eventPaqDetail.ProviderId
                };
            });
        }

        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            // The call runs the same cleanup as the protected overload with disposing set to true.
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        [ExcludeFromCodeCoverage]
        protected virtual void Dispose(bool disposing)
        {
            // When called with false, the method returns without releasing any repository.
            if (!disposing)
            {
                return;
            }

            // Each repository is disposed once and then set to null, so repeated Dispose calls
            // skip the ones already released.
            if (m_AllergyRepository != null)
            {
                m_AllergyRepository.Dispose();
                m_AllergyRepository = null;
            }

            if (m_DiagnosisRepository != null)
            {
                m_DiagnosisRepository.Dispose();
                m_DiagnosisRepository = null;
            }

            if (m_ProceduresRepository != null)
            {
                m_ProceduresRepository.Dispose();
                m_ProceduresRepository = null;
            }

            if (m_LabOrderRepository != null)
            {
                m_LabOrderRepository.Dispose();
                m_LabOrderRepository = null;
            }

            if (m_MedicationRepository != null)
            {
                m_MedicationRepository.Dispose();
                m_MedicationRepository = null;
            }

            if (m_PaqRepository != null)
            {
                m_PaqRepository.Dispose();
                m_PaqRepository = null;
            }

            if (m_ProviderRepository != null)
            {
                m_ProviderRepository.Dispose();
                m_ProviderRepository = null;
            }
        }
    }
}
