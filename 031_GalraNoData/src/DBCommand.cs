using System.Data;

namespace GalraNo.Data
{
    public class DBCommand
    {
        public enum DbDataTypes
        {
            dbTypeInt32 = DbType.Int32,
            dbTypeAnsiStringFixedLength = DbType.AnsiStringFixedLength
        }
    }
}
