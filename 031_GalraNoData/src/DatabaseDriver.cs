namespace GalraNo.Data
{
    public enum DatabaseDriver
    {
        None,
        SqlServer,
        SqlServerDb
    }
}
