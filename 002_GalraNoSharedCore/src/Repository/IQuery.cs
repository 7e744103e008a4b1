using System.Collections.Generic;
using System.Linq;
using GalraNo.Shared.Core.Entities;

namespace GalraNo.Shared.Core.Repository
{
    /// <summary>
    ///     Retrieves data from query.
    /// </summary>
    /// <typeparam name="TModel">The type of the model.</typeparam>
    /// <typeparam name="TEntity"></typeparam>   
    public interface IQuery<TModel, TEntity>
      where TModel : class, new()
      where TEntity : EntityBase, IAggregate
    {
        /// <summary>
        /// Determine any entities exist
        /// </summary>
        /// <returns></returns>
        IEnumerable<TModel> Any();

        /// <summary>
        /// Return a single record base on user entity
        /// </summary>
        /// <param name="id"></param>
        /// <returns></returns>
        TModel ForId(System.Guid id);

        /// <summary>
        /// Return all or a list of entities based on the query function wrapper; otherwise return all 
        /// </summary>
        /// <param name="query"></param>
        /// <returns></returns>
        IEnumerable<TModel> Query(System.Func<IQueryable<TEntity>, IQueryable<TEntity>> query);
    }
}
