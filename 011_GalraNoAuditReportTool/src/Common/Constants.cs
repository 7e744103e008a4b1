/*
 * Shared constants for the tool. These include Int16 numeric codes, the display names of the three
 * authentication options, a feature-flag name, report section titles, font family names and colour
 * strings.
 */
using System;
using System.IO;

namespace GalraNo.AuditReportTool.Common
{
    public class Constants
    {
        /// <summary>
        /// These Int16 values are codes that other code compares against. Nothing here gives their
        /// meaning, so change them only together with the code that uses them.
        /// </summary>
        public const Int16 SetFocus2Pin = 117;
        public const Int16 AllowPin = 165;
        public const Int16 AllowLdap = 1719;
        public const Int16 AllowWia = 1721;
        public const Int16 WiaComputerGroup = 1722;
        public const Int16 AuditLoginInvalidPin = 71;
        public const Int16 AuditLoginInvalidUser = 72;
        public const Int16 AuditLogin = 73;
        public const Int16 MaxConcurrentLogons = 184;
        public const Int16 LogonMultStations = 185;
        public const Int16 SuppressPrompt = 179;
        public const Int16 BypassEnterprisePractice = 189;
        public const Int16 SystemMessage = 1505;

        /// <summary>
        /// These are the display texts for the authentication choices. Code that matches on them
        /// breaks if the wording changes.
        /// </summary>
        public const string AuthOptionActiveDirectory = "Active Directory";
        public const string AuthOptionWindowsIntegrated = "Windows Integrated";
        public const string AuthOptionGalranoClientDb = "GalraNo Database";
        public const string EnabledOpenXMLFeatureFlagName = "EnabledOpenXML";
        public const string AuditReportFilterInformation = "Audit Report Filter Information";
        public const string AuditReportData = "Audit Report Data";
        public const string AdvancedAuditReport = "Advanced Audit Report";
        public const string ReportFilterInformation = "Report Filter Information";
        /// <summary>
        /// These are font family names, used by name when report text is styled.
        /// </summary>
        public const string FontStyleSegoeUI = "Segoe UI";
        public const string FontStyleAptosNarrow = "Aptos Narrow";
        /// <summary>
        /// Colours are eight hex digits in ARGB order. The leading FF is full opacity, so FF000000
        /// is opaque black and FFFFFFFF is opaque white.
        /// </summary>
        public const string FontColorBlack = "FF000000";
        public const string FontColorWhite = "FFFFFFFF";
        public const string FontColorSkyBlue = "FF00B0F0";
        public const string FontColorGrey = "FFD9D9D9";
    }
}
