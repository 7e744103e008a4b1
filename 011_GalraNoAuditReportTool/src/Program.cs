/*
 * Starts the audit report tool. It reads switches from the command line, or from the activation
 * URL query when launched through ClickOnce, and stores them in static fields. It then requires a
 * license for either of two products, sets up logging, shows the login screen and checks one
 * operation right. Only when all of these pass does it run the main form. Any exception escaping
 * this sequence is shown in a message box instead of ending the process with an unhandled error.
 */
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Service;
using GalraNo.Shared.Licensing.License;
using System;
using System.Deployment.Application;
using System.Web;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool
{
    internal static class Program
    {
        /// <summary>
        /// Set by the /CONNECTWITHCONFIGFILE switch; this and the fields below keep their defaults
        /// when their switch is absent.
        /// </summary>
        public static bool ConnectWithConfigFile = false; 
        /// <summary>
        /// Holds the whole argument with only its /URL= part cut out, matched without regard to
        /// case, so "/Url=abc" leaves "abc".
        /// </summary>
        public static string ManualURL = "";
        public static bool DoAutoLogin = false;
        public static string AutoLoginEnterpriseId = string.Empty;
        public static string AutoLoginPracticeId = string.Empty;
        /// <summary>
        /// These three are filled only when the /AUTOLOGIN argument splits on colons into exactly
        /// four parts.
        /// </summary>
        public static string AutoLoginEncryptedPin = string.Empty;

        [STAThread]
        static void Main(string[] args)
        {
            try
            {
                // Read command line arguments
                // Mono's System.Deployment has no ApplicationDeployment (ClickOnce): then the plain command line is read.
                string[] arguments;
                try { arguments = GetArguments(); } catch (TypeLoadException) { arguments = Environment.GetCommandLineArgs(); }
                int idx = 0;
                // Every argument is scanned, including element 0, the executable path. The tests
                // use Contains, so a switch matches anywhere inside an argument. Because of the
                // else-if order, an argument matching several switches sets only the first one.
                foreach (string arg in arguments)
                {                   
                    if (arg.ToUpper().Contains(@"/CONNECTWITHCONFIGFILE"))
                    {
                        ConnectWithConfigFile = true;
                    }
                    else if (arg.ToUpper().Contains(@"/URL="))
                    {
                        ManualURL = arguments[idx].Remove(arguments[idx].IndexOf(@"/URL=", StringComparison.OrdinalIgnoreCase), 5);
                    }
                    else if (arg.ToUpper().Contains(@"/AUTOLOGIN"))
                    {
                        DoAutoLogin = true; // Indicate that we are using Auto Login

                        // For example "/AUTOLOGIN:E:P:X" gives the parts E, P and X. Any other
                        // count, such as a PIN containing a colon, still sets DoAutoLogin but
                        // leaves the three IDs empty.
                        string[] argParts = arguments[idx].Split(new char[] { ':' });
                        if (argParts.Length == 4)
                        {
                            AutoLoginEnterpriseId = argParts[1];
                            AutoLoginPracticeId = argParts[2];
                            AutoLoginEncryptedPin = argParts[3]; 
                        }
                    }
                    // Keeps idx equal to the position of arg, so arguments[idx] above is the same
                    // string as arg.
                    idx++; 
                } 

                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                NGCLicense license = new NGCLicense();               
                // The second product is checked only when the first fails, because ||
                // short-circuits.
                if (license.ValidateLicense(Product.ngEMR, false)||license.ValidateLicense(Product.talbeTra, false))
                {
                    // Runs before ShowLoginScreen, the first use of AuditServiceHelper.Instance in
                    // this method.
                    AuditServiceHelper.InitializeLogger();
                        {
                            // The main form opens only when the login screen reports success and
                            // the user has operation right 802. A login that does not succeed ends
                            // the program without a message from here.
                            if (AuditServiceHelper.Instance.ShowLoginScreen())
                            {
                                if (AuditServiceHelper.Instance.OperationAllowed(802))
                                {
                                    Application.Run(new AuditReportToolForm(AuditServiceHelper.Instance.releaseVersion));
                                }
                                else
                                {
                                    //Deny access
                                    MessageBox.Show("Access to this application has been denied. " + "\n\n" + "Please contact the GalraNo System Administrator to gain access to the " + Application.ProductName + ".", Application.ProductName);
                                }
                            }
                        } 
                        // Reached after the login path whatever its outcome, including after the
                        // main form closes. It is skipped when an exception is thrown above.
                        ErrorHandler.DisposeInstance();
                }
              else
                {
                    MessageBox.Show("A valid EHR or EPM license is required to use this product.", Application.ProductName);
                }
            }
            catch (Exception ex)
            {
                // Only the exception's message is shown, not its stack trace.
                MessageBox.Show("Fail to launch application.\n\nReason: " + ex.Message);
            }
        }
        public static string[] GetArguments()
        {
            // Outside ClickOnce, or when there is no activation URI, the plain process arguments
            // are returned.
            if (ApplicationDeployment.IsNetworkDeployed && ApplicationDeployment.CurrentDeployment.ActivationUri != null)
            {
                // UrlDecode turns %20 and + into spaces, so the split below yields one element per
                // space-separated switch. For instance "?/URL=a%20/AUTOLOGIN:e:p:x" becomes the
                // executable path, "/URL=a" and "/AUTOLOGIN:e:p:x".
                string CommandLineData = HttpUtility.UrlDecode(ApplicationDeployment.CurrentDeployment.ActivationUri.Query);
                if (!string.IsNullOrEmpty(CommandLineData) && CommandLineData.StartsWith("?"))
                {
                    string[] nameValues = CommandLineData.Substring(1).Split(' ');
                    // Slot 0 gets the executable path so the array has the same shape as
                    // Environment.GetCommandLineArgs().
                    string[] arguments = new string[nameValues.Length + 1];
                    arguments[0] = Environment.GetCommandLineArgs()[0];
                    nameValues.CopyTo(arguments, 1);
                    return arguments;
                }
            }

            return Environment.GetCommandLineArgs();
        }
    }
}
