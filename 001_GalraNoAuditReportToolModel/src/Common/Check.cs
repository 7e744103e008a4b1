/*
 * Validates method arguments. Each Check.Argument method tests one condition. When the test fails,
 * it passes ValidationExceptionHelper a message naming the argument, along with the optional
 * patchedProperties list. Combined checks call the simpler ones in order, testing for null before
 * testing for emptiness.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.AuditReportTool.Model.Common.Helpers;

namespace GalraNo.AuditReportTool.Model.Common
{
    public static class Check
	{
		public static class Argument
		{
			/// <summary>
			/// When T is a non-nullable value type, the null comparison is always false. So only
			/// reference types, and Nullable values that hold no value, are ever reported.
			/// </summary>
			public static void IsNotNull<T>(T value, string name, IEnumerable<string> patchedProperties = null)
			{
				if (value == null)
				{
					ValidationExceptionHelper.ArgumentNullException("Argument " + name + " cannot be null.", name, patchedProperties);
				}
			}

			/// <summary>
			/// A null Guid? compares unequal to Guid.Empty, so null passes this check. Pair it with
			/// IsNotNull, or use IsNotNullOrEmpty, to reject null as well.
			/// </summary>
			public static void IsNotEmpty(Guid? value, string name, IEnumerable<string> patchedProperties = null)
			{
				if (value == Guid.Empty)
				{
					ValidationExceptionHelper.ArgumentException("Argument " + name + " cannot be an empty guid.", name, patchedProperties);
				}
			}

			public static void IsNotNullOrEmpty(Guid? value, string name, IEnumerable<string> patchedProperties = null)
			{
				IsNotNull(value, name, patchedProperties);
				IsNotEmpty(value, name, patchedProperties);
			}

			public static void IsNotNullOrEmpty<T>(IEnumerable<T> value, string name, IEnumerable<string> patchedProperties = null)
			{
				IsNotNull(value, name, patchedProperties);

				if (!value.Any())
				{
					ValidationExceptionHelper.ArgumentException("Argument " + name + " cannot be empty.", name, patchedProperties);
				}
			}

			/// <summary>
			/// Unlike IsNotNullOrEmpty, this lets a null sequence pass. Only a non-null sequence
			/// with no elements is reported.
			/// </summary>
			public static void IsNotEmpty<T>(IEnumerable<T> value, string name, IEnumerable<string> patchedProperties = null)
			{
				if (value != null && !value.Any())
				{
					ValidationExceptionHelper.ArgumentException("Argument " + name + " cannot be empty.", name, patchedProperties);
				}
			}

			public static void DoesNotContainEmptyGuids(IEnumerable<Guid> value, string name, IEnumerable<string> patchedProperties = null)
			{
				// The sequence is walked twice: once for emptiness and once for Guid.Empty. For
				// example, {g1, Guid.Empty} passes the first step and is reported by the second.
				IsNotNullOrEmpty(value, name);

				if (value.Any(g => g == Guid.Empty))
				{
					ValidationExceptionHelper.ArgumentException("Argument " + name + " contains an empty guid.", name, patchedProperties);
				}
			}

			public static void IsNotNullOrWhiteSpace(string value, string name, IEnumerable<string> patchedProperties = null)
			{
				if (string.IsNullOrWhiteSpace(value))
				{
					ValidationExceptionHelper.ArgumentException("Argument " + name + " cannot be null or whitespace.", name, patchedProperties);
				}
			}

			/// <summary>
			/// Null passes, while zero and negative values fail. So 0.01 passes and 0 is reported.
			/// </summary>
			public static void IsGreaterThanZero(decimal? value, string name, IEnumerable<string> patchedProperties = null)
			{
				if (value.HasValue && value <= 0)
				{
					ValidationExceptionHelper.ArgumentException("Argument " + name + " must be greater than 0.", name, patchedProperties);
				}
			}

			/// <summary>
			/// Null and 0 both pass. Only values below zero, such as -0.01, are reported.
			/// </summary>
			public static void IsNotLessThanZero(decimal? value, string name, IEnumerable<string> patchedProperties = null)
			{
				if (value.HasValue && value < 0)
				{
					ValidationExceptionHelper.ArgumentException("Argument " + name + " cannot be less than 0.", name, patchedProperties);
				}
			}

			/// <summary>
			/// The limit comes first in the argument order. With max 10, value 10 passes and 10.5
			/// is reported as "Argument qty must be less than or equal to 10."
			/// </summary>
			public static void IsLessThanOrEqual(decimal max, decimal value, string name, IEnumerable<string> patchedProperties = null)
			{
				if (value > max)
				{
					ValidationExceptionHelper.ArgumentException(string.Format("Argument {0} must be less than or equal to {1}.", name, max), name, patchedProperties);
				}
			}
			
			/// <summary>
			/// Null passes. Only the exact values DateTime.MinValue and DateTime.MaxValue are
			/// rejected, so MinValue plus one tick is accepted.
			/// </summary>
			public static void IsValidDateTime(DateTime? value, string name, IEnumerable<string> patchedProperties = null)
			{
				if (!value.HasValue)
				{
					return;
				}

				if (value == DateTime.MinValue)
				{
					ValidationExceptionHelper.ArgumentException("Argument " + name + " must be greater than DateTime.MinValue.", name, patchedProperties);
				}

				if (value == DateTime.MaxValue)
				{
					ValidationExceptionHelper.ArgumentException("Argument " + name + " must be less than DateTime.MaxValue.", name, patchedProperties);
				}
			}
		}
	}
}
