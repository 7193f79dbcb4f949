using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;

using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Data;
using System.Data.Common;
using System.Data.Entity;
using System.Data.Sql;
using System.Data.SqlClient;
using System.Dynamic;
using System.Linq;
using System.Xml.Linq;

namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    /// <summary>
    /// Works on a context it does not own: changes are only tracked here and reach the database
    /// when the caller saves that context.
    /// </summary>
    public class GenericUoWRepository<TEntity> : IGenericUoWRepository<TEntity> where TEntity : class
    {
        #region Private member variables...
        private DbContext _dbContext;
        private DbSet<TEntity> _dbSet;
        #endregion

        #region Public Constructor...
        public GenericUoWRepository(DbContext dbContext)
        {
            _dbContext = dbContext;
            _dbSet = _dbContext.Set<TEntity>();
        }
        #endregion

        #region Public member methods...
        /// <summary>
        /// generate generic method to add
        /// </summary>
        public TEntity Add(TEntity entity)
        {
            // Failing data-annotation validation returns null instead of throwing, so callers must
            // check the result.
            if(!ValidateEntity(entity))
            {
                return null;
            }

            return _dbSet.Add(entity);
        }

        /// <summary>
        /// generate generic method to get count
        /// </summary>
        public int Count(System.Linq.Expressions.Expression<Func<TEntity, bool>> whereCondition)
        {
            return _dbSet.Where(whereCondition).Count();
        }


        /// <summary>
        /// gebnerate generic method to get count
        /// </summary>
        public int Count()
        {
            return _dbSet.Count();
        }

        /// <summary>
        /// generate generic method to delete
        /// </summary>
        public void Delete(System.Linq.Expressions.Expression<Func<TEntity, bool>> whereCondition)
        {
            // Loads every match into memory first and removes them one by one; nothing is deleted
            // until the context is saved.
            var items = GetAll(whereCondition);
            foreach (TEntity item in items)
            {
                // Attach only when detached, since attaching an entity the context already tracks
                // would throw.
                if (_dbContext.Entry(item).State == EntityState.Detached)
                {
                    _dbSet.Attach(item);
                }
                _dbSet.Remove(item);
            }
        }

        /// <summary>
        /// generate generic method to find entity exists or not
        /// </summary>
        public bool Exists(System.Linq.Expressions.Expression<Func<TEntity, bool>> whereCondition)
        {
            return _dbSet.Any(whereCondition);
        }

        /// <summary>
        /// generate generic method to generate IQueryable
        /// </summary>
        public System.Linq.IQueryable<TEntity> GenerateQueryable(System.Linq.Expressions.Expression<Func<TEntity, bool>> filter = null, Func<System.Linq.IQueryable<TEntity>, System.Linq.IOrderedQueryable<TEntity>> orderBy = null)
        {
            // The query is deferred; nothing runs until the caller enumerates it.
            System.Linq.IQueryable<TEntity> query;

            if (filter != null)
            {
                query = _dbSet.Where(filter);
            }
            else
            {
                query = _dbSet;
            }

            if (orderBy != null)
            {
                query = orderBy(query);
            }

            return query;
        }

        /// <summary>
        /// generate generic method to get all records
        /// </summary>
        public IEnumerable<TEntity> GetAll()
        {
            // Loads the whole table into memory.
            return _dbSet.ToList<TEntity>();
        }

        /// <summary>
        /// generate generic method to get records on the basis of where condition
        /// </summary>
        public IEnumerable<TEntity> GetAll(System.Linq.Expressions.Expression<Func<TEntity, bool>> whereCondition)
        {
            return _dbSet.Where(whereCondition).ToList();
        }

        /// <summary>
        /// generate generic method to get repository instance of entity
        /// </summary>
        /// <returns>DbSet</returns>
        public DbSet<TEntity> GetRepository()
        {
            return _dbSet;
        }

        /// <summary>
        /// generate generic method to get single record on the basis of condition
        /// </summary>
        public TEntity SingleOrDefault(System.Linq.Expressions.Expression<Func<TEntity, bool>> whereCondition)
        {
            // Takes the first match and does not throw on duplicates, unlike
            // Enumerable.SingleOrDefault.
            return _dbSet.Where(whereCondition).FirstOrDefault();
        }

        /// <summary>
        /// generate generic method to get single record on the basis of condition and order by clause
        /// </summary>
        public TEntity SingleOrDefaultOrderBy(System.Linq.Expressions.Expression<Func<TEntity, bool>> whereCondition,
            System.Linq.Expressions.Expression<Func<TEntity, int>> orderBy, SortDirection sortDirection)
        {
            if (sortDirection == SortDirection.ASC)
                return _dbSet.Where(whereCondition).OrderBy(orderBy).FirstOrDefault();
            else
                return _dbSet.Where(whereCondition).OrderByDescending(orderBy).FirstOrDefault();
        }

        /// <summary>
        /// generate generic method to update entity
        /// </summary>
        public void Update(TEntity entity)
        {
            // Attaching and marking Modified writes every column on save, so all properties must
            // hold their intended values.
            _dbSet.Attach(entity);
            _dbContext.Entry(entity).State = EntityState.Modified;
        }

        public void UpdateAll(IList<TEntity> entities)
        {
            foreach(TEntity entity in entities)
            {

                // Attach throws if a different instance with the same key is already tracked by
                // this context.
                _dbSet.Attach(entity);
                _dbContext.Entry(entity).State = EntityState.Modified;
            }
        }

        /// <summary>
        /// generic get record by pagination
        /// </summary>
        public IEnumerable<TEntity>
            GetPagedRecords(System.Linq.Expressions.Expression<Func<TEntity, bool>> whereCondition,
            System.Linq.Expressions.Expression<Func<TEntity, string>> orderBy, int pageNo, int pageSize)
        {
            // Pages are 1-based: pageNo 3 with pageSize 20 skips 40 rows and returns rows 41 to
            // 60.
            return
                _dbSet.Where(whereCondition).OrderBy(orderBy).Skip((pageNo - 1) * pageSize).Take(pageSize).ToList<TEntity>
                   ();
        }

        /// <summary>
        /// execute query on the basis of StoreProcedure.
        /// </summary>
        public IEnumerable<TEntity> ExecWithStoreProcedure(string query, params object[] parameters)
        {
            // Rows are materialized as TEntity, so the query must return columns matching the
            // entity's mapping.
            return _dbSet.SqlQuery(query, parameters).ToList();
        }

        /// <summary>
        /// execute query on the basis of StoreProcedure.
        /// </summary>
        public IEnumerable<dynamic> ExecWithStoreProcedureOnDB(string query, params object[] parameters)
        {
            // ToList forces the lazy reader to run fully while the command and reader are still
            // open.
            return DynamicListFromSql(_dbContext, query, parameters).ToList();
        }

        /// <summary>
        /// generic AddRange method to insert in bulk
        /// </summary>
        public IEnumerable<TEntity> AddRange(List<TEntity> entities)
        {
            // Returns the same entities now tracked as Added; no validation is done here, unlike
            // Add.
            return _dbSet.AddRange(entities).ToList<TEntity>();
        }

        /// <summary>
        /// generic DeleteRange method to delete in bulk
        /// </summary>
        /// <param name="whereCondition">Where condition lambda expresstion to delete multiple records</param>
        public void DeleteRange(System.Linq.Expressions.Expression<Func<TEntity, bool>> whereCondition = null)
        {
            if (whereCondition != null)
            {
                var entityList =  _dbSet.Where(whereCondition);
                _dbSet.RemoveRange(entityList);
            }
            else
            {
                // No condition removes every row, and the set is loaded to do so.
                _dbSet.RemoveRange(_dbSet);
            }
        }

        /// <summary>
        /// helper to convert dynamic entity object
        /// </summary>
        /// <returns>return dynamic object</returns>
        private IEnumerable<dynamic> DynamicListFromSql(DbContext db, string Sql, object[] parameters)
        {
            using (var cmd = db.Database.Connection.CreateCommand())
            {
                cmd.CommandText = Sql;
                // Opens the context's connection if needed; it is left open afterwards.
                if (cmd.Connection.State != ConnectionState.Open) cmd.Connection.Open();

                if (parameters != null)
                    cmd.Parameters.AddRange(parameters);


                using (var dataReader = cmd.ExecuteReader())
                {
                    while (dataReader.Read())
                    {
                        // Each row becomes an ExpandoObject keyed by column name; a repeated
                        // column name would throw on Add.
                        var dataRow = (IDictionary<string, object>)new ExpandoObject();
                        for (var fieldCount = 0; fieldCount < dataReader.FieldCount; fieldCount++)
                            dataRow.Add(
                                dataReader.GetName(fieldCount),
                                dataReader[fieldCount]
                                );
                        yield return dataRow;
                    }
                }
            }
        }

        private bool ValidateEntity(TEntity entity)
        {
            var context = new ValidationContext(entity);
            var results = new List<ValidationResult>();

            // With validateAllProperties, all attributes are checked, not only Required ones.
            return Validator.TryValidateObject(entity, context, results, true);
        }


        #endregion

    }
}
