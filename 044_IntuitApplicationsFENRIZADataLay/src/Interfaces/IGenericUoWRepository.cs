/*
 * Defines the per-entity repository contract that IGenericUnitOfWork exposes, covering add,
 * update, delete, count, existence, paging, raw queries and single-row lookups. Filters are
 * Expression<Func<...>> trees rather than plain delegates, so a LINQ provider such as Entity
 * Framework can translate them to SQL instead of running them in memory. SortDirection, declared
 * alongside, picks ascending or descending order for SingleOrDefaultOrderBy.
 */
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Linq.Expressions;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces
{
    public interface IGenericUoWRepository<TEntity> where TEntity : class
    {
        TEntity Add(TEntity entity);

        IEnumerable<TEntity> AddRange(List<TEntity> entities);

        int Count();

        int Count(Expression<Func<TEntity, bool>> whereCondition);

        void Delete(Expression<Func<TEntity, bool>> whereCondition);

        void DeleteRange(Expression<Func<TEntity, bool>> whereCondition = null);

        IEnumerable<TEntity> ExecWithStoreProcedure(string query, params object[] parameters);

        IEnumerable<object> ExecWithStoreProcedureOnDB(string query, params object[] parameters);

        bool Exists(Expression<Func<TEntity, bool>> whereCondition);

        /// <summary>
        /// Both parameters default to null, and the result is an IQueryable, so nothing runs until
        /// the caller enumerates it and further operators can still be composed.
        /// </summary>
        IQueryable<TEntity> GenerateQueryable(Expression<Func<TEntity, bool>> filter = null, Func<IQueryable<TEntity>, IOrderedQueryable<TEntity>> orderBy = null);

        IEnumerable<TEntity> GetAll();

        IEnumerable<TEntity> GetAll(Expression<Func<TEntity, bool>> whereCondition);

        /// <summary>
        /// The ordering key must be a string-typed expression, so numeric or date columns need
        /// converting before use here; this signature does not fix whether pageNo starts at 0 or 1.
        /// </summary>
        IEnumerable<TEntity> GetPagedRecords(
            Expression<Func<TEntity, bool>> whereCondition,
            Expression<Func<TEntity, string>> orderBy,
            int pageNo,
            int pageSize);

        /// <summary>
        /// Exposes the EF6 DbSet itself, letting callers use DbSet operations directly instead of
        /// the members above.
        /// </summary>
        DbSet<TEntity> GetRepository();

        TEntity SingleOrDefault(Expression<Func<TEntity, bool>> whereCondition);

        TEntity SingleOrDefaultOrderBy(Expression<Func<TEntity, bool>> whereCondition, Expression<Func<TEntity, int>> orderBy, SortDirection sortDirection);

        void Update(TEntity entity);

        void UpdateAll(IList<TEntity> entities);
    }

    /// <summary>
    /// Values are set explicitly, ASC = 0 and DESC = 1, so a stored or cast integer keeps its
    /// meaning even if the members are reordered.
    /// </summary>
    public enum SortDirection
    {
        ASC = 0,
        DESC = 1
    }
}
