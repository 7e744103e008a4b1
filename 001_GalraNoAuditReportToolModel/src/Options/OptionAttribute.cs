/*
 * Tags a property with an option category and a key string, both fixed at construction.
 */
using GalraNo.AuditReportTool.Model.Enumerables;
using System;

namespace GalraNo.AuditReportTool.Model.Options
{
    public class OptionAttribute : Attribute
    {
        public OptionType Type { get; private set; }
        public string Key { get; private set; }

        public OptionAttribute(OptionType type, string key)
        {
            Type = type;
            Key = key;
        }
    }
}
