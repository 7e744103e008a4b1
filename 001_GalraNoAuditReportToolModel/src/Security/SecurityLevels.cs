/*
 * Holds a fixed catalogue of Permission descriptors, grouped by area into nested static classes so
 * that callers write paths such as SecurityLevels.Paq.SignOffNotes. Each entry is a static
 * readonly instance built once when its nested class is initialized, so every reader shares the
 * same object and reference comparison between entries works. Every entry uses
 * PermissionCategory.System and differs only in its position number and IsOperation flag. No two
 * entries here share a position, so a new entry needs an unused number.
 */
namespace GalraNo.AuditReportTool.Model.Security
{
	public static class SecurityLevels
	{
		/// <summary>
		/// The top-level Patient entries are all flagged false for IsOperation, except
		/// SnoozeAlerts. The nested Encounter and Orders entries are all flagged true.
		/// </summary>
		public static class Patient
		{
			public static readonly Permission Alerts = new Permission(PermissionCategory.System, 992, false);
			public static readonly Permission SnoozeAlerts = new Permission(PermissionCategory.System, 329, true);
			public static readonly Permission Allergies = new Permission(PermissionCategory.System, 23, false);
			public static readonly Permission Appointments = new Permission(PermissionCategory.System, 68, false);
			public static readonly Permission Devices = new Permission(PermissionCategory.System, 323, false);
			public static readonly Permission Images = new Permission(PermissionCategory.System, 28, false);
			public static readonly Permission Email = new Permission(PermissionCategory.System, 69, false);
			public static readonly Permission Medications = new Permission(PermissionCategory.System, 24, false);
			public static readonly Permission OrdersModule = new Permission(PermissionCategory.System, 60, false);
			public static readonly Permission Procedures = new Permission(PermissionCategory.System, 26, false);
			public static readonly Permission Problems = new Permission(PermissionCategory.System, 25, false);

			public static class Encounter
			{
				public static readonly Permission Add = new Permission(PermissionCategory.System, 891, true);
				public static readonly Permission Update = new Permission(PermissionCategory.System, 889, true);
			}

			/// <summary>
			/// This Orders class is separate from the OrdersModule field above, which has its own
			/// position, 60, and is flagged false.
			/// </summary>
			public static class Orders
			{
				public static readonly Permission UpdateImmunizationOrderOnLockedEncounter = new Permission(PermissionCategory.System, 10, true);
				public static readonly Permission SendOrderToInterface = new Permission(PermissionCategory.System, 892, true);
			}
		}

		/// <summary>
		/// Positions run from 748 to 764 in blocks by action. All is at 748, sign-off uses 749 to
		/// 753, reject uses 755 to 758 and reassign uses 760 to 764. Positions 754 and 759 are not
		/// used.
		/// </summary>
		public static class Paq
		{
			public static readonly Permission All = new Permission(PermissionCategory.System, 748, true);
			public static readonly Permission SignOffDocuments = new Permission(PermissionCategory.System, 749, true);
			public static readonly Permission SignOffImages = new Permission(PermissionCategory.System, 750, true);
			public static readonly Permission SignOffNotes = new Permission(PermissionCategory.System, 751, true);
			public static readonly Permission SignOffIcs = new Permission(PermissionCategory.System, 752, true);
			public static readonly Permission SignOffOrders = new Permission(PermissionCategory.System, 753, true);
			public static readonly Permission RejectDocuments = new Permission(PermissionCategory.System, 755, true);
			public static readonly Permission RejectImages = new Permission(PermissionCategory.System, 756, true);
			public static readonly Permission RejectNotes = new Permission(PermissionCategory.System, 757, true);
			public static readonly Permission RejectIcs = new Permission(PermissionCategory.System, 758, true);
			public static readonly Permission ReassignDocuments = new Permission(PermissionCategory.System, 760, true);
			public static readonly Permission ReassignImages = new Permission(PermissionCategory.System, 761, true);
			public static readonly Permission ReassignNotes = new Permission(PermissionCategory.System, 762, true);
			public static readonly Permission ReassignIcs = new Permission(PermissionCategory.System, 763, true);
			public static readonly Permission ReassignOrders = new Permission(PermissionCategory.System, 764, true);
		}

		/// <summary>
		/// This class mixes both flag values. Demographics, ClientDefined, Insurance and Photo are
		/// false and the rest are true. The four Display entries take consecutive positions, 357 to
		/// 360.
		/// </summary>
		public static class Person
		{
			public static readonly Permission AddToInclusion = new Permission(PermissionCategory.System, 511, true);
			public static readonly Permission Lookup = new Permission(PermissionCategory.System, 163, true);
			public static readonly Permission EmergencyLookup = new Permission(PermissionCategory.System, 340, true);
			public static readonly Permission Demographics = new Permission(PermissionCategory.System, 555, false);
			public static readonly Permission ClientDefined = new Permission(PermissionCategory.System, 122, false);
			public static readonly Permission Insurance = new Permission(PermissionCategory.System, 59, false);
			public static readonly Permission Photo = new Permission(PermissionCategory.System, 724, false);
			public static readonly Permission SendErx = new Permission(PermissionCategory.System, 810, true);
			public static readonly Permission AllowDuplicate = new Permission(PermissionCategory.System, 747, true);
			public static readonly Permission ClinicalDecisionSupportMedications = new Permission(PermissionCategory.System, 960, true);
			public static readonly Permission DisplayCurrentGender = new Permission(PermissionCategory.System, 357, true);
			public static readonly Permission DisplayGenderIdentity = new Permission(PermissionCategory.System, 358, true);
			public static readonly Permission DisplayPreferredPronoun = new Permission(PermissionCategory.System, 359, true);
			public static readonly Permission DisplaySexualOrientation = new Permission(PermissionCategory.System, 360, true);
		}

		/// <summary>
		/// Provider.Appointments (95) is a different entry from Patient.Appointments (68). The
		/// shared member name does not mean a shared position.
		/// </summary>
		public static class Provider
		{
			public static readonly Permission Appointments = new Permission(PermissionCategory.System, 95, false);
		}

		public static class AdvancedAuditReports
		{
			public static readonly Permission ViewData = new Permission(PermissionCategory.System, 802, true);
		}

		public static class Preference
		{
			public static readonly Permission SigRequired = new Permission(PermissionCategory.System, 70, true);
			public static readonly Permission StopDateRequired = new Permission(PermissionCategory.System, 71, true);
			public static readonly Permission ProblemRequired = new Permission(PermissionCategory.System, 295, true);
		}

		public static class Tasking
		{
			public static readonly Permission DeleteAcceptedTasks = new Permission(PermissionCategory.System, 292, true);
			public static readonly Permission Reassign = new Permission(PermissionCategory.System, 665, true);
		}

		/// <summary>
		/// All four entries are flagged false. Hie, at 816, lies outside the 662 to 664 run used by
		/// the other three.
		/// </summary>
		public static class IddmrDocuments
		{
			public static readonly Permission Rtf = new Permission(PermissionCategory.System, 662, false);
			public static readonly Permission Unassigned = new Permission(PermissionCategory.System, 663, false);
			public static readonly Permission Rosetta = new Permission(PermissionCategory.System, 664, false);
			public static readonly Permission Hie = new Permission(PermissionCategory.System, 816, false);
		}

		/// <summary>
		/// Inside Administration, the field named System takes precedence over the System namespace
		/// for simple-name lookup. Code added here must write global::System to reach framework
		/// types.
		/// </summary>
		public static class Administration
		{
			public static readonly Permission System = new Permission(PermissionCategory.System, 91, true);
			public static readonly Permission AssociationMaintenance = new Permission(PermissionCategory.System, 92, true);
		}

		public static class PracticeManagement
		{
			public static readonly Permission Chart = new Permission(PermissionCategory.System, 93, false);
		}

		/// <summary>
		/// Like Paq, this class has an All entry, here at position 224. Nothing in this class ties
		/// All to the other scheduling entries.
		/// </summary>
		public static class Scheduling
		{
			public static readonly Permission All = new Permission(PermissionCategory.System, 224, true);
			public static readonly Permission AppointmentSearch = new Permission(PermissionCategory.System, 147, true);
			public static readonly Permission AppointmentBook = new Permission(PermissionCategory.System, 148, true);
			public static readonly Permission OverrideAppointmentConflicts = new Permission(PermissionCategory.System, 152, true);
			public static readonly Permission OverrideCategoryConflicts = new Permission(PermissionCategory.System, 155, true);
			public static readonly Permission ConflictOverrideOnLogin = new Permission(PermissionCategory.System, 712, true);
		}

		/// <summary>
		/// The first six entries are flagged false and the last three are flagged true.
		/// </summary>
		public static class Transactions
		{
			public static readonly Permission Transaction = new Permission(PermissionCategory.System, 219, false);
			public static readonly Permission Batch = new Permission(PermissionCategory.System, 378, false);
			public static readonly Permission BalanceControl = new Permission(PermissionCategory.System, 118, false);
			public static readonly Permission EnterpriseBatchGroupings = new Permission(PermissionCategory.System, 735, false);
			public static readonly Permission TransactionAdjustmentsAndRefunds = new Permission(PermissionCategory.System, 377, false);
			public static readonly Permission TransactionPayments = new Permission(PermissionCategory.System, 376, false);
			public static readonly Permission AccessSecuredTransactionBatches = new Permission(PermissionCategory.System, 157, true);
			public static readonly Permission UnappliedAccountPaymentAddition = new Permission(PermissionCategory.System, 280, true);
			public static readonly Permission UnappliedEncounterPaymentAddition = new Permission(PermissionCategory.System, 159, true);
		}

		/// <summary>
		/// Four consecutive positions, 877 to 880, one for each payment entry mode, all flagged
		/// true.
		/// </summary>
		public static class PaymentEntry
		{
			public static readonly Permission AllowAccountMode = new Permission(PermissionCategory.System, 877, true);
			public static readonly Permission AllowBudgetMode = new Permission(PermissionCategory.System, 878, true);
			public static readonly Permission AllowEncounterMode = new Permission(PermissionCategory.System, 879, true);
			public static readonly Permission AllowInvoiceMode = new Permission(PermissionCategory.System, 880, true);
		}

		/// <summary>
		/// Every entry is flagged true. The positions form two runs, 451 to 453 and 465 to 466.
		/// </summary>
		public static class Imaging
		{
			public static readonly Permission AccessSecuredImageBatches = new Permission(PermissionCategory.System, 466, true);
			public static readonly Permission BatchPosting = new Permission(PermissionCategory.System, 465, true);
			public static readonly Permission BatchScanning = new Permission(PermissionCategory.System, 451, true);
			public static readonly Permission Filing = new Permission(PermissionCategory.System, 452, true);
			public static readonly Permission ScanAndFile = new Permission(PermissionCategory.System, 453, true);
		}

		public static class EncountersAdvancedRestriction
		{
			public static readonly Permission EncountersAdvancedRestrictions = new Permission(PermissionCategory.System, 887, true);
			public static readonly Permission EncounterChangesPrimaryPayer = new Permission(PermissionCategory.System, 871, true);
		}

		/// <summary>
		/// A nested class named System hides the System namespace for simple-name lookup anywhere
		/// inside SecurityLevels. Any framework type referenced within SecurityLevels therefore has
		/// to be written with global::System.
		/// </summary>
		public static class System
		{
			public static readonly Permission AllowApiAccess = new Permission(PermissionCategory.System, 413, true);
		}

		/// <summary>
		/// A sealed, immutable descriptor. The properties have private setters and only the
		/// constructor assigns them, so callers cannot change a shared static instance.
		/// </summary>
		public sealed class Permission
		{
			/// <summary>
			/// Stores the three arguments exactly as given. It does not check the position for
			/// range or uniqueness.
			/// </summary>
			public Permission(PermissionCategory category, int position, bool isOperation)
			{
				this.Category = category;
				this.Position = position;
				this.IsOperation = isOperation;
			}

			public PermissionCategory Category { get; private set; }

			/// <summary>
			/// The number that identifies the entry within its Category. The catalogue above gives
			/// each entry a distinct value.
			/// </summary>
			public int Position { get; private set; }

			/// <summary>
			/// Set per entry. In this catalogue it is true for entries such as Encounter.Add,
			/// Paq.SignOffNotes and Tasking.Reassign, and false for entries such as
			/// Patient.Allergies and Person.Demographics.
			/// </summary>
			public bool IsOperation { get; private set; }
		}
	}
}
