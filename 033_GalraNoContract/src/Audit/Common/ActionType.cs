namespace GalraNo.Contract.Audit.Common
{
    /// <summary>
    /// Kind of change an audit event records, stored by number in action_type.
    /// The numbers are this build's own: the tree does not hold the database's action types.
    /// </summary>
    public enum ActionType
    {
        None = 0,
        Add = 1,
        Change = 2,
        Delete = 3
    }
}
