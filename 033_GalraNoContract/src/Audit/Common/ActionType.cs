namespace GalraNo.Contract.Audit.Common
{
    /// <summary>
    /// Kind of change an audit event records, stored by number in action_type.
    /// </summary>
    public enum ActionType
    {
    }
}
