using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.Solaire.DataAccess.Kbm.Interfaces;
using NPoco;

namespace GalraNo.Solaire.DataAccess.Kbm
{
    /// <summary>
    /// ISolaireApi over one NPoco database; a null args array runs the SQL without parameters.
    /// </summary>
    public class SolaireApi : ISolaireApi, ISolaireLoad, ISolaireSave
    {
        private readonly IDatabase _database;

        public SolaireApi(IDatabase database)
        {
            _database = database;
        }

        public ISolaireLoad Load => this;

        public ISolaireSave Save => this;

        public async Task<IEnumerable<T>> QueryAsync<T>(string sql, params object[] args)
        {
            return await _database.FetchAsync<T>(sql, args ?? new object[0]);
        }

        public Task<T> FirstOrDefaultAsync<T>(string sql, params object[] args)
        {
            return _database.FirstOrDefaultAsync<T>(sql, args ?? new object[0]);
        }

        public Task<int> ExecuteAsync(string sql, params object[] args)
        {
            return _database.ExecuteAsync(sql, args ?? new object[0]);
        }
    }
}
