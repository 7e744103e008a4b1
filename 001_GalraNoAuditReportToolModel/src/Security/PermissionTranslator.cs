/*
 * Turns permission token strings into per-user access levels. Register walks the public nested
 * types of SecurityLevels, gathers every public static SecurityLevels.Permission field and sorts
 * the result by position. Register must run before the first TranslatePermissions call, because
 * that call caches the positions loaded for the registered set and never reloads them. Each
 * position is split into a token-string sequence number and a character index, and the characters
 * read there are ORed into AccessLevel flags.
 */
namespace GalraNo.AuditReportTool.Model.Security
{
    using global::System;
    using global::System.Reflection;
    using global::System.Collections.Generic;
    using global::System.Linq;


    public class PermissionTranslator : IPermissionTranslator
    {
        private readonly List<SecurityLevels.Permission> m_Permissions = new List<SecurityLevels.Permission>();

        private Dictionary<PermissionCategory, HashSet<int>> m_PermissionPositions;

        // Mapping from security item type code to PermissionCategory enum
        private readonly Dictionary<string, PermissionCategory> m_CategoryMapping = new Dictionary<string, PermissionCategory>
        {
            { "S", PermissionCategory.System },
            { "D", PermissionCategory.Document },
            { "T", PermissionCategory.Template }
        };


	    public void Register()
        {

            // The queue makes this a breadth-first walk, so nested types at any depth are visited.
            // Each call appends to m_Permissions rather than replacing it.
            Queue<Type> securityLevels = new Queue<Type>(typeof(SecurityLevels).GetNestedTypes(BindingFlags.Static | BindingFlags.Public));

            while (securityLevels.Count > 0)
            {
                Type t = securityLevels.Dequeue();

                m_Permissions.AddRange(t.GetFields(BindingFlags.Static | BindingFlags.Public)
                                            .Where(field => field.FieldType == typeof(SecurityLevels.Permission))
                                            .Select(field => field.GetValue(null) as SecurityLevels.Permission).ToList());

                var nestedTypes = t.GetNestedTypes(BindingFlags.Static | BindingFlags.Public);
                if (nestedTypes.Length > 0)
                {
                    nestedTypes.ToList().ForEach(nestedType => securityLevels.Enqueue(nestedType));
                }
            }

			m_Permissions.Sort(delegate(SecurityLevels.Permission x, SecurityLevels.Permission y)
            {
                return x.Position.CompareTo(y.Position);
            });

		}

        private static readonly object m_Lock = new object();

        public IUserPermissions TranslatePermissions(SeqNumber2TokenString getPermissionTokenString, PermissionPositionsLoader loadPermissionPositions)
        {
            // The null check is repeated inside the lock so that concurrent first calls load the
            // positions only once. The loader gets each category mapped to its registered
            // positions, and its result is kept for every later call. Any permission whose
            // category or position it omits is skipped and reads as None.
            if (m_PermissionPositions == null)
            {
                lock (m_Lock)
                {
                    if (m_PermissionPositions == null)
                    {
                        var input = m_Permissions.GroupBy(k => k.Category).ToDictionary(g => g.Key, g => g.Select(s => s.Position).ToList());
                        m_PermissionPositions = loadPermissionPositions(input);
                    }
                }
            }
            var userPermissions = new UserPermissions();
            foreach (var permission in m_Permissions)
            {
                if (m_PermissionPositions.ContainsKey(permission.Category) && m_PermissionPositions[permission.Category].Contains(permission.Position))
                {
                    int sequence = GetSequenceNumber(permission.Category, permission.Position);
                    int index = GetIndex(permission.Position);
                    var accessLevel = GetAccessLevel(index, getPermissionTokenString(sequence));
                    userPermissions.Add(permission, accessLevel);
                }
            }
            return userPermissions;
        }

        /// <summary>
        /// The type code is upper-cased first, so 's' and 'S' both select System. A null, blank or
        /// unmapped code throws NotSupportedException.
        /// </summary>
        public int GetSequenceNumber(string securityItemType, int position)
        {
            securityItemType = securityItemType?.ToUpper();
            if (string.IsNullOrWhiteSpace(securityItemType) || !m_CategoryMapping.ContainsKey(securityItemType))
            {
                throw new NotSupportedException("The specified security item type is not supported: " + securityItemType + ".");
            }

            return GetSequenceNumber(m_CategoryMapping[securityItemType], position);
        }

        /// <summary>
        /// Each sequence number picks one token string of TOKEN_STRING_SIZE characters. For
        /// example, if TOKEN_STRING_SIZE were 100, system position 250 gives sequence 250/100+1 = 3
        /// and index 50, while document or template position 250 gives sequence 7. Document and
        /// template share one sequence range, so equal positions in those two categories read the
        /// same character.
        /// </summary>
        private int GetSequenceNumber(PermissionCategory category, int position)
        {

            switch (category)
            {
                case PermissionCategory.System:
                    {
                        return position / PermissionConstants.TOKEN_STRING_SIZE + 1;
                    }
                case PermissionCategory.Document:
                case PermissionCategory.Template:
                    {
                        return position / PermissionConstants.TOKEN_STRING_SIZE + 5;
                    }

                default:
                    {
                        throw new NotSupportedException(string.Format("The specified security item type is not supported: {0}.", category));
                    }
            }
        }

        private int GetIndex(int position)
        {
            return position % PermissionConstants.TOKEN_STRING_SIZE;
        }

        public AccessLevel TranslateTokens(int position, IEnumerable<string> securityTokens)
        {
            int index = GetIndex(position);
            return GetAccessLevel(index, securityTokens);
        }

        /// <summary>
        /// Each token string contributes the character at index, offset from NO_PERMISSION_TOKEN
        /// and cast to AccessLevel flags. A character equal to NO_PERMISSION_TOKEN adds nothing,
        /// and an empty sequence yields None. A string shorter than index plus one throws.
        /// </summary>
        private AccessLevel GetAccessLevel(int index, IEnumerable<string> tokens)
        {
            return tokens.Select(st => st[index]).Aggregate(AccessLevel.None, (current, token) => current | (AccessLevel)(token - PermissionConstants.NO_PERMISSION_TOKEN));
        }
    }
}
