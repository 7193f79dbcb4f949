/*
 * Turns a LINQ to SQL ChangeSet into AuditData records and writes them through an SQL delegate
 * supplied by the caller. The expected order is: construct with the ChangeSet taken before
 * SubmitChanges, call beforeSubmit to record updates and deletes, submit, call afterSubmit to
 * record inserts once the database has assigned their keys, then call SaveAuditItems. Only entity
 * types listed in the keySelectors dictionary are audited, and each one is matched by its exact
 * runtime type. Records build up in AuditTrail until they are saved, and Dispose releases every
 * reference, so the instance can't be used afterwards.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Data.Linq;
using System.Linq.Expressions;
using System.Data.Linq.Mapping;

namespace PririRia
{
    public class Auditor : IDisposable
    {
        private int AuditByID;
        /// <summary>
        /// Captured once at construction, and both submit hooks read this same ChangeSet.
        /// </summary>
        private System.Data.Linq.ChangeSet changes;
        /// <summary>
        /// Records from every audit call build up here until SaveAuditItems sends them.
        /// </summary>
        private List<AuditData> AuditTrail;
        /// <summary>
        /// Receives one complete INSERT statement per record; running it is left to the caller.
        /// </summary>
        private Action<string> RunSQL;
        private int ComputerNameID;
        private int ComputerLoginNameID;
        private string AppName;

        public Auditor(string AppName, System.Data.Linq.ChangeSet changeset, int AuditBy, int ComputerNameID, int ComputerLoginNameID, Action<string> RunSQLFunction)
        {
            this.AppName = AppName;
            changes = changeset;
            AuditByID = AuditBy;
            AuditTrail = new List<AuditData>();
            RunSQL = RunSQLFunction;
            this.ComputerLoginNameID = ComputerLoginNameID;
            this.ComputerNameID = ComputerNameID;
        }

        /// <summary>
        /// KeySelector Syntax: x => x.TableID
        /// </summary>
        public void beforeSubmit(DataContext db, Dictionary<Type, Func<object, int>> keySelectors)
        {
            // A user id of zero is stored as -1 in each record.
            if (AuditByID == 0)
            {
                AuditByID = -1;
            }

            if (changes == null)
            {
                throw new NotImplementedException("You must pass in the DataContext ChangeSet before using this method");
            }

            // Each entry pairs an entity type with a function that returns its integer key; types
            // missing from the dictionary produce no records.
            foreach (var k in keySelectors)
            {
                AuditModifiedAndDeletes(db, k.Key, k.Value);
            }

        }

        public void afterSubmit(DataContext db, Dictionary<Type, Func<object, int>> keySelectors)
        {
            if (AuditByID == 0)
            {
                AuditByID = -1;
            }

            if (changes == null)
            {
                throw new NotImplementedException("You must pass in the DataContext ChangeSet before using this method");
            }

            foreach (var k in keySelectors)
            {
                AuditInsers(db, k.Key, k.Value);
            }
        }

        /// <summary>
        /// Used for deletes that cannot be audited in the beforesubmit/aftersubmit of the datacontext, ie. if you are using Truncate.
        /// KeySelector Syntax: x => x.TableID
        /// </summary>
        public void CreateDeletedTrail(IEnumerable<Object> deletes, Type type, Func<object, int> keySelector)
        {
            // Adds Delete records for entities that never passed through the ChangeSet; it does
            // not check changes, so it needs no submit.
            AuditTrail.AddRange(CreateDeletedAudits(deletes, type, keySelector));
        }

        public void SaveAuditItems()
        {
            // OrderBy is stable, so records are written grouped as Create, Update, Read, Delete,
            // EmailLog, and each group keeps the order in which its records were added.
            AuditTrail = AuditTrail.OrderBy(x => x.AuditType).ToList();
            foreach (AuditData adt in AuditTrail)
            {
                RunSQL(adt.GetSQLInsertCMD(ComputerNameID, ComputerLoginNameID));
            }
        }

        private void AuditInsers(DataContext db, Type type, Func<object, int> keySelector)
        {
            try
            {
                // GetType() is compared exactly, so an instance of a derived class is not matched
                // by its base type's entry.
                IEnumerable<Object> inserts = changes.Inserts.Where(x => x.GetType() == type);
                if (inserts.Any())
                {
                    AuditTrail.AddRange(CreateInsertedAudits(inserts, type, keySelector, db.GetTable(type)));
                }
            }
            catch (Exception ex)
            {
                throw;
            }

        }

        private void AuditModifiedAndDeletes(DataContext db, Type type, Func<object, int> keySelector)
        {
            try
            {
                IEnumerable<Object> updates = changes.Updates.Where(x => x.GetType() == type);
                IEnumerable<Object> deletes = changes.Deletes.Where(x => x.GetType() == type);

                // Within one type, updates are added before deletes, but SaveAuditItems regroups
                // them later.
                if (updates.Any())
                {
                    AuditTrail.AddRange(CreateModifiedAudits(updates, type, keySelector, db.GetTable(type)));
                }

                if (deletes.Any())
                {
                    AuditTrail.AddRange(CreateDeletedAudits(deletes, type, keySelector));
                }
            }
            catch (Exception ex)
            {
                throw;
            }

        }

        private List<AuditData> CreateInsertedAudits(IEnumerable<Object> inserts, Type type, Func<object, int> keySelector, ITable tbl)
        {
            List<AuditData> InsertedAudits = new List<AuditData>();

            foreach (var itm in inserts)
            {
                InsertedAudits.Add(GetEntityInsertValues(keySelector(itm), type, itm));

            }
            return InsertedAudits;
        }

        private List<AuditData> CreateModifiedAudits(IEnumerable<Object> updates, Type type, Func<object, int> keySelector, ITable tbl)
        {
            List<AuditData> UpdatedAudits = new List<AuditData>();

            foreach (var itm in updates)
            {
                // Asks the table which members differ from their original values; an update with
                // no such members produces no record.
                ModifiedMemberInfo[] modified = tbl.GetModifiedMembers(itm);

                if (modified.Count() > 0)
                {
                    UpdatedAudits.Add(GetEntityModifiedValues(keySelector(itm), type, modified));
                }
            }
            return UpdatedAudits;
        }

        private List<AuditData> CreateDeletedAudits(IEnumerable<Object> deletes, Type type, Func<object, int> keySelector)
        {
            List<AuditData> DeletedAudits = new List<AuditData>();

            foreach (var itm in deletes)
            {
                DeletedAudits.Add(GetEntityDeleteValues(keySelector(itm), type, itm));

            }
            return DeletedAudits;
        }
       
        private AuditData GetEntityInsertValues(int key, Type type, object itm)
        {
            AuditData 
                retval = CreateAuditItem(key, type, AuditType.Create);

            GetAllPropertyValues(itm, type, ref retval, true);

            return retval;
        }

        private AuditData GetEntityModifiedValues(int key, Type type, ModifiedMemberInfo[] modified)
        {
            AuditData 
                retval = CreateAuditItem(key, type, AuditType.Update);

            foreach (ModifiedMemberInfo pi in modified)
            {
                // Null values become empty strings here, so the NULL text from AuditData.nz never
                // appears in update records.
                retval.CreateXML(pi.Member.Name, (pi.OriginalValue ?? "").ToString(), (pi.CurrentValue ?? "").ToString());
            }

            return retval;
        }

        private AuditData GetEntityDeleteValues(int key, Type type, object itm)
        {
            AuditData 
                retval = CreateAuditItem(key, type, AuditType.Delete);

            GetAllPropertyValues(itm, type, ref retval, false);

            return retval;
        }

        private void GetAllPropertyValues(object itm, Type type, ref AuditData auditData, bool PlaceInNewValue)
        {
            // Reads every public instance property, including inherited ones.
            PropertyInfo[] properties = type.GetProperties(BindingFlags.Public | BindingFlags.Instance | BindingFlags.FlattenHierarchy);
            foreach (PropertyInfo pi in properties)
            { //Remove associated types before running

                // Properties marked with AssociationAttribute are links to other entities and are
                // skipped.
                var association = (AssociationAttribute)pi.GetCustomAttribute(typeof(AssociationAttribute));

                if (association == null)
                {
                    string newVal = (pi.GetValue(itm) ?? "").ToString();

                    // Null and empty values add no field, so insert and delete records list only
                    // properties that have content.
                    if (newVal != "")
                    {
                        if (pi.PropertyType == typeof(DateTime?) || pi.PropertyType == typeof(DateTime))
                        {
                            // The DateTime text is parsed back and rewritten as yyyy-MM-dd
                            // HH:mm:ss.fff; the default text carries no fraction of a second, so
                            // the .fff part comes out as 000.
                            newVal = DateTime.Parse(newVal).ToString("yyyy-MM-dd HH:mm:ss.fff");
                        }

                        // Inserts put the value in the new slot and leave the old slot empty;
                        // deletes do the reverse.
                        auditData.CreateXML(pi.Name, PlaceInNewValue == true ? "" : newVal, PlaceInNewValue == true ? newVal : "");
                    }
                }

            }
        }

        private AuditData CreateAuditItem(int Key, Type type, AuditType auditType)
        {
            // The type must carry a TableAttribute with a Name; a name such as dbo.Orders is
            // stored as Orders.
            TableAttribute attrib = (TableAttribute)type.GetCustomAttribute(typeof(TableAttribute), true);

            // AuditDate is local time, taken when the record is built and not when SaveAuditItems
            // runs.
            AuditData newAudit = new AuditData(AppName)
            {
                Object = attrib.Name.Replace("dbo.", ""),
                ObjectID = Key,
                AuditType = auditType,
                AuditedBy = AuditByID,
                AuditDate = DateTime.Now
            };

            return newAudit;
        }

        public void Dispose()
        {
            AppName = null;
            changes = null;
            AuditTrail.Clear();
            AuditTrail = null;
            RunSQL = null;
        }
    }
}
