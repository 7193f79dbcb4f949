namespace Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Implementation
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Data;
    using System.Data.Common;
    using System.Data.Entity;
    using System.Data.SQLite;
    using System.Dynamic;
    using System.Linq;
    using System.Linq.Expressions;
    using DAL;
    using Interfaces;
    using ExtensionMethods;
    using static SQLiteFunctions.CustomSQLiteFunctions;
    /// <summary>
    /// Generic repository for performing CRUD related activities.
    /// </summary>
    /// <typeparam name="TEntity">Class which is of type entity.</typeparam>
    /// <typeparam name="TContext">Class which is of type DbContext.</typeparam>
    /// <seealso cref="Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.IRepository{TEntity,TContext}" />
    public abstract class Repository<TEntity, TContext> : IRepository<TEntity, TContext>
        where TEntity : class, new()
        where TContext : DbContext, new()
    {
        #region private member variable

        /// <summary>
        /// Every public method asks this factory for a fresh context and disposes it before
        /// returning, so entities returned by one call are detached from any context.
        /// </summary>
        private readonly IDbContextFactory _dbContextFactory;
        private readonly ISqliteDB _sqliteDB;

        #endregion private member variabler

        #region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="Repository{TEntity,TContext}"/> class.
        /// </summary>
        /// <param name="dbContextFactory">The database context factory.</param>
        /// <param name="sqliteDB">The SQLite database.</param>
        public Repository(IDbContextFactory dbContextFactory, ISqliteDB sqliteDB)
        {
            _dbContextFactory = dbContextFactory;
            _sqliteDB = sqliteDB;
        }

        #endregion

        /// <summary>
        /// Gets the SQLite database.
        /// </summary>
        /// <value>
        /// The SQLite database.
        /// </value>
        public ISqliteDB SqliteDB
        {
            get => _sqliteDB;
        }

        #region Insert Methods

        /// <summary>
        /// Add new entity to data base
        /// </summary>
        /// <param name="entity">Entity to be added</param>
        public TEntity Add(TEntity entity)
        {
            // The context is disposed at the end of this block, so the returned entity is
            // detached; later changes to it need Update to be saved.
            using (DbContext context = GetDbContext())
            {
                var ct = context.Database.Connection.ConnectionString;

                var dbset = context.Set<TEntity>();
                // An entity that fails its data annotation checks is silently not saved and null
                // is returned instead of an exception, so callers must check the result.
                if (!ValidateEntity(entity))
                {
                    return default(TEntity);
                }
                var result = dbset.Add(entity);
                context.SaveChanges();
                return result;
            }
        }

        /// <summary>
        /// Adds the range of items in DB.
        /// </summary>
        /// <param name="entities">The entities.</param>
        public IEnumerable<TEntity> AddRange(List<TEntity> entities)
        {
            using (DbContext context = GetDbContext())
            {
                // Unlike Add, no validation is run here; every entity in the list is inserted as
                // given and saved in one SaveChanges call.
                var entitys = context.Set<TEntity>().AddRange(entities).ToList();
                context.SaveChanges();
                return entitys;
            }
        }

        #endregion

        #region Query/ Select Methods

        /// <summary>
        /// Query to check for record(s).
        /// </summary>
        /// <param name="whereCondition">Where condition for search</param>
        public int Count(Expression<Func<TEntity, bool>> whereCondition)
        {
            using (DbContext context = GetDbContext())
            {
                return context.Set<TEntity>().Where(whereCondition).Count();
            }
        }

        /// <summary>
        /// Query to check for record(s).
        /// </summary>
        public int Count()
        {
            using (DbContext context = GetDbContext())
            {
                return context.Set<TEntity>().Count();
            }
        }

        /// <summary>
        /// To check the record exists in table by using Where condition.
        /// </summary>
        /// <param name="whereCondition">Where condition.</param>
        /// <returns>true - exists, false-not exists.</returns>
        public bool Exists(Expression<Func<TEntity, bool>> whereCondition)
        {
            using (DbContext context = GetDbContext())
            {
                return context.Set<TEntity>().Any(whereCondition);
            }
        }

        /// <summary>
        /// GetAll Records
        /// </summary>
        /// <typeparam name="TResult">The type of the result.</typeparam>
        /// <param name="expression">The expression.</param>
        public IEnumerable<TResult> GetAll<TResult>(Func<IQueryable<TEntity>, IQueryable<TResult>> expression)
        {
            using (DbContext context = GetDbContext())
            {
                var query = context.Set<TEntity>();
                // The expression is applied to the set before ToList, so it runs as SQL, and the
                // results are materialised before the context is disposed.
                return expression(query).ToList();
            }
        }

        /// <summary>
        /// GetAll Record.
        /// </summary>
        /// <returns>all records.</returns>
        public IEnumerable<TEntity> GetAll()
        {
            using (DbContext context = GetDbContext())
            {
                return context.Set<TEntity>().ToList();
            }
        }

        /// <summary>
        /// Execute Query with Where
        /// </summary>
        /// <param name="whereCondition">The where condition.</param>
        /// <returns>based on search result</returns>
        public IEnumerable<TEntity> GetAll(Expression<Func<TEntity, bool>> whereCondition)
        {
            using (DbContext context = GetDbContext())
            {
                return context.Set<TEntity>().Where(whereCondition).ToList();
            }
        }

        /// <summary>
        /// Get a record from the data base
        /// </summary>
        /// <param name="whereCondition">Where condition</param>
        /// <returns>Single record</returns>
        public TEntity SingleOrDefault(Expression<Func<TEntity, bool>> whereCondition)
        {
            using (DbContext context = GetDbContext())
            {
                var dbSet = context.Set<TEntity>();

                // FirstOrDefault is used, so several matches return the first one rather than
                // throwing as SingleOrDefault would; with no order the row picked is up to the
                // database.
                return dbSet.Where(whereCondition).FirstOrDefault();
            }
        }

        /// <summary>
        /// Get a order by record from the data base
        /// </summary>
        /// <param name="whereCondition">Where condition</param>
        /// <param name="orderBy">The order by.</param>
        /// <param name="sortDirection">The sort direction.</param>
        /// <returns>Single record</returns>
        public TEntity SingleOrDefaultOrderBy(Expression<Func<TEntity, bool>> whereCondition, Expression<Func<TEntity, int>> orderBy, SortDirection sortDirection)
        {
            using (DbContext context = GetDbContext())
            {
                var dbSet = context.Set<TEntity>();
                if (sortDirection == SortDirection.ASC)
                {
                    return dbSet.Where(whereCondition).OrderBy(orderBy).FirstOrDefault();
                }
                else
                {
                    return dbSet.Where(whereCondition).OrderByDescending(orderBy).FirstOrDefault();
                }
            }
        }

        /// <summary>
        /// Get a record from the date base by using select condition
        /// </summary>
        /// <typeparam name="TResult">The type of the result.</typeparam>
        /// <param name="expression">The expression.</param>
        /// <returns>
        /// Single record
        /// </returns>
        public TResult SingleOrDefault<TResult>(Func<IQueryable<TEntity>, IQueryable<TResult>> expression)
        {
            using (DbContext context = GetDbContext())
            {
                var query = context.Set<TEntity>();
                return expression(query).FirstOrDefault();
            }
        }

        #endregion

        #region Update Methods

        /// <summary>
        /// Updates the specified TEntity object
        /// </summary>
        /// <param name="entity">The entity.</param>
        public void Update(TEntity entity)
        {
            using (DbContext context = GetDbContext())
            {
                var dbSet = context.Set<TEntity>();
                // Attach followed by Modified marks every column as changed, so all properties are
                // written, including ones the caller left at default values.
                dbSet.Attach(entity);
                context.Entry(entity).State = EntityState.Modified;
                context.SaveChanges();
            }
        }

        /// <summary>
        /// Updates all.
        /// </summary>
        /// <param name="entities">The entities.</param>
        public void UpdateAll(IList<TEntity> entities)
        {
            using (DbContext context = GetDbContext())
            {
                var dbSet = context.Set<TEntity>();
                // All entities are saved in one SaveChanges call, so a failure on one leaves none
                // of them written.
                foreach (var entity in entities)
                {
                    dbSet.Attach(entity);
                    context.Entry(entity).State = EntityState.Modified;
                }

                context.SaveChanges();
            }
        }

        #endregion Update methods

        #region Delete methods

        /// <summary>
        /// Delete entity from the DB.
        /// </summary>
        /// <param name="whereCondition">Where condition </param>
        public void Delete(Expression<Func<TEntity, bool>> whereCondition)
        {
            using (DbContext context = GetDbContext())
            {
                var dbSet = context.Set<TEntity>();

                //Get all entries to delete, then delete
                var toDelete = GetAll(whereCondition);
                foreach (var entry in toDelete)
                {
                    if (context.Entry(entry).State == EntityState.Detached)
                        dbSet.Attach(entry);

                    dbSet.Remove(entry);
                }

                context.SaveChanges();
            }
        }

        #endregion

        /// <summary>
        /// Gets the paged records.
        /// </summary>
        /// <param name="whereCondition">The where condition.</param>
        /// <param name="orderBy">The order by.</param>
        /// <param name="pageNo">The page no.</param>
        /// <param name="pageSize">Size of the page.</param>
        public IEnumerable<TEntity> GetPagedRecords(Expression<Func<TEntity, bool>> whereCondition, Expression<Func<TEntity, string>> orderBy, int pageNo, int pageSize)
        {
            using (DbContext context = GetDbContext())
            {
                return context.Set<TEntity>()
                       .Where(whereCondition)
                                                                                   .OrderBy(orderBy)
                                                                                   .Skip((pageNo - 1) * pageSize)
                                                                                   .Take(pageSize).AsEnumerable().ToList();
            }
        }

        /// <summary>
        /// Execute the Raw Query.
        /// </summary>
        /// <param name="query">The query.</param>
        /// <returns>The rows.</returns>
        public IEnumerable<TEntity> ExecWithStoreProcedure(string query, params object[] parameters)
        {
            using (DbContext context = GetDbContext())
            {
                // Rows are mapped onto TEntity by column name and materialised before the context
                // is disposed.
                return context.Set<TEntity>().SqlQuery(query, parameters).ToList();
            }
        }

        /// <summary>
        /// Executes the specified raw query.
        /// </summary>
        /// <param name="query">The raw query.</param>
        /// <param name="parameters">The parameters.</param>
        public IEnumerable<dynamic> ExecWithStoreProcedureOnDB(string query, params object[] parameters)
        {
            using (DbContext context = GetDbContext())
            {
                // DynamicListFromSql is a lazy iterator, so ToList must run here while the
                // connection is still open; returning it unmaterialised would read from a disposed
                // context.
                return DynamicListFromSql(context, query, parameters).ToList();
            }
        }

        /// <summary>
        /// Bulk Delete Range. Pass the delegate method for lamda expression
        /// </summary>
        /// <param name="whereCondition">The where condition.</param>
        public void DeleteRange(Expression<Func<TEntity, bool>> whereCondition = null)
        {
            using (DbContext context = GetDbContext())
            {
                var dbSet = context.Set<TEntity>();

                if (whereCondition != null)
                {
                    // RemoveRange on the query loads every matching row first and then deletes
                    // them one by one at SaveChanges, not as a single delete statement.
                    var entityList = dbSet.Where(whereCondition);
                    dbSet.RemoveRange(entityList);
                }

                else
                    dbSet.RemoveRange(dbSet);

                context.SaveChanges();
            }
        }
        #region Private Method

        #region ValidateEntity
        /// <summary>
        /// Validate the Entity
        /// </summary>
        /// <param name="entity">Entity</param>
        /// <returns>true- success, false- failure</returns>
        private bool ValidateEntity(TEntity entity)
        {
            // All data annotation attributes on the entity's own properties are checked, because
            // TryValidateObject is called with validateAllProperties.
            var context = new ValidationContext(entity, null, null);
            var results = new List<ValidationResult>();

            return Validator.TryValidateObject(entity, context, results, true);
        }
        #endregion

        /// <summary>
        /// Gets the database context.
        /// </summary>
        /// <returns>Entity type context</returns>
        private DbContext GetDbContext()
        {
            var dbContext = _dbContextFactory.CreateDbContext<TContext>(_sqliteDB.ConnectionString);
            // The connection is opened here so that the custom function can be bound to it before
            // any query runs; a function bound to a closed connection would not be in place.
            dbContext.Database.Connection.Open();
            // A BusyTimeout of zero or less leaves the default command timeout in place.
            if (_sqliteDB.BusyTimeout > 0)
            {
                dbContext.Database.CommandTimeout = _sqliteDB.BusyTimeout;
            }
            IsDateInRangeSQLiteFunction sqlFunction = new IsDateInRangeSQLiteFunction();
            ((SQLiteConnection)(dbContext.Database.Connection)).BindFunction(sqlFunction);
            return dbContext;
        }


        /// <summary>
        /// Expression to get a dynamic list with Raw SQL and Map to Dynamic Object.
        /// </summary>
        /// <param name="db">The database.</param>
        /// <param name="Sql">The SQL.</param>
        /// <param name="parameters">The parameters.</param>
        private IEnumerable<dynamic> DynamicListFromSql(DbContext db, string Sql, Object[] parameters)
        {
            using (var cmd = db.Database.Connection.CreateCommand())
            {
                cmd.CommandText = Sql;
                if (cmd.Connection.State != ConnectionState.Open)
                    cmd.Connection.Open();

                // Parameters are added as given, so they must be DbParameter objects that suit
                // this connection; a null array runs the query without any.
                if (parameters != null)
                    cmd.Parameters.AddRange(parameters);

                using (var dataReader = cmd.ExecuteReader())
                {
                    while (dataReader.Read())
                    {
                        IDictionary<string, object> expando = new ExpandoObject();

                        for (int fieldCount = 0; fieldCount < dataReader.FieldCount; fieldCount++)
                        {
                            // A repeated column name throws here, because the expando dictionary
                            // does not accept duplicate keys; alias columns in joined queries.
                            expando.Add(dataReader.GetName(fieldCount), dataReader[fieldCount]);
                        }

                        yield return expando;
                    }
                }
            }
        }
        #endregion Private Method
    }
}
