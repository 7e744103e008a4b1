namespace GalraNo.iFX.PermissionSets
{
    /// <summary>
    /// The signed-in user's permissions, built from the raw permission strings the security service returns.
    /// </summary>
    public class PermissionSet
    {
        private readonly string[] permissions;

        public PermissionSet(string[] permissions)
        {
            this.permissions = permissions ?? new string[0];
        }
    }
}
