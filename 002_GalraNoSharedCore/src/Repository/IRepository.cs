using GalraNo.Shared.Core.Entities;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.EntityFrameworkCore.Storage;

namespace GalraNo.Shared.Core.Repository
{
    /// <summary>
    ///     Defines mechanism for communicating with Isolated Storage
    /// </summary>
    public interface IRepository<TA> where TA : IAggregate
    {
        /// <summary>
        /// Work unit used to insert/remove entities and commit the transaction (or optional transaction)
        /// </summary>
        IUnitWork UnitWork { get; }

        /// <summary>
        /// Inserts given model into the repository.
        /// </summary>
        TA Insert(TA model);

        /// <summary>
        /// Inserts given model into the repository asynchronously.
        /// </summary>
        Task<TA> InsertAsync(TA model);

        /// <summary>
        /// Saves given model.
        /// </summary>
        /// <param name="model">The model.</param>
        TA Update(TA model);

        /// <summary>
        /// Saves given model asynchronously.
        /// </summary>
        /// <param name="model">The model.</param>
        Task<TA> UpdateAsync(TA model);

        /// <summary>
        /// Deletes and entity 
        /// </summary>
        bool Delete(TA model);

        /// <summary>
        /// Deletes and entity asynchronously
        /// </summary>
        Task<bool> DeleteAsync(TA model);
    }
    
    /// <summary>
    /// An abstraction of an work unit to save or commit a transaction
    /// </summary>
    public interface IUnitWork
    {
        /// <summary>
        /// Saves the tracked changes and returns the number of affected rows, as EF Core does.
        /// </summary>
        Task<int> SaveChangesAsync(CancellationToken cancellationToken = default(CancellationToken));

        /// <summary>
        /// Commits transaction, performs all database modifications in a single operation asynchronously.
        /// </summary>
        Task<bool> CommitAsync(CancellationToken cancellationToken = default(CancellationToken));

        /// <summary>
        /// Commits transaction, performs all database modifications in a single operation
        /// </summary>
        bool Commit();


        /// <summary>
        /// Indicate if there's any existing transaction
        /// </summary>
        bool HasActiveTransaction { get; }


        /// <summary>
        /// Query and return existing transaction
        /// </summary>
        /// <returns>database transaction</returns>
        IDbContextTransaction GetActiveTransaction();

        /// <summary>
        /// if there active transaction, return, if not create new one.
        /// </summary>
        /// <returns></returns>
        Task<IDbContextTransaction> AcquireTransaction();

        /// <summary>
        /// Commit transaction and clear
        /// </summary>
        /// <param name="transaction"></param>
        /// <returns></returns>
        Task CommitTransaction(IDbContextTransaction transaction);
    }
}
