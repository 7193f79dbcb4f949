/*
 * Wraps the recurring-detail repository so callers trade in RecurringDetailDto objects, mapping
 * each DTO to a RecurringDetail model on the way in and back to a DTO on the way out. Single adds
 * and lookups go straight through the injected repository and return null when nothing comes back.
 * Batch adds open their own unit of work over the repository's SQLite connection, so they are
 * all-or-nothing. The next ID is read from SQLite's own autoincrement bookkeeping rather than from
 * the table rows.
 */
using Intuit.Applications.FENRIZA.DatabaseService.DTOs.AppointmentDB;
using Intuit.Applications.FENRIZA.DatabaseService.Interfaces.AppointmentDB;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.DAL;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Interfaces.AppointmentDB;
using Intuit.Applications.FENRIZA.DataLayer.SqliteEntities.Models.AppointmentDB;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Intuit.Applications.FENRIZA.DatabaseService.Providers.AppointmentDB
{
    public class RecurringDetailService : IRecurringDetailService
    {
        private IRecurringDetailRepository _recurringDetailRepository;
        private ISQLiteParameterManager _sqliteParameterManager;
        public RecurringDetailService(IRecurringDetailRepository recurringDetailRepository, ISQLiteParameterManager sqliteParameterManager)
        {
            _recurringDetailRepository = recurringDetailRepository;
            _sqliteParameterManager = sqliteParameterManager;
        }

        public RecurringDetailDto AddRecurringDetail(RecurringDetailDto recurringDetailDto)
        {
            var recurringDetailModel = Mapper.Map<RecurringDetail>(recurringDetailDto);
            recurringDetailModel = _recurringDetailRepository.Add(recurringDetailModel);
            if (recurringDetailModel is null)
            {
                return null!;
            }
            return Mapper.Map<RecurringDetailDto>(recurringDetailModel);
        }

        public void AddRecurringDetails(List<RecurringDetailDto> recurringDetailDtos)
        {
            // The unit of work is built on the same SqliteDB the injected repository uses, so the
            // batch writes to the same database as the single-item methods.
            using var unitofWork = new AppointmentDbUnitOfWork(_recurringDetailRepository.SqliteDB);
            using var trans = unitofWork.BeginTransaction();
            // SaveChanges runs once per item inside one transaction, and nothing is committed
            // until the loop ends; an exception on any item skips Commit, and the transaction is
            // disposed uncommitted. An empty list commits an empty transaction.
            foreach (var recurringDetailDto in recurringDetailDtos)
            {
                var recurringDetailModel = Mapper.Map<RecurringDetail>(recurringDetailDto);
                unitofWork.RecurringDetailRepository.Add(recurringDetailModel);
                unitofWork.SaveChanges();
            }
            trans.Commit();
        }

        public List<RecurringDetailDto> GetAllRecurringDetails()
        {
            var recurringDetailModels = _recurringDetailRepository.GetAll().ToList();
            if (recurringDetailModels is null)
            {
                return null!;
            }
            return Mapper.Map<List<RecurringDetailDto>>(recurringDetailModels);
        }

        public int GetNextRecurringDetailID()
        {
            // sqlite_sequence holds the highest AUTOINCREMENT key ever handed out for each table,
            // so deleted rows do not lower it.
            string sqlText = @"SELECT SEQ as LastInsertedID FROM SQLITE_SEQUENCE WHERE NAME='RecurringDetails'";
            var lastInsertedIDsEnum = _recurringDetailRepository.ExecWithStoreProcedureOnDB(sqlText);

            // No row means no RecurringDetails insert has ever used the sequence, so the first ID
            // will be 1.
            if(lastInsertedIDsEnum.Count() == 0)
            {
                return 1;
            }
            // The row is dynamic, so its LastInsertedID column is read and bumped at run time: a
            // stored SEQ of 41 gives 42.
            dynamic lastInsertedID = lastInsertedIDsEnum.ElementAt(0);
            lastInsertedID.LastInsertedID++;

            return (int)lastInsertedID.LastInsertedID;
        }

        public RecurringDetailDto GetRecurringDetailByID(int recurringDetailID)
        {
            var recurringDetailModel = _recurringDetailRepository.SingleOrDefault(r => r.RecurringDetailID == recurringDetailID);
            if (recurringDetailModel is null)
            {
                return null!;
            }
            return Mapper.Map<RecurringDetailDto>(recurringDetailModel);
        }
    }
}
