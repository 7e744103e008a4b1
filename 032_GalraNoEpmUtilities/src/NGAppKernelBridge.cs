namespace GalraNo.Epm.Utilities
{
    /// <summary>The enterprise, practice and user of the process's current session.</summary>
    public static class NGAppKernelBridge
    {
        public static bool KernelBridgeInitialized { get; private set; }

        public static string EnterpriseId { get; private set; }

        public static string PracticeId { get; private set; }

        public static string UserId { get; private set; }

        public static void InitKernelBridge()
        {
            EnterpriseId = PracticeId = UserId = string.Empty;
            KernelBridgeInitialized = true;
        }

        public static void NGSetKernelBridgeUserSession(string enterpriseId, string practiceId, string userId)
        {
            EnterpriseId = enterpriseId;
            PracticeId = practiceId;
            UserId = userId;
        }
    }
}
