using System;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;

namespace GalraNo.Core
{
    public enum FeatureFlagStatus
    {
        DoesNotExist,
        New,
        NotImplemented,
        Implemented
    }

    public class FeatureFlag
    {
        public string Name { get; set; }
        public FeatureFlagStatus Status { get; set; }
        public bool IsEnabled { get; set; }
    }

    public class FeatureFlagException : Exception
    {
        public FeatureFlagException(string message) : base(message)
        {
        }
    }

    public interface IFeatureFlagManager
    {
        FeatureFlag GetFeatureFlag(string name);
    }

    public static class FeatureFlagFactory
    {
        public static IFeatureFlagManager GetFeatureFlagManager(ICoreLogger logger)
        {
            return new ConfigFeatureFlagManager(AppConfig.Instance);
        }
    }

    /// <summary>
    /// Reads flags from the [Feature Flags] section of the configuration file, one line a flag:
    /// Name=Status[,Enabled], e.g. EnabledOpenXML=Implemented,true. A flag not listed does not exist.
    /// This form is this build's own: the tree does not say where the flags are kept.
    /// </summary>
    internal class ConfigFeatureFlagManager : IFeatureFlagManager
    {
        private readonly AppConfig m_Config;

        public ConfigFeatureFlagManager(AppConfig config)
        {
            m_Config = config;
        }

        public FeatureFlag GetFeatureFlag(string name)
        {
            string[] parts = m_Config["Feature Flags/" + name].GetString().Split(',');
            if (parts[0].Trim().Length == 0) return new FeatureFlag { Name = name, Status = FeatureFlagStatus.DoesNotExist };
            if (!Enum.TryParse(parts[0].Trim(), true, out FeatureFlagStatus status))
                throw new FeatureFlagException("Feature flag '" + name + "' has an unknown status '" + parts[0].Trim() + "'.");
            bool enabled = parts.Length > 1 && (bool.TryParse(parts[1].Trim(), out bool on) ? on : parts[1].Trim() == "1");
            return new FeatureFlag { Name = name, Status = status, IsEnabled = enabled };
        }
    }
}
