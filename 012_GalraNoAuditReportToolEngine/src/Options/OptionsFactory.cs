/*
 * Builds one option set of type T per factory instance by asking the options engine to populate it
 * for the logged-in user, then caches it for every later read. loggedInUser must be assigned
 * before the first read of Instance, because both it and its Id are passed in.
 */
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Option;
using GalraNo.AuditReportTool.Model.Context;
using GalraNo.AuditReportTool.Model.Interfaces;
using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.Engine.Options {
    public class OptionsFactory<T> : IOptionsFactory<T> where T : IOptionSet, new() {
        private readonly IOptionsEngine m_OptionsEngine;
        private readonly IRequestContext m_RequestContext;
        private T m_OptionSet;

        public OptionsFactory(IOptionsEngine optionsEngine, IRequestContext requestContext) {
            m_OptionsEngine = optionsEngine;
            m_RequestContext = requestContext;
        }

        public T Instance {
            get {
                // Once the option set is built, later changes to loggedInUser do not rebuild it.
                if (m_OptionSet == null) {
                    m_OptionSet = m_OptionsEngine.Populate<T>(loggedInUser, loggedInUser.Id, false, true);
                }

                return m_OptionSet;
            }
        }

        public ApiUser loggedInUser { get; set; }
    }
}
