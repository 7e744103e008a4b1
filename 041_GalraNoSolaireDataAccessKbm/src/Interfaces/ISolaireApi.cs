using System.Collections.Generic;
using System.Threading.Tasks;

namespace GalraNo.Solaire.DataAccess.Kbm.Interfaces
{
    /// <summary>
    /// The practice database: Load reads, Save writes. SQL takes its values as @0, @1, ... from args.
    /// </summary>
    public interface ISolaireApi
    {
        ISolaireLoad Load { get; }
        ISolaireSave Save { get; }
    }

    public interface ISolaireLoad
    {
        Task<IEnumerable<T>> QueryAsync<T>(string sql, params object[] args);

        /// <summary>The first row, or default(T) when the query returns none.</summary>
        Task<T> FirstOrDefaultAsync<T>(string sql, params object[] args);
    }

    public interface ISolaireSave
    {
        /// <summary>Returns the number of rows affected.</summary>
        Task<int> ExecuteAsync(string sql, params object[] args);
    }
}
