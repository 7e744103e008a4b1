/*
 * Pairs a cacheable data entry with the callback that reloads it, so a change notification can
 * reload that entry and register it again.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Dependencies
{
    public class DependencyContainer
    {
        public DependencyContainer(CacheableData cacheableData, Action onDataUpdated)
        {
            CacheableData = cacheableData;
            OnDataUpdated = onDataUpdated;
        }

        public CacheableData CacheableData { get; }

        public Action OnDataUpdated { get; }
    }
}
