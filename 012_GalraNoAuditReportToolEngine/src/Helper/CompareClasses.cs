using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Engine
{
    /// <summary>
    /// Wraps a value so that two wrappers of equal values are equal (a grouping or distinct key).
    /// </summary>
    public class CompareClasses<T>
    {
        private readonly T m_Value;

        public CompareClasses(T value)
        {
            m_Value = value;
        }

        public override bool Equals(object obj)
        {
            return obj is CompareClasses<T> other && EqualityComparer<T>.Default.Equals(m_Value, other.m_Value);
        }

        public override int GetHashCode()
        {
            return EqualityComparer<T>.Default.GetHashCode(m_Value);
        }
    }
}
