/*
 * Maps each OptionType to at most one OptionSqlDefinition by wrapping a private Dictionary, and
 * exposes its enumeration, an indexer, and add and remove operations. The indexer and Add treat
 * duplicates differently: the indexer overwrites an existing entry, while Add calls Dictionary.Add
 * directly and throws ArgumentException when the type is already present.
 */
using GalraNo.AuditReportTool.Model.Enumerables;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.AuditReportTool.Model.Options
{
    public class OptionSqlDictionary : IEnumerable<KeyValuePair<OptionType, OptionSqlDefinition>>
    {
        private Dictionary<OptionType, OptionSqlDefinition> m_OptionSql = new Dictionary<OptionType, OptionSqlDefinition>();

        public IEnumerator<KeyValuePair<OptionType, OptionSqlDefinition>> GetEnumerator()
        {
            return m_OptionSql.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return m_OptionSql.GetEnumerator();
        }

        public OptionSqlDefinition this[OptionType type]
        {
            get
            {
                // A missing type returns null instead of throwing KeyNotFoundException, so callers
                // must check for null.
                if (m_OptionSql.ContainsKey(type)) return m_OptionSql[type];
                return null;
            }
            set
            {
                if (m_OptionSql.ContainsKey(type))
                {
                    m_OptionSql[type] = value;
                }
                else
                {
                    m_OptionSql.Add(type, value);
                }
            }
        }

        /// <summary>
        /// tableNames is copied into a new list, which is empty when no names are passed. An
        /// explicit null array makes ToList throw.
        /// </summary>
        public void Add(OptionType optionType, string sqlQuery, string invalidateQuery, bool isColumnOptionTable ,params string[] tableNames)
        {
            m_OptionSql.Add(
                optionType,
                new OptionSqlDefinition { SqlQuery = sqlQuery, InvalidateQuery = invalidateQuery, IsColumnOptionTable = isColumnOptionTable, TableNames = tableNames.ToList() });
        }

        public bool Remove(OptionType optionType)
        {
            return m_OptionSql.Remove(optionType);
        }

        public void RemoveRange(IEnumerable<OptionType> optionTypes)
        {
            // A null sequence is ignored. Types that are not present are skipped, because
            // Dictionary.Remove returns false for them without throwing.
            if (optionTypes == null) return;

            foreach (var type in optionTypes)
                m_OptionSql.Remove(type);
        }
    }
}
