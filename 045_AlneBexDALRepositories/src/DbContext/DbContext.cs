/*
 * Wraps a LINQ to SQL data context as a unit of work. Save(object) and Delete(object) only queue
 * objects in lists. Flush turns those lists into queued inserts and deletes and then sends
 * everything in one SubmitChanges call. The matching Table<T> and primary key are found by
 * reflection, over the context's properties and the entity's Column attributes. Get compiles and
 * runs queries against the same context and applies load options once. Dispose flushes before it
 * disposes the context.
 */
using AutoMapper;
using System;
using System.Collections.Generic;
using System.Data.Linq;
using System.Data.Linq.Mapping;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;

namespace AlneBex.DAL.Repositories.DbContext
{
    public class DbContext : IDbContext
    {
        private readonly object sync = new object();
        private readonly List<object> deleted = new List<object>();
        private readonly List<object> saved = new List<object>();
        
        private readonly LinqLayer.PelriNorDataContext db;
        private readonly IMappingEngine mapper;
        private bool optimized;
        /// <summary>
        /// Set by the parameterless Save so that Flush still submits changes the context tracks
        /// itself, even when both lists are empty.
        /// </summary>
        private bool save;

        public DbContext(IMappingEngine mapper, LinqLayer.PelriNorDataContext db)
        {
            this.db = db;
            this.mapper = mapper;
        }
        
        public void Delete(object item)
        {
            this.deleted.Add(item);
        }

        public void Flush()
        {
            if (saved.Any() || deleted.Any() || save)
            {
                 // Inserts are queued before deletes, but nothing reaches the database until
                 // SubmitChanges below runs them together.
                 this.SaveOrInsertRecords();
                 this.DeleteRecords();

                // With ContinueOnConflict, LINQ to SQL tries every change and reports the
                // conflicts together instead of stopping at the first one.
                this.db.SubmitChanges(System.Data.Linq.ConflictMode.ContinueOnConflict);
                // The flag and lists are reset only after SubmitChanges returns; if it throws, the
                // queued items stay for a later Flush.
                save = false;
                saved.Clear();
                deleted.Clear();
            }
        }

        public IQueryable<T> Get<T>(Expression<Func<LinqLayer.PelriNorDataContext, IQueryable<T>>> query, Optimizations.IOptimizationProfile optimizations)
        {
            // With deferred loading off, related rows are not fetched lazily and arrive only
            // through the LoadOptions below.
            if (this.db.DeferredLoadingEnabled)
            {
                this.db.DeferredLoadingEnabled = false;
            }

            // Load options are assigned only on the first call that brings a profile, because LINQ
            // to SQL rejects a change of LoadOptions once the context has run a query; profiles
            // passed later have no effect.
            if (optimizations != null && !this.optimized)
            {
                this.db.LoadOptions = optimizations.Options;
                this.optimized = true;
            }


            // The expression is compiled again on every call and then run against this context.
            return System.Data.Linq.CompiledQuery.Compile(query).Invoke(this.db);
        }

        public T New<T>()
        {
            // Needs a public parameterless constructor. The object is not attached to the context
            // until it is passed to Save and Flush runs.
            return Activator.CreateInstance<T>();
        }

        public void Save(object item)
        {
            this.saved.Add(item);
        }

        public void Save()
        {
            save = true;
        }

        /// <summary>
        /// Delete records that were marked for deletion
        /// </summary>
        private void DeleteRecords()
        {
            // Items are grouped by exact runtime type so each group goes to the Table<T> for that
            // type; the first item is only used to find the table.
            foreach (var type in this.deleted.GroupBy(x => x.GetType()))
            {
                object item = type.First();
                var table = this.GetTableProperty(item);
                ((ITable)table.GetValue(this.db)).DeleteAllOnSubmit(type);
            }
        }

        /// <summary>
        /// Find the primary key property of an item
        /// </summary>
        private PropertyInfo GetPrimaryKey(object item)
        {
            // Returns a property whose type is public and whose Column attribute has IsPrimaryKey
            // set, or null when no property qualifies.
            foreach (var prop in item.GetType().GetProperties())
            {
                if (prop.PropertyType.IsPublic)
                {
                    if (prop.GetCustomAttribute<ColumnAttribute>()?.IsPrimaryKey ?? false)
                    {
                        return prop;
                    }
                }
            }

            return null;
        }

        private PropertyInfo GetTableProperty(object item)
        {
            foreach (var prop in this.db.GetType().GetProperties())
            {
                // Only public generic Table<T> properties count, and the type argument must equal
                // the item's exact runtime type, so an instance of a subclass finds no table.
                if (prop.PropertyType.IsPublic && prop.PropertyType.IsGenericType && prop.PropertyType.GetGenericTypeDefinition() == typeof(Table<>))
                {
                    if (prop.PropertyType.GenericTypeArguments.Contains(item.GetType()))
                    {
                        return prop;
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Save, insert or update records
        /// </summary>
        private void SaveOrInsertRecords()
        {
            // Saved objects are handled per runtime type; the table and key property are looked up
            // once, from the first item of the group.
            foreach (var type in this.saved.GroupBy(x => x.GetType()))
            {
                var inserted = new List<object>();
                var item = type.First();
                var table = this.GetTableProperty(item);
                var primaryKey = this.GetPrimaryKey(item);

                // Only int keys are handled, because a key of 0 is what marks an object as new.
                if (primaryKey.PropertyType != typeof(int))
                {
                    throw new NotImplementedException("Primary Keys of this type have yet to be implemented");
                }

                foreach (var col in type)
                {
                    // Insert records that didn't exist before
                    if ((int)primaryKey.GetValue(col) == 0)
                    {                        
                        // For example, an item with key 0 is queued for insert, while an item with
                        // key 42 is not queued and reaches the database only if the context
                        // already tracks it.
                        inserted.Add(col);
                    }
                }

                // Insert item into database
                ((ITable)table.GetValue(this.db)).InsertAllOnSubmit(inserted);
            }
        }

        public void Dispose()
        {
            // Queued work is flushed before the context is disposed, so Dispose can commit changes
            // and can throw from SubmitChanges.
            this.Flush();
            this.db.Dispose();
        }
    }
}
