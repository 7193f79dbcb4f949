/*
 * Defines a second repository contract keyed on both an entity type and a context type, each of
 * which must be a class with a public parameterless constructor. It repeats the CRUD, count,
 * paging and raw-query members of IGenericUoWRepository and adds projection overloads, but leaves
 * out GenerateQueryable and GetRepository. It also exposes the ISqliteDB it works against.
 * ISQLiteParameterManager, declared alongside, builds System.Data parameters.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;

using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces
{
    public interface IRepository<TEntity, TContext>
        where TEntity : class, new()
        where TContext : class, new()
    {
        /// <summary>
        /// Gives callers the database wrapper for file-level work such as backup, restore or
        /// vacuum, alongside entity queries.
        /// </summary>
        ISqliteDB SqliteDB { get; }

        TEntity SingleOrDefault(Expression<Func<TEntity, bool>> whereCondition);

        TEntity SingleOrDefaultOrderBy(Expression<Func<TEntity, bool>> whereCondition, Expression<Func<TEntity, int>> orderBy, SortDirection sortDirection);

        /// <summary>
        /// The caller passes a function that shapes the entity query, for example q =&gt; q.Where(x
        /// =&gt; x.Id &gt; 5).Select(x =&gt; x.Id), and gets back one TResult. The function
        /// composes IQueryable operators, so a provider can still translate them.
        /// </summary>
        TResult SingleOrDefault<TResult>(Func<IQueryable<TEntity>, IQueryable<TResult>> expression);

        IEnumerable<TEntity> GetAll();

        IEnumerable<TEntity> GetAll(Expression<Func<TEntity, bool>> whereCondition);

        TEntity Add(TEntity entity);

        IEnumerable<TEntity> AddRange(List<TEntity> entities);

        void Update(TEntity entity);

        void UpdateAll(IList<TEntity> entities);

        void Delete(Expression<Func<TEntity, bool>> whereCondition);

        void DeleteRange(Expression<Func<TEntity, bool>> whereCondition = null);

        bool Exists(Expression<Func<TEntity, bool>> whereCondition);

        int Count(Expression<Func<TEntity, bool>> whereCondition);

        int Count();

        IEnumerable<TEntity> GetPagedRecords(Expression<Func<TEntity, bool>> whereCondition,
                                                 Expression<Func<TEntity, string>> orderBy,
                                                 int pageNo,
                                                 int pageSize);
        IEnumerable<TEntity> ExecWithStoreProcedure(string query, params object[] parameters);

        IEnumerable<object> ExecWithStoreProcedureOnDB(string query, params object[] parameters);
        /// <summary>
        /// Uses the same shaping function as the projecting SingleOrDefault, but returns every row
        /// of the shaped query as TResult.
        /// </summary>
        IEnumerable<TResult> GetAll<TResult>(Func<IQueryable<TEntity>, IQueryable<TResult>> expression);
    }

    /// <summary>
    /// The overloads differ only in what else the caller may set: size and direction are optional,
    /// while name, value and DbType are required in all three.
    /// </summary>
    public interface ISQLiteParameterManager
    {
        System.Data.IDbDataParameter CreateParameter(string name, int size, object value, System.Data.DbType dbType);
        System.Data.IDbDataParameter CreateParameter(string name, int size, object value, System.Data.DbType dbType, System.Data.ParameterDirection direction);
        System.Data.IDbDataParameter CreateParameter(string name, object value, System.Data.DbType dbType);
    }
}
