/*
 * Reports whether a named feature flag is switched on, through two entry points that differ only
 * in how they get the flag manager: from FeatureFlagFactory with a logger, or from the
 * StructureMap container. Both count a flag as enabled only when its status is not DoesNotExist,
 * NotImplemented or New and its IsEnabled is true. No failure reaches the caller: a null name, a
 * missing manager or flag, or any exception gives false. Exceptions are logged through the logger
 * that GetLoggerInformation builds.
 */
using System;
using System.Reflection;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using StructureMap;

namespace GalraNo.Shared.Core
{
    /// <summary>
    ///     For GalraNo Services, if using UOW, recommended to use CheckFeatureFlagEnabledUsingFactory()
    ///     otherwise, call CheckFeatureFlagEnabledUsingDependencyInjection()
    /// </summary>
    public static class FeatureFlagHelper
    {
        /// <summary>
        ///     Check if feature flag is enabled or enabled for testing admin user
        ///     when used in a GalraNo server, use core logger
        /// </summary>
        /// <param name="featureFlagName"></param>
        /// <param name="coreLogger">optional logger, Core.Logging.ICoreLogger. Typically, IExecutionContext.Log </param>
        /// <returns></returns>
        public static bool CheckFeatureFlagEnabledUsingFactory(string featureFlagName, ICoreLogger coreLogger = null)
        {
            var isFeatureFlagEnabled = false;
            try
            {
                // The general handler below catches this throw, so a null name is logged and
                // yields false instead of reaching the caller.
                if (featureFlagName == null) throw new ArgumentNullException(nameof(featureFlagName), @"FeatureFlagName can't be null.");

                // Without a passed logger, the factory receives the fallback logger from
                // GetLoggerInformation.
                var manager = FeatureFlagFactory.GetFeatureFlagManager(coreLogger ?? GetLoggerInformation());
                if (manager != null)
                {
                    var featureFlag = manager.GetFeatureFlag(featureFlagName);
                    // Example: a flag with IsEnabled true but status New still reports false.
                    if (featureFlag != null)
                        isFeatureFlagEnabled = featureFlag.Status != FeatureFlagStatus.DoesNotExist
                                               && featureFlag.Status != FeatureFlagStatus.NotImplemented
                                               && featureFlag.Status != FeatureFlagStatus.New
                                               && featureFlag.IsEnabled;
                }
            }
            catch (FeatureFlagException featureFlagException)
            {
                // Errors go to the logger built by GetLoggerInformation, not to the coreLogger
                // argument.
                var iLogger = GetLoggerInformation();
                iLogger?.Error($@"Feature flag not found with the name = '{featureFlagName}'.");
                iLogger?.Error($"Error:{featureFlagException.Message}\r\nStackTrace={featureFlagException.StackTrace}");
            }
            catch (Exception generalExeption)
            {
                var iLogger = GetLoggerInformation();
                iLogger?.Error($@"Error in GalraNo.Shared.Core.FeatureFlagHelper.CheckFeatureFlagEnabledUsingFactory()");
                iLogger?.Error($"Error:{generalExeption.Message}\r\nStackTrace={generalExeption.StackTrace}");
            }

            return isFeatureFlagEnabled;
        }

        /// <summary>
        ///     Check if feature flag is enabled or enabled for testing admin user
        /// </summary>
        /// <param name="featureFlagName"></param>
        /// <returns></returns>
        public static bool CheckFeatureFlagEnabledUsingDependencyInjection(string featureFlagName)
        {
            var isFeatureFlagEnabled = false;
            try
            {
                if (featureFlagName == null) throw new ArgumentNullException(nameof(featureFlagName), @"FeatureFlagName can't be null.");

                // TryGetInstance yields null when the container has no IFeatureFlagManager
                // registered, which leaves the result false.
                var manager = ObjectFactory.TryGetInstance<IFeatureFlagManager>();
                if (manager != null)
                {
                    var featureFlag = manager.GetFeatureFlag(featureFlagName);
                    if (featureFlag != null)
                        isFeatureFlagEnabled = featureFlag.Status != FeatureFlagStatus.DoesNotExist
                                               && featureFlag.Status != FeatureFlagStatus.NotImplemented
                                               && featureFlag.Status != FeatureFlagStatus.New
                                               && featureFlag.IsEnabled;
                }
            }
            catch (FeatureFlagException featureFlagException)
            {
                var iLogger = GetLoggerInformation();
                iLogger?.Error($@"Feature flag not found with the name = '{featureFlagName}'.");
                iLogger?.Error($"Error:{featureFlagException.Message}\r\nStackTrace={featureFlagException.StackTrace}");
            }
            catch (Exception generalExeption)
            {
                var iLogger = GetLoggerInformation();
                iLogger?.Error($@"Error in GalraNo.Shared.Core.FeatureFlagHelper.CheckFeatureFlagEnabledUsingDependencyInjection()");
                iLogger?.Error($"Error:{generalExeption.Message}\r\nStackTrace={generalExeption.StackTrace}");
            }

            return isFeatureFlagEnabled;
        }

        /// <summary>
        /// Uses the process-wide default log target when one is set. Otherwise it takes a log
        /// writer registered under this assembly's name, or creates a text log writer for
        /// Logs\&lt;name&gt;.log under the application base with Logs\Archive\ as its archive
        /// folder.
        /// </summary>
        private static ICoreLogger GetLoggerInformation()
        {
            if (Logger.DefaultLogTarget != null)
            {
                return new LogWriterWrapper(Logger.DefaultLogTarget);
            }

            var componentName = Assembly.GetExecutingAssembly().GetName().Name;
            var appDomainPath = AppDomain.CurrentDomain.SetupInformation.ApplicationBase;
            var logWriter = LogProvider.Instance.FindLogWriter(componentName) ?? new TextLogWriter(componentName, appDomainPath + "\\Logs\\" + componentName + ".log", appDomainPath + "\\Logs\\Archive\\");

            var logWriterWrapper = new LogWriterWrapper(logWriter) { LogFrequency = 1 };
            // Switches on the default levels in the shared LevelSettings every time this fallback
            // path runs.
            LevelSettings.Instance.EnableDefaultLevels();

            return logWriterWrapper;
        }
    }
}
