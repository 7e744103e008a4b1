using System;
using System.Linq;
using System.Reflection;
using System.Threading;

// Runs the Audit Report Tool's own Main with this process's command line and prints what it parsed:
// ManualURL|DoAutoLogin|AutoLoginEnterpriseId|AutoLoginPracticeId|AutoLoginEncryptedPin|ConnectWithConfigFile
internal static class ProgramArgumentsHarness
{
    private static void Main()
    {
        Type program = typeof(GalraNo.AuditReportTool.AuditReportToolForm).Assembly.GetType("GalraNo.AuditReportTool.Program", true);
        MethodInfo main = program.GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic);
        Thread thread = new Thread(() => main.Invoke(null, new object[] { new string[0] })) { IsBackground = true };
        thread.SetApartmentState(ApartmentState.STA);
        thread.Start();
        Thread.Sleep(2000);
        string[] names = { "ManualURL", "DoAutoLogin", "AutoLoginEnterpriseId", "AutoLoginPracticeId", "AutoLoginEncryptedPin", "ConnectWithConfigFile" };
        Console.WriteLine(string.Join("|", names.Select(n => program.GetField(n).GetValue(null))));
        Environment.Exit(0);
    }
}
