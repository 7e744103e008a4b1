/*
 * Loads option rows for the logged-in user's enterprise and practice and keeps only rows that
 * match the user, provider and location or leave those fields null. It then copies their string
 * values onto the same-named properties of a new option set object. Populate builds the filtered
 * list and puts rows tied to the requested user ahead of user-less rows with the same name. It
 * hands that list to SetValues, which converts each string to the property's type through
 * reflection. When catchException is true, query and conversion errors are swallowed and default
 * property values remain.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    public class OptionsEngine : IOptionsEngine
    {
        /// <summary>
        /// Not readonly because Dispose sets it to null after disposing the repository, so a second
        /// Dispose call skips it.
        /// </summary>
        private IOptionsRepository m_OptionsRepository;

        public OptionsEngine(IOptionsRepository repository)
        {
            m_OptionsRepository = repository;
        }

        /// <summary>
        /// With forceUser, only rows whose UserId equals userId survive; otherwise user-less rows
        /// are kept as well. Any failure returns a default-constructed T when catchException is
        /// true and is rethrown otherwise.
        /// </summary>
        public T Populate<T>(ApiUser loggedInUser, int? userId, bool forceUser, bool catchException)
            where T : Model.Interfaces.IOptionSet, new()
        {
            try
            {
                // Provider and location come from the logged-in user; rows with a null ProviderId
                // or LocationId are generic and apply to every provider or location.
                var providerId = loggedInUser.ProviderId;
                var locationId = loggedInUser.LocationId;

                var query = m_OptionsRepository.GetAllOptions(loggedInUser.EnterpriseId, loggedInUser.PracticeId);

                if (forceUser)
                {
                    query = query.Where(x => x.UserId == userId);
                }
                else
                {
                    query = query.Where(x => x.UserId == null || x.UserId == userId);
                }

                query = query.Where(x => x.ProviderId == null || x.ProviderId == providerId);
                query = query.Where(x => x.LocationId == null || x.LocationId == locationId);

                // These are the options returned that are less specific, also have something
                // with a ProviderId OR UserId
                var lessSpecificOptions = query.ToList();

                // User rows override generic rows by exact name. Example: a user row PageSize=50
                // and a generic row PageSize=25 leave only 50, while a generic Theme row with no
                // user row is still appended. User rows come first, so SetValues' first-match
                // lookup prefers them.
                var onlyUserOptions = lessSpecificOptions.Where(x => x.UserId == userId).ToList();
                var userOptionNames = onlyUserOptions.Select(x => x.Name).ToList();
                var tempOptions = lessSpecificOptions.Where(x => (!x.UserId.HasValue && !userOptionNames.Contains(x.Name))).ToList();
                onlyUserOptions.AddRange(tempOptions);

                return SetValues<T>(onlyUserOptions, catchException);
            }
            catch (Exception)
            {
                // When catchException is true, control falls through to return a
                // default-constructed T.
                if (!catchException)
                {
                    throw;
                }
            }

            return new T();
        }

        private T SetValues<T>(List<Option> options, bool catchException) where T : new()
        {
            var optionSet = new T();

            var propertyInfos = optionSet.GetType().GetProperties();

            foreach (var property in propertyInfos)
            {
                // Names are compared trimmed and lower-cased, so an option named " pagesize" still
                // fills property PageSize; the first matching row wins.
                var optionValue = options.FirstOrDefault(a => a.Name.Trim().ToLower() == property.Name.Trim().ToLower());

                // A missing, null or blank value leaves the property at its default.
                if (string.IsNullOrWhiteSpace(optionValue?.Value))
                {
                    continue;
                }

                var newValue = optionValue.Value;

                if (property.PropertyType == typeof(Guid) || property.PropertyType == typeof(Guid?))
                {
                    // An unparseable Guid string leaves the property unchanged without throwing,
                    // whatever catchException says.
                    if (Guid.TryParse(newValue, out Guid newGuidValue))
                    {
                        property.SetValue(optionSet, newGuidValue);
                    }

                    continue;
                }

                // Numeric strings map to bool through Convert.ToBoolean(int): "0" gives false, and
                // "1" or "2" give true.
                if ((property.PropertyType == typeof(bool) || property.PropertyType == typeof(bool?)) && int.TryParse(optionValue.Value, out int boolValue))
                {
                    property.SetValue(optionSet, Convert.ToBoolean(boolValue));
                    continue;
                }

                if (property.PropertyType == typeof(bool)
                    || property.PropertyType == typeof(bool?))
                {
                    // Non-numeric strings go to DatabaseValueResolver; a null result leaves the
                    // property unset.
                    var newBooleanValue = DatabaseValueResolver.StringToNullableBoolean(optionValue.Value);

                    if (newBooleanValue.HasValue)
                    {
                        property.SetValue(optionSet, newBooleanValue.Value);
                    }

                    continue;
                }

                try
                {
                    // Unwraps Nullable types because Convert.ChangeType cannot target Nullable
                    // directly; an int? property given "15" is converted to int 15.
                    var propType = Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType;
                    var value = Convert.ChangeType(optionValue.Value, propType);
                    property.SetValue(optionSet, value);
                }
                catch (Exception)
                {
                    // With catchException true, a bad value such as "abc" for an int property is
                    // skipped, and the remaining properties are still filled.
                    if (!catchException)
                    {
                        throw;
                    }
                }
            }

            return optionSet;
        }

        [System.Diagnostics.CodeAnalysis.ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        [System.Diagnostics.CodeAnalysis.ExcludeFromCodeCoverage]
        void Dispose(bool disposing)
        {
            // Only the explicit Dispose path releases the repository.
            if (!disposing)
            {
                return;
            }

            if (m_OptionsRepository != null)
            {
                m_OptionsRepository.Dispose();
                m_OptionsRepository = null;
            }
        }
    }
}
